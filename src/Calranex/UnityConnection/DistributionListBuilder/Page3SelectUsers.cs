/*
 * Lets the user build the set of users that a distribution list will act on, shown in a checkbox
 * grid. The combo box picks a selection type. UpdateInputOptions shows the inputs that type needs,
 * and ButtonSelect_Click fills the hidden ObjectId box and the visible text box from a search
 * dialog. ButtonAddUsersToGrid_Click then turns the choice into one SQL query and binds the
 * resulting DataSet to the grid. The CSV path instead resolves each record to a single user,
 * collects matches in DataSourceCSV on a worker task while a modal splash blocks, and binds that.
 * In every case UpdateGridDisplay adds the Selected and Type columns, and OkToProceed lets the
 * wizard continue only once some row is checked.
 */
using System;
using System.Data;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
using Calranex.Utility;
using Infragistics.Win.UltraWinDataSource;
using Infragistics.Win.UltraWinGrid;
using Infragistics.Win;
using Calranex.Unity.Connection;
using System.IO;
using Calranex.UnityConnection.DistributionListBuilder.My;
using LumenWorks.Framework.IO.Csv;
using System.Threading.Tasks;

namespace Calranex.UnityConnection.DistributionListBuilder
{
    public partial class Page3SelectUsers : FrmWizardPageBase
    {
        /// <summary>
        /// The first instance built becomes the shared Default instance, so pages that reach this
        /// page through Default and forms created with new share one object.
        /// </summary>
        public Page3SelectUsers() : base()
		{
			// This call is required by the Windows Form Designer.
			InitializeComponent();

			// If Default already holds an instance, this one is not tracked and closing it leaves
			// Default unchanged.
			if (_defaultInstance == null)
			{
				_defaultInstance = this;
				// Clearing the static field when the form closes means the next call to Default
				// builds a fresh page instead of returning a closed form.
				FormClosed += DefaultInstance_FormClosed;
			}
		}

        /// <summary>
        /// Holds the splash shown while a CSV is parsed. It is shared by AddUsersFromCsv, which
        /// creates and shows it, and CloseSplash, which the worker task calls to end it.
        /// </summary>
        private FrmSplashScreen _splashScreen;

        /// <summary>
        /// Set either by the first constructor call or lazily by the Default getter, and reset to
        /// null on close.
        /// </summary>
        static Page3SelectUsers _defaultInstance;

        /// <summary>
        /// Creates the page on first access, so callers never get null, though the form may not
        /// have been shown yet.
        /// </summary>
        public static Page3SelectUsers Default
        {
            get
            {
                if (_defaultInstance == null)
                    _defaultInstance = new Page3SelectUsers();

                return _defaultInstance;
            }
        }

        /// <summary>
        /// Static because it only resets the static field; it is attached to one instance's
        /// FormClosed event.
        /// </summary>
        private static void DefaultInstance_FormClosed(object sender, FormClosedEventArgs e)
        {
            _defaultInstance = null;
        }


        /// <summary>
        /// When true, the next activation rebuilds the page. ReloadFormData clears it at its end,
        /// so only an outside setter can turn it back on.
        /// </summary>
        public bool ReloadData { get; set; }
        /// <summary>
        /// Any activation of this page also flags page 4 to reload, since the user selection it
        /// depends on may change here.
        /// </summary>
        public void Page3_SelectUsers_Activated(object sender, System.EventArgs e)
        {
            if (ReloadData)
                ReloadFormData();
            if (Page4Execute.Default != null)
                Page4Execute.Default.ReloadData = true;
        }

        /// <summary>
        /// Load always rebuilds the page; the flag is cleared first so the Activated event that
        /// follows does not rebuild it a second time.
        /// </summary>
        public void Page3SelectUsers_Load(object sender, System.EventArgs e)
        {
            ReloadData = false;
            ReloadFormData();
        }
        
        /// <summary>
        /// Resets the page to a blank state: it wires the previous and next pages, empties both
        /// data sources and the count label, and rebuilds the combo list from page 1's options. In
        /// bulk-create mode it loads page 2's CSV at once and hides the manual selection controls.
        /// </summary>
        private void ReloadFormData()
        {
            // - code to be executed when formn is selected
            FormPrev = Page2ChooseList.Default;
            FormNext = Page4Execute.Default;
            buttonPrevious.Enabled = true;
            buttonNext.Enabled = true;
            DataSourceCSV.Rows.Clear();
            myDataSet.Clear();
            lblUsersInGrid.Text = "Users in grid: 0";
            checkSelectAll.Checked = false;

            // The list is rebuilt on every reload because "All global users" is present or absent
            // depending on page 1. The item indices therefore shift, which is why every switch in
            // this class tests the item text rather than the index.
            comboSubscriberSelectionType.Items.Clear();
            comboSubscriberSelectionType.Items.Add("All local users");

            //if we're using CSV completed private lists, we can't use global users
            if (Page1MainForm.Default.radioExportPrivateListDataToCSV.Checked == false)
                comboSubscriberSelectionType.Items.Add("All global users");

            comboSubscriberSelectionType.Items.Add("Users in this class of service");
            comboSubscriberSelectionType.Items.Add("Users in this extension range");
            comboSubscriberSelectionType.Items.Add("Users in this CSV file");
            comboSubscriberSelectionType.Items.Add("Users associated with this phone system");
            comboSubscriberSelectionType.Items.Add("Users with this string in their display name");
            comboSubscriberSelectionType.Items.Add("Users in this public distribution list");
            comboSubscriberSelectionType.Items.Add("Users associated with this search partition");

            // If this changes the index, it raises SelectedIndexChanged, which runs
            // UpdateInputOptions and hides the text box and picker used by "All local users".
            comboSubscriberSelectionType.SelectedIndex = 0;

            // In bulk-create mode the grid holds only the rows from page 2's CSV file, and the
            // user cannot add others.
            if (Page1MainForm.Default.radioBulkCreatePrivateLists.Checked == true)
            {
                this.labelTitle.Text = "Review Subscribers in CSV";
                // This modeless splash covers the page while AddUsersFromCsv runs. That method
                // shows its own modal splash with row progress on top of it.
                using (FrmSplashScreen splash = new FrmSplashScreen())
                {
                    splash.SplashLabelText = "Loading data...";
                    splash.CancelButtonVisible = false;
                    splash.TopMost = true;
                    splash.Show(this);
                    splash.Refresh();
                    // Refresh paints the splash synchronously, so it is visible before the
                    // blocking CSV load starts.
                    System.Threading.Thread.Sleep(10);
                    AddUsersFromCsv(Page2ChooseList.Default.textCSVFilePath.Text);
                    splash.Close();

                    this.buttonAddUsersToGrid.Visible = false;
                    this.comboSubscriberSelectionType.Visible = false;
                }
            }
            else
            {
                this.labelTitle.Text = "Select Subscribers";
                this.buttonAddUsersToGrid.Visible = true;
                this.comboSubscriberSelectionType.Visible = true;
            }

            // Cleared last, so that activations during the load above don't start a second reload.
            ReloadData = false;
        }

