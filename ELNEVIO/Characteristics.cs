/*
 * Measures shape features of one binary glyph held in a FISEG.BitmapVector: enclosed holes,
 * straight stems along each side, blank corners, gaps between the ink and the borders, and runs of
 * ink across a row. SetMatrix stores the bitmap and derives Width, Height, the half sizes, the
 * 7.5% margins and the thirds, so it must run before any measuring method. Many methods work on a
 * rotated or mirrored view: GetCoordinateOriented maps a view coordinate back to the bitmap, and
 * ResetCoordinateOriented converts a found box back to bitmap coordinates. GetHoles builds a byte
 * label grid that the hole statistics and HolePrintProcessedGrid then read.
 */
using System;
using System.Collections;
using FISEG;

namespace ELNEVIO
{
	/**
	 * Procedures which extract characteristics from BitmapVector image 
	 * like holes, stems, corners and dots.
	 */

	public class Characteristics
	{
		/* Holes - Constants */
		public FISEG.BitmapVector mMatrix;
		/// <summary>
		/// Number of holes from the last GetHoles, after holes of one or two pixels are taken off.
		/// </summary>
		public int HoleCount = 0;
		/// <summary>
		/// These three flags are set only from Hole1's vertical position; Hole2 records its own
		/// position in its Top, Middle and Bottom fields.
		/// </summary>
		public bool HoleTop = false;
		public bool HoleMiddle = false;
		public bool HoleBottom = false;
		public HoleItem Hole1 = new HoleItem();
		public HoleItem Hole2 = new HoleItem();
		public StemItem Stem = new StemItem();
		/// <summary>
		/// Labels stored in the hole grid: blank is unvisited background, filled is ink, the four
		/// side values mark background reached from that border, and ONE and TWO mark enclosed
		/// regions.
		/// </summary>
		public const byte HOLE_BLANK = 0;
		public const byte HOLE_FILLED = 1;
		public const byte HOLE_TOP = 2;
		public const byte HOLE_RIGHT = 3;
		public const byte HOLE_BOTTOM = 4;
		public const byte HOLE_LEFT = 5;
		public const byte HOLE_ONE = 6;
		public const byte HOLE_TWO = 7;
		
		/// <summary>
		/// Holds Hole1 and Hole2 in that order, so PrintHoles can reach them by index 0 and 1.
		/// </summary>
		private ArrayList Holes = new ArrayList();
		/// <summary>
		/// Label grid of Width * Height cells in row-major order (index y * Width + x), rebuilt by
		/// each GetHoles call.
		/// </summary>
		private byte[] mCharacterList;
		private int mCharacterListLength;
		public int Width = 0;
		public int Height = 0;
		public int Length = 0;
		private bool mKeepScanning = true;
		/// <summary>
		/// How many pixels a stem row's ink run may extend past the box built so far before GetStem
		/// stops.
		/// </summary>
		private int mStemVariance = 4;
		/// <summary>
		/// Queue of coordinates waiting to be labelled during a flood fill; it may hold the same
		/// cell twice, and HolesProcessQueue skips cells that are already labelled.
		/// </summary>
		private ArrayList mProcessList = new ArrayList();
		private int mHalfWidth = 0;
		private int mHalfHeight = 0;
		private int mHorizontalMargin = 0;
		private int mVerticalMargin = 0;
		/// <summary>
		/// Row limits used to classify a hole as top or bottom, set by SetMatrix to the rounded
		/// values of 0.333 and 0.666 of Height.
		/// </summary>
		private int mTopThird = 0;
		private int mBottomThird = 0;

		/**
		 * Constructor 
		 * Will fail if not registered 
		 */
		public Characteristics(int pZ)
		{
			try
			{
				// The call is accepted only when pZ equals the current day of the month multiplied
				// by the current month number; any other value throws.
				if(pZ != (DateTime.Now.Day * DateTime.Now.Month))
				{
					throw new Exception("ELNEVIO.Characteristics is not registered");
				}
				Initialize();
			}
			catch(Exception e)
			{
				throw new Exception(e.Message);
			}
		}

		public Characteristics(int pZ, FISEG.BitmapVector pMatrix)
		{
			try
			{
				if(pZ != (DateTime.Now.Day * DateTime.Now.Month))
				{
					throw new Exception("ELNEVIO.Characteristics is not registered");
				}
				// Only the matrix is stored here; Width, Height and the derived limits keep their
				// old values until SetMatrix runs.
				mMatrix = pMatrix;
				PrintOriented(0, false, Width, Height);
				Initialize();
			}
			catch(Exception e)
			{
				throw new Exception(e.Message);
			}
		}
				
		/// <summary>
		/// Resets the hole position flags and both hole records and the stem record, but leaves
		/// HoleCount and the label grid unchanged.
		/// </summary>
		public void Clear()
		{
			HoleTop = false;
			HoleMiddle = false;
			HoleBottom = false;
			Hole1.Clear();
			Hole2.Clear();
			Stem.Clear();
		}
		
		/// <summary>
		/// Adds both hole records to the Holes list and then clears them.
		/// </summary>
		public void Initialize()
		{
			Holes.Add(Hole1);
			Holes.Add(Hole2);
			Clear();
		}
		

