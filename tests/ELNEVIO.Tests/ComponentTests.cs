using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Xunit;
using Ocr = ELNEVIO.ELNEVIO;

namespace ELNEVIO.Tests
{
	/// <summary>
	/// The component as shipped, unregistered: Text answers DemoMessage and the recognised text is
	/// only drawn into DemoResults, so the tests read Count, DemoResults and the statistics list.
	/// </summary>
	public class ComponentTests
	{
		internal static readonly int Z = DateTime.Now.Day * DateTime.Now.Month;

		/// <summary>Lines of DejaVu Sans at 32 px, black on white, turned by pAngle degrees.</summary>
		internal static Bitmap Page(string pText, float pAngle = 0)
		{
			string[] lines = pText.Split('\n');
			Bitmap page = new Bitmap(24 * lines.Max(l => l.Length) + 64, 56 * lines.Length + 48);
			using (Graphics g = Graphics.FromImage(page))
			using (Font font = new Font("DejaVu Sans", 32, GraphicsUnit.Pixel))
			{
				g.Clear(Color.White);
				g.TranslateTransform(page.Width / 2, page.Height / 2);
				g.RotateTransform(pAngle);
				g.TranslateTransform(-page.Width / 2, -page.Height / 2);
				for (int i = 0; i < lines.Length; i++)
					g.DrawString(lines[i], font, Brushes.Black, 24, 24 + 56 * i);
			}
			return page;
		}

		static Ocr Processed(Bitmap pPage, Action<Ocr> pSettings = null)
		{
			Ocr ocr = new Ocr();
			pSettings?.Invoke(ocr);
			ocr.BitmapImage = pPage;
			ocr.Process();
			return ocr;
		}

		/// <summary>The run read pText: its length, and DemoResults drawn as the component draws it.</summary>
		static void AssertRead(Ocr pOcr, string pText)
		{
			Assert.Equal(pOcr.DemoMessage, pOcr.Text);
			Bitmap expected = (Bitmap)typeof(Ocr).GetMethod("GetDemoBitmap", BindingFlags.NonPublic | BindingFlags.Instance)
				.Invoke(pOcr, new object[] { pText });
			Bitmap actual = pOcr.DemoResults;
			Assert.Equal(pText.Length, pOcr.Count);
			Assert.Equal(expected.Size, actual.Size);
			for (int y = 0; y < expected.Height; y++)
				for (int x = 0; x < expected.Width; x++)
					Assert.Equal(expected.GetPixel(x, y).ToArgb(), actual.GetPixel(x, y).ToArgb());
		}

		/// <summary>The statistics list: per row, the character rows; spacer rows mark word gaps.</summary>
		static ListView Statistics(Ocr pOcr)
		{
			ListView list = new ListView();
			pOcr.SetListView(list);
			return list;
		}

		static int[] GlyphsPerRow(ListView pList)
		{
			return pList.Items.Cast<ListViewItem>().Where(i => i.SubItems.Count > 1)
				.GroupBy(i => i.SubItems[1].Text).OrderBy(g => g.Key).Select(g => g.Count()).ToArray();
		}

		[Fact]
		public void AllFourNetworksReadTwoLines()
		{
			// The gaps before J and T are narrow; the bars of l in a word read as l.
			AssertRead(Processed(Page("Quick Brown Fox Jumps Over The\nHello World 2026")),
				"Quick Brown Fox Jumps Over The\r\nHello World 2026");
		}

		/// <summary>
		/// One character set alone takes the single-network path, whose text opens each row with " \r\n";
		/// its statistics list numbers the glyphs' columns.
		/// </summary>
		[Theory]
		[InlineData(Ocr.CharacterSet.UpperCase, "THE QUICK FOX")]
		[InlineData(Ocr.CharacterSet.LowerCase, "brown fox over")]
		[InlineData(Ocr.CharacterSet.Numeric, "2026 4815")]
		[InlineData(Ocr.CharacterSet.SpecialCharacters, "?!& #@")]
		public void EachNetworkAloneReadsItsOwnSet(Ocr.CharacterSet pSet, string pText)
		{
			Ocr ocr = Processed(Page(pText), o =>
			{
				o.Statistics = true;
				o.AnalyzeUpperCaseCharacters = pSet == Ocr.CharacterSet.UpperCase;
				o.AnalyzeLowerCaseCharacters = pSet == Ocr.CharacterSet.LowerCase;
				o.AnalyzeNumericCharacters = pSet == Ocr.CharacterSet.Numeric;
				o.AnalyzeSpecialCharacters = pSet == Ocr.CharacterSet.SpecialCharacters;
			});
			AssertRead(ocr, " \r\n" + pText);
			IEnumerable<int> columns = Statistics(ocr).Items.Cast<ListViewItem>().Where(i => i.SubItems.Count > 1)
				.Select(i => int.Parse(i.SubItems[2].Text));
			Assert.Equal(Enumerable.Range(0, pText.Replace(" ", "").Length), columns);
		}

		[Fact]
		public void StatisticsListRowsGlyphsAndWordGaps()
		{
			ListView list = Statistics(Processed(Page("Quick Brown Fox\nJumps 2026 Over"), o => o.Statistics = true));
			Assert.Equal(new[] { 13, 13 }, GlyphsPerRow(list));
			Assert.Equal(4, list.Items.Cast<ListViewItem>().Count(item => item.SubItems.Count == 1));
			ListViewItem u = list.Items[1], i = list.Items[2];
			Assert.Equal("Demo", i.SubItems[3].Text);
			// The dot and the stem of the i are one glyph, taller than the u beside it.
			Assert.True(int.Parse(i.SubItems[8].Text) > int.Parse(u.SubItems[8].Text) + 5);
		}

