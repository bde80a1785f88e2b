// Stand-in for the maker's picture library (namespace FIPIC), which can't be had. Written from its
// callers in ELNEVIO and BribeDor with only the members they use: a picture box with lasso, zoom and
// scaling, and the image filters that the segmenter's input goes through.
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Windows.Forms;

namespace FIPIC
{
	public class Render
	{
		private readonly PictureBox mBox;
		private Bitmap mOriginal = new Bitmap(1, 1);
		private Bitmap mImage = new Bitmap(1, 1);
		/// <summary>The lasso, in pixels of the original image.</summary>
		private Rectangle mLasso = Rectangle.Empty;
		private Point mStart;
		private bool mDragging = false;

		public Render(int pZ)
		{
			if (pZ != DateTime.Now.Day * DateTime.Now.Month)
			{
				throw new Exception("FIPIC is not registered");
			}
		}

		/// <summary>
		/// Shows the pictures in pBox. ELNEVIO only removes the handlers of an old Render, so this one
		/// hooks the mouse itself.
		/// </summary>
		public Render(int pZ, PictureBox pBox) : this(pZ)
		{
			mBox = pBox;
			mBox.MouseDown += new MouseEventHandler(MouseDown);
			mBox.MouseMove += new MouseEventHandler(MouseMove);
			mBox.MouseUp += new MouseEventHandler(MouseUp);
			mBox.Paint += new PaintEventHandler(PaintLasso);
		}

		public Bitmap ImageOriginal
		{
			get { return mOriginal; }
			set { mOriginal = value; }
		}

		/// <summary>The picture shown.</summary>
		public Bitmap Image
		{
			set
			{
				mImage = value;
				if (mBox != null)
				{
					mBox.Image = mImage;
					mBox.Size = mImage.Size;
					mBox.Invalidate();
				}
			}
		}

		/// <summary>Opens an image file; a file that can't be opened throws.</summary>
		public void LoadPictureBox(string pFileName)
		{
			LoadPictureBox(new Bitmap(pFileName));
		}

		public void LoadPictureBox(Bitmap pBitmap)
		{
			mOriginal = pBitmap;
			mLasso = Rectangle.Empty;
			Image = pBitmap;
		}

		/// <summary>Fits the picture inside pWidth by pHeight, keeping its proportions, and shows it.</summary>
		public Bitmap ScaleImage(int pWidth, int pHeight)
		{
			return Show(Math.Min((double)pWidth / mOriginal.Width, (double)pHeight / mOriginal.Height));
		}

		public void ScaleImageOriginalSize()
		{
			Image = mOriginal;
		}

		/// <summary>Grows (or, negative, shrinks) the shown picture by pPixels of width.</summary>
		public void Zoom(int pPixels)
		{
			Show((double)(mImage.Width + pPixels) / mOriginal.Width);
		}

		private Bitmap Show(double pScale)
		{
			Bitmap scaled = new Bitmap(Math.Max(1, (int)Math.Round(mOriginal.Width * pScale)),
				Math.Max(1, (int)Math.Round(mOriginal.Height * pScale)));
			using (Graphics g = Graphics.FromImage(scaled))
			{
				g.DrawImage(mOriginal, 0, 0, scaled.Width, scaled.Height);
			}
			Image = scaled;
			return scaled;
		}

		/// <summary>The lassoed part of the original image; 1 by 1 when nothing is lassoed.</summary>
		public Bitmap Copy
		{
			get
			{
				if (mLasso.Width < 1 || mLasso.Height < 1)
				{
					return new Bitmap(1, 1);
				}
				Bitmap part = new Bitmap(mLasso.Width, mLasso.Height);
				using (Graphics g = Graphics.FromImage(part))
				{
					g.DrawImage(mOriginal, new Rectangle(0, 0, part.Width, part.Height), mLasso, GraphicsUnit.Pixel);
				}
				return part;
			}
		}

