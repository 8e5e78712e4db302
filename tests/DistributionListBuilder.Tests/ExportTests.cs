/*
 * Runs the three CSV exports (user data, public list members and private list members) into fresh
 * temp files. Each test builds the expected rows with its own database query and compares them
 * with the file lines. Quoted() formats each expected row the way the export writes it: every
 * value in double quotes, separated by commas.
 */
using System;
using System.Data;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Calranex.UnityConnection.DistributionListBuilder;
using Infragistics.Win.UltraWinGrid;
using Xunit;

namespace DistributionListBuilder.Tests
{
	/// <summary>
	/// The three CSV exports, compared with the stand-in database
	/// </summary>
	public class ExportTests
	{
		/// <summary>
		/// A fresh file name, made from the first 8 hex digits of a new GUID, keeps runs from
		/// reading each other's output.
		/// </summary>
		private static string NewExportFile()
		{
			return Path.Combine(Path.GetTempPath(), "dlb-export-" + Guid.NewGuid().ToString("N").Substring(0, 8) + ".csv");
		}

		private static string Quoted(params object[] pValues)
		{
			// For example ("jsmith", 1001) gives "jsmith","1001" with no spaces, while the header
			// lines use ", ".
			return string.Join(",", pValues.Select(value => "\"" + value + "\""));
		}

		[Fact]
		public void UserDataExportWritesOneRowPerTickedUserAndOffersToShowIt()
		{
			string file = NewExportFile();
			Page3SelectUsers page3 = Wizard.OpenUsersPage(page1 => page1.radioExportUsersFromPublicDLToCSV, file);
			Wizard.AddUsers("All global users");
			Wizard.Tick(page3.gridSubscribers, "swilson", "rgarcia");
			Ui.TakeMessages();
			// The answer to the view prompt is set up before Go, which raises the prompt.
			Ui.Answer("View export file now?", DialogResult.Yes);
			Wizard.Go(page3);

			var expected = Wizard.Query("SELECT Alias, FirstName, LastName, DTMFAccessID, DisplayName, ObjectId FROM vw_globaluser WHERE Alias IN ('rgarcia', 'swilson') ORDER BY Alias")
				.Rows.Cast<DataRow>().Select(row => Quoted(row.ItemArray));
			// The query's ORDER BY puts rgarcia before swilson, so the file must list them in that
			// order after the header.
			Assert.Equal(new[] { "ALIAS, FIRSTNAME, LASTNAME, EXTENSION, DISPLAYNAME, OBJECTID" }.Concat(expected), File.ReadAllLines(file));
			Wizard.WaitOpened("notepad.exe", file);
		}

		[Fact]
		public void PublicListExportWritesEachUserAndContactMemberOfTheTickedLists()
		{
			string file = NewExportFile();
			Page2ChooseList page2 = Wizard.Start(page1 => page1.radioExportPublicListDataToCSV);
			Ui.ChooseFile(file);
			Wizard.Click(page2.buttonChooseCSVFile);
			Page3SelectMultiplePublicLists page3 = Wizard.OpenListsPage(page2);
			// While the only-local box is checked, the remote list must not appear; it shows up
			// only after unchecking the box and reloading.
			Assert.DoesNotContain("remotestaff", Ui.Get(() => Wizard.GridAliases(page3.gridLists)));
			Ui.Run(() => ((CheckBox)page3.Controls.Find("checkIncludeOnlyLocalLists", true).Single()).Checked = false);
			Wizard.Click(page3.buttonReloadData);
			Wizard.Tick(page3.gridLists, "salesteam", "remotestaff");
			Wizard.Go(page3);

			var expected = Wizard.Query("SELECT l.Alias, l.DTMFAccessID, l.DisplayName, CASE WHEN m.MemberGlobalUserObjectID IS NULL THEN 'CONTACT' ELSE 'USER' END, m.Alias, " +
				"COALESCE(u.DTMFAccessID, c.DTMFAccessID), m.DisplayName FROM vw_distributionlistmember m JOIN vw_distributionlist l ON l.ObjectId=m.DistributionListObjectId " +
				"LEFT JOIN vw_globaluser u ON u.ObjectId=m.MemberGlobalUserObjectID LEFT JOIN vw_contact c ON c.ObjectId=m.MemberContactObjectID " +
				"WHERE l.Alias IN ('salesteam', 'remotestaff')").Rows.Cast<DataRow>().Select(row => Quoted(row.ItemArray));
			string[] lines = File.ReadAllLines(file);
			Assert.Equal("LIST_ALIAS, LIST_EXTENSION, LIST_NAME, MEMBER_TYPE, MEMBER_ALIAS, MEMBER_EXTENSION, MEMBER_DISPLAY_NAME", lines[0]);
			// Both sides are sorted, because neither the query nor the export fixes the row order.
			Assert.Equal(expected.OrderBy(x => x), lines.Skip(1).OrderBy(x => x));
			// At least one contact member must be exported, so the CONTACT branch of the query is
			// exercised.
			Assert.Contains(lines, line => line.Contains("\"CONTACT\""));
		}

		[Fact]
		public void PrivateListExportWritesTheMembersOfEachTickedUsersLists()
		{
			string file = NewExportFile();
			Page3SelectUsers page3 = Wizard.OpenUsersPage(page1 => page1.radioExportPrivateListDataToCSV, file);
			// The private export offers no "All global users" choice, so local users are added
			// instead.
			Assert.DoesNotContain("All global users", Ui.Get(() => page3.comboSubscriberSelectionType.Items.Cast<string>().ToArray()));
			Wizard.AddUsers("All local users");
			Wizard.Tick(page3.gridSubscribers, "jsmith", "pthomas");
			string progress = Wizard.Go(page3);

			var expected = Wizard.Query("SELECT o.Alias, o.DTMFAccessID, g.NumericID, CASE WHEN m.MemberGlobalUserObjectID IS NULL THEN 'CONTACT' ELSE 'USER' END, " +
				"COALESCE(u.Alias, c.Alias), COALESCE(u.DTMFAccessID, c.DTMFAccessID) FROM vw_personalgroupmember m JOIN vw_personalgroup g ON g.ObjectId=m.PersonalGroupObjectID " +
				"JOIN vw_globaluser o ON o.ObjectId=g.UserObjectID LEFT JOIN vw_globaluser u ON u.ObjectId=m.MemberGlobalUserObjectID " +
				"LEFT JOIN vw_contact c ON c.ObjectId=m.MemberContactObjectID WHERE o.Alias IN ('jsmith', 'pthomas')").Rows.Cast<DataRow>().Select(row => Quoted(row.ItemArray));
			string[] lines = File.ReadAllLines(file);
			Assert.Equal("USER_ALIAS, USER_EXTENSION, PRIVATE_DL_NUMBER, MEMBER_TYPE, MEMBER_ALIAS, MEMBER_EXTENSION", lines[0]);
			Assert.Equal(expected.OrderBy(x => x), lines.Skip(1).OrderBy(x => x));
			// Exactly three member rows. With pthomas having no private lists (checked next), they
			// all belong to jsmith.
			Assert.Equal(3, lines.Length - 1);
			Assert.Contains("User has no private lists defined", Wizard.LinesOf(progress, "User alias=pthomas"));
		}
	}
}