		/**
		 * Set the matrix
		 */
		public bool SetMatrix(FISEG.BitmapVector pMatrix)
		{
			mMatrix = pMatrix;
			Width = pMatrix.Width;
			Height = pMatrix.Height;
			Length = Width * Height;
			// Example with Width 20 and Height 30: half width 10, horizontal margin round(1.5) = 2
			// under CustomRound's rounding, top third round(9.99) = 10, bottom third round(19.98)
			// = 20.
			mHalfWidth = CustomRound((decimal).5 * (decimal)Width);
			mHalfHeight = CustomRound((decimal).5 * (decimal)Height);
			mHorizontalMargin = CustomRound((decimal).075 * (decimal)Width);
			mVerticalMargin = CustomRound((decimal).075 * (decimal)Height);
			mTopThird = CustomRound((decimal).333 * (decimal)Height);
			mBottomThird = CustomRound((decimal).666 * (decimal)Height);
			return true;
		}

		public void Process()
		{
		}
		
		/// <summary>
		/// Maps both corners of a box found in an oriented view back to bitmap coordinates, then
		/// sorts them so X0 &lt;= X1 and Y0 &lt;= Y1 whatever the rotation or mirroring did.
		/// </summary>
		public void ResetCoordinateOriented(int pOrientation, 
						    bool pMirror, 
						    ref int pX0, 
						    ref int pY0, 
						    ref int pX1,
						    ref int pY1)
		{
			GetCoordinateOriented(pOrientation, pMirror, ref pX0, ref pY0);
			GetCoordinateOriented(pOrientation, pMirror, ref pX1, ref pY1);
			SwitchCoordinatesOriented(pOrientation, ref pX0, ref pY0, ref pX1, ref pY1);
			int tTemp = pX0;
			if(pX0 > pX1)
			{
				pX0 = pX1;
				pX1 = tTemp;
			}
			tTemp = pY0;
			if(pY0 > pY1)
			{
				pY0 = pY1;
				pY1 = tTemp;
			}
		}

		/// <summary>
		/// Turns a coordinate in the rotated view into a bitmap coordinate, with mirroring applied
		/// after rotation. For example, with Width 10 and Height 20: at 90 the view point (2,3)
		/// becomes (3,17), at 180 it becomes (7,16), and at 270 it becomes (6,2). Values other than
		/// 90, 180 and 270 leave the point unrotated.
		/// </summary>
		public void GetCoordinateOriented(int pOrientation, bool pMirror, ref int pX, ref int pY)
		{
			int tTemp = 0;			
			if(pOrientation == 90)
			{
				tTemp = pX;
				pX = pY;
				pY = tTemp;
				pY = Height - pY - 1;
			}
			if(pOrientation == 180)
			{
				pX = Width - pX - 1;
				pY = Height - pY - 1;
			}
			if(pOrientation == 270)
			{
				tTemp = pX;
				pX = pY;
				pY = tTemp;
				pX = Width - pX - 1;
			}
			if(pMirror)
			{
				pX = Width - pX - 1;
			}
		}
		
		public bool GetIndexPixelOriented(int pOrientation, bool pMirror, int x, int y)
		{
			GetCoordinateOriented(pOrientation, pMirror, ref x, ref y);
			return mMatrix.GetIndexPixel(x, y);
		}

		/// <summary>
		/// For 180 and 270 the two corner points swap places; the caller sorts them afterwards, so
		/// this step does not affect the final box.
		/// </summary>
		private bool SwitchCoordinatesOriented(int pOrientation, 
						       ref int pX0, 
						       ref int pY0, 
						       ref int pX1,
						       ref int pY1)
		{
			if(pOrientation == 180 || pOrientation == 270)
			{
				int tTempX0 = pX1;
				int tTempY0 = pY1;
				int tTempX1 = pX0;
				int tTempY1 = pY0;
				pX0 = tTempX0;
				pY0 = tTempY0;
				pX1 = tTempX1;
				pY1 = tTempY1;
			}
			return true;
		}

		/// <summary>
		/// Gives the view's size: at 90 and 270 the view's width is the bitmap's Height and its
		/// height is the bitmap's Width. The incoming pWidth and pHeight values are ignored.
		/// </summary>
		public bool SetWidthHeightOriented(int pOrientation, 
						   ref int pWidth, 
						   ref int pHeight)
		{
			if(pOrientation == 90 || pOrientation == 270)
			{
				int tTemp = Height;
				pHeight = Width;
				pWidth = tTemp;
			}
			else
			{
				pHeight = Height;
				pWidth = Width;
			}
			return true;
		}

		public void PrintStem()
		{
			Console.WriteLine("Stem ----------------------->");
			Console.WriteLine("Width:        " + Stem.Width.ToString());
			Console.WriteLine("Height:       " + Stem.Height.ToString());
			Console.WriteLine("MinimumWidth: " + Stem.MinimumWidth.ToString());
			Console.WriteLine("MaximumWidth: " + Stem.MaximumWidth.ToString());
			Console.WriteLine("MeanWidth:    " + Stem.MeanWidth.ToString());
			Console.WriteLine("MeanCount:    " + Stem.MeanCount.ToString());
			Console.WriteLine("X0:           " + Stem.X0.ToString());
			Console.WriteLine("Y0:           " + Stem.Y0.ToString());
			Console.WriteLine("X1:           " + Stem.X1.ToString());
			Console.WriteLine("Y1:           " + Stem.Y1.ToString());
			Console.WriteLine("");
		}


