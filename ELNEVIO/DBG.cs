using System;
using System.Windows.Forms;
using System.Data;
using FISEG;

namespace ELNEVIO
{
	/// <summary>
	/// Debug functions
	/// </summary>
	public sealed class DBG
	{
		#region Wrapper Methods
		public enum HEADER1
		{
			ID,
			BarcodeID,
			SEQ,
			O,
			Row,
			Col,
			Height,
			Width,
			Prefix,
			X1,
			Y1,
			X2,
			Y2,
			Hash
		}

		public enum HEADER2
		{
			SEQ,
			O,
			Height,
			Width,
			X1,
			Y1,
			X2,
			Y2	
		}

		public enum HEADER3
		{
			SEQ,
			Result,
			O,
			X1,
			Y1,
			Height,
			Width	
		}
		#endregion

		#region Globals
		private Segment SG;
		private AutoScaleImage AS;
		#endregion

		public DBG(ref  AutoScaleImage pAS, ref Segment pSG, int pZ)
		{
			try
			{

				// AS is set before the check, so it already holds pAS even when the check fails
				// and the constructor throws.
				AS = pAS;
				// The code passed in must equal today's day times month on the local clock, e.g.
				// 15 March gives 15 * 3 = 45. So a code is only accepted on the days that give
				// that product, and a caller must work it out again each day.
				if (pZ != DateTime.Now.Day * DateTime.Now.Month)
				{
					throw new Errors.FI_RegistrationException("DBG is not registered");
				}
				AS = pAS;
				// SG is only set once the check passes. The loaders below read SG without a null
				// test.
				SG = pSG;
			}
			catch(Errors.FI_RegistrationException) 
			{
				// Callers always see the message "invalid registration codes", never the inner
				// one. Only FI_RegistrationException is caught, so other exceptions pass through
				// unchanged.
				throw new Errors.FI_RegistrationException("invalid registration codes");
			}
		}

		/// <summary>
		/// Initialize the list view box
		/// for OCR
		/// </summary>
		/// <param name="pListView">
		/// a ref to the listview control
		/// </param>
		public void InitializeListView(ListView pListView)
		{
			//Initialize Listview
			pListView.View = View.Details;
			pListView.GridLines = true;
			pListView.FullRowSelect = true;
			pListView.BorderStyle = BorderStyle.FixedSingle;
			pListView.LabelWrap = false;
			pListView.MultiSelect = false;
			pListView.Scrollable = true;
			// Layout is suspended here and this method never resumes it. The caller must call
			// ResumeLayout after adding columns and items.
			pListView.SuspendLayout();
			// Items are cleared before columns, so the control ends up empty and ready for one of
			// the SetListViewHeaders methods.
			pListView.Items.Clear();
			pListView.Columns.Clear();
			return;
		}

		/// <summary>
		/// Creates a column for the list headers
		/// </summary>
		/// <param name="pListView">
		/// A ref to the list view control
		/// </param>
		/// <param name="pText">
		/// Text for the column
		/// </param>
		/// <param name="pAlignment">
		/// Alignment of the column
		/// </param>
		/// <param name="pSize">
		/// Size (length)  of the column
		/// </param>
		public void CreateListViewColumnHeader(ListView pListView, 
			string pText, string pAlignment, int pSize)
		{
	
			ColumnHeader lColumnHeader;

			lColumnHeader = new ColumnHeader();			
			lColumnHeader.Text = pText;
			// The match is exact and case-sensitive. Any other value, including null or "left",
			// gives right alignment.
			if (pAlignment == "LEFT")
			{
				lColumnHeader.TextAlign = HorizontalAlignment.Left;
			}
			else
			{
				lColumnHeader.TextAlign = HorizontalAlignment.Right;
			}
			lColumnHeader.Width = pSize;
			// Columns show in the order they are added, so callers must add them in the same order
			// as the subitems of each row.
			pListView.Columns.Add(lColumnHeader);
			return;
		}

