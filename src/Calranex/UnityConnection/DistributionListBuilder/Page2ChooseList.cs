using System;
using System.Data;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Calranex.Unity.Connection;
using Calranex.Utility;
using IBM.Data.Informix;

namespace Calranex.UnityConnection.DistributionListBuilder
{
	/// <summary>
	/// The wizard's second page: the list, the list owner or the CSV file the chosen action works on
	/// </summary>
	public partial class Page2ChooseList : FrmWizardPageBase
	{
		private static Page2ChooseList _defaultInstance;

		public static Page2ChooseList Default
		{
			get
			{
				if (_defaultInstance == null)
				{
					_defaultInstance = new Page2ChooseList();
					_defaultInstance.FormClosed += DefaultInstance_FormClosed;
				}
				return _defaultInstance;
			}
		}

		private static void DefaultInstance_FormClosed(object sender, FormClosedEventArgs e)
		{
			_defaultInstance = null;
		}

		public bool ReloadData { get; set; }

		public Page2ChooseList()
		{
			InitializeComponent();
			if (_defaultInstance == null)
				_defaultInstance = this;
			// These handlers are wired here instead of in the designer; wiring them there as well
			// would run each handler twice.
			Activated += Page2ChooseList_Activated;
			buttonNewDLCreate.Click += ButtonNewDlCreate_Click;
			buttonChooseCSVFile.Click += ButtonChooseCsvFile_Click;
			buttonAddNewPrivateList.Click += ButtonAddNewPrivateList_Click;
		}

		public void Page2ChooseList_Load(object sender, EventArgs e)
		{
			LoadData();
		}

		/// <summary>
		/// Page 1 asks for a reload when it was shown again; the pages after this one reload
		/// whenever this page was active, as what they show depends on it
		/// </summary>
		public void Page2ChooseList_Activated(object sender, EventArgs e)
		{
			if (ReloadData)
				LoadData();
			Page3SelectUsers.Default.ReloadData = true;
			Page3SelectMultiplePublicLists.Default.ReloadData = true;
		}

		/// <summary>
		/// Shows the tab and title of the action chosen on page 1 and points Previous and Next at
		/// the pages around this one for that action
		/// </summary>
		private void LoadData()
		{
			Page1MainForm page1 = Page1MainForm.Default;
			FormPrev = page1;
			// The public list export and import choose lists on page 3, the others choose users.
			if (page1.radioBulkCreatePublicLists.Checked || page1.radioExportPublicListDataToCSV.Checked)
				FormNext = Page3SelectMultiplePublicLists.Default;
			else
				FormNext = Page3SelectUsers.Default;
			buttonPrevious.Enabled = true;
			textCSVFilePath.Text = "";

			if (page1.radioCreateNewPublicDL.Checked)
			{
				labelTitle.Text = "Create New Public Distribution List";
				UltraTabControl1.SelectedTab = UltraTabControl1.Tabs[0];
				buttonNext.Enabled = textNewDLObjectId.Text.Length > 0;
				LoadPartitionDropDown();
			}
			else if (page1.radioAddUserToPublicDL.Checked)
			{
				labelTitle.Text = "Select Existing Public Distribution List";
				UltraTabControl1.SelectedTab = UltraTabControl1.Tabs[1];
				buttonNext.Enabled = textDLObjectId.Text.Length > 0;
			}
			else if (page1.radioAddUsersToPrivateDL.Checked)
			{
				labelTitle.Text = "Select User and Private Distribution List";
				UltraTabControl1.SelectedTab = UltraTabControl1.Tabs[2];
				buttonNext.Enabled = textSubscriberObjectID.Text.Length > 0;
			}
			else
			{
				if (page1.radioBulkCreatePrivateLists.Checked || page1.radioBulkCreatePublicLists.Checked)
					labelTitle.Text = "Select CSV File To Import From";
				else
					labelTitle.Text = "Select CSV File To Export To";
				UltraTabControl1.SelectedTab = UltraTabControl1.Tabs[3];
				buttonNext.Enabled = false;
			}
			ReloadData = false;
		}

