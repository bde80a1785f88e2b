// Stand-in for the maker's segmenter library (namespace FISEG), which can't be had. Written from
// its callers in ELNEVIO with only the members they use: it binarises and straightens a page,
// removes long lines, cuts the page into glyphs and rows, and reduces each glyph to the networks'
// input grid. Nothing here reads bar codes, so BarList stays empty.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Linq;

namespace FISEG
{
	public class Segment
	{
		/// <summary>Side of the square grid that the networks read.</summary>
		public const int GRID = 12;

		public bool Abort = false;
		public double Brightness = 0.7;
		public bool Deskew = true;
		public int Despeckle = 1;
		public int MaximumCharacters = 5000;
		public int MaximumSize = 10000;
		public int MaximumWidth = 150;
		public int MaximumHeight = 150;
		public int RemoveHorizontal = 0;
		public int RemoveVertical = 0;

		public DataView SegementDataView = new DataView();
		public ArrayList RowList = new ArrayList();
		public ArrayList CharacterList = new ArrayList();
		public ArrayList PageRowNumbers = new ArrayList();
		public ArrayList BarList = new ArrayList();

		private Bitmap mBitmap = new Bitmap(1, 1);
		private Bitmap mDeskewBitmap = new Bitmap(1, 1);
		private bool[,] mInk = new bool[1, 1];
		private Hashtable mSamples = new Hashtable();

		public Segment(int pZ)
		{
			if (pZ != DateTime.Now.Day * DateTime.Now.Month)
			{
				throw new Exception("FISEG is not registered");
			}
		}

		public Bitmap SetSegmentBitmap
		{
			set { mBitmap = value; }
		}

		public Bitmap SegmentBitmap
		{
			get { return mBitmap; }
			set { mBitmap = value; }
		}

		public Bitmap DeskewBitmap
		{
			get { return mDeskewBitmap; }
		}

		/// <summary>Turns the page into ink and paper, then straightens it when Deskew is on.</summary>
		public void LoadSegmentMatrix()
		{
			int width = mBitmap.Width;
			int height = mBitmap.Height;
			mInk = new bool[width, height];
			for (int y = 0; y < height; y++)
				for (int x = 0; x < width; x++)
					mInk[x, y] = mBitmap.GetPixel(x, y).GetBrightness() < Brightness;
			if (Deskew)
			{
				Straighten();
			}
			mDeskewBitmap = new BitmapVector(mInk).GetBitmap();
		}

		/// <summary>Removes horizontal ink runs of at least pLength pixels; 0 leaves the page as it is.</summary>
		public void FilterX(int pLength)
		{
			RemoveRuns(pLength, true);
		}

		/// <summary>Removes vertical ink runs of at least pLength pixels; 0 leaves the page as it is.</summary>
		public void FilterY(int pLength)
		{
			RemoveRuns(pLength, false);
		}

		public BitmapVector HashedOriginalMatrix(int pIndex)
		{
			return (BitmapVector)CharacterList[pIndex];
		}

		public BitmapVector HashedSampleMatrix(int pIndex)
		{
			return (BitmapVector)mSamples[pIndex];
		}

		/// <summary>
		/// Finds the glyphs (connected ink), joins parts stacked in one column, groups the glyphs into
		/// rows in reading order and measures each row.
		/// </summary>
		public void GetAllCharacters_Dynamic_ScanHorizontal()
		{
			DataTable table = new DataTable("Segments");
			foreach (string column in new string[] { "HashTableIndex", "RowNumber", "ColumnNumber", "Merged",
				"Segment_X1", "Segment_Y1", "Segment_X2", "Segment_Y2", "Dot", "BlackCount", "PrefixSpace" })
			{
				table.Columns.Add(column, typeof(int));
			}
			SegementDataView = new DataView(table);
			RowList.Clear();
			CharacterList.Clear();
			PageRowNumbers.Clear();
			mSamples.Clear();

			List<Blob> blobs = FindBlobs();
			if (blobs == null)
			{
				return;
			}
			List<List<Blob>> rows = GroupRows(blobs);
			for (int rowNumber = 0; rowNumber < rows.Count; rowNumber++)
			{
				List<Blob> glyphs = JoinStacked(rows[rowNumber]);
				RowList.Add(MeasureRow(glyphs));
				for (int column = 0; column < glyphs.Count; column++)
				{
					Blob glyph = glyphs[column];
					int prefixSpace = column == 0 ? 0 : glyph.X1 - glyphs[column - 1].X2 - 1;
					foreach (Blob part in glyph.Parts)
					{
						AddSegment(table, part, rowNumber, column, 1, 0, 0, glyphs.Count);
					}
					AddSegment(table, glyph, rowNumber, column, glyph.Parts.Count > 0 ? 3 : -1, glyph.Dot ? 1 : 0, prefixSpace, glyphs.Count);
				}
			}
		}