        /// <summary>
        /// Wizard check run before moving to page 4. It returns true at the first row whose
        /// selected cell holds true and enables page 4's GO button. Otherwise it warns the user and
        /// returns false.
        /// </summary>
        public override bool OkToProceed()
        {
            bool bReturn = false;

            //first, verify that at least one row has been selected AND is Checked via the boolean checkbox.. if not, warn and allow new selection
            if (gridSubscribers.Rows.Count < 1)
            {
                System.Windows.Forms.MessageBox.Show("You must select at least one user");
                return false;
            }
            try
            {
                foreach (UltraGridRow tempRow in gridSubscribers.Rows)
                {
                    // Equals(true) matches only a boxed boolean true, so unchecked rows fall
                    // through to the next row.
                    if (tempRow.Cells["selected"].Value.Equals(true))
                    {
                        bReturn = true;
                        Page4Execute.Default.buttonGO.Enabled = true;
                        return true;
                    }
                }
            }
            catch (Exception)
            {
                // Any exception while reading cells ends the loop here; execution then continues
                // to the warning below and returns false.
                if (Debugger.IsAttached)
                    Debugger.Break();
            }
            // Reached when no row is checked, or after an exception.
            System.Windows.Forms.MessageBox.Show("You must select at least one user");
            return bReturn;
        }

        /// <summary>
        /// Fills the unbound Type column. Rows whose location matches the current server's primary
        /// location become "Local User"; all others become "Global User" and get a green
        /// background. The Type column must already exist, which is why UpdateGridDisplay calls
        /// this only after adding it.
        /// </summary>
        private void UpdateGridText()
        {
            try
            {
                foreach (UltraGridRow tempRow in gridSubscribers.Rows)
                {
                    // The cell value is compared by Equals with the server's primary location id,
                    // so a row from another location takes the else branch.
                    if (tempRow.Cells["LocationObjectID"].Value.Equals(GlobalItems.CurrentConnectionServer.PrimaryLocationObjectId))
                        tempRow.Cells["Type"].Value = "Local User";
                    else
                    {
                        tempRow.Cells["Type"].Value = "Global User";
                        tempRow.Appearance.BackColor = Color.DarkSeaGreen;
                    }
                }
            }
            catch (Exception ex)
            {
                if (Debugger.IsAttached)
                    Debugger.Break();
                // The error is shown to the user, and the rows processed before the failure keep
                // their Type text.
                System.Windows.Forms.MessageBox.Show("Error in UpdateGridText on Page3_SelectUsers:" + ex);
            }
        }

        /// <summary>
        /// Opens the picker for the current selection type. When the user confirms, it stores the
        /// chosen ObjectId in the hidden textObjectID, which the queries use, and the display name
        /// in the read-only textGeneric. For the CSV type only the file path is stored.
        /// </summary>
        public void ButtonSelect_Click(object sender, EventArgs e)
        {
            // The switch tests the lowercased item text rather than the index, because the index
            // shifts when "All global users" is left out of the list.
            switch (comboSubscriberSelectionType.Text.ToLower())
            {
                case "users in this class of service":
                    {
                        FrmSearchForCos myForm = FrmSearchForCos.Default;
                        myForm.ShowDialog();
                        if (myForm.CancelHit == false)
                        {
                            textObjectID.Text = myForm.ObjectId;
                            textGeneric.Text = myForm.DisplayName;
                        }
                        break;
                    }
                case "users in this public distribution list":
                    {
                        FrmSearchForDl myForm = FrmSearchForDl.Default;
                        myForm.ShowDialog();
                        if (myForm.CancelHit == false)
                        {
                            textObjectID.Text = myForm.ObjectId;
                            textGeneric.Text = myForm.DisplayName;
                        }
                        break;
                    }
                case "users in this csv file":
                    {
                        // The chosen path goes into textGeneric, where ButtonAddUsersToGrid_Click
                        // checks it with File.Exists before importing.
                        OpenFileDialog1.ShowDialog();
                        if (OpenFileDialog1.FileName.Length > 0)
                            textGeneric.Text = OpenFileDialog1.FileName;
                        break;
                    }
                case "users associated with this phone system":
                    {
                        //select Phone System
                        FrmSearchForSwitch myForm = FrmSearchForSwitch.Default;
                        myForm.ShowDialog();
                        if (myForm.CancelHit == false)
                        {
                            textGeneric.Text = myForm.DisplayName;
                            textObjectID.Text = myForm.ObjectId;
                        }
                        break;
                    }
                case "users associated with this search partition":
                    {
                        //select partition
                        FrmSearchForPartition myForm = FrmSearchForPartition.Default;
                        myForm.ShowDialog();
                        if (myForm.CancelHit == false)
                        {
                            textGeneric.Text = myForm.DisplayName;
                            textObjectID.Text = myForm.ObjectId;
                        }
                        break;
                    }
                // The types with no picker (all users, extension range, display-name string) hide
                // buttonSelect in UpdateInputOptions, so this branch only breaks into the debugger
                // in debug mode.
                default:
                    {
                        if (Logger.DebugMode)
                            Debugger.Break();
                        break;
                    }
            }
        }