		public void ButtonFindDl_Click(object sender, EventArgs e)
		{
			FrmSearchForDl search = FrmSearchForDl.Default;
			search.ShowDialog();
			if (search.CancelHit)
				return;
			textDLDisplayName.Text = search.DisplayName;
			textDLAlias.Text = search.Alias;
			textDLExtension.Text = search.DtmfAccessId;
			textDLObjectId.Text = search.ObjectId;
			// Next is enabled only after a search that was not cancelled.
			buttonNext.Enabled = true;
		}

		private void LoadPrivateDlDropDown()
		{
			// The list is cleared first so repeated searches do not append duplicate entries.
			comboPrivateListID.Items.Clear();
			DataTable privateLists;
			DbFetchResult result = GlobalItems.CurrentConnectionServer.DatabaseFunctions.FillDataTableBlocking(
				"SELECT DisplayName, NumericID, ObjectID FROM vw_personalgroup WHERE UserOBjectId=?", out privateLists, false, textSubscriberObjectID.Text);
			if (!result.Successful)
			{
				MessageBox.Show("Error fetching private lists for this subscriber:" + result);
				return;
			}
			foreach (DataRow row in privateLists.Rows)
			{
				comboPrivateListID.Items.Add(new ConnectionObject(row["DisplayName"].ToString(), int.Parse(row["NumericID"].ToString()), row["ObjectID"].ToString()));
			}
			if (comboPrivateListID.Items.Count == 0)
				MessageBox.Show("No private lists found for this subscriber");
			else
				comboPrivateListID.SelectedIndex = 0;
		}

		private void LoadPartitionDropDown()
		{
			comboNewDLPartition.Items.Clear();
			DataTable partitions;
			// A missing location ID is passed as an empty string, not as a null parameter.
			DbFetchResult result = GlobalItems.CurrentConnectionServer.DatabaseFunctions.FillDataTableBlocking(
				"SELECT vw_Partition.Name, vw_Partition.ObjectID FROM vw_partition " +
				"INNER JOIN vw_LocalVMS on vw_Partition.LocationObjectID=vw_LocalVMS.ObjectID " +
				"WHERE vw_Partition.LocationObjectid=?", out partitions, false, GlobalItems.CurrentConnectionServer.PrimaryLocationObjectId ?? "");
			if (!result.Successful)
			{
				MessageBox.Show("Error fetching partition details from the server:" + result);
				return;
			}
			foreach (DataRow row in partitions.Rows)
			{
				// Partitions have no numeric ID, so -1 fills that slot.
				comboNewDLPartition.Items.Add(new ConnectionObject(row["Name"].ToString(), -1, row["ObjectID"].ToString()));
			}
			if (comboNewDLPartition.Items.Count == 0)
			{
				MessageBox.Show("No partitions found on the server - this is an illegal configuration.");
			}
			else
			{
				comboNewDLPartition.SelectedIndex = 0;
				buttonNewDLCreate.Enabled = true;
			}
		}

		public void ButtonFindSubscriber_Click(object sender, EventArgs e)
		{
			FrmSearchForSubscriber search = FrmSearchForSubscriber.Default;
			search.ShowDialog();
			if (search.CancelHit)
				return;
			comboPrivateListID.Enabled = true;
			textSubscriberAlias.Text = search.Alias;
			textSubscriberDisplayName.Text = search.DisplayName;
			textSubscriberExtension.Text = search.DtmfAccessId;
			textSubscriberObjectID.Text = search.ObjectId;
			textCallHandlerObjectID.Text = search.CallHandlerObjectId;
			buttonNext.Enabled = true;
			buttonAddNewPrivateList.Enabled = true;
			// This must run after textSubscriberObjectID is filled, because the query reads its
			// value.
			LoadPrivateDlDropDown();
		}

		/// <summary>
		/// Creates a private list for the chosen user with the lowest free list number and selects it
		/// </summary>
		public void ButtonAddNewPrivateList_Click(object sender, EventArgs e)
		{
			int iListId = Enumerable.Range(1, 100).FirstOrDefault(id =>
				!comboPrivateListID.Items.Cast<ConnectionObject>().Any(item => item.NumericId == id));
			if (iListId == 0)
			{
				MessageBox.Show("This subscriber already has 100 private lists");
				return;
			}
			string strNewListObjectId = BulkPrivateListImport.CreatePrivateList(textSubscriberObjectID.Text, iListId);
			if (strNewListObjectId.Length == 0)
			{
				MessageBox.Show("Failed to create a new private list for this subscriber - see the log for details");
				return;
			}
			LoadPrivateDlDropDown();
			comboPrivateListID.SelectedItem = comboPrivateListID.Items.Cast<ConnectionObject>().First(item => item.ObjectId == strNewListObjectId);
		}