		public void PrintHoles()
		{
			Console.WriteLine("Holes ----------------------->");
			Console.WriteLine("Count:      " + HoleCount.ToString());
			Console.WriteLine("");
			for(int tI = 0;tI<2;tI++)
			{
				HoleItem tItem = (HoleItem)Holes[tI];
				Console.WriteLine("Hole" + (tI + 1).ToString());
				Console.WriteLine("Top:        " + tItem.Top.ToString());
				Console.WriteLine("Middle:     " + tItem.Middle.ToString());
				Console.WriteLine("Bottom:     " + tItem.Bottom.ToString());
				Console.WriteLine("BlackCount: " + tItem.Count.ToString());
				Console.WriteLine("Height:     " + tItem.Height.ToString());
				Console.WriteLine("Width:      " + tItem.Width.ToString());
				Console.WriteLine("X0:         " + tItem.X0.ToString());
				Console.WriteLine("Y0:         " + tItem.Y0.ToString());
				Console.WriteLine("X1:         " + tItem.X1.ToString());
				Console.WriteLine("Y1:         " + tItem.Y1.ToString());
				Console.WriteLine("");
			}
		}

		/// <summary>
		/// Draws the rotated or mirrored view to the console, with # for ink and . for background,
		/// one text line per view row.
		/// </summary>
		public void PrintOriented(int pOrientation, bool pMirror, int pWidth, int pHeight)
		{
			SetWidthHeightOriented(pOrientation, ref pWidth, ref pHeight);
			for(int tY = 0;tY<pHeight;tY++)
			{
				for(int tX=0;tX<pWidth;tX++)
				{
					if(GetIndexPixelOriented(pOrientation, pMirror, tX, tY))
					{
						Console.Write("#");
					}
					else
					{
						Console.Write(".");
					}
				}
				Console.WriteLine("");
			}
		}

		/// <summary>
		/// Prints the label of each grid cell as a digit, so GetHoles must have built the grid
		/// first.
		/// </summary>
		public void HolePrintProcessedGrid()
		{
			int tX = 0;
			int tY = 0;
			for(tY = 0;tY<Height;tY++)
			{
				for(tX = 0;tX<Width;tX++)
				{
					Console.Write(mCharacterList[tY * Width + tX].ToString());
				}
				Console.WriteLine("");
			}
		}

		/// <summary>
		/// Math.Round on a decimal rounds a value exactly halfway to the even integer: 2.5 becomes
		/// 2 and 3.5 becomes 4.
		/// </summary>
		private int CustomRound(decimal pDecimal)
		{
			int tReturn = Convert.ToInt32(Math.Round(pDecimal, 0));
			return tReturn;
		}

		/// <summary>
		/// Counts separate ink runs along the row at fraction pHeight of Height. tFound is true
		/// while the scan is in background, so a run is counted only on its first pixel. For
		/// example, the row .#..##.# gives 3.
		/// </summary>
		public int GetMidHeightCount(double pHeight)
		{
			int tX = 0;
			int tY = 0;
			int tCount = 0;
			bool tFound = true;
			bool tIndex = false;
			tY = Convert.ToInt32(pHeight * Height);
			for(tX = 0;tX<Width;tX++)
			{
				tIndex = mMatrix.GetIndexPixel(tX, tY);
				if(tIndex && tFound != false)
				{
					tFound = false;
					tCount++;
				}
				else if(!tIndex)
				{
					tFound = true;
				}
			}
			return tCount;
		}

		/// <summary>
		/// Finds enclosed background regions by flood filling. Ink is marked first; then the
		/// background is filled from every border pixel, so any blank cell still left is cut off
		/// from the edges. Fills move only up, down, left and right, so background joined to the
		/// outside only through a diagonal still counts as a hole. Returns -1 if any exception
		/// occurs.
		/// </summary>
		public int GetHoles()
		{
			int tX = 0;
			int tY = 0;
			try
			{
				HoleCount = 0;
				Hole1.Clear();
				Hole2.Clear();
				mProcessList.Clear();
				mCharacterListLength = Length;
				mCharacterList = new byte[Length];
				for(int tI = 0;tI<mCharacterListLength;tI++)
				{
					mCharacterList[tI] = HOLE_BLANK;
				}
				// Ink cells are marked before any fill so that the fills stop at them.
				for(tY = 0;tY<Height;tY++)
				{
					for(tX = 0;tX<Width;tX++)
					{
						if(mMatrix.GetIndexPixel(tX, tY))
						{
							mCharacterList[tY * Width + tX] = HOLE_FILLED;
						}
					}
				}
				/* Top */
				tY = 0;
				// Each border pixel is used as a seed, and its queue is emptied before the next
				// seed, so a fill from one side never competes with a fill from another side.
				for(tX = 0;tX<Width;tX++)
				{
					HolesProcessCoordinate(tX, tY, HOLE_TOP);
					HolesProcessQueue();
				}
				/* Right */
				tX = Width-1;
				for(tY = 0;tY<Height;tY++)
				{
					HolesProcessCoordinate(tX, tY, HOLE_RIGHT);
					HolesProcessQueue();
				}
				/* Bottom */
				tY = Height - 1;
				for(tX = 0;tX<Width;tX++)
				{
					HolesProcessCoordinate(tX, tY, HOLE_BOTTOM);
					HolesProcessQueue();
				}
				/* Left */
				tX = 0;
				for(tY = 0;tY<Height;tY++)
				{
					HolesProcessCoordinate(tX, tY, HOLE_LEFT);
					HolesProcessQueue();
				}
				/* Find other holes and store them */
				HolesFind(HOLE_ONE);
				// Labels the first blank region left in row-major order as HOLE_ONE and the next
				// as HOLE_TWO; any further holes are left blank and are not counted.
				HolesFind(HOLE_TWO);
				HolesStatisticsCalculate();
				/* Discount holes that are too small */
				if(Hole1.Count > 0 && Hole1.Count < 3)
				{
					// For example, if Hole1 has 2 pixels and Hole2 has 40, HoleCount goes from 2
					// to 1, while the records keep their names and contents.
					HoleCount--;
				}
				if(Hole2.Count > 0 && Hole2.Count < 3)
				{
					HoleCount--;
				}
				return HoleCount;
			}
			catch(Exception)
			{
				return -1;
			}
		}