        /// <summary>
        /// Clears both inputs and hides the range controls, then shows only what the chosen type
        /// needs: a picker button with read-only text for object and file selections, editable text
        /// for a name search, two extension boxes for a range, and nothing for all users.
        /// </summary>
        void UpdateInputOptions()
        {
            // Clearing on every change keeps an ObjectId picked under one type from being used as
            // the filter for another, for example a class of service id sent as a phone system id.
            textObjectID.Text = "";
            textGeneric.Text = "";
            // Read-only by default, so only the picker dialogs can fill it; only the display-name
            // case makes it editable.
            textGeneric.ReadOnly = true;
            textExtHigh.Visible = false;
            textExtLow.Visible = false;
            labelExtRangeTo.Visible = false;

            switch (comboSubscriberSelectionType.Text.ToLower())
            {
                case "all local users":
                    textGeneric.Visible = false;
                    buttonSelect.Visible = false;
                    break;

                case "all global users":
                    textGeneric.Visible = false;
                    buttonSelect.Visible = false;
                    break;

                case "users in this class of service":
                    textGeneric.Visible = true;
                    buttonSelect.Visible = true;
                    break;

                case "users in this public distribution list":
                    textGeneric.Visible = true;
                    buttonSelect.Visible = true;
                    break;

                case "users in this extension range":
                    textGeneric.Visible = false;
                    buttonSelect.Visible = false;
                    textExtHigh.Visible = true;
                    textExtLow.Visible = true;
                    labelExtRangeTo.Visible = true;
                    break;

                case "users in this csv file":
                    textGeneric.Visible = true;
                    buttonSelect.Visible = true;
                    break;

                case "users associated with this phone system":
                    textGeneric.Visible = true;
                    buttonSelect.Visible = true;
                    break;

                case "users with this string in their display name":
                    textGeneric.Visible = true;
                    textGeneric.ReadOnly = false;
                    buttonSelect.Visible = false;
                    break;

                case "users associated with this search partition":
                    textGeneric.Visible = true;
                    buttonSelect.Visible = true;
                    break;

                default:
                    {
                        if (Logger.DebugMode)
                            Debugger.Break();
                        break;
                    }
            }
        }
        /// <summary>
        /// Every combo change, including the one from SelectedIndex in ReloadFormData, runs the
        /// input reset.
        /// </summary>
        public void ComboSubscriberSelectionType_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            UpdateInputOptions();
        }