		[Fact]
		public void DeskewStraightensATurnedPage()
		{
			Bitmap turned = Page("Quick Brown Fox Jumps Over The Lazy Dog\nQuick Brown Fox Jumps Over The Lazy Dog", 3);
			Assert.Equal(new[] { 32, 32 }, GlyphsPerRow(Statistics(Processed(turned, o => o.Statistics = true))));
			Assert.NotEqual(new[] { 32, 32 }, GlyphsPerRow(Statistics(Processed(turned, o => { o.Statistics = true; o.Deskew = false; }))));
		}

		[Fact]
		public void DespeckleDropsSmallGlyphs()
		{
			Bitmap page = Page("THE QUICK FOX       ");
			using (Graphics g = Graphics.FromImage(page))
				for (int i = 0; i < 3; i++)
					g.FillRectangle(Brushes.Black, 360 + 20 * i, 40, 2, 2);
			Assert.Equal(13, Processed(page, o => o.Despeckle = 5).Count);
			Assert.True(Processed(page, o => o.Despeckle = 1).Count > 13);
		}

		[Fact]
		public void ThreadedRunsReportErrorsAndEmptyPages()
		{
			Ocr none = new Ocr();
			none.AnalyzeUpperCaseCharacters = none.AnalyzeLowerCaseCharacters = false;
			none.AnalyzeNumericCharacters = none.AnalyzeSpecialCharacters = false;
			Ocr missing = new Ocr();
			missing.NumericCharacterFile = "Missing.nn";
			Ocr blank = new Ocr();
			foreach (Ocr ocr in new[] { none, missing, blank })
			{
				ocr.BitmapImage = ocr == blank ? new Bitmap(200, 100) : Page("THE FOX");
				ocr.Process_Start().Join();
				Assert.Equal(100, ocr.Progress);
			}
			Assert.Contains("No CharacterSets selected", none.ThreadErrorMessage);
			Assert.Contains("Unable to load neural network file", missing.ThreadErrorMessage);
			Assert.True(none.ThreadError && missing.ThreadError && !blank.ThreadError);
			Assert.Equal(0, blank.Count);
		}

		[Fact]
		public void AbortEndsTheRunEarly()
		{
			Ocr ocr = new Ocr();
			ocr.BitmapImage = Page(string.Join("\n", Enumerable.Repeat("Quick Brown Fox Jumps Over 2026 Dogs", 24)));
			System.Threading.Thread run = ocr.Process_Start();
			while (ocr.Progress < 5)
				System.Threading.Thread.Sleep(1);
			ocr.Process_Abort(run);
			run.Join();
			Assert.Equal(0, ocr.Count);
			Assert.False(ocr.ThreadError);
		}

		[Fact]
		public void SetRegionCropsThePage()
		{
			Ocr ocr = new Ocr();
			ocr.BitmapImage = Page("THE            FOX");
			ocr.SetRegion(0, 0, 200, ocr.BitmapImage.Height);
			ocr.Process();
			AssertRead(ocr, "THE");
			Assert.Throws<Errors.FI_LoadException>(() => ocr.SetRegion(0, 0, 0, 10));
		}

		[Fact]
		public void GlyphQueriesAfterProcessing()
		{
			Ocr ocr = Processed(Page("OBj"));
			Characteristics holes = new Characteristics(Z);
			holes.SetMatrix(ocr.OriginalSample(0));
			Assert.Equal(1, holes.GetHoles());
			Assert.Equal(2, holes.MiddleCount());
			holes.SetMatrix(ocr.OriginalSample(1));
			Assert.Equal(2, holes.GetHoles());
			// Sample 4 is the j with its dot; the blank rows between them do not end the corner search.
			holes.SetMatrix(ocr.OriginalSample(4));
			Assert.Equal(6, holes.GetUpperLeftCorner());
			Assert.StartsWith(@"{\rtf", ocr.OriginalSampleString(0));
			Assert.Equal(FISEG.Segment.GRID, ocr.ReducedSampleString(1).Split(new[] { @"\par" }, StringSplitOptions.None).Length - 1);
			Assert.Equal(new Size(ocr.OriginalSample(1).Width, ocr.OriginalSample(1).Height), ocr.DeskewRowImage(1).Size);
			Assert.Equal(ocr.BitmapImage.Size, ocr.DeskewImage.Size);
		}

		[Fact]
		public void DebugListsEverySegmentByRowAndColumn()
		{
			FISEG.Segment segment = new FISEG.Segment(Z);
			segment.SetSegmentBitmap = Page("i Ox\nB");
			segment.LoadSegmentMatrix();
			segment.GetAllCharacters_Dynamic_ScanHorizontal();
			AutoScaleImage registration = new AutoScaleImage(Z);
			ListView list = new ListView();
			new DBG(ref registration, ref segment, Z).LoadOCRListView(list);
			// The i is listed as its dot, its stem and the glyph they make.
			List<string> rowsAndColumns = list.Items.Cast<ListViewItem>().Select(item => item.SubItems[1].Text + item.SubItems[2].Text).ToList();
			Assert.Equal(new[] { "00", "00", "00", "01", "02", "10" }, rowsAndColumns);
		}
	}
}