		/// <summary>
		/// Scans the label grid once, giving each hole its pixel Count and its bounding box; the
		/// first pixel found while Count is zero sets up the box. It then classifies each hole as
		/// top, bottom or middle and sets HoleCount to the number of non-empty holes.
		/// </summary>
		private void HolesStatisticsCalculate()
		{
			int tX = 0;
			int tY = 0;
			int tStatus = 0;
			HoleTop = false;
			HoleBottom = false;
			HoleMiddle = false;
			for(tY = 0;tY<Height;tY++)
			{
				for(tX = 0;tX<Width;tX++)
				{
					tStatus = mCharacterList[tY * Width + tX];
					if(tStatus == HOLE_ONE)
					{
						if(Hole1.Count == 0)
						{
							Hole1.X0 = tX;
							Hole1.X1 = tX;
							Hole1.Y0 = tY;
							Hole1.Y1 = tY;
						}
						if(tX < Hole1.X0)
						{
							Hole1.X0 = tX;
						}
						if(tX > Hole1.X1)
						{
							Hole1.X1 = tX;
						}
						if(tY < Hole1.Y0)
						{
							Hole1.Y0 = tY;
						}
						if(tY > Hole1.Y1)
						{
							Hole1.Y1 = tY;
						}
						Hole1.Count++;
					}
					if(tStatus == HOLE_TWO)
					{
						if(Hole2.Count == 0)
						{
							Hole2.X0 = tX;
							Hole2.X1 = tX;
							Hole2.Y0 = tY;
							Hole2.Y1 = tY;
						}
						if(tX < Hole2.X0)
						{
							Hole2.X0 = tX;
						}
						if(tX > Hole2.X1)
						{
							Hole2.X1 = tX;
						}
						if(tY < Hole2.Y0)
						{
							Hole2.Y0 = tY;
						}
						if(tY > Hole2.Y1)
						{
							Hole2.Y1 = tY;
						}
						Hole2.Count++;
					}
				}
			}
			// When no HOLE_ONE cell exists the method returns at once, leaving the flags false and
			// HoleCount at the zero set by GetHoles.
			if(Hole1.Count == 0)
			{
				return;
			}
			if(Hole1.Count > 0)
			{
				// With thirds at 10 and 20: a hole on rows 3 to 12 is top, one on rows 12 to 25 is
				// bottom, and one on rows 5 to 25 fits neither test and so is middle.
				if(Hole1.Y0 <= mTopThird && Hole1.Y1 <= mBottomThird)
				{
					HoleTop = true;
					Hole1.Top = true;
				}
				else if(Hole1.Y0 >= mTopThird && Hole1.Y1 >= mBottomThird)
				{
					HoleBottom = true;
					Hole1.Bottom = true;
				}
				if(!Hole1.Top && !Hole1.Bottom)
				{
					HoleMiddle = true;
					Hole1.Middle = true;
				}
				Hole1.Width = Hole1.X1 - Hole1.X0 + 1;
				Hole1.Height = Hole1.Y1 - Hole1.Y0 + 1;
				HoleCount = 1;
			}
			if(Hole2.Count > 0)
			{
				if(Hole2.Y0 <= mTopThird && Hole2.Y1 <= mBottomThird)
				{
					Hole2.Top = true;
				}
				else if(Hole2.Y0 >= mTopThird && Hole2.Y1 >= mBottomThird)
				{
					Hole2.Bottom = true;
				}
				if(!Hole2.Top && !Hole2.Bottom)
				{
					Hole2.Middle = true;
				}
				Hole2.Width = Hole2.X1 - Hole2.X0 + 1;
				Hole2.Height = Hole2.Y1 - Hole2.Y0 + 1;
				HoleCount = 2;
			}
		}

		/// <summary>
		/// Finds the first blank cell in row-major order and floods its region with pStatus; it
		/// returns false, labelling nothing, when no blank cell remains.
		/// </summary>
		private bool HolesFind(byte pStatus)
		{
			int tX = 0;
			int tY = 0;
			bool tFound = false;
			for(tY = 0;tY<Height;tY++)
			{
				for(tX = 0;tX<Width;tX++)
				{
					if(mCharacterList[tY * Width + tX] == HOLE_BLANK)
					{
						tFound = true;
						break;
					}
				}
				if(tFound)
				{
					break;
				}
			}
			if(tFound)
			{
				HolesProcessCoordinate(tX, tY, pStatus);
				HolesProcessQueue();
			}
			return tFound;
		}