        /// <summary>
        /// Builds one SQL query for the chosen type, runs it in the background and replaces the
        /// grid's data source with the result. Each query returns the same seven columns, which
        /// UpdateGridDisplay looks up by name. The CSV type skips the query and goes through
        /// AddUsersFromCsv.
        /// </summary>
        public void ButtonAddUsersToGrid_Click(object sender, System.EventArgs e)
        {
            string sqlStatement = "";
            DataSet tempDs;
            DbFetchResult res;

            switch (comboSubscriberSelectionType.Text.ToLower())
            {
                // Local users come from vw_subscriber. The global queries read vw_globaluser and
                // drop template rows and rows with no partition.
                case "all local users":
                    {
                        sqlStatement = "SELECT Alias, FirstName, LastName, DTMFAccessID, DisplayName,ObjectId, LocationObjectID FROM vw_subscriber";
                        break;
                    }
                case "all global users":
                    {
                        sqlStatement = "SELECT Alias, FirstName, LastName, DTMFAccessID, DisplayName,ObjectId, LocationObjectID FROM vw_globaluser WHERE PartitionObjectID IS NOT NULL AND IsTemplate= 0";
                        break;
                    }
                case "users in this class of service":
                    {
                        // An empty textObjectID means no class of service was picked with the
                        // Select button, so no query is built.
                        if (textObjectID.Text.Length == 0)
                        {
                            System.Windows.Forms.MessageBox.Show("You must first select a class of service");
                            return;
                        }
                        // Doubling single quotes keeps the ObjectId a single SQL string literal.
                        sqlStatement = "SELECT Alias, FirstName, LastName, DTMFAccessID,DisplayName, ObjectId, LocationObjectID from vw_Subscriber WHERE CosObjectId='" + textObjectID.Text.Replace("'", "''") + "'";
                        break;
                    }
                case "users in this public distribution list":
                    {
                        if (textObjectID.Text.Length == 0)
                        {
                            System.Windows.Forms.MessageBox.Show("You must first select a public distribution list");
                            return;
                        }
                        sqlStatement = "SELECT vw_globaluser.Alias, vw_globaluser.FirstName, vw_globaluser.LastName, vw_globaluser.DTMFAccessID, vw_globaluser.DisplayName, vw_globaluser.ObjectId, vw_globaluser.LocationObjectID FROM vw_globaluser INNER JOIN vw_distributionlistmember ON vw_distributionlistmember.memberuserobjectid=vw_globaluser.objectid WHERE DistributionListobjectId='" + textObjectID.Text.Replace("'", "''") + "'";
                        break;
                    }
                case "users in this extension range":
                    {
                        if (textExtLow.Text.Length == 0)
                        {
                            System.Windows.Forms.MessageBox.Show("You must enter a number for the low extension value");
                            return;
                        }
                        if (textExtHigh.Text.Length == 0)
                        {
                            System.Windows.Forms.MessageBox.Show("You must enter a number for the high extension value");
                            return;
                        }
                        // Both values must pass the extension check before any number conversion;
                        // for example, "12a" stops here with the numbers-only message.
                        if (!textExtLow.Text.IsValidExtension() || !textExtHigh.Text.IsValidExtension())
                        {
                            System.Windows.Forms.MessageBox.Show("Only numbers are allowed for the high and low extension range values");
                            return;
                        }

                        // Example: low "1000" and high "1999" pass; low "2000" with high "1000" is
                        // rejected by the test below with the lower-than message, which is also
                        // the message given for negative values.
                        double ExtLow = textExtLow.Text.ToLong();
                        double ExtHigh = textExtHigh.Text.ToLong();

                        if (ExtLow > ExtHigh || ExtLow < 0 || ExtHigh < 0)
                        {
                            System.Windows.Forms.MessageBox.Show("The low extension value must be lower than the high extension value");
                            return;
                        }

                        // DTMFAccessID is cast to decimal, so the range is numeric: "0100" to
                        // "0200" matches extension "150". The bounds are the trimmed text as
                        // entered, and BETWEEN includes both ends.
                        sqlStatement = "SELECT Alias, FirstName, LastName, DisplayName, ObjectId, DTMFAccessID, LocationObjectID FROM vw_GlobalUser WHERE PartitionObjectID IS NOT NULL AND IsTemplate = 0 AND DTMFAccessID::decimal BETWEEN " + textExtLow.Text.Trim() + " AND " + textExtHigh.Text.Trim();
                        break;
                    }
                case "users in this csv file":
                    {
                        if (textGeneric.Text.Length == 0)
                        {
                            System.Windows.Forms.MessageBox.Show("You must first select a CSV file to import from");
                            return;
                        }
                        if (!File.Exists(textGeneric.Text))
                        {
                            System.Windows.Forms.MessageBox.Show("You must first select a valid CSV file to import from");
                            return;
                        }
                        // Returns straight away, because AddUsersFromCsv binds DataSourceCSV
                        // itself and does not use the query path below.
                        AddUsersFromCsv(textGeneric.Text);
                        return;
                    }
                case "users associated with this phone system":
                    {
                        if (textObjectID.Text.Length == 0)
                        {
                            System.Windows.Forms.MessageBox.Show("You must first select a phone system");
                            return;
                        }
                        sqlStatement = "SELECT Alias, FirstName, LastName, DTMFAccessID,DisplayName, ObjectId, LocationObjectID from vw_Subscriber WHERE MediaSwitchObjectId='" + textObjectID.Text.Replace("'", "''") + "'";
                        break;
                    }
                case "users with this string in their display name":
                    {
                        // Lowercasing both sides makes this a case-insensitive substring match:
                        // "Smi" finds "John Smith". An empty box yields LIKE '%%', which returns
                        // every global user that passes the other filters.
                        sqlStatement = "SELECT Alias, FirstName, LastName, DTMFAccessID,DisplayName,  ObjectId, LocationObjectID from vw_GlobalUser WHERE PartitionObjectID IS NOT NULL AND IsTemplate= 0 AND fn_tolower(DisplayName) LIKE '%";
                        sqlStatement += textGeneric.Text.ToLower().Trim().Replace("'", "''") + "%'"; // informix version
                        break;
                    }
                case "users associated with this search partition":
                    {
                        if (textObjectID.Text.Length == 0)
                        {
                            MessageBox.Show("You must first select a partition");
                            return;
                        }
                        sqlStatement = "SELECT Alias, FirstName, LastName, DTMFAccessID,DisplayName, ObjectId, LocationObjectID from vw_GlobalUser WHERE PartitionObjectId='" + textObjectID.Text.Replace("'", "''") + "'";
                        break;
                    }
                default:
                    {
                        if (Logger.DebugMode)
                            Debugger.Break();
                        break;
                    }
            }

            // Only the default branch leaves the statement empty; the other branches either build
            // one or have already returned.
            if (string.IsNullOrEmpty(sqlStatement))
            {
                if (Logger.DebugMode)
                    Debugger.Break();
                return;
            }

            // The wait cursor and the disabled Add button stay in place until the fill and the
            // grid formatting below finish.
            this.Cursor = Cursors.WaitCursor;
            buttonAddUsersToGrid.Enabled = false;

            GlobalItems.CurrentConnectionServer.DatabaseFunctions.InvokingForm = this;
            res = GlobalItems.CurrentConnectionServer.DatabaseFunctions.FillDataSetBackground(sqlStatement, out tempDs);
            // A failed fill is reported, and execution still goes on to bind tempDs and format the
            // grid.
            if (res.Successful == false)
            {
                if (Logger.DebugMode)
                    Debugger.Break();
                MessageBox.Show("Error in buttonAddUsersToGrid:" + res);
            }

            // Binding a new DataSet replaces whatever the grid showed before, including CSV rows;
            // results are never merged.
            gridSubscribers.DataSource = tempDs;
            UpdateGridDisplay();

            this.Cursor = Cursors.Default;
            buttonAddUsersToGrid.Enabled = true;
        }