		/// <summary>
		/// Set the Headers for the OCR (First Page)
		/// </summary>
		/// <param name="pListView">
		/// Reference to the list view control.
		/// </param>
		public void SetListViewHeadersOCR(ListView pListView)
		{
			CreateListViewColumnHeader(pListView, "ID", "LEFT", 50);
			CreateListViewColumnHeader(pListView, "Row", "LEFT", 50);
			CreateListViewColumnHeader(pListView, "Column", "LEFT", 50);
			CreateListViewColumnHeader(pListView, "Results", "LEFT", 50);
			CreateListViewColumnHeader(pListView, "ASCII", "LEFT", 50);
			CreateListViewColumnHeader(pListView, "X", "LEFT", 40);
			CreateListViewColumnHeader(pListView, "Y", "LEFT", 40);
			CreateListViewColumnHeader(pListView, "Width", "LEFT", 40);
			CreateListViewColumnHeader(pListView, "Height", "LEFT", 60);
			return;
		}

		/// <summary>
		/// Set the Headers for the OCR (First Page)
		/// </summary>
		/// <param name="pListView">
		/// Reference to the list view control.
		/// </param>
		public void SetListViewHeadersOCR2(ListView pListView)
		{
			CreateListViewColumnHeader(pListView, "H", "LEFT", 30);
			CreateListViewColumnHeader(pListView, "R", "LEFT", 20);
			CreateListViewColumnHeader(pListView, "C", "LEFT", 20);
			CreateListViewColumnHeader(pListView, "W", "LEFT", 22);
			CreateListViewColumnHeader(pListView, "A", "LEFT", 37);
			CreateListViewColumnHeader(pListView, "Y", "LEFT", 37);
			CreateListViewColumnHeader(pListView, "X", "LEFT", 37);
			CreateListViewColumnHeader(pListView, "BC", "LEFT", 42);
			CreateListViewColumnHeader(pListView, "Pre", "LEFT", 33);
			// This blank title gives a narrow spacer column that still takes one subitem position.
			CreateListViewColumnHeader(pListView, " ", "LEFT", 10);
			CreateListViewColumnHeader(pListView, "U", "LEFT", 20);
			CreateListViewColumnHeader(pListView, "Upr", "LEFT", 37);
			// The repeated titles ("Upr" twice, "Low" twice) are separate columns that differ only
			// in width.
			CreateListViewColumnHeader(pListView, "Upr", "LEFT", 80);
			CreateListViewColumnHeader(pListView, "L", "LEFT", 20);
			CreateListViewColumnHeader(pListView, "Low", "LEFT", 37);
			CreateListViewColumnHeader(pListView, "Low", "LEFT", 80);
			CreateListViewColumnHeader(pListView, "N", "LEFT", 20);
			CreateListViewColumnHeader(pListView, "Num", "LEFT", 80);
			CreateListViewColumnHeader(pListView, "S", "LEFT", 20);
			CreateListViewColumnHeader(pListView, "Spe", "LEFT", 80);
			CreateListViewColumnHeader(pListView, "Dot", "LEFT", 60);
			CreateListViewColumnHeader(pListView, "Merg", "LEFT", 60);
			return;
		}
		/// <summary>
		/// Set the Headers for the Row Numbers
		/// </summary>
		/// <param name="pListView">
		/// Reference to the list view control.
		/// </param>
		public void SetListViewHeadersRow(ListView pListView)
		{
			CreateListViewColumnHeader(pListView, "Row", "LEFT", 30);
			CreateListViewColumnHeader(pListView, "Y", "LEFT", 30);
			CreateListViewColumnHeader(pListView, "HS", "LEFT", 40);
			CreateListViewColumnHeader(pListView, "TOP", "LEFT", 40);
			CreateListViewColumnHeader(pListView, "BOT", "LEFT", 40);
			CreateListViewColumnHeader(pListView, "BM", "LEFT", 40);
			CreateListViewColumnHeader(pListView, "ABC", "LEFT", 40);
			return;
		}