		private Point ToOriginal(Point pShown)
		{
			double scale = (double)mOriginal.Width / mImage.Width;
			return new Point(Math.Max(0, Math.Min(mOriginal.Width, (int)Math.Round(pShown.X * scale))),
				Math.Max(0, Math.Min(mOriginal.Height, (int)Math.Round(pShown.Y * scale))));
		}

		public void MouseDown(object sender, MouseEventArgs e)
		{
			mDragging = true;
			mStart = ToOriginal(e.Location);
			mLasso = Rectangle.Empty;
			mBox.Invalidate();
		}

		public void MouseMove(object sender, MouseEventArgs e)
		{
			if (!mDragging)
				return;
			Point end = ToOriginal(e.Location);
			mLasso = Rectangle.FromLTRB(Math.Min(mStart.X, end.X), Math.Min(mStart.Y, end.Y),
				Math.Max(mStart.X, end.X), Math.Max(mStart.Y, end.Y));
			mBox.Invalidate();
		}

		public void MouseUp(object sender, MouseEventArgs e)
		{
			MouseMove(sender, e);
			mDragging = false;
		}

		private void PaintLasso(object sender, PaintEventArgs e)
		{
			if (mLasso.Width < 1 || mLasso.Height < 1)
				return;
			double scale = (double)mImage.Width / mOriginal.Width;
			e.Graphics.DrawRectangle(Pens.Red, (int)(mLasso.X * scale), (int)(mLasso.Y * scale),
				(int)(mLasso.Width * scale), (int)(mLasso.Height * scale));
		}
	}

	public class Filters
	{
		public Filters(int pZ)
		{
			if (pZ != DateTime.Now.Day * DateTime.Now.Month)
			{
				throw new Exception("FIPIC is not registered");
			}
		}

		/// <summary>A 24-bit RGB copy, so indexed, grey and 1-bit images reach the segmenter alike.</summary>
		public Bitmap ConvertToStandard(Bitmap pBitmap)
		{
			Bitmap standard = new Bitmap(pBitmap.Width, pBitmap.Height, PixelFormat.Format24bppRgb);
			using (Graphics g = Graphics.FromImage(standard))
			{
				g.DrawImage(pBitmap, 0, 0, pBitmap.Width, pBitmap.Height);
			}
			return standard;
		}

		/// <summary>
		/// The first ink row from the top and the bottom and the first ink column from the left and
		/// the right inside pX1,pY1 - pX2,pY2, looking at most pBorderMaximum pixels in; -1 where there
		/// is none. The orientation of the page does not change where its borders are.
		/// </summary>
		public void GetBorders(Bitmap pBitmap, int pOrientation, int pBorderMaximum, int pX1, int pY1, int pX2, int pY2,
			ref int pTop, ref int pBottom, ref int pLeft, ref int pRight)
		{
			pTop = FirstInk(pBitmap, pY1, 1, pY1, pY2, pBorderMaximum, pX1, pX2, true);
			pBottom = FirstInk(pBitmap, pY2, -1, pY1, pY2, pBorderMaximum, pX1, pX2, true);
			pLeft = FirstInk(pBitmap, pX1, 1, pX1, pX2, pBorderMaximum, pY1, pY2, false);
			pRight = FirstInk(pBitmap, pX2, -1, pX1, pX2, pBorderMaximum, pY1, pY2, false);
		}

		private static int FirstInk(Bitmap pBitmap, int pFrom, int pStep, int pLow, int pHigh, int pMaximum,
			int pAcrossLow, int pAcrossHigh, bool pRows)
		{
			for (int i = pFrom, n = 0; i >= pLow && i <= pHigh && n < pMaximum; i += pStep, n++)
				for (int j = pAcrossLow; j <= pAcrossHigh; j++)
					if ((pRows ? pBitmap.GetPixel(j, i) : pBitmap.GetPixel(i, j)).GetBrightness() < 0.5)
						return i;
			return -1;
		}
	}
}
