/*
 * Mutable record of a stem's bounds, size, count and width statistics. Clear sets the corner
 * coordinates to -1, while a new instance starts them at 0, so code testing for unset corners has
 * to handle both values.
 */
namespace ELNEVIO
{
    public class StemItem
    {
        public int Count = 0;
        public int X0 = 0;
        public int Y0 = 0;
        public int X1 = 0;
        public int Y1 = 0;
        public int Width = 0;
        public int Height = 0;
        public int MinimumWidth = 0;
        public int MaximumWidth = 0;
        public int MeanWidth = 0;
        public int MeanCount = 0;
        //
        public StemItem()
        {
        }
        //
        public void Clear()
        {
            Count = 0;
            X0 = -1;
            Y0 = -1;
            X1 = -1;
            Y1 = -1;
            Width = 0;
            Height = 0;
            MinimumWidth = 0;
            MaximumWidth = 0;
            MeanWidth = 0;
            MeanCount = 0;
        }
    }
}