		private void AddSegment(DataTable pTable, Blob pBlob, int pRow, int pColumn, int pMerged, int pDot, int pPrefixSpace, int pColumns)
		{
			int index = CharacterList.Count;
			BitmapVector matrix = pBlob.ToMatrix();
			CharacterList.Add(matrix);
			mSamples[index] = matrix.Reduce(GRID);
			pTable.Rows.Add(index, pRow, pColumn, pMerged, pBlob.X1, pBlob.Y1, pBlob.X2, pBlob.Y2, pDot, pBlob.Count, pPrefixSpace);

			PageRowNumber number = new PageRowNumber();
			number.ID = index;
			number.RowNumber = pRow;
			number.ColumnNumber = pColumn;
			number.X1 = pBlob.X1;
			number.Y1 = pBlob.Y1;
			number.X2 = pBlob.X2;
			number.Y2 = pBlob.Y2;
			number.Width = matrix.Width;
			number.Height = matrix.Height;
			number.TotalCount = matrix.Width * matrix.Height;
			number.BlackCount = pBlob.Count;
			number.PercentCount = 100 * pBlob.Count / number.TotalCount;
			number.Stride = matrix.Width;
			number.Dot = pDot;
			number.HorizontalFront = pColumn > 0;
			number.HorizontalBack = pColumn < pColumns - 1;
			number.VerticalProcessed = pMerged != -1;
			number.CharacterMatrix = matrix;
			PageRowNumbers.Add(number);
		}

		/// <summary>Connected ink, 8 neighbours, scanned row by row; null when Abort is set.</summary>
		private List<Blob> FindBlobs()
		{
			int width = mInk.GetLength(0);
			int height = mInk.GetLength(1);
			bool[,] seen = new bool[width, height];
			List<Blob> blobs = new List<Blob>();
			Stack<Point> stack = new Stack<Point>();
			for (int y = 0; y < height; y++)
			{
				for (int x = 0; x < width; x++)
				{
					if (!mInk[x, y] || seen[x, y])
						continue;
					if (Abort)
						return null;
					Blob blob = new Blob();
					seen[x, y] = true;
					stack.Push(new Point(x, y));
					while (stack.Count > 0)
					{
						Point p = stack.Pop();
						blob.Add(p);
						for (int ny = Math.Max(0, p.Y - 1); ny <= Math.Min(height - 1, p.Y + 1); ny++)
							for (int nx = Math.Max(0, p.X - 1); nx <= Math.Min(width - 1, p.X + 1); nx++)
								if (mInk[nx, ny] && !seen[nx, ny])
								{
									seen[nx, ny] = true;
									stack.Push(new Point(nx, ny));
								}
					}
					if (blob.Count >= Despeckle && blob.Count <= MaximumSize
						&& blob.Width <= MaximumWidth && blob.Height <= MaximumHeight)
					{
						blobs.Add(blob);
					}
				}
			}
			return blobs;
		}