		public override bool OkToProceed()
		{
			// The result stays false unless every check for the chosen mode passes. If no mode on
			// page 1 matches, the result is true.
			Page1MainForm page1 = Page1MainForm.Default;
			if (page1.radioAddUsersToPrivateDL.Checked)
			{
				// Any object ID shorter than 10 characters, including an empty box, counts as no
				// subscriber chosen. The other branches only test for blank.
				if (textSubscriberObjectID.Text.Length < 10)
				{
					MessageBox.Show("You must select a subscriber and a private list to add users to before proceeding");
					return false;
				}
				if (comboPrivateListID.Text.Trim().Length == 0)
				{
					MessageBox.Show("You must select a private list ID to imort users to before proceeding");
					return false;
				}
			}
			else if (page1.radioAddUserToPublicDL.Checked)
			{
				if (textDLObjectId.Text.Trim().Length == 0)
				{
					MessageBox.Show("You must select a public distribution list to add users to before proceeding");
					return false;
				}
			}
			else if (page1.radioCreateNewPublicDL.Checked)
			{
				if (textNewDLObjectId.Text.Trim().Length == 0)
				{
					MessageBox.Show("You must create a new public distribution list to add users to before proceeding");
					return false;
				}
			}
			else if (page1.radioExportUsersFromPublicDLToCSV.Checked || page1.radioExportPublicListDataToCSV.Checked)
			{
				if (textCSVFilePath.Text.Trim().Length == 0)
				{
					MessageBox.Show("You must select a CSV file location to save export information to");
					return false;
				}
			}
			else if (page1.radioBulkCreatePrivateLists.Checked || page1.radioBulkCreatePublicLists.Checked)
			{
				if (textCSVFilePath.Text.Trim().Length == 0)
				{
					MessageBox.Show("You must select a CSV file to import list modifications from");
					return false;
				}
			}
			return true;
		}

		public void CheckAllowVpimContacts_CheckedChanged(object sender, EventArgs e)
		{
			if (checkAllowVPIMContacts.Checked)
			{
				checkAllowRemoteAddressing.Enabled = false;
				// VPIM contacts and foreign-system messages are mutually exclusive. Unchecking VPIM
				// re-enables the box but leaves it unchecked.
				checkAllowRemoteAddressing.Checked = false;
			}
			else
			{
				checkAllowRemoteAddressing.Enabled = true;
			}
		}

		public void TextNewDlDisplayName_TextChanged(object sender, EventArgs e)
		{
			buttonNewDLCreate.Enabled = true;
			// The alias is the display name with spaces removed, so "Sales Team" becomes
			// "SalesTeam". Typing in the display name overwrites any alias edited by hand.
			textNewDLAlias.Text = textNewDLDisplayName.Text.Replace(" ", "");
		}

		public void TextNewDlAlias_TextChanged(object sender, EventArgs e)
		{
			buttonNewDLCreate.Enabled = true;
		}