		/// <summary>
		/// Queues a neighbour only if it is inside the grid and still blank; the literal 0 here is
		/// HOLE_BLANK.
		/// </summary>
		private void HolesAddCoordinate(int pX, int pY, byte pStatus)
		{
			if(pX < 0 || pX >= Width || pY < 0 || pY >= Height)
			{
				return;
			}
			int tIndex = pY * Width + pX;
			if(mCharacterList[tIndex] != 0)
			{
				return;
			}
			HoleCRD item = new HoleCRD(pX, pY, pStatus);
			mProcessList.Add(item);
		}

		/// <summary>
		/// Labels the seed cell if it is blank; a cell already labelled by an earlier fill keeps
		/// its label but still passes the fill on to its blank neighbours.
		/// </summary>
		private void HolesProcessCoordinate(int pX, int pY, byte pStatus)
		{
			int tIndex = pY * Width + pX;
			if(mCharacterList[tIndex] == HOLE_BLANK)
			{
				mCharacterList[tIndex] = pStatus;
			}
			HolesAddBlock(pX, pY, pStatus);
		}

		/// <summary>
		/// Ink cells pass nothing on, which keeps every fill inside the background area it started
		/// in.
		/// </summary>
		private void HolesAddBlock(int pX, int pY, byte pStatus)
		{
			int tIndex = pY * Width + pX;
			if(mCharacterList[tIndex] == HOLE_FILLED)
			{
				return;
			}
			HolesAddCoordinate(pX, pY-1, pStatus);
			HolesAddCoordinate(pX+1, pY, pStatus);
			HolesAddCoordinate(pX, pY+1, pStatus);
			HolesAddCoordinate(pX-1, pY, pStatus);
		}

		/// <summary>
		/// Works through the queue first-in, first-out, so the fill spreads breadth-first. Each
		/// queued cell is labelled and expanded only if it is still blank when it is taken from the
		/// queue.
		/// </summary>
		private void HolesProcessQueue()
		{
			int tX = 0;
			int tY = 0;
			int tIndex = 0;
			while(mProcessList.Count > 0)
			{
				HoleCRD tItem = (HoleCRD)mProcessList[0];
				tX = tItem.x;
				tY = tItem.y;
				tIndex = tY * Width + tX;
				if(mCharacterList[tIndex] == HOLE_BLANK)
				{
					mCharacterList[tIndex] = tItem.Status;
					HolesAddBlock(tX, tY, tItem.Status);
				}
				mProcessList.RemoveAt(0);
			}
		}

		private int HolesProcessListFind(int pX, int pY)
		{
			HoleCRD item = new HoleCRD(pX, pY);
			if(mProcessList.Count == 0)
			{
				return -1;
			}
			int tIndex = mProcessList.BinarySearch(item);
			if(tIndex < 0)
			{
				return -1;
			}
			return tIndex;
		}

		/// <summary>
		/// Rounds halfway values away from zero, unlike CustomRound: 2.5 gives 3 and -2.5 gives -3.
		/// </summary>
		private decimal Rounder(decimal dec) 
		{
			return dec > 0 ? (int)(dec + .5M) : (int)(dec - .5M);
		}

		/// <summary>
		/// Orientation 0 without mirroring scans the right edge of the top rows; BreakTopLeft
		/// mirrors it, so it scans the left edge of the top rows.
		/// </summary>
		public bool BreakTopRight(decimal pMargin, decimal pTruncate)
		{
			return BreakStem(0, false, pMargin, pTruncate);
		}

		public bool BreakTopLeft(decimal pMargin, decimal pTruncate)
		{
			return BreakStem2(0, true, pMargin, pTruncate);
		}

		/// <summary>
		/// At 180 with mirroring, view rows run up from the bottom while x is unchanged, so the
		/// right edge is scanned; without mirroring, BreakBottomLeft scans the left edge.
		/// </summary>
		public bool BreakBottomRight(decimal pMargin, decimal pTruncate)
		{
			return BreakStem(180, true, pMargin, pTruncate);
		}

		public bool BreakBottomLeft(decimal pMargin, decimal pTruncate)
		{
			return BreakStem(180, false, pMargin, pTruncate);
		}

		/// <summary>
		/// For each view row in the first pTruncate fraction of Height, measures the blank gap from
		/// the view's right edge to the first ink. It returns true as soon as the gap grows by more
		/// than pMargin * Width compared with the previous row. A row with no ink has a gap of
		/// Width.
		/// </summary>
		public bool BreakStem(int pOrientation, bool pMirror, decimal pMargin, decimal pTruncate)
		{
			int tWidth = Width;
			int tTruncate = System.Convert.ToInt32(Rounder(pTruncate * (decimal)Height));
			int tZeroWidth = 0;
			int tWidthSum = 0;
			int tMargin = System.Convert.ToInt32(Rounder(pMargin * (decimal)tWidth));
			for(int tY = 0;tY<tTruncate;tY++)
			{
				tWidthSum = 0;
				for(int tX = tWidth - 1;tX >= 0;tX--)
				{
					if(GetIndexPixelOriented(pOrientation, pMirror, tX, tY))
					{
						break;
					}
					tWidthSum++;
				}
				// Example with Width 20 and pMargin 0.2, giving tMargin 4: gaps of 3, 4 and 9
				// return true on the third row, because 9 - 4 = 5 > 4. Shrinking gaps never
				// trigger.
				if(tY > 0 && (tWidthSum - tZeroWidth) > tMargin)
				{
					return true;
				}
				tZeroWidth = tWidthSum;
			}
			return false;
		}