        /// <summary>
        /// Adds unbound Selected (checkbox) and Type columns at visible positions 0 and 1 and fills
        /// Type. It then hides the id columns, renames, bolds and auto-sizes the headers, sorts by
        /// Alias, and lays the select-all checkbox over the Selected header.
        /// </summary>
        void UpdateGridDisplay()
        {
            //this method assumes that the grid is already populated from the query, with generic headers etc. 
            //we remove the unnecessary headers here, add ones we need, format some text and add some colors
            System.Threading.Thread.Sleep(20);
            try
            {
                // Removing the unbound columns from the previous binding lets Selected and Type be
                // added again under the same keys without a clash.
                gridSubscribers.DisplayLayout.Bands[0].Columns.ClearUnbound();

                gridSubscribers.DisplayLayout.Bands[0].Columns.Add("Selected", " ");
                gridSubscribers.DisplayLayout.Bands[0].Columns["Selected"].Style = Infragistics.Win.UltraWinGrid.ColumnStyle.CheckBox;
                gridSubscribers.DisplayLayout.Bands[0].Columns["Selected"].AutoSizeMode = ColumnAutoSizeMode.AllRowsInBand;
                gridSubscribers.DisplayLayout.Bands[0].Columns["Selected"].DataType = typeof(bool);
                gridSubscribers.DisplayLayout.Bands[0].Columns["Selected"].Header.VisiblePosition = 0;
                gridSubscribers.DisplayLayout.Bands[0].Columns["Selected"].Header.Tag = CheckState.Unchecked;

                gridSubscribers.DisplayLayout.Bands[0].Columns.Add("Type", "Type");
                gridSubscribers.DisplayLayout.Bands[0].Columns["Type"].Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Default;
                gridSubscribers.DisplayLayout.Bands[0].Columns["Type"].AutoSizeMode = ColumnAutoSizeMode.AllRowsInBand;
                gridSubscribers.DisplayLayout.Bands[0].Columns["Type"].DataType = typeof(string);
                gridSubscribers.DisplayLayout.Bands[0].Columns["Type"].Header.VisiblePosition = 1;

                // Must follow the Type column's creation, since UpdateGridText writes into that
                // column.
                UpdateGridText();

                // The ids stay in the bound data for other code to read but are not shown;
                // UpdateGridText still reads the location id.
                gridSubscribers.DisplayLayout.Bands[0].Columns["objectid"].Hidden = true;
                gridSubscribers.DisplayLayout.Bands[0].Columns["locationobjectid"].Hidden = true;
                gridSubscribers.DisplayLayout.Bands[0].Columns["Alias"].Header.Caption = "Alias";
                gridSubscribers.DisplayLayout.Bands[0].Columns["FirstName"].Header.Caption = "First Name";
                gridSubscribers.DisplayLayout.Bands[0].Columns["LastName"].Header.Caption = "Last Name";
                gridSubscribers.DisplayLayout.Bands[0].Columns["DisplayName"].Header.Caption = "Display Name";
                gridSubscribers.DisplayLayout.Bands[0].Columns["DTMFAccessID"].Header.Caption = "Extension";
                
                gridSubscribers.DisplayLayout.Bands[0].Columns["Type"].Header.Appearance.FontData.Bold = DefaultableBoolean.True;
                gridSubscribers.DisplayLayout.Bands[0].Columns["Alias"].Header.Appearance.FontData.Bold = DefaultableBoolean.True;
                gridSubscribers.DisplayLayout.Bands[0].Columns["FirstName"].Header.Appearance.FontData.Bold = DefaultableBoolean.True;
                gridSubscribers.DisplayLayout.Bands[0].Columns["LastName"].Header.Appearance.FontData.Bold = DefaultableBoolean.True;
                gridSubscribers.DisplayLayout.Bands[0].Columns["DisplayName"].Header.Appearance.FontData.Bold = DefaultableBoolean.True;
                gridSubscribers.DisplayLayout.Bands[0].Columns["DTMFAccessID"].Header.Appearance.FontData.Bold = DefaultableBoolean.True;
                
                gridSubscribers.DisplayLayout.Bands[0].Columns["Type"].AutoSizeMode = ColumnAutoSizeMode.AllRowsInBand;
                gridSubscribers.DisplayLayout.Bands[0].Columns["Alias"].AutoSizeMode = ColumnAutoSizeMode.AllRowsInBand;
                gridSubscribers.DisplayLayout.Bands[0].Columns["FirstName"].AutoSizeMode = ColumnAutoSizeMode.AllRowsInBand;
                gridSubscribers.DisplayLayout.Bands[0].Columns["LastName"].AutoSizeMode = ColumnAutoSizeMode.AllRowsInBand;
                gridSubscribers.DisplayLayout.Bands[0].Columns["DisplayName"].AutoSizeMode = ColumnAutoSizeMode.AllRowsInBand;
                gridSubscribers.DisplayLayout.Bands[0].Columns["DTMFAccessID"].AutoSizeMode = ColumnAutoSizeMode.AllRowsInBand;

                // The width of Selected is locked after auto-sizing, so the checkbox column keeps
                // its fitted width.
                gridSubscribers.DisplayLayout.Bands[0].Columns["selected"].PerformAutoResize();
                gridSubscribers.DisplayLayout.Bands[0].Columns["Selected"].LockedWidth = true;
                gridSubscribers.DisplayLayout.Bands[0].Columns["Type"].PerformAutoResize();
                gridSubscribers.DisplayLayout.Bands[0].Columns["Alias"].PerformAutoResize();
                gridSubscribers.DisplayLayout.Bands[0].Columns["FirstName"].PerformAutoResize();
                gridSubscribers.DisplayLayout.Bands[0].Columns["LastName"].PerformAutoResize();
                gridSubscribers.DisplayLayout.Bands[0].Columns["DisplayName"].PerformAutoResize();
                gridSubscribers.DisplayLayout.Bands[0].Columns["DTMFAccessID"].PerformAutoResize();


                gridSubscribers.DisplayLayout.AutoFitStyle = AutoFitStyle.ExtendLastColumn;
                gridSubscribers.DisplayLayout.Bands[0].SortedColumns.Clear();
                // Sorts ascending by Alias; the two false arguments mean not descending and not
                // grouped.
                gridSubscribers.DisplayLayout.Bands[0].SortedColumns.Add(gridSubscribers.DisplayLayout.Bands[0].Columns["Alias"], false, false);

            }
            catch (Exception ex)
            {
                if (Debugger.IsAttached)
                    Debugger.Break();
                // The cursor is reset here because the callers set a wait cursor before formatting
                // starts.
                this.Cursor = Cursors.Default;
                MessageBox.Show("Error updating grid column formats:" + ex.Message);
            }

            // Places the checkbox 7 and 5 pixels inside the grid's top-left corner, over the
            // Selected header at visible position 0. BringToFront keeps it drawn above the grid.
            this.checkSelectAll.Top = gridSubscribers.Top + 7;
            this.checkSelectAll.Left = gridSubscribers.Left + 5;
            this.checkSelectAll.Visible = true;
            this.checkSelectAll.BringToFront();
        }

