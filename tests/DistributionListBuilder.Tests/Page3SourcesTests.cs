/*
 * Covers every way page 3 adds users to its grid when reached through the export action. xUnit
 * builds a new instance per test, so the constructor reopens page 3 each time through
 * Wizard.OpenUsersPage. Grid reads the grid's aliases, sorted, on the UI thread, and the tests
 * compare them with aliases queried from the database views. Search registers a dialog handler and
 * presses Select; the handler fills in and confirms the search form, and also records any control
 * that lies outside the form's client area.
 */
using System;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Calranex.UnityConnection.DistributionListBuilder;
using Infragistics.Win.UltraWinGrid;
using Xunit;

namespace DistributionListBuilder.Tests
{
	/// <summary>
	/// Every source of users on page 3, and its refusals
	/// </summary>
	public class Page3SourcesTests
	{
		private readonly Page3SelectUsers page3;

		public Page3SourcesTests()
		{
			page3 = Wizard.OpenUsersPage(page1 => page1.radioExportUsersFromPublicDLToCSV);
		}

		private string[] Grid()
		{
			return Ui.Get(() => Wizard.GridAliases(page3.gridSubscribers));
		}

		/// <summary>
		/// Page 3's search button, answered in the search form as a person would, who sees all of it
		/// </summary>
		private void Search<T>(Action<T> pSearch, Func<T, UltraGrid> pGrid, Func<T, Button> pOk) where T : Form
		{
			// The handler sets this on the UI thread while the modal form is open, so it has its
			// value by the time Click returns.
			string[] outside = null;
			Ui.OnDialog<T>(dialog =>
			{
				outside = Wizard.ControlsOutside(dialog);
				pSearch(dialog);
				// The first row found becomes the active row before OK is pressed.
				pGrid(dialog).ActiveRow = pGrid(dialog).Rows[0];
				pOk(dialog).PerformClick();
			});
			// The click opens the modal search form. Ui's watcher runs the handler once that form
			// has stayed active for a few ticks.
			Wizard.Click(page3.buttonSelect);
			// Empty means every control of the form lies within its client rectangle.
			Assert.Empty(outside);
		}

		[Fact]
		public void AllLocalAndAllGlobalUsersAreToldApart()
		{
			Wizard.AddUsers("All local users");
			// Local users come from vw_subscriber. Global users come from vw_globaluser, keeping
			// those with a partition that are not templates.
			Assert.Equal(Wizard.Column("SELECT Alias FROM vw_subscriber"), Grid());
			Wizard.AddUsers("All global users");
			Assert.Equal(Wizard.Column("SELECT Alias FROM vw_globaluser WHERE PartitionObjectID IS NOT NULL AND IsTemplate=0"), Grid());
			// A user is local when its location is the server's primary location. Global rows are
			// expected in DarkSeaGreen and local rows in any other colour.
			string[] local = Wizard.Column("SELECT Alias FROM vw_globaluser WHERE LocationObjectID=?", GlobalItems.CurrentConnectionServer.PrimaryLocationObjectId);
			Ui.Run(() =>
			{
				foreach (UltraGridRow row in page3.gridSubscribers.Rows)
				{
					bool isLocal = local.Contains(row.Cells["alias"].Value.ToString());
					Assert.Equal(isLocal ? "Local User" : "Global User", row.Cells["Type"].Value);
					Assert.Equal(isLocal, row.Appearance.BackColor != Color.DarkSeaGreen);
				}
			});
		}