		/// <summary>
		/// Set the Headers for the row numbers processing
		/// </summary>
		/// <param name="pListView">
		/// A ref. to the list view control
		/// </param>
		public void SetListViewHeadersRow2(ListView pListView)
		{
			CreateListViewColumnHeader(pListView, "ID", "LEFT", 20);
			CreateListViewColumnHeader(pListView, "Row", "LEFT", 30);
			CreateListViewColumnHeader(pListView, "Col", "LEFT", 30);
			CreateListViewColumnHeader(pListView, "X1", "RIGHT", 40);
			CreateListViewColumnHeader(pListView, "Y1", "RIGHT", 40);
			CreateListViewColumnHeader(pListView, "X2", "RIGHT", 40);
			CreateListViewColumnHeader(pListView, "Y2", "RIGHT", 40);
			CreateListViewColumnHeader(pListView, "Width", "RIGHT", 40);
			CreateListViewColumnHeader(pListView, "Height", "RIGHT", 40);
			CreateListViewColumnHeader(pListView, "Total", "RIGHT", 60);
			CreateListViewColumnHeader(pListView, "BC", "RIGHT", 60);
			CreateListViewColumnHeader(pListView, "Perc", "RIGHT", 60);
			CreateListViewColumnHeader(pListView, "Sride", "RIGHT", 60);
			CreateListViewColumnHeader(pListView, "Dot", "LEFT", 30);
			CreateListViewColumnHeader(pListView, "H-F", "LEFT", 30);
			CreateListViewColumnHeader(pListView, "H-B", "LEFT", 30);
			CreateListViewColumnHeader(pListView, "V-P", "LEFT", 30);
			return;
		}

		/// <summary>
		/// Load the page row numbers into the list view
		/// </summary>
		/// <param name="pList">
		/// Reference to the list view control
		/// </param>
		public void LoadOCRListView(ListView pList)
		{
			//Initialize
			System.Collections.ArrayList prnList = SG.PageRowNumbers;
			// The list from SG is sorted in place, so the order of SG.PageRowNumbers stays changed
			// after this call. The value 2 picks the sort used by PageRowNumberSort.
			prnList.Sort(new PageRowNumberSort(2));
			PageRowNumber mPRN;
			// The count is read once, so the list must not grow or shrink during the loop.
			int numRows = prnList.Count;
			for (int i = 0; i < numRows; i++)
			{
				mPRN = (PageRowNumber) prnList[i];
				// Each row fills the text plus 16 subitems in a fixed order. This order matches
				// the columns made by SetListViewHeadersRow2.
				ListViewItem lviewitem = new ListViewItem(mPRN.ID.ToString());
				lviewitem.SubItems.Add(mPRN.RowNumber.ToString());
				lviewitem.SubItems.Add(mPRN.ColumnNumber.ToString());
				lviewitem.SubItems.Add(mPRN.X1.ToString());
				lviewitem.SubItems.Add(mPRN.Y1.ToString());
				lviewitem.SubItems.Add(mPRN.X2.ToString());
				lviewitem.SubItems.Add(mPRN.Y2.ToString());
				lviewitem.SubItems.Add(mPRN.Width.ToString());
				lviewitem.SubItems.Add(mPRN.Height.ToString());
				lviewitem.SubItems.Add(mPRN.TotalCount.ToString());
				lviewitem.SubItems.Add(mPRN.BlackCount.ToString());
				lviewitem.SubItems.Add(mPRN.PercentCount.ToString());
				lviewitem.SubItems.Add(mPRN.Stride.ToString());
				lviewitem.SubItems.Add(mPRN.Dot.ToString());
				lviewitem.SubItems.Add(mPRN.HorizontalFront.ToString());
				lviewitem.SubItems.Add(mPRN.HorizontalBack.ToString());
				lviewitem.SubItems.Add(mPRN.VerticalProcessed.ToString());
				pList.Items.Add(lviewitem);
			}
			return;
		}
		/// <summary>
		/// Set the Headers for the BarCode Zones
		/// </summary>
		/// <param name="pListView">
		/// Reference to the list view control.
		/// </param>
		public void SetListViewHeaders1(ListView pListView)
		{
			CreateListViewColumnHeader(pListView, "ID", "LEFT", 30);
			CreateListViewColumnHeader(pListView, "BarcodeID", "LEFT", 40);
			CreateListViewColumnHeader(pListView, "SEQ", "LEFT", 40);
			CreateListViewColumnHeader(pListView, "O", "LEFT", 40);
			CreateListViewColumnHeader(pListView, "Row", "LEFT", 40);
			CreateListViewColumnHeader(pListView, "Col", "LEFT", 40);
			CreateListViewColumnHeader(pListView, "Height", "LEFT", 45);
			CreateListViewColumnHeader(pListView, "Width", "LEFT", 40);
			CreateListViewColumnHeader(pListView, "Prefix", "LEFT", 40);
			CreateListViewColumnHeader(pListView, "X1", "LEFT", 30);
			CreateListViewColumnHeader(pListView, "Y1", "LEFT", 30);
			CreateListViewColumnHeader(pListView, "X2", "LEFT", 30);
			CreateListViewColumnHeader(pListView, "Y2", "LEFT", 30);
			CreateListViewColumnHeader(pListView, "Hash", "LEFT", 30);
			return;
		}