		public bool BreakStem2(int pOrientation, bool pMirror, decimal pMargin, decimal pTruncate)
		{
			int tWidth = Width;
			int tTruncate = System.Convert.ToInt32(Rounder(pTruncate * (decimal)Height));
			int tZeroWidth = 0;
			int tWidthSum = 0;
			int tMargin = System.Convert.ToInt32(Rounder(pMargin * (decimal)tWidth));
			for(int tY = 0;tY<tTruncate;tY++)
			{
				tWidthSum = 0;
				for(int tX = tWidth - 1;tX >= 0;tX--)
				{
					if(GetIndexPixelOriented(pOrientation, pMirror, tX, tY))
					{
						break;
					}
					tWidthSum++;
				}
				if(tY > 0 && (tWidthSum - tZeroWidth) > tMargin)
				{
					return true;
				}
				tZeroWidth = tWidthSum;
			}
			return false;
		}


		/// <summary>
		/// Counts blank pixels leftward from the right edge along the row at 0.75 of Height, which
		/// Convert.ToInt32 rounds to even (22.5 gives 22). Column 0 is never tested, so the result
		/// is at most Width - 1.
		/// </summary>
		public int RightBottomThirdLength()
		{
			int tStart = Width - 1;
			int tX = 0;
			int tCount = 0;
			int tTarget = Convert.ToInt32(.75 * Height);
			try
			{
				for(tX = tStart; tX > 0; tX--)
				{
					if(mMatrix.GetIndexPixel(tX, tTarget))
					{
						break;
					}
					tCount++;
				}
				return tCount;
			}
			catch(Exception)
			{
				return -1;
			}
		}

		/// <summary>
		/// For each column within the horizontal margin of the centre, counts blank pixels down
		/// from the top and returns the largest count. With Width 20 this means columns 8 to 12; a
		/// column with no ink counts as Height.
		/// </summary>
		public int GetSpaceTop()
		{
			int tX = 0;
			int tY = 0;
			int tSpace = 0;
			int tMax = 0;
			try
			{
				for(tX = mHalfWidth - mHorizontalMargin; tX <= mHalfWidth + mHorizontalMargin; tX++)
				{
					tSpace = 0;
					for(tY = 0; tY < Height; tY++)
					{
						if(mMatrix.GetIndexPixel(tX, tY))
						{
							break;
						}
						tSpace++;
					}
					if(tSpace > tMax)
					{
						tMax = tSpace;
					}
				}
				return tMax;
			}
			catch(Exception)
			{
				return -1;
			}
		}
		
		/// <summary>
		/// Same run count as GetMidHeightCount, taken on the row at mHalfHeight.
		/// </summary>
		public int MiddleCount()
		{
			int tX = 0;
			int tY = 0;
			int tCount = 0;
			bool tFound = true;
			try
			{
				tY = mHalfHeight;
				for(tX = 0; tX < Width; tX++)
				{
					if(mMatrix.GetIndexPixel(tX, tY) && tFound != false)
					{
						tFound = false;
						tCount++;
					}
					else if(!mMatrix.GetIndexPixel(tX, tY))
					{
						tFound = true;
					}
				}
				return tCount;
			}
			catch(Exception)
			{
				return -1;
			}
		}

		/// <summary>
		/// Largest blank gap from the right edge over rows 0 to mHalfHeight inclusive.
		/// </summary>
		public int GetSpaceTopRight()
		{
			int tX = 0;
			int tY = 0;
			int tSpace = 0;
			int tMax = 0;
			try
			{
				for(tY = 0; tY <= mHalfHeight; tY++)
				{
					tSpace = 0;
					for(tX = Width - 1; tX >= 0; tX--)
					{
						if(mMatrix.GetIndexPixel(tX, tY))
						{
							break;
						}
						tSpace++;
					}
					if(tSpace > tMax)
					{
						tMax = tSpace;
					}
				}
				return tMax;
			}
			catch(Exception)
			{
				return -1;
			}
		}

		/// <summary>
		/// Largest blank gap from the right edge over the rows within the vertical margin of the
		/// middle row.
		/// </summary>
		public int GetSpaceRight()
		{
			int tX = 0;
			int tY = 0;
			int tSpace = 0;
			int tMax = 0;
			try
			{
				for(tY = mHalfHeight - mVerticalMargin; tY <= mHalfHeight + mVerticalMargin; tY++)
				{
					tSpace = 0;
					for(tX = Width - 1; tX >= 0; tX--)
					{
						if(mMatrix.GetIndexPixel(tX, tY))
						{
							break;
						}
						tSpace++;
					}
					if(tSpace > tMax)
					{
						tMax = tSpace;
					}
				}
				return tMax;
			}
			catch(Exception)
			{
				return -1;
			}
		}

		/// <summary>
		/// Largest blank gap up from the bottom over the central columns chosen as in GetSpaceTop.
		/// </summary>
		public int GetSpaceBottom()
		{
			int tX = 0;
			int tY = 0;
			int tSpace = 0;
			int tMax = 0;
			try
			{
				for(tX = mHalfWidth - mHorizontalMargin; tX <= mHalfWidth + mHorizontalMargin; tX++)
				{
					tSpace = 0;
					for(tY = Height - 1; tY >= 0; tY--)
					{
						if(mMatrix.GetIndexPixel(tX, tY))
						{
							break;
						}
						tSpace++;
					}
					if(tSpace > tMax)
					{
						tMax = tSpace;
					}
				}
				return tMax;
			}
			catch(Exception)
			{
				return -1;
			}
		}

