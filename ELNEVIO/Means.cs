namespace ELNEVIO
{
	/// <summary>
	/// Summary description for Means.
	/// </summary>
    public class Means
    {
        public int Mean = 0;
        public int MeanCount = 0;
        public Means(int pMean, int pMeanCount)
        {
            Mean = pMean;
            MeanCount = pMeanCount;
        }
    }
}