		[Fact]
		public void SearchSourcesListTheUsersOfTheChosenObject()
		{
			// The chosen source decides which search form Select opens.
			Ui.Run(() => page3.comboSubscriberSelectionType.SelectedItem = "Users in this class of service");
			Search<FrmSearchForCos>(d =>
			{
				// An exact search for nothing finds only a class of service with an empty name.
				d.comboSearchAs.SelectedItem = "Is Exactly"; d.textSearchString.Text = ""; d.buttonFind.PerformClick();
				Assert.Equal(0, d.gridCOS.Rows.Count);
				// "SALES" in upper case with Contains is expected to find Sales Staff COS as the
				// first row.
				d.comboSearchAs.SelectedItem = "Contains"; d.textSearchString.Text = "SALES"; d.buttonFind.PerformClick();
			}, d => d.gridCOS, d => d.buttonOK);
			// The chosen object's name goes into textGeneric, and Add then lists that object's
			// users.
			Assert.Equal("Sales Staff COS", Ui.Get(() => page3.textGeneric.Text));
			Wizard.Click(page3.buttonAddUsersToGrid);
			Assert.Equal(Wizard.Column("SELECT u.Alias FROM vw_subscriber u JOIN vw_cos c ON c.ObjectId=u.CosObjectId WHERE c.DisplayName='Sales Staff COS'"), Grid());

			Ui.Run(() => page3.comboSubscriberSelectionType.SelectedItem = "Users associated with this phone system");
			// "Starts with" on "branch" is expected to put Branch PhoneSystem first.
			Search<FrmSearchForSwitch>(d => { d.comboSearchAs.SelectedItem = "Starts with"; d.textSearchString.Text = "branch"; d.buttonFind.PerformClick(); }, d => d.gridSwitch, d => d.buttonOK);
			Wizard.Click(page3.buttonAddUsersToGrid);
			Assert.Equal(Wizard.Column("SELECT u.Alias FROM vw_subscriber u JOIN vw_mediaswitch s ON s.ObjectId=u.MediaSwitchObjectId WHERE s.DisplayName='Branch PhoneSystem'"), Grid());

			Ui.Run(() => page3.comboSubscriberSelectionType.SelectedItem = "Users associated with this search partition");
			// Clears old texts so that the warning below is the only one collected.
			Ui.TakeMessages();
			// OK before a row is chosen asks for one.
			Search<FrmSearchForPartition>(d => { d.comboSearchAs.SelectedItem = "Is Exactly"; d.textSearchString.Text = "Sales Partition"; d.buttonFind.PerformClick(); d.buttonOK.PerformClick(); }, d => d.gridPartition, d => d.buttonOK);
			// The handler still picks the first row and confirms after the warning, so the
			// partition is chosen.
			Assert.Equal(new[] { "You must select a class of service first" }, Ui.TakeMessages());
			Wizard.Click(page3.buttonAddUsersToGrid);
			Assert.Equal(Wizard.Column("SELECT u.Alias FROM vw_globaluser u JOIN vw_partition p ON p.ObjectId=u.PartitionObjectId WHERE p.Name='Sales Partition'"), Grid());

			Ui.Run(() => page3.comboSubscriberSelectionType.SelectedItem = "Users in this public distribution list");
			// Searching by the exact extension 9002 is expected to find the salesteam list.
			Search<FrmSearchForDl>(d => { d.comboSearchBy.SelectedItem = "Extension"; d.comboSearchAs.SelectedItem = "Is Exactly"; d.textSearchString.Text = "9002"; d.buttonFind.PerformClick(); }, d => d.gridDLs, d => d.buttonOK);
			Wizard.Click(page3.buttonAddUsersToGrid);
			Assert.Equal(Wizard.Column("SELECT u.Alias FROM vw_globaluser u JOIN vw_distributionlistmember m ON m.MemberUserObjectId=u.ObjectId JOIN vw_distributionlist l ON l.ObjectId=m.DistributionListObjectId WHERE l.Alias='salesteam'"), Grid());
		}

		[Fact]
		public void DisplayNameStringMatchesWithoutCase()
		{
			// The surrounding spaces and the upper case still match ktaylor and nobody else.
			Wizard.AddUsers("Users with this string in their display name", page => page.textGeneric.Text = " TAYLOR ");
			Assert.Equal(new[] { "ktaylor" }, Grid());
		}

