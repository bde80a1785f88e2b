using System;
using System.Collections;
using System.Windows.Forms;

namespace ELNEVIO
{
	/// <summary>
	/// Builds the page's text from the answers of the networks: ProcessMultipleNetworks hands it the
	/// rows, the words and, for each glyph, the answer and node value of every network (-1 where a
	/// network did not run). Words are separated by one space and rows by "\r\n".
	/// </summary>
	public sealed class Page
	{
		#region Globals
		public FISEG.Segment SG = null;
		/// <summary>Text of the rows processed so far.</summary>
		private ArrayList mLines = new ArrayList();
		/// <summary>Words of the current row; each word is an ArrayList of Character.</summary>
		private ArrayList mWords = null;
		/// <summary>Words of the row that ProcessRow finished last, for the reports.</summary>
		private ArrayList mProcessed = new ArrayList();
		private int mTopBorder = 0;
		private int mBaseline = 0;
		/// <summary>Letters that the font draws alike in both cases, differing only in size.</summary>
		private const string SIZE_PAIRS = "cosvwxz";
		#endregion

		public Page(int pZ)
		{
			// The code must equal today's day times month, as for every helper of the component.
			if (pZ != DateTime.Now.Day * DateTime.Now.Month)
			{
				throw new Errors.FI_RegistrationException("Page is not registered");
			}
		}

		public void Clear()
		{
			mLines.Clear();
			mWords = null;
			mProcessed = new ArrayList();
		}

		/// <summary>
		/// Starts a row. The baseline lies BorderMargin above the row's bottom; the height from the top
		/// of the row to it tells capitals from small letters.
		/// </summary>
		public void AddRow(int pHalfSpace, int pHeight, int pTopBorder, int pBottomBorder, int pBorderMargin, int pBlackCountAverage)
		{
			mWords = new ArrayList();
			mTopBorder = pTopBorder;
			mBaseline = pBottomBorder - pBorderMargin;
		}

		public void AddWord()
		{
			mWords.Add(new ArrayList());
		}

		/// <summary>
		/// Adds a glyph to the current word with the answer of the network that is surest of it,
		/// corrected by size and place where the networks can't tell glyphs apart.
		/// </summary>
		public void AddCharacter(int pIndex, int pRow, int pColumn, int pX1, int pY1, int pX2, int pY2, int pMerged,
			int pDot, int pBlackCount, int pPrefixSpace, string pUpper, double pUpperValue, string pLower, double pLowerValue,
			string pNumeric, double pNumericValue, string pSpecial, double pSpecialValue)
		{
			Character _Character = new Character();
			_Character.Index = pIndex;
			_Character.Row = pRow;
			_Character.Column = pColumn;
			_Character.X1 = pX1;
			_Character.Y1 = pY1;
			_Character.X2 = pX2;
			_Character.Y2 = pY2;
			_Character.Merged = pMerged;
			_Character.Dot = pDot;
			_Character.BlackCount = pBlackCount;
			_Character.PrefixSpace = pPrefixSpace;
			_Character.Answers = new string[] { pUpper, pLower, pNumeric, pSpecial };
			_Character.Values = new double[] { pUpperValue, pLowerValue, pNumericValue, pSpecialValue };
			_Character.Text = Choose(_Character);
			((ArrayList)mWords[mWords.Count - 1]).Add(_Character);
		}

		private string Choose(Character pCharacter)
		{
			double[] _Values = pCharacter.Values;
			int _Best = -1;
			for (int i = 0; i < _Values.Length; i++)
			{
				if (_Values[i] != -1 && (_Best < 0 || _Values[i] > _Values[_Best]))
				{
					_Best = i;
				}
			}
			if (_Best < 0)
			{
				return "";
			}
			string _Text = pCharacter.Answers[_Best];
			ArrayList _Word = (ArrayList)mWords[mWords.Count - 1];
			string _Previous = _Word.Count > 0 ? ((Character)_Word[_Word.Count - 1]).Text : "";
			string _Small = _Text == "0" ? "o" : _Text.ToLower();
			if (_Text.Length == 1 && SIZE_PAIRS.IndexOf(_Small) >= 0)
			{
				// A small letter stands under 7/8 of the row's height above the baseline.
				if ((pCharacter.Y2 - pCharacter.Y1 + 1) * 8 < (mBaseline - mTopBorder + 1) * 7)
				{
					if (_Values[1] != -1) _Text = _Small;
				}
				else if (_Small == "o" && _Values[2] > _Values[0])
				{
					_Text = "0";
				}
				else if (_Values[0] != -1)
				{
					_Text = _Small.ToUpper();
				}
			}
			else if (_Text == "I" && _Values[1] != -1 && _Previous.Length == 1 && Char.IsLower(_Previous[0]))
			{
				// The font draws l and I alike: a bar that follows a small letter in its word is l.
				_Text = "l";
			}
			else if (_Text == "," || _Text == "'")
			{
				// A comma hangs in the lower half of the row, an apostrophe in the upper.
				_Text = pCharacter.Y1 + pCharacter.Y2 > mTopBorder + mBaseline ? "," : "'";
			}
			return _Text;
		}

