using System.Collections;
using System.Windows.Forms;
using Xunit;

namespace ELNEVIO.Tests
{
	/// <summary>Page on its own, with the answers that the networks would give.</summary>
	public class PageTests
	{
		/// <summary>A row from 10 to 50 with its baseline at 42: 33 pixels stand above the baseline.</summary>
		static Page Row()
		{
			Page page = new Page(ComponentTests.Z);
			page.ProcessRow(-1);
			page.AddRow(8, 41, 10, 50, 8, 100);
			page.AddWord();
			return page;
		}

		static void Add(Page pPage, int pY1, int pY2, string pUpper, double pUpperValue, string pLower, double pLowerValue,
			string pNumeric = "", double pNumericValue = -1, string pSpecial = "", double pSpecialValue = -1)
		{
			pPage.AddCharacter(7, 0, 0, 0, pY1, 20, pY2, -1, 0, 100, 2, pUpper, pUpperValue, pLower, pLowerValue,
				pNumeric, pNumericValue, pSpecial, pSpecialValue);
		}

		[Fact]
		public void ChoosesTheSurestNetworkThenSizeAndPlace()
		{
			Page page = Row();
			Add(page, 10, 42, "B", 0.9, "b", 0.7);               // surest network
			Add(page, 10, 42, "O", 0.6, "o", 0.8);               // tall: capital
			Add(page, 20, 42, "C", 0.8, "c", 0.7);               // small: small letter
			Add(page, 10, 42, "I", 0.9, "l", 0.8);               // a bar after a small letter: l
			Add(page, 10, 42, "O", 0.6, "o", 0.8, "0", 0.7);     // tall and the digit surer than the capital
			Add(page, 20, 42, "O", -1, "o", -1, "0", 0.8);      // small, but no lower case network ran
			page.AddWord();
			Add(page, 38, 48, "", -1, "", -1, "", -1, "'", 0.8); // low: comma
			Add(page, 10, 18, "", -1, "", -1, "", -1, ",", 0.8); // high: apostrophe
			page.ProcessRow(0);
			page.AddRow(8, 41, 60, 100, 8, 100);
			page.AddWord();
			page.AddWord();
			Add(page, 60, 92, "X", 0.9, "x", 0.5);
			Add(page, 60, 92, "I", 0.9, "l", 0.8);               // a bar after a capital: I
			page.ProcessRow(1);
			Assert.Equal("BOcl00 ,'\r\nXI", page.GetText());
		}

		[Fact]
		public void ReportsTheProcessedRowAsDemoUnlessVerified()
		{
			Page page = Row();
			Add(page, 10, 42, "A", 0.9, "a", 0.2);
			page.AddWord();
			Add(page, 10, 42, "B", 0.9, "b", 0.2);
			page.ProcessRow(0);

			ArrayList items = new ArrayList();
			page.ReportItems(ref items, false);
			Assert.Equal(3, items.Count);
			Assert.False(((Page.ReportItem)items[1]).IsCharacter);
			Assert.Equal("Demo", ((Page.ReportItem)items[2]).ASCII);
			page.ReportItems(ref items, true);
			Assert.Equal("66", ((Page.ReportItem)items[5]).ASCII);

			ListView list = new ListView();
			page.SetListView2(ref list, false);
			Assert.Empty(list.Items);
			page.SetListView2(ref list, true);
			Assert.Equal(2, list.Items.Count);
			Assert.Equal(22, list.Items[1].SubItems.Count);
			Assert.Equal("B", list.Items[1].SubItems[4].Text);
			ListView none = null;
			page.SetListView2(ref none, true);
		}
	}
}