		/// <summary>
		/// Rows are runs of overlapping vertical extents. A row less than half as tall as the median
		/// row (the dots of a line of small letters) joins its nearest neighbour.
		/// </summary>
		private static List<List<Blob>> GroupRows(List<Blob> pBlobs)
		{
			List<List<Blob>> rows = new List<List<Blob>>();
			int bottom = -1;
			foreach (Blob blob in pBlobs.OrderBy(b => b.Y1))
			{
				if (rows.Count == 0 || blob.Y1 > bottom)
				{
					rows.Add(new List<Blob>());
				}
				rows[rows.Count - 1].Add(blob);
				bottom = rows[rows.Count - 1].Count == 1 ? blob.Y2 : Math.Max(bottom, blob.Y2);
			}
			List<int> heights = rows.Select(RowHeight).OrderBy(h => h).ToList();
			int median = heights.Count > 0 ? heights[heights.Count / 2] : 0;
			for (int i = 0; i < rows.Count && rows.Count > 1; i++)
			{
				if (RowHeight(rows[i]) * 2 >= median)
					continue;
				int above = i > 0 ? rows[i].Min(b => b.Y1) - rows[i - 1].Max(b => b.Y2) : int.MaxValue;
				int below = i < rows.Count - 1 ? rows[i + 1].Min(b => b.Y1) - rows[i].Max(b => b.Y2) : int.MaxValue;
				rows[below <= above ? i + 1 : i - 1].AddRange(rows[i]);
				rows.RemoveAt(i);
				i--;
			}
			return rows;
		}

		private static int RowHeight(List<Blob> pRow)
		{
			return pRow.Max(b => b.Y2) - pRow.Min(b => b.Y1) + 1;
		}

		/// <summary>
		/// Joins blobs that share a column (the dot and stem of i, the parts of : ; = ! ?) into one
		/// glyph and orders the glyphs from left to right.
		/// </summary>
		private static List<Blob> JoinStacked(List<Blob> pRow)
		{
			List<Blob> glyphs = new List<Blob>();
			foreach (Blob blob in pRow.OrderByDescending(b => b.Count))
			{
				Blob glyph = glyphs.FirstOrDefault(g => g.Stacks(blob));
				if (glyph == null)
					glyphs.Add(blob);
				else
					glyph.Join(blob);
			}
			return glyphs.OrderBy(g => g.X1).ToList();
		}

		private static RowStatistic MeasureRow(List<Blob> pGlyphs)
		{
			RowStatistic row = new RowStatistic();
			List<int> bottoms = pGlyphs.Select(g => g.Y2).OrderBy(y => y).ToList();
			int baseline = bottoms[bottoms.Count / 2];
			row.TopBorder = pGlyphs.Min(g => g.Y1);
			row.BottomBorder = pGlyphs.Max(g => g.Y2);
			row.Height = row.BottomBorder - row.TopBorder + 1;
			row.BorderMargin = row.BottomBorder - baseline;
			// Gaps between the letters of a word stay within 0.35 of the height that most glyphs stand
			// above the baseline (the small letters', or the capitals' in a row of capitals); the gap
			// of a space is wider, even where the next glyph leans into it.
			List<int> heights = pGlyphs.Select(g => baseline - g.Y1 + 1).OrderBy(h => h).ToList();
			row.HalfSpace = Math.Max(2, (int)(0.35 * heights[heights.Count / 2]));
			row.BlackCountAverage = (int)pGlyphs.Average(g => g.Count);
			return row;
		}

		private void RemoveRuns(int pLength, bool pHorizontal)
		{
			if (pLength <= 0)
				return;
			int along = mInk.GetLength(pHorizontal ? 0 : 1);
			int across = mInk.GetLength(pHorizontal ? 1 : 0);
			for (int j = 0; j < across; j++)
			{
				int start = 0;
				for (int i = 0; i <= along; i++)
				{
					if (i < along && (pHorizontal ? mInk[i, j] : mInk[j, i]))
						continue;
					if (i - start >= pLength)
						for (int k = start; k < i; k++)
							if (pHorizontal) mInk[k, j] = false; else mInk[j, k] = false;
					start = i + 1;
				}
			}
		}