		/// <summary>Finishes the row; -1, before the first row, does nothing.</summary>
		public void ProcessRow(int pRowNumber)
		{
			if (pRowNumber < 0 || mWords == null)
			{
				return;
			}
			string _Line = "";
			foreach (ArrayList _Word in mWords)
			{
				if (_Word.Count == 0)
				{
					continue;
				}
				if (_Line.Length > 0)
				{
					_Line += " ";
				}
				foreach (Character _Character in _Word)
				{
					_Line += _Character.Text;
				}
			}
			mLines.Add(_Line);
			mProcessed = mWords;
			mWords = null;
		}

		public string GetText()
		{
			return String.Join("\r\n", (string[])mLines.ToArray(typeof(string)));
		}

		/// <summary>
		/// Appends the processed row's characters, with a spacer row at each word gap. Unverified rows
		/// read "Demo".
		/// </summary>
		public void ReportItems(ref ArrayList pList, bool pVerified)
		{
			bool _First = true;
			foreach (ArrayList _Word in mProcessed)
			{
				if (_Word.Count == 0)
				{
					continue;
				}
				if (!_First)
				{
					pList.Add(new ReportItem(false));
				}
				_First = false;
				foreach (Character _Character in _Word)
				{
					ReportItem _Item = new ReportItem(true);
					_Item.ID = _Character.Index;
					_Item.RowNumber = _Character.Row;
					_Item.ColumnNumber = _Character.Column;
					_Item.Results = pVerified ? _Character.Text : "Demo";
					_Item.ASCII = pVerified ? ToASCII(_Character.Text) : "Demo";
					_Item.X = _Character.X1;
					_Item.Y = _Character.Y1;
					_Item.Width = _Character.X2 - _Character.X1 + 1;
					_Item.Height = _Character.Y2 - _Character.Y1 + 1;
					pList.Add(_Item);
				}
			}
		}

		/// <summary>
		/// Adds the processed row to the list view in the columns of DBG.SetListViewHeadersOCR2, when
		/// there is a list view and the component is verified.
		/// </summary>
		public void SetListView2(ref ListView pListView, bool pVerified)
		{
			if (pListView == null || !pVerified)
			{
				return;
			}
			for (int _WordNumber = 0; _WordNumber < mProcessed.Count; _WordNumber++)
			{
				foreach (Character _Character in (ArrayList)mProcessed[_WordNumber])
				{
					ListViewItem _Item = new ListViewItem(_Character.Index.ToString());
					_Item.SubItems.Add(_Character.Row.ToString());
					_Item.SubItems.Add(_Character.Column.ToString());
					_Item.SubItems.Add(_WordNumber.ToString());
					_Item.SubItems.Add(_Character.Text);
					_Item.SubItems.Add(_Character.Y1.ToString());
					_Item.SubItems.Add(_Character.X1.ToString());
					_Item.SubItems.Add(_Character.BlackCount.ToString());
					_Item.SubItems.Add(_Character.PrefixSpace.ToString());
					_Item.SubItems.Add(" ");
					_Item.SubItems.Add(_Character.Answers[0]);
					_Item.SubItems.Add(_Character.Values[0].ToString("0.00"));
					_Item.SubItems.Add(_Character.Values[0].ToString());
					_Item.SubItems.Add(_Character.Answers[1]);
					_Item.SubItems.Add(_Character.Values[1].ToString("0.00"));
					_Item.SubItems.Add(_Character.Values[1].ToString());
					_Item.SubItems.Add(_Character.Answers[2]);
					_Item.SubItems.Add(_Character.Values[2].ToString());
					_Item.SubItems.Add(_Character.Answers[3]);
					_Item.SubItems.Add(_Character.Values[3].ToString());
					_Item.SubItems.Add(_Character.Dot.ToString());
					_Item.SubItems.Add(_Character.Merged.ToString());
					pListView.Items.Add(_Item);
				}
			}
		}

		/// <summary>The character's code as text, e.g. "65" for "A"; empty for no character.</summary>
		public string ToASCII(string pCharacter)
		{
			if (pCharacter == null || pCharacter.Length == 0)
			{
				return "";
			}
			return ((int)pCharacter[0]).ToString();
		}

		private sealed class Character
		{
			public int Index, Row, Column, X1, Y1, X2, Y2, Merged, Dot, BlackCount, PrefixSpace;
			public string[] Answers;
			public double[] Values;
			public string Text = "";
		}

		/// <summary>One row of the statistics list; a spacer row marks a word gap.</summary>
		public sealed class ReportItem
		{
			public int ID = 0;
			public int RowNumber = 0;
			public int ColumnNumber = 0;
			public string Results = "";
			public string ASCII = "";
			public int X = 0;
			public int Y = 0;
			public int Width = 0;
			public int Height = 0;
			public bool IsCharacter = false;

			public ReportItem(bool pIsCharacter)
			{
				IsCharacter = pIsCharacter;
			}
		}
	}
}
