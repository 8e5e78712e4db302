/*
 * Drives the wizard end to end through three ways of adding ticked users to a list: a new public
 * list, an existing public list found with the list search dialog, and a new private list of a
 * user found with the subscriber search dialog. Each test picks an option on page 1, fills page 2,
 * ticks aliases on page 3, runs it, then checks the result by querying the database views. Dialog
 * handlers are set up with Ui.OnDialog before the click that opens the dialog. Unique() keeps
 * names and extensions apart between runs.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using Calranex.UnityConnection.DistributionListBuilder;
using Xunit;

namespace DistributionListBuilder.Tests
{
	/// <summary>
	/// Adding the ticked users to a new public list, an existing public list and a
	/// user's private list
	/// </summary>
	public class AddUsersTests
	{
		/// <summary>
		/// Nine digits of the current time, e.g. 14:32:07.512 gives "143207512".
		/// </summary>
		private static string Unique()
		{
			return DateTime.Now.ToString("HHmmssfff");
		}

		/// <summary>
		/// Sets up how the list search dialog is filled in; call it before the click that opens the
		/// dialog. It selects the first result only when the search found any rows.
		/// </summary>
		private static void ChooseList(string pSearchBy, string pSearchAs, string pText)
		{
			Ui.OnDialog<FrmSearchForDl>(dialog =>
			{
				dialog.comboSearchBy.SelectedItem = pSearchBy;
				dialog.comboSearchAs.SelectedItem = pSearchAs;
				dialog.textSearchString.Text = pText;
				dialog.buttonFind.PerformClick();
				if (dialog.gridDLs.Rows.Count > 0)
					dialog.gridDLs.ActiveRow = dialog.gridDLs.Rows[0];
				dialog.buttonOK.PerformClick();
			});
		}

		[Fact]
		public void NewPublicListGetsTheTickedUsers()
		{
			string name = "Night Shift " + Unique();
			// The lambda picks which page 1 radio button to choose.
			Page2ChooseList page2 = Wizard.Start(page1 => page1.radioCreateNewPublicDL);
			Ui.Run(() =>
			{
				page2.textNewDLDisplayName.Text = name;
				// Substring(3) drops the hour and the first minute digit, e.g. "143207512" gives
				// the extension "207512".
				page2.textNewDLExtension.Text = Unique().Substring(3);
				page2.comboNewDLPartition.SelectedIndex = 1;
				page2.checkAllowRemoteAddressing.Checked = true;
				page2.checkAllowVPIMContacts.Checked = true;
			});
			// The alias must be the display name without spaces, e.g. "Night Shift 143207512"
			// gives "NightShift143207512".
			Assert.Equal(name.Replace(" ", ""), Ui.Get(() => page2.textNewDLAlias.Text));
			// Even though it was ticked above, remote addressing must end up unticked and
			// disabled.
			Assert.False(Ui.Get(() => page2.checkAllowRemoteAddressing.Checked || page2.checkAllowRemoteAddressing.Enabled));
			Wizard.Click(page2.buttonNewDLCreate);
			string listId = Ui.Get(() => page2.textNewDLObjectId.Text);
			Assert.Contains(Ui.TakeMessages(), text => text.Contains(listId));

			Wizard.ClickTo(page2.buttonNext, Page3SelectUsers.Default);
			Page3SelectUsers page3 = Wizard.AddUsers("All local users");
			Wizard.Tick(page3.gridSubscribers, "jsmith", "swilson");
			Wizard.Go(page3);

			var list = Wizard.Query("SELECT Alias, DisplayName, AllowContacts, AllowForeignMessage, PartitionObjectID FROM vw_distributionlist WHERE ObjectId=?", listId).Rows[0];
			Assert.Equal(name.Replace(" ", ""), list["alias"]);
			Assert.Equal(name, list["displayname"]);
			// "1,0" follows from the two boxes: VPIM contacts stays ticked, while remote
			// addressing was cleared.
			Assert.Equal("1,0", list["allowcontacts"] + "," + list["allowforeignmessage"]);
			Assert.Equal(Ui.Get(() => ((ConnectionObject)page2.comboNewDLPartition.Items[1]).ObjectId), list["partitionobjectid"]);
			// The comparison is ordered, so the members must come back as jsmith, then swilson.
			Assert.Equal(new[] { "jsmith", "swilson" }, Wizard.Column("SELECT Alias FROM vw_distributionlistmember WHERE DistributionListObjectId=?", listId));
		}

		[Fact]
		public void ExistingPublicListGetsTheTickedUsersAndKnowsItsMembers()
		{
			string tmoore = Wizard.Column("SELECT ObjectId FROM vw_globaluser WHERE Alias='tmoore'").Single();
			// Removes tmoore from every list first, so "User Added" is expected for tmoore on
			// every run, while jsmith must already be a member.
			Wizard.Query("DELETE FROM tbl_distributionlistmember WHERE memberuserobjectid=? RETURNING objectid", tmoore);
			Page2ChooseList page2 = Wizard.Start(page1 => page1.radioAddUserToPublicDL);
			// The dialog's content is set up before buttonFindDL is clicked on the next line.
			ChooseList("Display Name", "Contains", "VOICE MAIL");
			Wizard.Click(page2.buttonFindDL);
			string listId = Wizard.Column("SELECT ObjectId FROM vw_distributionlist WHERE Alias='allvoicemailusers'").Single();
			Assert.Equal(listId, Ui.Get(() => page2.textDLObjectId.Text));
			Assert.Equal("9001", Ui.Get(() => page2.textDLExtension.Text));

			Wizard.ClickTo(page2.buttonNext, Page3SelectUsers.Default);
			Page3SelectUsers page3 = Wizard.AddUsers("All local users");
			Wizard.Tick(page3.gridSubscribers, "tmoore", "jsmith");
			string progress = Wizard.Go(page3);

			Assert.Contains("tmoore", Wizard.Column("SELECT Alias FROM vw_distributionlistmember WHERE DistributionListObjectId=?", listId));
			Assert.Contains("User already a member of the public list", Wizard.LinesOf(progress, "Alias=jsmith"));
			Assert.Contains("User Added", Wizard.LinesOf(progress, "Alias=tmoore"));
		}

		[Fact]
		public void ListSearchFindsLocalListsOnlyUnlessAskedAndMatchesAsChosen()
		{
			Wizard.LogIn();
			// A search form of its own, beside the default one that page 2 shows.
			FrmSearchForDl search = Ui.Get(() => FrmSearchForDl.Default == null ? null : new FrmSearchForDl());
			// Runs one search on the UI thread and returns the aliases of the grid rows.
			Func<string, string, string, string[]> find = (by, how, text) => Ui.Get(() =>
			{
				search.comboSearchBy.SelectedItem = by;
				search.comboSearchAs.SelectedItem = how;
				search.textSearchString.Text = text;
				search.buttonFind.PerformClick();
				return Wizard.GridAliases(search.gridDLs);
			});
			// Searching nested controls, Single() fails unless exactly one box has this name.
			CheckBox localOnly = Ui.Get(() => (CheckBox)search.Controls.Find("checkIncludeOnlyLocalDls", true).Single());
			Ui.Run(() => search.Show());
			try
			{
				// 9101 is the extension of remotestaff (see below), which stays hidden while the
				// only-local box is checked.
				Assert.Empty(find("Extension", "Is Exactly", "9101"));
				Assert.Equal(new[] { "salesteam" }, find("Alias", "Starts with", "SALES"));
				// "Starts with" matches regardless of case, but "Is Exactly" on "sales" must not
				// match "salesteam".
				Assert.Empty(find("Alias", "Is Exactly", "sales"));
				// An empty "Starts with" search returns every list that is shown.
				string[] all = find("Display Name", "Starts with", "");
				Assert.Contains("allvoicemailusers", all);
				Assert.DoesNotContain("remotestaff", all);
				Ui.Run(() => localOnly.Checked = false);
				Assert.Equal(new[] { "remotestaff" }, find("Extension", "Is Exactly", "9101"));
			}
			finally
			{
				Ui.Run(search.Dispose);
			}
		}

		[Fact]
		public void PrivateListOfAUserGetsTheTickedUsers()
		{
			Page2ChooseList page2 = Wizard.Start(page1 => page1.radioAddUsersToPrivateDL);
			string[] outside = null;
			Ui.OnDialog<FrmSearchForSubscriber>(dialog =>
			{
				// Captured inside the handler and checked only after the click at the next step.
				outside = Wizard.ControlsOutside(dialog);
				dialog.comboSearchBy.SelectedItem = "Extension";
				dialog.comboSearchAs.SelectedItem = "Is Exactly";
				dialog.textSearchString.Text = "1008";
				dialog.buttonFind.PerformClick();
				dialog.gridSubscribers.ActiveRow = dialog.gridSubscribers.Rows[0];
				dialog.buttonOK.PerformClick();
			});
			// Clears the messages collected so far before the subscriber search.
			Ui.TakeMessages();
			Wizard.Click(page2.buttonFindSubscriber);
			Assert.Empty(outside);
			Assert.Equal("ktaylor", Ui.Get(() => page2.textSubscriberAlias.Text));
			string ownerId = Wizard.Column("SELECT ObjectId FROM vw_globaluser WHERE Alias='ktaylor'").Single();
			string[] before = Wizard.Column("SELECT NumericID FROM vw_personalgroup WHERE UserObjectID=?", ownerId);

			Wizard.Click(page2.buttonAddNewPrivateList);
			var chosen = Ui.Get(() => (ConnectionObject)page2.comboPrivateListID.SelectedItem);
			// The new list must take the lowest free number from 1 to 100, e.g. existing numbers
			// 1, 2 and 4 give 3.
			Assert.Equal(Enumerable.Range(1, 100).First(n => !before.Contains(n.ToString())), chosen.NumericId);
			Assert.Equal(ownerId, Wizard.Column("SELECT UserObjectID FROM vw_personalgroup WHERE ObjectId=?", chosen.ObjectId).Single());

			Wizard.ClickTo(page2.buttonNext, Page3SelectUsers.Default);
			Page3SelectUsers page3 = Wizard.AddUsers("All global users");
			Wizard.Tick(page3.gridSubscribers, "lbrown", "hlee");
			Wizard.Go(page3);

			Assert.Equal(new[] { "hlee", "lbrown" }, Wizard.Column("SELECT u.Alias FROM vw_personalgroupmember m JOIN vw_globaluser u ON u.ObjectId=m.MemberGlobalUserObjectID WHERE m.PersonalGroupObjectID=?", chosen.ObjectId));
		}
	}
}