        /// <summary>
        /// Double-clicking any cell toggles the selected cell of that cell's row.
        /// </summary>
        public void GridSubscribers_DoubleClickCell(object sender, DoubleClickCellEventArgs e)
        {
            if (gridSubscribers.Rows[e.Cell.Row.Index].Cells["selected"].Value.Equals(true))
                gridSubscribers.Rows[e.Cell.Row.Index].Cells["selected"].Value = false;
            else
                gridSubscribers.Rows[e.Cell.Row.Index].Cells["selected"].Value = true;
        }

        /// <summary>
        /// Copies the checkbox state into every row's selected cell. This also runs when
        /// ReloadFormData unchecks it and when AddUsersFromCsv checks it in bulk mode.
        /// </summary>
        public void CheckSelectAll_CheckedChanged(object sender, System.EventArgs e)
        {
            this.Cursor = System.Windows.Forms.Cursors.WaitCursor;
            try
            {
                foreach (UltraGridRow tempRow in gridSubscribers.Rows)
                {
                    tempRow.Cells["selected"].Value = checkSelectAll.Checked;
                }
            }
            catch
            {
                // A failure partway leaves the earlier rows changed; the wait cursor is still
                // reset below.
                if (Debugger.IsAttached)
                    Debugger.Break();
            }
            this.Cursor = System.Windows.Forms.Cursors.Default;
        }

        #region CSV Handling