		/// <summary>
		/// Finds the turn, within 5 degrees, at which the ink falls into the sharpest rows, and turns
		/// the page back by it.
		/// </summary>
		private void Straighten()
		{
			int width = mInk.GetLength(0);
			int height = mInk.GetLength(1);
			List<Point> ink = new List<Point>();
			for (int y = 0; y < height; y++)
				for (int x = 0; x < width; x++)
					if (mInk[x, y]) ink.Add(new Point(x, y));
			// Steps of a quarter degree; on a tie the smaller turn wins.
			int bestStep = 0;
			double bestScore = -1;
			for (int step = -20; step <= 20; step++)
			{
				double slope = Math.Tan(step * 0.25 * Math.PI / 180);
				int offset = (int)Math.Ceiling(Math.Abs(slope) * width) + 1;
				long[] bins = new long[height + 2 * offset];
				foreach (Point p in ink)
					bins[(int)Math.Round(p.Y - p.X * slope) + offset]++;
				double score = bins.Sum(n => (double)n * n);
				if (score > bestScore || (score == bestScore && Math.Abs(step) < Math.Abs(bestStep)))
				{
					bestScore = score;
					bestStep = step;
				}
			}
			if (bestStep == 0)
				return;
			double sin = Math.Sin(bestStep * 0.25 * Math.PI / 180);
			double cos = Math.Cos(bestStep * 0.25 * Math.PI / 180);
			double cx = width / 2.0;
			double cy = height / 2.0;
			bool[,] turned = new bool[width, height];
			for (int y = 0; y < height; y++)
				for (int x = 0; x < width; x++)
				{
					int sx = (int)Math.Round(cx + (x - cx) * cos - (y - cy) * sin);
					int sy = (int)Math.Round(cy + (x - cx) * sin + (y - cy) * cos);
					turned[x, y] = sx >= 0 && sy >= 0 && sx < width && sy < height && mInk[sx, sy];
				}
			mInk = turned;
		}

		/// <summary>A set of ink pixels with its box; a joined glyph keeps its parts.</summary>
		private class Blob
		{
			public int X1 = int.MaxValue, Y1 = int.MaxValue, X2 = -1, Y2 = -1;
			public bool Dot = false;
			public List<Point> Pixels = new List<Point>();
			public List<Blob> Parts = new List<Blob>();

			public int Count { get { return Pixels.Count; } }
			public int Width { get { return X2 - X1 + 1; } }
			public int Height { get { return Y2 - Y1 + 1; } }

			public void Add(Point p)
			{
				Pixels.Add(p);
				X1 = Math.Min(X1, p.X);
				Y1 = Math.Min(Y1, p.Y);
				X2 = Math.Max(X2, p.X);
				Y2 = Math.Max(Y2, p.Y);
			}

			/// <summary>
			/// The blob shares this glyph's column: their columns overlap by half the narrower one, and
			/// they lie one above the other.
			/// </summary>
			public bool Stacks(Blob pBlob)
			{
				int overlapX = Math.Min(X2, pBlob.X2) - Math.Max(X1, pBlob.X1) + 1;
				int overlapY = Math.Min(Y2, pBlob.Y2) - Math.Max(Y1, pBlob.Y1) + 1;
				return overlapX * 2 >= Math.Min(Width, pBlob.Width) && overlapY * 4 <= Math.Min(Height, pBlob.Height);
			}

			/// <summary>Joins a smaller blob; Dot is set when a small part sits above the rest.</summary>
			public void Join(Blob pBlob)
			{
				if (Parts.Count == 0)
				{
					Blob first = new Blob();
					Pixels.ForEach(first.Add);
					Parts.Add(first);
				}
				Parts.Add(pBlob);
				pBlob.Pixels.ForEach(Add);
				Blob top = Parts.OrderBy(b => b.Y1).First();
				Dot = top.Count * 2 < Parts.Max(b => b.Count) && Parts.All(b => b == top || b.Y1 > top.Y2);
			}

			public BitmapVector ToMatrix()
			{
				BitmapVector matrix = new BitmapVector(Width, Height);
				foreach (Point p in Pixels)
					matrix.SetIndexPixel(p.X - X1, p.Y - Y1, true);
				return matrix;
			}
		}
	}

	/// <summary>A matrix of ink pixels.</summary>
	public class BitmapVector
	{
		private readonly bool[,] mPixels;

		public BitmapVector(int pWidth, int pHeight)
		{
			mPixels = new bool[pWidth, pHeight];
		}

		internal BitmapVector(bool[,] pPixels)
		{
			mPixels = pPixels;
		}

		public int Width { get { return mPixels.GetLength(0); } }
		public int Height { get { return mPixels.GetLength(1); } }

		public bool GetIndexPixel(int x, int y)
		{
			return mPixels[x, y];
		}