		[Fact]
		public void ExtensionRangeRefusesBadBoundsAndListsTheRange()
		{
			// Each refused case clears old texts, tries the range, and expects exactly one
			// message.
			Action<string, string, string> refused = (low, high, message) =>
			{
				Ui.TakeMessages();
				Wizard.AddUsers("Users in this extension range", page => { page.textExtLow.Text = low; page.textExtHigh.Text = high; });
				Assert.Equal(new[] { message }, Ui.TakeMessages());
			};
			refused("", "1005", "You must enter a number for the low extension value");
			refused("1003", "", "You must enter a number for the high extension value");
			// The letter is in the low box, but the message names both bounds.
			refused("10a3", "1005", "Only numbers are allowed for the high and low extension range values");
			// A low bound above the high one is refused; equal bounds are not tried.
			refused("1005", "1003", "The low extension value must be lower than the high extension value");

			// The range 999 to 1003 is expected to list bwilliams, jsmith and mjones.
			Wizard.AddUsers("Users in this extension range", page => { page.textExtLow.Text = "999"; page.textExtHigh.Text = "1003"; });
			Assert.Equal(new[] { "bwilliams", "jsmith", "mjones" }, Grid());
		}

		[Fact]
		public void CsvFileAddsKnownUsersAndWritesTheOthersToTheFailuresFile()
		{
			// These rows are meant to match: JSmith despite its case, hlee without a comma,
			// extension 1002 alone (for mjones), and the quoted ktaylor. nosuchuser and the quoted
			// alias containing a comma are meant to fail.
			string csv = Wizard.NewCsv("users.csv", "ALIAS,EXTENSION", "JSmith,", "hlee", ",1002", "nosuchuser,", "\"ktaylor\",1008", "\"no, such\",");
			Ui.Run(() => page3.comboSubscriberSelectionType.SelectedItem = "Users in this CSV file");
			Ui.ChooseFile(csv);
			Wizard.Click(page3.buttonSelect);
			Assert.Equal(csv, Ui.Get(() => page3.textGeneric.Text));
			Ui.TakeMessages();
			Wizard.Click(page3.buttonAddUsersToGrid);

			Assert.Equal(new[] { "hlee", "jsmith", "ktaylor", "mjones" }, Grid());
			// NewCsv makes a new folder per call, so the only failures file in it belongs to this
			// import.
			string failures = Directory.GetFiles(Path.GetDirectoryName(csv), "*PARSING_FAILURES*").Single();
			// The summary message gives the good and failed counts and ends with the failures
			// file's path.
			Assert.Contains(Ui.TakeMessages(), text => text.Contains("4 good rows") && text.Contains("2 rows") && text.EndsWith(failures));
			// Failure lines keep the original row text, quotes included, after an ERROR_REASON
			// header.
			Assert.Equal(new[] { "ERROR_REASON,ALIAS,EXTENSION", "No match found for user by alias or extension,nosuchuser,",
				"No match found for user by alias or extension,\"no, such\"," }, File.ReadAllLines(failures));
		}

		[Fact]
		public void RowsAreTickedAllAtOnceOrByDoubleClickAndNextWantsOne()
		{
			Wizard.AddUsers("All local users");
			Ui.TakeMessages();
			// Next with nothing ticked is refused, and page 3 stays shown.
			Wizard.Click(page3.buttonNext);
			Assert.Equal(new[] { "You must select at least one user" }, Ui.TakeMessages());
			Assert.True(Ui.Get(() => page3.Visible));

			Func<int> ticked = () => Ui.Get(() => page3.gridSubscribers.Rows.Cast<UltraGridRow>().Count(row => row.Cells["selected"].Value.Equals(true)));
			Ui.Run(() => page3.checkSelectAll.Checked = true);
			Assert.Equal(Ui.Get(() => page3.gridSubscribers.Rows.Count), ticked());
			Ui.Run(() => page3.checkSelectAll.Checked = false);
			Assert.Equal(0, ticked());
			// Calls the double-click handler directly on row 2's alias cell, which ticks only that
			// row.
			Ui.Run(() => page3.GridSubscribers_DoubleClickCell(page3.gridSubscribers, new DoubleClickCellEventArgs(page3.gridSubscribers.Rows[2].Cells["alias"])));
			Assert.True(Ui.Get(() => page3.gridSubscribers.Rows[2].Cells["selected"].Value.Equals(true)));
			Assert.Equal(1, ticked());
			// With one row ticked, Next reaches page 4.
			Wizard.ClickTo(page3.buttonNext, Page4Execute.Default);
		}
	}
}