        /// <summary>
        /// Reads a CSV with a header row and resolves each record to one user by alias and/or
        /// extension. Unique matches go into DataSourceCSV, and failures are logged to a file in
        /// the CSV's folder. Afterwards it binds DataSourceCSV to the grid and reports the counts.
        /// Page 1's mode picks the header names: USER_ALIAS and USER_EXTENSION for bulk creation,
        /// otherwise ALIAS and EXTENSION.
        /// </summary>
        private void AddUsersFromCsv(string strCsvPath)
        {
            if (!File.Exists(strCsvPath))
            {
                MessageBox.Show("CSV File not found in AddUSersFromCSV on Page3_SelectUsers");
                return;
            }

            string strAliasColumnTitle;
            string strExtensionColumnTitle;

            // The grid is detached and the source emptied, so each import starts from zero rows
            // instead of adding to an earlier import.
            gridSubscribers.DataSource = null;
            DataSourceCSV.Rows.Clear();

            if (Page1MainForm.Default.radioBulkCreatePrivateLists.Checked == true)
            {
                strAliasColumnTitle = "USER_ALIAS";
                strExtensionColumnTitle = "USER_EXTENSION";
            }
            else
            {
                strAliasColumnTitle = "ALIAS";
                strExtensionColumnTitle = "EXTENSION";
            }

            // Used only for the progress label on the splash.
            int iTotalRows = GlobalItems.GetFileLineCount(strCsvPath);
            int iBadRows = 0;
            int iGoodRows = 0;
            // -1 means the column is absent. Either column alone is enough to match users.
            int iAliasColumn = -1;
            int iExtensionColumn = -1;

            // The CSV is parsed on a worker task while the modal splash below blocks this thread;
            // the task's CloseSplash call is what ends ShowDialog and lets the grid be bound.
            // Every exit path of the task must reach CloseSplash, or the splash dialog never
            // returns. The splash exists before the task starts, as the task sets its text.
            string strFailureLogFileName = "";
            _splashScreen = new FrmSplashScreen();
            Task.Factory.StartNew(() =>
            {
                try
                {
                    using (CsvReader csv = new CsvReader(new StreamReader(strCsvPath), true))
                    {
                        csv.MissingFieldAction = MissingFieldAction.ReplaceByEmpty;
                        string[] headers = csv.GetFieldHeaders();
                        for (int i = 0; i < headers.Length; i++)
                        {
                            //capture the locations of the alias and extension columns from the CSV header row
                            if (headers[i].Equals(strAliasColumnTitle, System.StringComparison.InvariantCultureIgnoreCase))
                                iAliasColumn = i;
                            if (headers[i].Equals(strExtensionColumnTitle, StringComparison.InvariantCultureIgnoreCase))
                                iExtensionColumn = i;
                        }
                        // Both checks are evaluated, and the file is rejected only when both
                        // columns are missing; a file with only an ALIAS column is processed by
                        // alias alone.
                        if (iExtensionColumn < 0 & iAliasColumn < 0)
                        {
                            System.Windows.Forms.MessageBox.Show("No alias or extension columns found in CSV - invalid file format");
                            CloseSplash();
                            return;
                        }

                        // The failure log is written in the CSV's own folder and named from the
                        // file in page 2's CSV path box.
                        using (LoggingEx resultLog = new LoggingEx(Directory.GetParent(strCsvPath).ToString()))
                        {
                            resultLog.StartLogging("PARSING_FAILURES", Path.GetFileName(
                                Page2ChooseList.Default.textCSVFilePath.Text), "CSV", false, null);
                            strFailureLogFileName = resultLog.CurrentLogFileName;
                            // The log opens with ERROR_REASON plus the CSV's header, so each later
                            // line is a reason followed by the original record fields.
                            resultLog.Log("ERROR_REASON," + csv.GetHeaderString(), false, false, false);

                            while (csv.ReadNextRecord())
                            {
                                string strAlias = "";
                                string strExtension = "";

                                if (iAliasColumn > -1)
                                    strAlias = csv[iAliasColumn];
                                if (iExtensionColumn > -1)
                                    strExtension = csv[iExtensionColumn];

                                int iMatches;
                                // The match count separates the failure causes: 0 is logged as no
                                // match, and any other count is logged as more than one match.
                                if (!AddSubscriberByAliasOrExtension(strAlias, strExtension, out iMatches))
                                {
                                    iBadRows++;

                                    if (iMatches == 0)
                                    {
                                        Logger.Log("No match found for user by alias or extension:" + csv.GetCurrentRawData(), true, true, false);
                                        resultLog.Log("No match found for user by alias or extension," + csv.GetCurrentRecord(), false, false, false);
                                    }
                                    else
                                    {
                                        Logger.Log("More than one match found for user by alias or extension:" + csv.GetCurrentRawData(), true, true, false);
                                        resultLog.Log("More than one match found for user by alias or extension," + csv.GetCurrentRecord(), false, false, false);
                                    }
                                }
                                else
                                {
                                    iGoodRows++;
                                }

                                // This runs on the worker thread and sets a label on the splash form
                                // directly; the text is "good plus bad of total records", e.g. "40 of
                                // 120 rows" for a 120-record file, as GetFileLineCount leaves out the
                                // header line.
                                _splashScreen.SplashLabelText = string.Format("{0} of {1} rows", iGoodRows + iBadRows, iTotalRows);
                            }

                            // Closes the failure log before the task ends, so the summary message
                            // afterwards points to a finished file.
                            resultLog.StopLogging();
                        }
                    }
                }
                catch (Exception ex)
                {
                    // A file that can't be read or parsed ends the task here, so it still closes
                    // the splash below.
                    Logger.Log("(error) in AddUsersFromCsv on Page3_SelectUsers:" + ex);
                }
                // Reached after normal completion and after a caught exception. The
                // missing-columns path calls CloseSplash itself before returning.
                CloseSplash();
            });

            // Blocks until the task calls CloseSplash. CloseSplash is the task's last statement,
            // so the counters and the log name are final when this returns.
            _splashScreen.ShowDialog(this);
            _splashScreen.Dispose();
            // DataSourceCSV is bound even when no rows matched, so the grid still gets its
            // Selected and Type columns.
            gridSubscribers.DataSource = DataSourceCSV;
            UpdateGridDisplay();

            if (gridSubscribers.Rows.Count > 0)
            {
                lblUsersInGrid.Text = "Users in grid: " + gridSubscribers.Rows.Count.ToString().Trim();
                // In bulk mode every imported row starts checked; setting the box runs
                // CheckSelectAll_CheckedChanged.
                if(Page1MainForm.Default.radioBulkCreatePrivateLists.Checked == true)
                    checkSelectAll.Checked = true;
            }
            else
            {
                lblUsersInGrid.Text = "Users in grid: 0" ;
            }
            // The summary appears only when some rows failed; a fully matched file gives no
            // message.
            if (iBadRows > 0)
            {
                System.Windows.Forms.MessageBox.Show("CSV parse complete. " + iGoodRows + " good rows found with matching subscribers and " +
                    iBadRows + " rows that were malformed or did not correspond to any subscribers in the database.  You can review the failure output log file here:" +
                    strFailureLogFileName);
            }
            // Next is enabled only when at least one record matched a user.
            if (iGoodRows > 0)
            {
                buttonNext.Enabled = true;
            }

        }
        /// <summary>
        /// Lets CloseSplash pass itself to Invoke when called from the worker task.
        /// </summary>
        private delegate void CloseSplashDelegate();
        /// <summary>
        /// When called off the UI thread, it calls itself again through Invoke on the splash's
        /// thread, and that call takes the Close branch. It does nothing when no splash has been
        /// created.
        /// </summary>
        private void CloseSplash()
        {
            if (_splashScreen == null) return;
            if (_splashScreen.InvokeRequired)
            {
                _splashScreen.Invoke(new CloseSplashDelegate(CloseSplash));
            }
            else
            {
                _splashScreen.Close();
            }
        }