		internal void SetIndexPixel(int x, int y, bool pInk)
		{
			mPixels[x, y] = pInk;
		}

		public Bitmap GetBitmap()
		{
			Bitmap bitmap = new Bitmap(Width, Height);
			for (int y = 0; y < Height; y++)
				for (int x = 0; x < Width; x++)
					bitmap.SetPixel(x, y, mPixels[x, y] ? Color.Black : Color.White);
			return bitmap;
		}

		/// <summary>The matrix as RTF text for a RichTextBox: '#' for ink, '.' for paper.</summary>
		public string PrintRTF()
		{
			return @"{\rtf1\ansi{\fonttbl{\f0 Courier New;}}\f0\fs16 " + Rows('#', '.', @"\par ") + "}";
		}

		/// <summary>The '0'/'1' pattern, row by row, that the networks take as input.</summary>
		public string toString()
		{
			return Rows('1', '0', "");
		}

		private string Rows(char pInk, char pPaper, string pRowEnd)
		{
			System.Text.StringBuilder text = new System.Text.StringBuilder();
			for (int y = 0; y < Height; y++)
			{
				for (int x = 0; x < Width; x++)
					text.Append(mPixels[x, y] ? pInk : pPaper);
				text.Append(pRowEnd);
			}
			return text.ToString();
		}

		/// <summary>
		/// Reduces the matrix to a pGrid square, keeping its proportions and centring it, so that a
		/// thin glyph stays thin and a flat one flat. A cell is ink when a quarter of it is.
		/// </summary>
		internal BitmapVector Reduce(int pGrid)
		{
			BitmapVector grid = new BitmapVector(pGrid, pGrid);
			double scale = (double)pGrid / Math.Max(Width, Height);
			double left = (pGrid - Width * scale) / 2;
			double top = (pGrid - Height * scale) / 2;
			for (int gy = 0; gy < pGrid; gy++)
				for (int gx = 0; gx < pGrid; gx++)
				{
					int hits = 0;
					for (int s = 0; s < 16; s++)
					{
						int x = (int)Math.Floor((gx + (s % 4 + 0.5) / 4 - left) / scale);
						int y = (int)Math.Floor((gy + (s / 4 + 0.5) / 4 - top) / scale);
						if (x >= 0 && y >= 0 && x < Width && y < Height && mPixels[x, y])
							hits++;
					}
					grid.mPixels[gx, gy] = hits >= 4;
				}
			return grid;
		}
	}

	public class RowStatistic
	{
		public int HalfSpace = 0;
		public int Height = 0;
		public int TopBorder = 0;
		public int BottomBorder = 0;
		/// <summary>Depth of the row below its baseline.</summary>
		public int BorderMargin = 0;
		public int BlackCountAverage = 0;
	}

	/// <summary>One segment of the page as DBG lists it.</summary>
	public class PageRowNumber
	{
		public int ID, RowNumber, ColumnNumber, X1, Y1, X2, Y2, Width, Height;
		public int TotalCount, BlackCount, PercentCount, Stride, Dot;
		public bool HorizontalFront, HorizontalBack, VerticalProcessed;
		public BitmapVector CharacterMatrix;
	}

	/// <summary>Orders PageRowNumbers: 2 by row and column, anything else by ID.</summary>
	public class PageRowNumberSort : IComparer
	{
		private readonly int mMode;

		public PageRowNumberSort(int pMode)
		{
			mMode = pMode;
		}

		public int Compare(object a, object b)
		{
			PageRowNumber x = (PageRowNumber)a;
			PageRowNumber y = (PageRowNumber)b;
			if (mMode == 2 && x.RowNumber != y.RowNumber)
				return x.RowNumber.CompareTo(y.RowNumber);
			if (mMode == 2 && x.ColumnNumber != y.ColumnNumber)
				return x.ColumnNumber.CompareTo(y.ColumnNumber);
			return x.ID.CompareTo(y.ID);
		}
	}

	/// <summary>A bar code zone, as DBG lists it; nothing finds bar codes, so none is made.</summary>
	public class RowStatisticBar
	{
		public int Orientation, X1, Y1, X2, Y2, StatusCode;
		public bool Deleted;
		public string BarcodeValue = "";
		public string StatusMessage = "";
	}
}