		/// <summary>
		/// Creates the new public list from the New DL tab and keeps its object id for page 4
		/// </summary>
		public void ButtonNewDlCreate_Click(object sender, EventArgs e)
		{
			string strDisplayName = textNewDLDisplayName.Text.Trim();
			string strAlias = textNewDLAlias.Text.Trim();
			string strExtension = textNewDLExtension.Text.Trim();
			if (strDisplayName.Length == 0 || strAlias.Length == 0)
			{
				MessageBox.Show("You must enter a display name and an alias for the new list");
				return;
			}
			if (strExtension.Length > 0 && !strExtension.IsValidExtension())
			{
				MessageBox.Show("Only numbers are allowed in the extension of the new list");
				return;
			}
			if (comboNewDLPartition.SelectedItem == null)
			{
				MessageBox.Show("You must select a partition for the new list");
				return;
			}

			ConnectionAdoNetDatabaseFunctions conn = GlobalItems.CurrentConnectionServer.DatabaseFunctions;
			conn.StartNewCommand("csp_DistributionListCreate", true);
			conn.AddCommandParam("pDisplayName", IfxType.VarChar, strDisplayName);
			conn.AddCommandParam("pAlias", IfxType.VarChar, strAlias);
			// pDTMFAccessID is omitted when the extension is empty, so the list gets none.
			if (strExtension.Length > 0)
				conn.AddCommandParam("pDTMFAccessID", IfxType.VarChar, strExtension);
			conn.AddCommandParam("pPartitionObjectId", IfxType.Char, ConnectionAdoNetDatabaseFunctions.GetIdFromCurrentComboBoxItem(comboNewDLPartition));
			conn.AddCommandParam("pAllowContacts", IfxType.SmallInt, checkAllowVPIMContacts.Checked ? "1" : "0");
			conn.AddCommandParam("pAllowForeignMessage", IfxType.SmallInt, checkAllowRemoteAddressing.Checked ? "1" : "0");
			conn.AddCommandParam("pisPublic", IfxType.SmallInt, "1");

			string strObjectId;
			DbFetchResult result = conn.ExecuteProc(out strObjectId, "", false);
			if (!result.Successful || strObjectId.Length == 0)
			{
				MessageBox.Show("Failed to create the new public distribution list: " + result);
				return;
			}
			textNewDLObjectId.Text = strObjectId;
			Logger.Log("Created new public distribution list alias=" + strAlias + ", ObjectId=" + strObjectId);
			buttonNewDLCreate.Enabled = false;
			buttonNext.Enabled = true;
			MessageBox.Show("New public distribution list created, ObjectId=" + strObjectId);
		}

		/// <summary>
		/// The exports choose a file to save to; the imports choose an existing file whose header
		/// holds the columns the import reads
		/// </summary>
		public void ButtonChooseCsvFile_Click(object sender, EventArgs e)
		{
			Page1MainForm page1 = Page1MainForm.Default;
			if (page1.radioBulkCreatePrivateLists.Checked || page1.radioBulkCreatePublicLists.Checked)
			{
				if (OpenFileDialog1.ShowDialog(this) != DialogResult.OK)
					return;
				textCSVFilePath.Text = CsvFileInputFileFormatCheck(OpenFileDialog1.FileName) ? OpenFileDialog1.FileName : "";
			}
			else
			{
				if (SaveFileDialog1.ShowDialog(this) != DialogResult.OK)
					return;
				textCSVFilePath.Text = SaveFileDialog1.FileName;
			}
			buttonNext.Enabled = textCSVFilePath.Text.Length > 0;
		}

		/// <summary>
		/// True when the file's first line names every column the chosen import reads
		/// </summary>
		internal bool CsvFileInputFileFormatCheck(string pPathToCsv)
		{
			// A missing file returns false without a message, except for the break when running in
			// the debugger.
			if (!File.Exists(pPathToCsv))
			{
				if (Debugger.IsAttached)
					Debugger.Break();
				return false;
			}
			string strLine;
			try
			{
				// Only the header line is read. The reader is closed before any check so the file
				// is not held open on an early exit.
				using (var reader = new StreamReader(pPathToCsv))
				{
					strLine = reader.ReadLine();
				}
			}
			catch (IOException ex)
			{
				MessageBox.Show(ex.Message, "IOException on file open in CsvFileInputFileFormatCheck:" + ex.Message);
				return false;
			}
			// A header shorter than 20 characters is rejected before any column name is looked for.
			if (strLine == null || strLine.Length < 20)
			{
				MessageBox.Show("Invalid file format for CSV input.");
				return false;
			}
			// The column checks are case-insensitive substring matches. Column order and extra
			// columns do not matter. Any mode other than bulk private lists gets the list columns.
			strLine = strLine.ToUpper();
			string[] required = Page1MainForm.Default.radioBulkCreatePrivateLists.Checked
				? new[] { "USER_ALIAS", "USER_EXTENSION", "PRIVATE_DL_NUMBER", "MEMBER_TYPE", "MEMBER_ALIAS", "MEMBER_EXTENSION" }
				: new[] { "LIST_ALIAS", "LIST_EXTENSION", "LIST_NAME", "MEMBER_TYPE", "MEMBER_ALIAS", "MEMBER_EXTENSION" };
			foreach (string column in required)
			{
				if (!strLine.Contains(column))
				{
					MessageBox.Show("Invalid file format for CSV input.  Missing " + column);
					return false;
				}
			}
			return true;
		}
	}
}