        /// <summary>
        /// Returns true when the search finds a single user and the user's row is fetched and
        /// handed to AddUserToGrid. A duplicate skipped there still counts as success. iMatchCount
        /// comes from the search and stays 0 for empty input.
        /// </summary>
        bool AddSubscriberByAliasOrExtension(string strAlias, string strExtension, out int iMatchCount)
        {
            iMatchCount = 0;
            // A CSV record whose alias and extension cells are both blank reaches this check as
            // two empty strings, because missing fields are replaced by empty ones. A message box
            // appears for each such record.
            if (string.IsNullOrEmpty(strAlias) && string.IsNullOrEmpty(strExtension))
            {
                if (Debugger.IsAttached)
                    Debugger.Break();
                MessageBox.Show("Empty alias and extension passed into AddSubscriberbyAliasOrExtension on Page3_SelectUsers");
                return false;
            }

            string strMatchingUserObjectId;
            string strUserString;
            if (GlobalItems.CurrentConnectionServer.DatabaseFunctions.FindUserByAliasOrExtension(
                strAlias, strExtension, true, out iMatchCount, out strMatchingUserObjectId, out strUserString) == false)
            {
                // The search's own description of the failure is logged, indented under the
                // caller's line for the same record.
                Logger.Log("    " + strUserString, true, true, false, false, false, false);
                return false;
            }
            DataTable tempDt;
            // The second query fetches the display fields of the single matched ObjectId, passed
            // as a ? parameter instead of being spliced into the SQL.
            if (GlobalItems.CurrentConnectionServer.DatabaseFunctions.FillDataTableBlocking(
                "SELECT Alias, FirstName, LastName, DisplayName, DTMFAccessID, ObjectId, LocationObjectId FROM vw_GlobalUser WHERE Objectid=?", out tempDt, false, strMatchingUserObjectId).Successful == false
                || tempDt.Rows.Count == 0)
            {
                if (Debugger.IsAttached)
                    Debugger.Break();
                MessageBox.Show("Unable to find user based on ObjectId returned from search in AddSubscriberByAliasOrExtension on Page3_SelectUsers:" + strMatchingUserObjectId);
                return false;
            }

            DataRow tempDr = tempDt.Rows[0];
            // The arguments follow AddUserToGrid's parameter order (alias, extension, first, last,
            // display, object id, location), not the SELECT column order.
            AddUserToGrid(tempDr["Alias"].ToString(), tempDr["DTMFAccessID"].ToString(),
                tempDr["FirstName"].ToString(), tempDr["LastName"].ToString(), tempDr["DisplayName"].ToString(), tempDr["ObjectId"].ToString(), tempDr["LocationObjectID"].ToString());
            return true;
        }

        /// <summary>
        /// Adds a row to DataSourceCSV unless a row with the same ObjectId is already there. Each
        /// call scans all earlier rows, so an import of n records makes about n squared over two
        /// comparisons.
        /// </summary>
        void AddUserToGrid(string strAlias, string strExtension, string strFirstName, string strLastName, string strDisplayName,
            string strObjectId, string strLocationObjectId)
        {
            try
            {
                foreach (UltraDataRow tempDr in DataSourceCSV.Rows)
                {
                    // ObjectIds are compared without regard to case. A duplicate is skipped
                    // silently in bulk-create mode and with a message otherwise.
                    if (tempDr["objectid"].ToString().Equals(strObjectId, StringComparison.OrdinalIgnoreCase))
                    {
                        if (!Page1MainForm.Default.radioBulkCreatePrivateLists.Checked)
                            System.Windows.Forms.MessageBox.Show("Duplicate subscriber encountered in import file, Alias=" + strAlias + ", Display Name=" + strDisplayName + "\r\nSkipping row");
                        return;
                    }
                }

                UltraDataRow newDr = DataSourceCSV.Rows.Add();
                newDr["alias"] = strAlias;
                newDr["dtmfaccessid"] = strExtension;
                newDr["firstname"] = strFirstName;
                newDr["lastname"] = strLastName;
                newDr["displayname"] = strDisplayName;
                newDr["objectid"] = strObjectId;
                newDr["locationobjectid"] = strLocationObjectId;
            }
            catch
            {                
                // Errors while adding are swallowed, so the caller still counts the record as a
                // good row.
                if (Debugger.IsAttached)
                {
                    Debugger.Break();
                }
            }
        }

        #endregion /CSV Handling

        /// <summary>
        /// Keeps the count label at the left edge and 53 pixels above the form's bottom edge. Size
        /// includes the border: for a height of 495 and a 13-pixel label, Top is 495 - 13 - 53 =
        /// 429.
        /// </summary>
        public void Page3SelectUsers_Resize(object sender, System.EventArgs e)
        {
            this.lblUsersInGrid.Top = Size.Height - lblUsersInGrid.Size.Height - 53;
            this.lblUsersInGrid.Left = 11;
            this.lblUsersInGrid.BringToFront();
        }
    }
}