		/// <summary>
		/// Largest blank gap from the left edge over the same central rows as GetSpaceRight.
		/// </summary>
		public int GetSpaceLeft()
		{
			int tX = 0;
			int tY = 0;
			int tSpace = 0;
			int tMax = 0;
			try
			{
				for(tY = mHalfHeight - mVerticalMargin; tY <= mHalfHeight + mVerticalMargin; tY++)
				{
					tSpace = 0;
					for(tX = 0; tX < Width; tX++)
					{
						if(mMatrix.GetIndexPixel(tX, tY))
						{
							break;
						}
						tSpace++;
					}
					if(tSpace > tMax)
					{
						tMax = tSpace;
					}
				}
				return tMax;
			}
			catch(Exception)
			{
				return -1;
			}
		}

		/// <summary>
		/// Returns the index of the first row from the top that has no ink, or Height if every row
		/// has ink. For example, ink on rows 0 to 2 and none on row 3 gives 3.
		/// </summary>
		public int GetDotTop()
		{
			int tX = 0;
			int tY = 0;
			int tCount = 0;
			try
			{
				for(tY = 0;tY<Height;tY++)
				{
					tCount = 0;
					for(tX = 0;tX<Width;tX++)
					{
						if(mMatrix.GetIndexPixel(tX, tY))
						{	
							tCount++;
						}
					}
					if(tCount == 0)
					{
						break;
					}
				}
				return tY;
			}
			catch(Exception)
			{
				return -1;
			}
		}

		/// <summary>
		/// Returns the index of the first row without ink when scanning up from the bottom, or -1
		/// if every row has ink.
		/// </summary>
		public int GetDotBottom()
		{
			int tX = 0;
			int tY = 0;
			int tCount = 0;
			try
			{
				for(tY = Height - 1;tY>=0;tY--)
				{
					tCount = 0;
					for(tX = 0;tX<Width;tX++)
					{
						if(mMatrix.GetIndexPixel(tX, tY))
						{	
							tCount++;
						}
					}
					if(tCount == 0)
					{
						break;
					}
				}
				return tY;
			}
			catch(Exception)
			{
				return -1;
			}
		}

		/// <summary>
		/// Each rotation puts a different bitmap corner at view (0,0): 0 puts the upper left there,
		/// 270 the upper right (Width-1, 0), 90 the lower left (0, Height-1), and 180 the lower
		/// right.
		/// </summary>
		public int GetUpperLeftCorner()
		{
			return GetCorner(0, false);
		}

		public int GetUpperRightCorner()
		{
			return GetCorner(270, false);
		}

		public int GetLowerLeftCorner()
		{
			return GetCorner(90, false);
		}

		public int GetLowerRightCorner()
		{
			return GetCorner(180, false);
		}

		/// <summary>
		/// Measures how far background reaches into the corner at the view's origin. The row loop
		/// walks down while each row's first pixel is background and stops at the first row that
		/// starts with ink.
		/// </summary>
		private int GetCorner(int pOrientation, bool pMirror)
		{
			int tWidth = Width;
			int tHeight = Height;
			int tX = 0;
			int tY = 0;
			int tWidthSave = 0;
			int tWidthCount = 0;
			int tCornerX = 0;
			int tCornerY = 0;
			int tMaxWidth = 0;
			int tHeightSave = 0;
			int tCount = 0;
			try
			{
				SetWidthHeightOriented(pOrientation, ref tWidth, ref tHeight);
				while(mKeepScanning)
				{
					tX = 0;
					if(!GetIndexPixelOriented(pOrientation, pMirror, tX, tY))
					{
						while(tX < tWidth && !GetIndexPixelOriented(pOrientation, pMirror, tX, tY))
						{
							tWidthSave = tX;
							tWidthCount++;
							tX++;
						}
					}
					else
					{
						break;
					}
					if(tWidthSave > tMaxWidth)
					{
						tMaxWidth = tWidthSave;
					}
					tHeightSave = tY;
					tY++;
					if(tY >= tHeight)
					{
						break;
					}
				}
				// Walks the diagonal (0,0), (1,1) and so on until it meets ink or a view edge; the
				// number of blank steps is the result. For example, blank cells at 0, 1 and 2 with
				// ink at (3,3) give 3.
				for(tX = 0;tX<Width;tX++)
				{
					tY = tX;
					if(tX >= tWidth || tY >= tHeight || GetIndexPixelOriented(pOrientation, pMirror, tX, tY))
					{
						break;
					}
					tCount++;
				}
				ResetCoordinateOriented(pOrientation, 
					pMirror, 
					ref tCornerX, 
					ref tCornerY, 
					ref tMaxWidth, 
					ref tHeightSave);
				return tCount;
			}
			catch(Exception)
			{
				return -1;
			}
		}

		/// <summary>
		/// View mappings: Top scans rows down from the top; Right at 270 turns bitmap columns from
		/// the right into view rows; Bottom at 180 with mirroring scans rows up from the bottom;
		/// Left at 270 with mirroring scans columns from the left.
		/// </summary>
		public bool GetTopStem()
		{
			return GetStem(0, false);
		}

		public bool GetRightStem()
		{
			return GetStem(270, false);
		}

		public bool GetBottomStem()
		{
			return GetStem(180, true);
		}

		public bool GetLeftStem()
		{
			return GetStem(270, true);
		}


