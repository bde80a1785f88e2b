/*
 * Mutable point with x and y and a status byte; the two-argument and parameterless constructors
 * leave Status at 0.
 */
namespace ELNEVIO
{
    public class HoleCRD
    {
        public int x = 0;
        public int y = 0;
        public byte Status = 0;
        public HoleCRD(int pX, int pY, byte pStatus)
        {
            x = pX;
            y = pY;
            Status = pStatus;
        }
        //
        public HoleCRD(int pX, int pY)
        {
            x = pX;
            y = pY;
        }

        public HoleCRD()
        {
        }
    }
    //
}