		/// <summary>
		/// Set the headers for the bar code zones
		/// </summary>
		/// <param name="pListView">
		/// Reference to a ListView control.
		/// </param>
		public void SetListViewHeaders2(ListView pListView)
		{
			CreateListViewColumnHeader(pListView, "SEQ", "LEFT", 40);
			CreateListViewColumnHeader(pListView, "Orientation", "LEFT", 40);
			CreateListViewColumnHeader(pListView, "Height", "LEFT", 45);
			CreateListViewColumnHeader(pListView, "Width", "LEFT", 40);
			CreateListViewColumnHeader(pListView, "X1", "LEFT", 30);
			CreateListViewColumnHeader(pListView, "Y1", "LEFT", 30);
			CreateListViewColumnHeader(pListView, "X2", "LEFT", 30);
			CreateListViewColumnHeader(pListView, "Y2", "LEFT", 30);
		}

		/// <summary>
		/// Set the headers for the bar code Zones
		/// </summary>
		/// <param name="pListView">
		/// Reference to a ListView Control.
		/// </param>
		public void SetListViewHeaders3(ListView pListView)
		{
			CreateListViewColumnHeader(pListView, "Sequence", "LEFT", 40);
			CreateListViewColumnHeader(pListView, "Results", "LEFT", 80);
			CreateListViewColumnHeader(pListView, "Degrees", "LEFT", 60);
			CreateListViewColumnHeader(pListView, "X", "LEFT", 60);
			CreateListViewColumnHeader(pListView, "Y", "LEFT", 60);
			CreateListViewColumnHeader(pListView, "Height", "LEFT", 65);
			CreateListViewColumnHeader(pListView, "Width", "LEFT", 60);
			CreateListViewColumnHeader(pListView, "Status", "LEFT", 60);
			CreateListViewColumnHeader(pListView, "Error", "LEFT", 200);
			return;
		}

		/// <summary>
		/// Load the ListView BarCodes using a table view
		/// </summary>
		/// <param name="pList">
		/// A Ref to the ListView Control
		/// </param>
		/// <param name="pDataView">
		/// A view of the bar code table
		/// </param>
		public void LoadBarListView(ListView pList, DataView pDataView)
		{
			int counter = 0;
			// When QuickVerify fails the method returns without adding rows and without any error,
			// so the grid stays empty.
			if (!AS.QuickVerify())return;
			
			foreach (DataRowView myRow in pDataView)
			{
				// UniqueID goes through Convert.ToInt32, so a DBNull or non-numeric value throws
				// here. The other columns go through Convert.ToString, which gives an empty string
				// for DBNull.
				counter = Convert.ToInt32(myRow["UniqueID"]);
				ListViewItem listitem = new ListViewItem(counter.ToString());				
				// Subitems follow the column order of SetListViewHeaders1 and the HEADER1 enum.
				// Adding or moving a column means changing all three together.
				listitem.SubItems.Add(Convert.ToString(myRow["BarcodeID"]));
				listitem.SubItems.Add(Convert.ToString(myRow["Sequence"]));
				listitem.SubItems.Add(Convert.ToString(myRow["Orientation"]));
				listitem.SubItems.Add(Convert.ToString(myRow["RowNumber"]));
				listitem.SubItems.Add(Convert.ToString(myRow["ColumnNumber"]));
				listitem.SubItems.Add(Convert.ToString(myRow["Height"]));
				listitem.SubItems.Add(Convert.ToString(myRow["Width"]));
				listitem.SubItems.Add(Convert.ToString(myRow["PrefixSpace"]));
				listitem.SubItems.Add(Convert.ToString(myRow["Segment_X1"]));
				listitem.SubItems.Add(Convert.ToString(myRow["Segment_Y1"]));
				listitem.SubItems.Add(Convert.ToString(myRow["Segment_X2"]));
				listitem.SubItems.Add(Convert.ToString(myRow["Segment_Y2"]));
				listitem.SubItems.Add(Convert.ToString(myRow["HashTableIndex"]));
				pList.Items.Add(listitem);
			}
			return;

		}