		/// <summary>
		/// Follows a straight stroke inward from the view's first row. Each row must hold exactly
		/// one ink run, which must stay within mStemVariance of the box built so far. The stroke
		/// must start on view row 0, because a blank first row ends the scan at once. The result is
		/// left in Stem, with Count 0 when there is no stem, and the method returns false only on
		/// an exception.
		/// </summary>
		private bool GetStem(int pOrientation, bool pMirror)
		{
			int tX = 0;
			int tY = 0;
			int tStart = 0;
			int tEnd = 0;
			int tRemaining = 0;
			int tMin = 0;
			int tMax = 0;
			Stem.Clear();
			Stem.Width = Width;
			Stem.Height = Height;
			try
			{
				SetWidthHeightOriented(pOrientation, ref Stem.Width, ref Stem.Height);
				while(mKeepScanning)
				{
					tX = 0;
					tRemaining = 0;
					while(tX < Stem.Width)
					{
						if(GetIndexPixelOriented(pOrientation, pMirror, tX, tY))
						{
							break;
						}
						tX++;
					}
					tStart = tX;
					tEnd = tX;
					while(tX < Stem.Width)
					{
						if(!GetIndexPixelOriented(pOrientation, pMirror, tX, tY))
						{
							break;
						}
						tEnd = tX;
						tX++;
					}
					// Looks for a second ink run after the first one ends.
					while(tX < Stem.Width)
					{
						if(GetIndexPixelOriented(pOrientation, pMirror, tX, tY))
						{
							break;
						}
						tX++;
					}
					tRemaining = tX;
					// The scan stops when a row has no ink (tStart == Width) or has a second run
					// (tRemaining < Width).
					if(tStart == Stem.Width || tRemaining < Stem.Width)
					{
						break;
					}
					// While X0 is still -1, the first accepted row sets up the box.
					if(Stem.X0 == -1)
					{
						Stem.X0 = tStart;
						Stem.X1 = tEnd;
						Stem.Y0 = tY;
					}
					tMin = Stem.X0 - mStemVariance;
					tMax = Stem.X1 + mStemVariance;
					// Taken together, the conditions reject a run that starts left of tMin or ends
					// right of tMax. For example, with a box of 5 to 7 the window is 1 to 11; a
					// run of 3 to 9 is accepted and widens the box, so the window becomes -1 to
					// 13.
					if(tStart < tMin && tEnd < tMin 
						|| tStart > tMax && tEnd > tMax
						|| (tStart < tMin || tEnd > tMax)) 
					{
						break;
					}
					if(tStart < Stem.X0)
					{
						Stem.X0 = tStart;
					}
					if(tEnd > Stem.X1)
					{
						Stem.X1 = tEnd;
					}
					Stem.Y1 = tY;
					Stem.Count++;
					tY++;
					if(tY >= Stem.Height)
					{
						break;
					}
				}
				if(Stem.Count == 0)
				{
					Stem.Clear();
				}
				else
				{
					// Width statistics are taken in view coordinates before the box is converted
					// back, and Width and Height are also measured in the view, so Width lies
					// across the stroke.
					StemMeans(pOrientation, pMirror, ref Stem);
					Stem.Width = Stem.X1 - Stem.X0 + 1;
					Stem.Height = Stem.Y1 - Stem.Y0 + 1;
					ResetCoordinateOriented(pOrientation, 
						pMirror, 
						ref Stem.X0, 
						ref Stem.Y0, 
						ref Stem.X1, 
						ref Stem.Y1);
				}
				return true;
			}
			catch(Exception)
			{
				return false;
			}
		}
		
		/// <summary>
		/// Counts the ink pixels inside the box on each of its rows, tracking the minimum and
		/// maximum counts and tallying how often each count occurs. MeanWidth is the most frequent
		/// count, not an arithmetic mean. For example, row widths 3, 3, 4, 3, 4 give MinimumWidth
		/// 3, MaximumWidth 4, MeanWidth 3 and MeanCount 3.
		/// </summary>
		public bool StemMeans(int pOrientation, bool pMirror, ref StemItem pItem)
		{
			ArrayList tList = new ArrayList();
			bool tFound = false;
			pItem.MinimumWidth = pItem.X1 - pItem.X0 + 1;
			pItem.MaximumWidth = 0;
			int tWidth, tY, tX;
			try
			{
				for(tY = pItem.Y0;tY <= pItem.Y1;tY++)
				{
					tWidth = 0;
					for(tX = pItem.X0; tX <= pItem.X1; tX++)
					{
						if(GetIndexPixelOriented(pOrientation, pMirror, tX, tY))
						{
							tWidth++;
						}
					}
					if(pItem.MinimumWidth > tWidth)
					{
						pItem.MinimumWidth = tWidth;
					}
					if(pItem.MaximumWidth < tWidth)
					{
						pItem.MaximumWidth = tWidth;
					}
					tFound = false;
					foreach(Means tMeans in tList)
					{
						if(tMeans.Mean == tWidth)
						{
							tFound = true;
							tMeans.MeanCount++;
							break;
						}
					}
					if(!tFound)
					{
						tList.Add(new Means(tWidth, 1));
					}
				}
				// A count replaces the current one only when strictly larger, so on a tie the
				// width seen first wins.
				foreach(Means tMeans in tList)
				{
					if(pItem.MeanCount < tMeans.MeanCount)
					{
						pItem.MeanWidth = tMeans.Mean;
						pItem.MeanCount = tMeans.MeanCount;
					}
				}
			}
			catch(Exception)
			{
				return false;
			}
			return true;
		}
	}
}
