// Writes UpperCaseCharacters.nn, LowerCaseCharacters.nn, NumericCharacters.nn and
// SpecialCharacters.nn into the folder given as argument. Each character is drawn in DejaVu Sans
// at several sizes and reduced by the segmenter (HashedSampleMatrix); an output's weights are the
// mean of its samples in -1/+1 form, quantised to -9..9, so that the output is highest for the
// character whose glyph the input matches best. All four files share one scale, so their values
// can be compared.
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.IO;
using System.Linq;

class NetworkWriter
{
	static readonly int[] SIZES = { 16, 20, 24, 28, 32, 40, 48 };

	static void Main(string[] args)
	{
		string special = "";
		foreach (int[] range in new[] { new[] { 33, 47 }, new[] { 58, 64 }, new[] { 91, 96 }, new[] { 123, 126 } })
			for (int c = range[0]; c <= range[1]; c++)
				special += (char)c;
		string[] sets = { "ABCDEFGHIJKLMNOPQRSTUVWXYZ", "abcdefghijklmnopqrstuvwxyz", "0123456789", special };
		string[] files = { "UpperCaseCharacters.nn", "LowerCaseCharacters.nn", "NumericCharacters.nn", "SpecialCharacters.nn" };
		int inputs = FISEG.Segment.GRID * FISEG.Segment.GRID;
		for (int type = 0; type < 4; type++)
		{
			List<string> lines = new List<string> { type + " " + inputs + " " + sets[type].Length + " " + (9 * inputs / 16) };
			foreach (char c in sets[type])
			{
				List<string> samples = SIZES.Select(size => Sample(c, size)).Where(sample => sample != null).ToList();
				if (samples.Count == 0)
				{
					// The segmenter cuts this character into several glyphs (" and %): its output stays off.
					lines.Add(-9 * inputs + " " + string.Join(" ", new int[inputs]));
					continue;
				}
				int[] w = Enumerable.Range(0, inputs)
					.Select(j => (int)Math.Round(9 * samples.Average(s => s[j] == '1' ? 1.0 : -1.0))).ToArray();
				// In -1/+1 form the net is sum(w * u) - sum(|w|) + 9 * inputs / 4, highest at a full
				// match; for 0/1 inputs, and halved with the scale, that is bias + sum(w * x).
				int bias = (-w.Sum() - w.Sum(Math.Abs) + 9 * inputs / 4) / 2;
				lines.Add(bias + " " + string.Join(" ", w));
			}
			File.WriteAllLines(Path.Combine(args[0], files[type]), lines);
		}
	}

	/// <summary>
	/// The reduced pattern of c drawn at size pixels between two H, so that it stands in a row as in
	/// text; null when the segmenter does not find it as one glyph.
	/// </summary>
	static string Sample(char c, int size)
	{
		Bitmap page = new Bitmap(size * 5, size * 2);
		using (Graphics g = Graphics.FromImage(page))
		using (Font font = new Font("DejaVu Sans", size, GraphicsUnit.Pixel))
		{
			g.Clear(Color.White);
			g.DrawString("H" + c + "H", font, Brushes.Black, size / 2, size / 4);
		}
		FISEG.Segment segment = new FISEG.Segment(DateTime.Now.Day * DateTime.Now.Month);
		segment.Deskew = false;
		segment.SetSegmentBitmap = page;
		segment.LoadSegmentMatrix();
		segment.GetAllCharacters_Dynamic_ScanHorizontal();
		List<DataRowView> glyphs = segment.SegementDataView.Cast<DataRowView>()
			.Where(r => (int)r["Merged"] == -1 || (int)r["Merged"] == 3).ToList();
		if (glyphs.Count != 3 || segment.RowList.Count != 1)
			return null;
		return segment.HashedSampleMatrix((int)glyphs.First(r => (int)r["ColumnNumber"] == 1)["HashTableIndex"]).toString();
	}
}