		/// <summary>
		/// Load the Zone Bar Codes
		/// </summary>
		/// <param name="pList">
		/// Reference to the ListView Control
		/// </param>
		public void LoadBarListView2(ListView pList)
		{
			int counter = 0;
			if (!AS.QuickVerify())return;
			for(int i = 0; i < SG.BarList.Count; i++)
			{
				RowStatisticBar mBar = (RowStatisticBar)SG.BarList[i];
				// The first column is a running index from 0, not an ID stored on the bar.
				ListViewItem lviewitem = new ListViewItem(counter++.ToString());				
				// This row order matches SetListViewHeaders2 and the HEADER2 enum.
				lviewitem.SubItems.Add(mBar.Orientation.ToString());
				// Sizes count inclusive pixels, e.g. Y1 = 10 and Y2 = 19 give a height of 10.
				lviewitem.SubItems.Add((mBar.Y2 - mBar.Y1 + 1).ToString());
				lviewitem.SubItems.Add((mBar.X2 - mBar.X1 + 1).ToString());
				lviewitem.SubItems.Add(mBar.X1.ToString());
				lviewitem.SubItems.Add(mBar.Y1.ToString());
				lviewitem.SubItems.Add(mBar.X2.ToString());
				lviewitem.SubItems.Add(mBar.Y2.ToString());
				pList.Items.Add(lviewitem);
			}
			return;
		}

		/// <summary>
		/// Load the Zone Bar Codes
		/// </summary>
		/// <param name="pList">
		/// Reference to the ListView Control
		/// </param>
		public void LoadBarListView3(ListView pList)
		{	
			int counter = 0;			
			for(int i = 0; i < SG.BarList.Count; i++)
			{
				RowStatisticBar mBar = (RowStatisticBar)SG.BarList[i];
				string lAngle = "0";

				// Deleted bars are skipped without using up an index, so the numbers shown stay
				// gapless, e.g. 0, 1, 2.
				if (mBar.Deleted == false)
				{
					ListViewItem lviewitem = new ListViewItem(counter++.ToString());							
					// An unverified copy still lists every bar with its position, but the decoded
					// value is replaced by "*DEMO*".
					if (!AS.QuickVerify())
					{
						lviewitem.SubItems.Add("*DEMO*");
					}
					else
					{
						lviewitem.SubItems.Add(mBar.BarcodeValue);
					}
					// Only an orientation of 1 is shown as "90". Any other value is shown as its
					// own text, and 0 stays "0".
					lAngle = mBar.Orientation.ToString();
					if (lAngle.Trim() == "1")
					{
						lAngle = "90";
					}
					lviewitem.SubItems.Add(lAngle);
					lviewitem.SubItems.Add(mBar.X1.ToString());
					lviewitem.SubItems.Add(mBar.Y1.ToString());
					// Height comes before width here, as in SetListViewHeaders3. This is the
					// reverse of the X/Y order just above.
					lviewitem.SubItems.Add((mBar.Y2 - mBar.Y1 + 1).ToString());
					lviewitem.SubItems.Add((mBar.X2 - mBar.X1 + 1).ToString());
					lviewitem.SubItems.Add(mBar.StatusCode.ToString());
					// A null StatusMessage would throw when ToString is called on it.
					lviewitem.SubItems.Add(mBar.StatusMessage.ToString());
					pList.Items.Add(lviewitem);
				}				
			}
			return;
		}
	}
}
