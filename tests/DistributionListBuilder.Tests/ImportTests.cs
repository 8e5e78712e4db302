/*
 * Tests the two bulk import actions, public lists and private lists, each read from a CSV that
 * Wizard.NewCsv writes into its own temporary folder. ChooseImportFile starts the wizard with the
 * action and feeds the file to page 2's file dialog. The tests then go on to a page 3, run Go, and
 * compare what Wizard.Query and Column read from the database with what the rows asked for. Rows
 * the import can't use are expected in a failures file beside the CSV, which Failures reads back
 * sorted.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Calranex.UnityConnection.DistributionListBuilder;
using Infragistics.Win.UltraWinGrid;
using Xunit;

namespace DistributionListBuilder.Tests
{
	/// <summary>
	/// Managing public and private lists in bulk from CSV files
	/// </summary>
	public class ImportTests
	{
		private static Page2ChooseList ChooseImportFile(Func<Page1MainForm, RadioButton> pAction, string pCsv)
		{
			Page2ChooseList page2 = Wizard.Start(pAction);
			// TakeMessages also empties the queued file names, so it must come before ChooseFile.
			Ui.TakeMessages();
			Ui.ChooseFile(pCsv);
			Wizard.Click(page2.buttonChooseCSVFile);
			return page2;
		}

		/// <summary>
		/// The lines of the import's failures file beside the CSV, without its header line
		/// </summary>
		private static string[] Failures(string pCsv, string pReasonOfOne)
		{
			// Finds each failures file for this CSV by name pattern; for lists.csv the pattern is
			// lists_PARSING_FAILURES_*.CSV. It keeps the one file with a line starting with
			// pReasonOfOne, drops its first line and sorts the rest. Single throws if no file
			// matches or if several do.
			return Directory.GetFiles(Path.GetDirectoryName(pCsv), Path.GetFileNameWithoutExtension(pCsv) + "_PARSING_FAILURES_*.CSV")
				.Select(File.ReadAllLines).Single(lines => lines.Any(line => line.StartsWith(pReasonOfOne))).Skip(1).OrderBy(x => x).ToArray();
		}

		[Fact]
		public void HeaderWithoutAColumnTheImportReadsIsRefused()
		{
			// The header lacks MEMBER_TYPE, so the file is refused on page 2.
			string csv = Wizard.NewCsv("lists.csv", "LIST_ALIAS,LIST_EXTENSION,LIST_NAME,MEMBER_ALIAS,MEMBER_EXTENSION", "salesteam,9002,Sales Team,jsmith,");
			Page2ChooseList page2 = ChooseImportFile(page1 => page1.radioBulkCreatePublicLists, csv);
			Assert.Equal(new[] { "Invalid file format for CSV input.  Missing MEMBER_TYPE" }, Ui.TakeMessages());
			// A refused file leaves the path box empty and Next disabled.
			Assert.Equal("", Ui.Get(() => page2.textCSVFilePath.Text));
			Assert.False(Ui.Get(() => page2.buttonNext.Enabled));

			// A header with a stray quote names every column, and page 3 loads no list from it.
			csv = Wizard.NewCsv("lists.csv", "\"LIST_ALIAS,LIST_EXTENSION,LIST_NAME,MEMBER_TYPE,MEMBER_ALIAS,MEMBER_EXTENSION", "salesteam,9002,Sales Team,USER,jsmith,");
			Ui.ChooseFile(csv);
			Wizard.Click(page2.buttonChooseCSVFile);
			// OpenListsPage returns only once the label reads "Lists in grid" and Previous is
			// enabled, so the count below is taken after loading.
			Page3SelectMultiplePublicLists page3 = Wizard.OpenListsPage(page2);
			Assert.Equal(0, Ui.Get(() => page3.gridLists.Rows.Count));
		}

		[Fact]
		public void PublicListsAreCreatedOrUpdatedAndBadRowsGoToTheFailuresFile()
		{
			// The time-based alias and extension make this list new on each run, so it is expected
			// as Create, while salesteam is expected as Update.
			string alias = "night" + DateTime.Now.ToString("HHmmssfff");
			string extension = DateTime.Now.ToString("mmssfff");
			// Five rows are meant to succeed: jsmith, the contact at 3002, mjones (whose row lacks
			// the trailing comma), dmiller, and the row that names its list only by extension
			// 9002. The row with member nobody fails, and so does the row with neither list alias
			// nor extension.
			string csv = Wizard.NewCsv("lists.csv",
				"LIST_ALIAS,LIST_EXTENSION,LIST_NAME,MEMBER_TYPE,MEMBER_ALIAS,MEMBER_EXTENSION",
				alias + "," + extension + ",Night Desk,USER,jsmith,",
				alias + "," + extension + ",Night Desk,contact,,3002",
				alias + "," + extension + ",Night Desk,USER,nobody,",
				alias + "," + extension + ",Night Desk,USER,mjones",
				"salesteam,9002,Sales Team,USER,dmiller,",
				",9002,Sales Team,USER,,1010",
				",,Orphans,USER,jsmith,");
			Page2ChooseList page2 = ChooseImportFile(page1 => page1.radioBulkCreatePublicLists, csv);
			Assert.Equal(csv, Ui.Get(() => page2.textCSVFilePath.Text));
			Page3SelectMultiplePublicLists page3 = Wizard.OpenListsPage(page2);

			Assert.Equal(new[] { "Create", "Update" }, Ui.Get(() => page3.gridLists.Rows.Cast<UltraGridRow>()
				.Where(row => new[] { alias, "salesteam" }.Contains(row.Cells["alias"].Value.ToString())).Select(row => row.Cells["Action"].Value.ToString()).OrderBy(x => x).ToArray()));
			// Select All puts both lists into the run.
			Ui.Run(() => page3.checkSelectAll.Checked = true);
			string progress = Wizard.Go(page3);

			var list = Wizard.Query("SELECT ObjectId, DisplayName, DTMFAccessID FROM vw_distributionlist WHERE Alias=?", alias).Rows[0];
			Assert.Equal("Night Desk," + extension, list["displayname"] + "," + list["dtmfaccessid"]);
			// The member list of the new list is expected to hold the contact row's member as
			// dnguyen.
			Assert.Equal(new[] { "dnguyen", "jsmith", "mjones" }, Wizard.Column("SELECT Alias FROM vw_distributionlistmember WHERE DistributionListObjectId=?", list["objectid"]));
			Assert.Contains("pthomas", Wizard.Column("SELECT m.Alias FROM vw_distributionlistmember m JOIN vw_distributionlist l ON l.ObjectId=m.DistributionListObjectId WHERE l.Alias='salesteam'"));
			Assert.Contains("Bad rows=2, good rows=5", progress);
			// Each failure line is the reason followed by the original row. After sorting, the "a
			// list alias" line comes first.
			Assert.Equal(new[] { "a list alias and/or list extension must be provided,,,Orphans,USER,jsmith,", "could not find member by alias or extension," + alias + "," + extension + ",Night Desk,USER,nobody," },
				Failures(csv, "could not find member"));
		}

		[Fact]
		public void PrivateListsAreCreatedForTheOwnersAndBadRowsGoToTheFailuresFile()
		{
			// Deleting randerson's personal lists first means the only numeric ID left afterwards
			// is the one the import makes.
			string owner = Wizard.Column("SELECT ObjectId FROM vw_globaluser WHERE Alias='randerson'").Single();
			Wizard.Query("DELETE FROM tbl_personalgroup WHERE userobjectid=? RETURNING objectid", owner);
			// The header has spaces after its commas, and the second row quotes every field and
			// ends with an extra comma. List IDs 0 and 101 are expected to be refused. The last
			// row gives its owner only by extension 1007 and names an unknown member.
			string csv = Wizard.NewCsv("private.csv",
				"USER_ALIAS, USER_EXTENSION, PRIVATE_DL_NUMBER, MEMBER_TYPE, MEMBER_ALIAS, MEMBER_EXTENSION",
				"randerson,1009,5,USER,jsmith,",
				"\"randerson\",\"1009\",\"5\",\"USER\",\"\",\"1002\",",
				"randerson,1009,0,USER,jsmith,",
				"randerson,1009,101,USER,jsmith,",
				",1007,1,USER,nobody,");
			Page2ChooseList page2 = ChooseImportFile(page1 => page1.radioBulkCreatePrivateLists, csv);
			Wizard.ClickTo(page2.buttonNext, Page3SelectUsers.Default);
			Page3SelectUsers page3 = Page3SelectUsers.Default;
			// Page 3 lists the owners, all ticked. tmoore comes from the row that gives only
			// extension 1007.
			Assert.Equal(new[] { "randerson", "tmoore" }, Ui.Get(() => Wizard.GridAliases(page3.gridSubscribers)));
			Assert.True(Ui.Get(() => page3.gridSubscribers.Rows.Cast<UltraGridRow>().All(row => row.Cells["selected"].Value.Equals(true))));
			Wizard.Go(page3);

			// List 5 is expected to hold jsmith and the member at extension 1002, read back as
			// mjones.
			var list = Wizard.Query("SELECT ObjectId, DisplayName FROM vw_personalgroup WHERE UserObjectID=? AND NumericID=5", owner).Rows[0];
			Assert.Equal("Personal List 5", list["displayname"]);
			Assert.Equal(new[] { "jsmith", "mjones" }, Wizard.Column("SELECT u.Alias FROM vw_personalgroupmember m JOIN vw_globaluser u ON u.ObjectId=m.MemberGlobalUserObjectID WHERE m.PersonalGroupObjectID=?", list["objectid"]));
			// List 5 is the only personal list of the owner, so rows 0 and 101 created nothing.
			Assert.Equal(new[] { "5" }, Wizard.Column("SELECT NumericID FROM vw_personalgroup WHERE UserObjectID=?", owner));
			Assert.Equal(new[] { "invalid private list ID given in CSV parsing,randerson,1009,0,USER,jsmith,", "invalid private list ID given in CSV parsing,randerson,1009,101,USER,jsmith,",
				"no member found by alias and extension,,1007,1,USER,nobody," }, Failures(csv, "invalid private list ID"));
		}
	}
}
