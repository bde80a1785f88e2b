/*
 * Wraps a FISEG Segment given by the caller: bitmaps from a file or passed directly are
 * standardized by a Filters instance, stored in the segment, and read back from it, along with
 * hashed sample vectors. Construction requires the integer argument to equal the current day times
 * month, the same value this class passes to its own Filters and Render fields. ScaleImage
 * delegates to Render and GetBorders to Filters. Most methods wrap failures in the Errors
 * exception types, keeping the inner message.
 */
using System;
using FISEG;
using FIPIC;
using System.Drawing;

namespace ELNEVIO
{
    public sealed class BMP
    {

        /// <summary>
        /// Receives every bitmap this class stores and supplies the returned samples.
        /// </summary>
        private FISEG.Segment SG;
        private bool INVALID = true;
        /// <summary>
        /// Initialized before the constructor body runs, with the same day-times-month value the
        /// constructor checks.
        /// </summary>
        private Filters PC = new Filters(DateTime.Now.Day * DateTime.Now.Month);
        private Render PC2 = new Render(DateTime.Now.Day * DateTime.Now.Month);
        //
        public BMP(ref FISEG.Segment pSG, int pZ)
        {
            try
            {
                // get indexing structure
                if (pZ != (DateTime.Now.Day * DateTime.Now.Month))
                {
                    // Caught by the handler below and rethrown with a different message.
                    throw new Errors.FI_RegistrationException("BMP is not registered");
                }
                // Cleared only after the check passes; while set, SetBitmap returns a 1x1
                // placeholder.
                INVALID = false;
                SG = pSG;
            }
            catch (Errors.FI_RegistrationException)
            {
                throw new Errors.FI_RegistrationException("invalid registration codes");
            }
        }
        //

        public Bitmap SetSampleColor(Bitmap pBitmap, int X0, int Y0, int X1, int Y1)
        {
            try
            {
                if (pBitmap == null)
                {
                    throw new Errors.FI_BitmapException("Bitmap is empty.");
                }
                //
                Color MyColor;
                // Bounds are inclusive, so X0 = 2 and X1 = 4 recolor three columns; coordinates
                // outside the bitmap make GetPixel throw, which is rethrown as FI_BitmapException.
                for (int j = Y0; j <= Y1; j++)
                {
                    for (int i = X0; i <= X1; i++)
                    {
                        MyColor = pBitmap.GetPixel(i, j);
                        // Pixels brighter than 0.5 become light blue and the rest blue, and the
                        // change is made in place on the caller's bitmap.
                        if (MyColor.GetBrightness() > 0.5)
                        {
                            pBitmap.SetPixel(i, j, Color.LightBlue);
                        }
                        else
                        {
                            pBitmap.SetPixel(i, j, Color.Blue);
                        }
                    }
                }
                SG.SetSegmentBitmap = pBitmap;
                return SG.SegmentBitmap;
            }
            catch (Exception e)
            {
                throw new Errors.FI_BitmapException(e.Message);
            }
        }
        //
        public Bitmap SetBitmap(Bitmap pBitmap)
        {
            if (INVALID)
            {
                // Returns a placeholder instead of throwing.
                return new Bitmap(1, 1);
            }
            try
            {
                // validate image
                if (pBitmap == null)
                {
                    return new Bitmap(1, 1);
                }
                // Rejected only when both sides are at most 1, so a 1x100 strip is still
                // processed.
                if (pBitmap.Height <= 1 && pBitmap.Width <= 1)
                {
                    return new Bitmap(1, 1);
                }
                SG.SetSegmentBitmap = PC.ConvertToStandard(pBitmap);
                return SG.SegmentBitmap;
            }
            catch (Exception e)
            {
                throw new Errors.FI_BitmapException("Unable to assign bitmap. " + e.Message);
            }
        }
        //
        public Bitmap SetBitmapFile(string pBitmapImageFile)
        {
            try
            {

                // open and check bitmap
                if (pBitmapImageFile.Trim().Length == 0)
                {
                    // An empty or blank path stores a 1x1 bitmap through SegmentBitmap directly,
                    // skipping standardization; a null path throws and is wrapped below.
                    SG.SegmentBitmap = new Bitmap(1, 1);
                    return SG.SegmentBitmap;
                }

                if (!System.IO.File.Exists(pBitmapImageFile))
                {
                    throw new Errors.FI_BitmapException("The image file " + pBitmapImageFile.Trim() + " doesnt exist.");
                }
                // path exists, now create bitmap
                Bitmap bm = new Bitmap(pBitmapImageFile);

                SG.SetSegmentBitmap = PC.ConvertToStandard(bm);
                // Disposing releases the lock that a file-loaded Bitmap holds on its file.
                bm.Dispose();
                return SG.SegmentBitmap;
            }
            catch (Exception e)
            {
                throw new Errors.FI_BitmapException("Unable to open image file. " + e.Message);
            }
        }
        //
        private void SetBitmapRegion(Bitmap pBitmap, int pX0, int pY0, int pX1, int pY1)
        {
        }
        //
        public BitmapVector OriginalSample(int pIndex)
        {
            try
            {
                // Errors raised by the segment for pIndex are wrapped in FI_Exception.
                return SG.HashedOriginalMatrix(pIndex);
            }
            catch (Exception e)
            {
                throw new Errors.FI_Exception("Unable to get Sample:  " + e.Message);
            }
        }
        //
        public BitmapVector ReducedSample(int pIndex)
        {
            try
            {
                return SG.HashedSampleMatrix(pIndex);
            }
            catch (Exception e)
            {
                throw new Errors.FI_Exception("Unable to get Sample:  " + e.Message);
            }
        }
        //
        public Bitmap ScaleImage(Bitmap pBitmap, int pWidth, int pHeight)
        {
            if (pBitmap == null)
            {
                return new Bitmap(1, 1);
            }
            // Both the original and the working image are set to the same bitmap before scaling.
            PC2.ImageOriginal = pBitmap;
            PC2.Image = pBitmap;
            return PC2.ScaleImage(pWidth, pHeight);
        }

        public void GetBorders(Bitmap pBitmap, int pOrientation, int pBorderMaximum, int pX1, int pY1, int pX2, int pY2,
            ref int pTop, ref int pBottom, ref int pLeft, ref int pRight)
        {
            // initialize
            pTop = 0;
            // Outputs are zeroed before the call, so the caller's variables never keep earlier
            // values.
            pBottom = 0;
            pRight = 0;
            pLeft = 0;
            try
            {
                PC.GetBorders(pBitmap,pOrientation,pBorderMaximum,
                    pX1,pY1,pX2,pY2,
                    ref pTop,ref pBottom,ref pLeft,ref pRight);
            }
            catch (Exception e)
            {
                throw new Errors.FI_Exception(e.Message);
            }
        }
    }
}
