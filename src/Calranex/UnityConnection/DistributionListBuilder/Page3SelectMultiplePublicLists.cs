/*
 * A wizard page that fills a grid of distribution lists, either from the database view or by
 * matching rows of a CSV file against the database, and makes the user tick at least one before
 * moving on. ReloadFormData runs on Shown, on the reload button, and on Activated when ReloadData
 * is set. It starts a background task that fills myDataSet or DataSourceCSV, then blocks on a
 * modal splash screen until that task calls CloseSplash. Only then does it bind the grid and call
 * UpdateGridDisplay, which adds the checkbox column. For CSV input, AddListsFromCsv reads each
 * record, AddListByAliasOrExtension looks it up in the database, and AddListToGrid skips
 * duplicates before adding rows to DataSourceCSV.
 */
using Calranex.Utility;
using System;
using System.ComponentModel;
using System.Threading.Tasks;
using Infragistics.Win;
using Infragistics.Win.UltraWinGrid;
using Infragistics.Win.UltraWinDataSource;
using System.Diagnostics;
using System.IO;
using LumenWorks.Framework.IO.Csv;
using System.Drawing;
using System.Data;
using System.Windows.Forms;

namespace Calranex.UnityConnection.DistributionListBuilder
{
    public partial class Page3SelectMultiplePublicLists
    {
        /// <summary>
        /// Lets CloseSplash re-invoke itself on the splash screen's own thread when it is called
        /// from the background load task.
        /// </summary>
        private delegate void CloseSplashDelegate();

        /// <summary>
        /// ReloadFormData creates a new splash on each reload and disposes it once its modal dialog
        /// returns. The background task closes it, and AddListsFromCsv writes row-count progress
        /// into its label.
        /// </summary>
        private FrmSplashScreen _splashScreen;

        #region " Default Instance Support "

        /// <summary>
        /// Shared by the static Default property; it is reset to null when that form closes, so the
        /// next access builds a fresh form.
        /// </summary>
        private static Page3SelectMultiplePublicLists _defaultInstance;

        /// <summary>
        /// Singleton default instance of page3
        /// </summary>
        public static Page3SelectMultiplePublicLists Default
        {
            get
            {
                // The FormClosed handler is attached only here, when Default itself creates the
                // instance.
                if (_defaultInstance == null)
                {
                    _defaultInstance = new Page3SelectMultiplePublicLists();
                    _defaultInstance.FormClosed += DefaultInstance_FormClosed;
                }

                return _defaultInstance;
            }
        }

        static void DefaultInstance_FormClosed(object sender, FormClosedEventArgs e)
        {
            _defaultInstance = null;
        }
        #endregion

        /// <summary>
        /// A form built directly also becomes the default instance, but only if none exists yet.
        /// </summary>
        public Page3SelectMultiplePublicLists()
        {
            InitializeComponent();
            if (_defaultInstance == null)
                _defaultInstance = this;
        }

        /// <summary>
        /// When true, the next activation reloads the grid. Load and ReloadFormData both set it
        /// back to false.
        /// </summary>
        public bool ReloadData { get; set; }

        /// <summary>
        /// Reloads only when flagged. On every activation it also sets Page4Execute's ReloadData
        /// flag.
        /// </summary>
        public void Page3_SelectMultiplePublicLists_Activated(object sender, System.EventArgs e)
        {
            if (ReloadData)
            {
                ReloadFormData();
            }

            if (Page4Execute.Default != null)
                Page4Execute.Default.ReloadData = true;
        }

        /// <summary>
        /// Only sets up wizard navigation here; the data itself is loaded from the Shown handler.
        /// </summary>
        public void Page3SelectMultiplePublicLists_Load(object sender, System.EventArgs e)
        {
            ReloadData = false;

            FormPrev = Page2ChooseList.Default;
            FormNext = Page4Execute.Default;
            buttonPrevious.Enabled = true;
            buttonNext.Enabled = true;
        }

        /// <summary>
        /// Runs from the background task. When called off the UI thread it marshals to the splash's
        /// thread with Invoke and returns; the re-entered call then closes the form, which ends the
        /// ShowDialog in ReloadFormData.
        /// </summary>
        private void CloseSplash()
        {
            if (_splashScreen == null)
                return;
            if (_splashScreen.InvokeRequired)
            {
                _splashScreen.Invoke(new CloseSplashDelegate(CloseSplash));
                return;
            }
            _splashScreen.Close();
        }

        /// <summary>
        /// Both branches use the same handshake: a task is started, then ShowDialog blocks this UI
        /// thread until the task calls CloseSplash. The grid is bound only after the dialog
        /// returns, so it never sees a half-filled source.
        /// </summary>
        private void ReloadFormData()
        {
            lblUsersInGrid.Text = "Loading Data...";

            _splashScreen = new FrmSplashScreen();
            _splashScreen.SplashLabelText = "Loading Data...";

            // Unchecking here runs CheckSelectAll_CheckedChanged over the old rows if the box was
            // checked. Next stays disabled until UpdateGridDisplay finds rows.
            checkSelectAll.Checked = false;
            buttonNext.Enabled = false;
            buttonPrevious.Enabled = false;

            //Delete what's in the grid to get started
            gridLists.DataSource = null;
            // Removes the unbound Selected and Action columns, leaving the five bound columns, so
            // that UpdateGridDisplay's "fewer than 6 columns" test adds them again.
            gridLists.DisplayLayout.Bands[0].Columns.ClearUnbound();

            try {
                // Export mode reads every list from the database; any other mode takes its lists
                // from the CSV file chosen on page 2.
                if (Page1MainForm.Default.radioExportPublicListDataToCSV.Checked) {
                    labelTitle.Text = "Select Lists to Export Data for";
                    checkIncludeOnlyLocalLists.Visible = true;

                    // Get the list of distribution lists
                    System.Threading.Tasks.Task.Factory.StartNew(() =>
                    {
                        // FillDataSetBlocking's out parameter replaces the myDataSet field itself,
                        // and that new set is what gets bound after the dialog closes.
                        myDataSet.Clear();
                        string sql = null;
                        object[] sqlParams = new object[0];
                        // With the local-only box ticked, the ? is bound to the current server's
                        // primary location id, so only lists homed at that location are returned.
                        if (checkIncludeOnlyLocalLists.Checked) {
                            sql = "SELECT Alias, DTMFAccessID, DisplayName,ObjectId, LocationObjectID FROM vw_DistributionList WHERE LocationObjectId=?";
                            sqlParams = new object[] { GlobalItems.CurrentConnectionServer.PrimaryLocationObjectId };
                        } else {
                            sql = "SELECT Alias, DTMFAccessID, DisplayName,ObjectId, LocationObjectID FROM vw_DistributionList";
                        }
                        // A failed fetch is only logged; the grid is still bound to whatever
                        // myDataSet holds afterwards.
                        Calranex.Unity.Connection.DbFetchResult result = GlobalItems.CurrentConnectionServer.DatabaseFunctions.FillDataSetBlocking(sql, out myDataSet, false, sqlParams);
                        if (!result.Successful) {
                            Logger.Log("Error fetching distribution lists:" + result.ToString());
                        }
                        // Called on success and on failure alike, so the modal splash below always
                        // has a close request.
                        CloseSplash();
                    });
                    ReloadData = false;
                    // Blocks here until CloseSplash runs on the task.
                    _splashScreen.ShowDialog(this);
                    gridLists.DataSource = myDataSet;

                // Use the contents of the CSV file instead
                } else {
                    // In CSV mode the splash label doubles as a progress counter, which
                    // AddListsFromCsv updates every 20 records.
                    _splashScreen.SplashLabelText = "0 rows...";
                    labelTitle.Text = "Select Lists to Edit from CSV";
                    checkIncludeOnlyLocalLists.Visible = false;

                    System.Threading.Tasks.Task.Factory.StartNew(() =>
                    {
                        // A file that can't be read or parsed still lets the task close the splash.
                        try {
                            AddListsFromCsv(Page2ChooseList.Default.textCSVFilePath.Text);
                        } catch (Exception ex) {
                            Logger.Log("(error) in AddListsFromCsv on Page3_SelectMultiplePublicLists.cs:" + ex);
                        }
                        CloseSplash();
                    });
                    ReloadData = false;
                    _splashScreen.ShowDialog(this);
                    gridLists.DataSource = DataSourceCSV;
                }
                // A new splash is created on the next reload, so this one can be disposed now.
                _splashScreen.Dispose();

                buttonPrevious.Enabled = true;
                UpdateGridDisplay();

                this.Cursor = Cursors.Default;
            } catch (Exception ex) {
                Logger.Log("(error) in ReloadFormData on Page3_SelectMultiplePublicLists.cs:" + ex);
                if (System.Diagnostics.Debugger.IsAttached)
                    System.Diagnostics.Debugger.Break();
            }
        }

        /// <summary>
        /// Returns true at the first row whose selected cell is true, and enables page 4's GO
        /// button. If nothing is ticked, or reading a cell throws, it shows the message and returns
        /// false.
        /// </summary>
        public override bool OkToProceed()
        {
            bool foundItems = false;
            try {
                // Loop through all rows in gridLists and see if any have been checked...
                foreach (UltraGridRow row in gridLists.Rows) {
                    if (row.Cells["selected"].Value.Equals(true)) {
                        foundItems = true;
                        Page4Execute.Default.buttonGO.Enabled = true;
                        return true;
                    }
                }

            } catch {
                if (System.Diagnostics.Debugger.IsAttached)
                    System.Diagnostics.Debugger.Break();
            }

            // If nothing is checked, tell them to select at least one list and return false
            MessageBox.Show("You must select at least one list before continuing.");
            // Still false here, because any ticked row has already returned true.
            return foundItems;
        }

        /// <summary>
        /// Runs after the grid is bound. It adds the checkbox column (plus the Action column in
        /// bulk-create mode) when only the five bound columns exist, then sets captions, widths and
        /// sort order. Finally it updates the row count and enables Next when there are rows.
        /// </summary>
        private void UpdateGridDisplay()
        {
            // Delay for a short time. This ensures that the grid has had a chance to load properly
            System.Threading.Thread.Sleep(20);

            try {
                // Make sure the grid is correctly formatted for the current step
                if (gridLists.DisplayLayout.Bands[0].Columns.Count < 6) {

                    //' We need to add an unbound column to the grid as "Selected"...this column must be "Boolean" type
                    //' for the little check-box thingy to appear
                    gridLists.DisplayLayout.Bands[0].Columns.Add("Selected", " ");
                    // The CheckBox style together with the bool DataType is what makes each cell
                    // draw as a checkbox.
                    gridLists.DisplayLayout.Bands[0].Columns["Selected"].Style = Infragistics.Win.UltraWinGrid.ColumnStyle.CheckBox;
                    gridLists.DisplayLayout.Bands[0].Columns["Selected"].AutoSizeMode = ColumnAutoSizeMode.AllRowsInBand;
                    gridLists.DisplayLayout.Bands[0].Columns["Selected"].DataType = typeof(bool);
                    // Position 0 puts the checkbox first; Action takes position 1, ahead of the
                    // bound columns.
                    gridLists.DisplayLayout.Bands[0].Columns["Selected"].Header.VisiblePosition = 0;

                    //' We need to store a tag to mark if we've checked all of them by clicking on the header
                    gridLists.DisplayLayout.Bands[0].Columns["Selected"].Header.Tag = CheckState.Unchecked;

                    // Bulk-create mode needs a column that tells the user whether each row creates
                    // a new list or updates one.
                    if (Page1MainForm.Default.radioBulkCreatePublicLists.Checked) {
                        //' We need to add an unbound column for "Action"...this just informs them if it is a New or an Existing list
                        gridLists.DisplayLayout.Bands[0].Columns.Add("Action", "Action");
                        gridLists.DisplayLayout.Bands[0].Columns["Action"].Style = Infragistics.Win.UltraWinGrid.ColumnStyle.Default;
                        gridLists.DisplayLayout.Bands[0].Columns["Action"].AutoSizeMode = ColumnAutoSizeMode.AllRowsInBand;
                        gridLists.DisplayLayout.Bands[0].Columns["Action"].DataType = typeof(string);
                        gridLists.DisplayLayout.Bands[0].Columns["Action"].Header.VisiblePosition = 1;
                        gridLists.DisplayLayout.Bands[0].Columns["Action"].Header.Appearance.FontData.Bold = DefaultableBoolean.True;
                        gridLists.DisplayLayout.Bands[0].Columns["Action"].AutoSizeMode = ColumnAutoSizeMode.AllRowsInBand;
                    }
                }

                // The id columns stay bound but hidden; their values drive the Create/Update
                // colouring below.
                gridLists.DisplayLayout.Bands[0].Columns["objectid"].Hidden = true;
                gridLists.DisplayLayout.Bands[0].Columns["locationobjectid"].Hidden = true;
                gridLists.DisplayLayout.Bands[0].Columns["Alias"].Header.Caption = "Alias";
                gridLists.DisplayLayout.Bands[0].Columns["DisplayName"].Header.Caption = "Display Name";
                gridLists.DisplayLayout.Bands[0].Columns["DTMFAccessID"].Header.Caption = "Extension";
                gridLists.DisplayLayout.Bands[0].Columns["Alias"].Header.Appearance.FontData.Bold = DefaultableBoolean.True;
                gridLists.DisplayLayout.Bands[0].Columns["DisplayName"].Header.Appearance.FontData.Bold = DefaultableBoolean.True;
                gridLists.DisplayLayout.Bands[0].Columns["DTMFAccessID"].Header.Appearance.FontData.Bold = DefaultableBoolean.True;

                gridLists.DisplayLayout.Bands[0].Columns["Alias"].AutoSizeMode = ColumnAutoSizeMode.AllRowsInBand;
                gridLists.DisplayLayout.Bands[0].Columns["DisplayName"].AutoSizeMode = ColumnAutoSizeMode.AllRowsInBand;
                gridLists.DisplayLayout.Bands[0].Columns["DTMFAccessID"].AutoSizeMode = ColumnAutoSizeMode.AllRowsInBand;
                gridLists.DisplayLayout.Bands[0].Columns["selected"].PerformAutoResize();
                // Sized to its content first, then locked so that ExtendLastColumn cannot widen
                // it.
                gridLists.DisplayLayout.Bands[0].Columns["Selected"].LockedWidth = true;

                gridLists.DisplayLayout.Bands[0].Columns["Alias"].PerformAutoResize();
                gridLists.DisplayLayout.Bands[0].Columns["DisplayName"].PerformAutoResize();
                gridLists.DisplayLayout.Bands[0].Columns["DTMFAccessID"].PerformAutoResize();
                gridLists.DisplayLayout.Bands[0].Columns["DTMFAccessID"].PerformAutoResize();

                // Any spare grid width goes to the last visible column.
                gridLists.DisplayLayout.AutoFitStyle = AutoFitStyle.ExtendLastColumn;
                gridLists.DisplayLayout.Bands[0].SortedColumns.Clear();
                // Sorts ascending by Alias and replaces any sort the user chose by clicking
                // headers.
                gridLists.DisplayLayout.Bands[0].SortedColumns.Add(gridLists.DisplayLayout.Bands[0].Columns["Alias"], false, false);

                //checkSelectAll is placed on top of the grid's header
                checkSelectAll.Top = gridLists.Top + 7;
                // The 7 and 5 pixel offsets place the select-all box over the header of the
                // Selected column, which sits in position 0.
                checkSelectAll.Left = gridLists.Left + 5;
                checkSelectAll.Visible = true;
                checkSelectAll.BringToFront();

                if (Page1MainForm.Default.radioBulkCreatePublicLists.Checked) {
                    //Update colors of new versus existing rows
                    foreach (UltraGridRow row in gridLists.Rows) {
                        // An empty ObjectId means no database match was found. For example, a CSV
                        // alias missing from the database is added by AddListByAliasOrExtension
                        // with empty ids and shows as a green "Create" row.
                        if (row.Cells["ObjectId"].Value.ToString().Length == 0) {
                            row.Appearance.BackColor = Color.LightGreen;
                            row.Cells["Action"].Value = "Create";
                        } else {
                            row.Appearance.BackColor = Color.LightYellow;
                            row.Cells["Action"].Value = "Update";
                        }
                    }
                }
            } catch (Exception ex) {
                // Formatting errors are reported, but the row count and the Next button below are
                // still updated.
                if (System.Diagnostics.Debugger.IsAttached)
                    System.Diagnostics.Debugger.Break();
                MessageBox.Show("Error in UpdateGridDisplay on Page3_SelectMultiplePublicLists:" + ex);
            }

            //Update the lists in grid
            if (gridLists.Rows.Count > 0) {
                // Next is enabled only when the grid has at least one row.
                lblUsersInGrid.Text = "Lists in grid: " + gridLists.Rows.Count.ToString().Trim();
                buttonNext.Enabled = true;
            } else {
                lblUsersInGrid.Text = "Lists in grid: 0";
                buttonNext.Enabled = false;
            }
        }

        /// <summary>
        /// Double-clicking any cell of a row toggles that row's checkbox.
        /// </summary>
        public void GridLists_DoubleClickCell(object sender, DoubleClickCellEventArgs e)
        {
            if (gridLists.Rows[e.Cell.Row.Index].Cells["selected"].Value.Equals(true)) {
                gridLists.Rows[e.Cell.Row.Index].Cells["selected"].Value = false;
            } else {
                gridLists.Rows[e.Cell.Row.Index].Cells["selected"].Value = true;
            }
        }

        /// <summary>
        /// Sets every row's checkbox to the state of the overlay box; the wait cursor covers large
        /// grids.
        /// </summary>
        public void CheckSelectAll_CheckedChanged(object sender, EventArgs e)
        {
            Cursor = Cursors.WaitCursor;
            foreach (UltraGridRow row in gridLists.Rows) {
                row.Cells["selected"].Value = checkSelectAll.Checked;
            }
            Cursor = Cursors.Default;
        }

        /// <summary>
        /// Runs on the background task started by ReloadFormData. The file needs LIST_ALIAS,
        /// LIST_EXTENSION and LIST_NAME headers, matched case-insensitively. Each record is looked
        /// up in the database unless it repeats the record just before it, and records that fail
        /// are written to a PARSING_FAILURES log in the CSV's folder.
        /// </summary>
        private void AddListsFromCsv(string strCsvPath)
        {
            // Counts records that AddListByAliasOrExtension rejects, plus one if an exception
            // stops the read.
            int invalidRowCount = 0;
            int validRowCount = 0;
            int colAlias = -1;
            int colExtension = -1;
            int colName = -1;
            int totalRowCount = 0;
            string strFailureLogFileName = "";
            _splashScreen.SplashLabelText = "0 rows...";

            // A missing file is reported before the grid's data source is detached or its rows are
            // cleared.
            if (!File.Exists(strCsvPath)) {
                if (System.Diagnostics.Debugger.IsAttached)
                    System.Diagnostics.Debugger.Break();
                MessageBox.Show("CSV File not found in AddListsFromCSV on Page3_SelectMultiplePublicLists");
                return;
            }

            int rowCounter = 0;


            //' Alright, we actually have a CSV file.  Lets load it and populate the grid...

            //'Detach data source to fix an "In Use" condition
            if (gridLists.DataSource != null) {
                gridLists.DataSource = null;
            }

            // Clearing first means a reload replaces the earlier CSV rows instead of adding to
            // them.
            DataSourceCSV.Rows.Clear();

            //' Create the CSVReader.  Make sure the file is available for access!
            using (CsvReader csv = new CsvReader(new StreamReader(strCsvPath), true)) {
                //' If the CSV is malformed bad things could happen so we only
                //' load what we can without crashing.

                csv.MissingFieldAction = MissingFieldAction.ReplaceByEmpty;

                //Determine which columns contain the list data...
                string[] headers = csv.GetFieldHeaders();
                // If a header occurs twice, the later column wins. For example, with LIST_ALIAS at
                // columns 0 and 3, colAlias ends up as 3.
                for (int i = 0; i < headers.Length; i++) {
                    if (headers[i].Equals("LIST_ALIAS", StringComparison.OrdinalIgnoreCase)) {
                        colAlias = i;
                    } else if (headers[i].Equals("LIST_EXTENSION", StringComparison.OrdinalIgnoreCase)) {
                        colExtension = i;
                    } else if (headers[i].Equals("LIST_NAME", StringComparison.OrdinalIgnoreCase)) {
                        colName = i;
                    }
                }

                // Uses the non-short-circuit |, so all three tests run. Any missing column returns
                // with DataSourceCSV left empty.
                if (colAlias < 0 | colExtension < 0 | colName < 0) {
                    //If any of the data indices is less than zero
                    //then we haven't got all the data we need to make this thing work
                    System.Windows.Forms.MessageBox.Show("Invalid CSV format.  Missing LIST_ALIAS or LIST_EXTENSION or LIST_NAME column found in the first row of the selected CSV file.  Check the help file for details");
                    return;
                }

                try {
                    // Starting empty means that a first record with all three fields blank counts
                    // as a repeat and is skipped.
                    string previousAlias = "";
                    string previousExtension = "";
                    string previousName = "";

                    // The failure log is written next to the CSV file and is named from the file's
                    // name.
                    string strCsvDirectoryPath = Directory.GetParent(strCsvPath).ToString();
                    using (LoggingEx parsingErrorOutputLog = new LoggingEx(strCsvDirectoryPath)) {
                        parsingErrorOutputLog.StartLogging("PARSING_FAILURES", Path.GetFileName(strCsvPath), "CSV");
                        strFailureLogFileName = parsingErrorOutputLog.CurrentLogFileName;
                        // The log's header row is ERROR_REASON followed by the CSV's own headers,
                        // so each failure line is a reason followed by the original record.
                        parsingErrorOutputLog.Log("ERROR_REASON," + CsvReaderExtensions.GetHeaderString(csv));

                        //Read in the data from the CSV...
                        while (csv.ReadNextRecord()) {
                            totalRowCount += 1;
                            // Updates the label only at 20, 40, 60 and so on, rather than on every
                            // record.
                            if (totalRowCount % 20 == 0) {
                                _splashScreen.SplashLabelText = totalRowCount.ToString() + " rows...";
                            }

                            // MissingFieldAction.ReplaceByEmpty makes a short record yield "" for
                            // the missing fields instead of throwing.
                            string strAlias = csv[colAlias];
                            string strExtension = csv[colExtension];
                            string strDisplayName = csv[colName];

                            // Skips a record only when alias, extension and name all equal the
                            // last processed record. For example, (a,100,X) followed by (a,100,X)
                            // is skipped, but (a,100,Y) is processed. Repeats that are not
                            // adjacent still reach AddListToGrid, which drops them.
                            if (!(strAlias.Equals(previousAlias) & strExtension.Equals(previousExtension)) || !strDisplayName.Equals(previousName)) {
                                Logger.Log("** DB search for alias=" + strAlias + " and extension=" + strExtension);
                                rowCounter += 1;

                                // A false result means an empty alias and extension or a failed
                                // query. An alias with no database match still returns true and is
                                // added as a new list.
                                if (!AddListByAliasOrExtension(strAlias, strExtension, strDisplayName)) {
                                    invalidRowCount += 1;
                                    Logger.Log("No match found for list by alias or extension:" + csv.GetCurrentRawData());
                                    parsingErrorOutputLog.Log("No match found for list by alias or extension," + CsvReaderExtensions.GetCurrentRecord(csv));
                                } else {
                                    validRowCount += 1;
                                }

                                //Save these values so we don't process the same list twice
                                previousAlias = strAlias;
                                previousExtension = strExtension;
                                previousName = strDisplayName;
                            }
                        }
                        // Closes the failure log before the using block disposes it.
                        parsingErrorOutputLog.StopLogging();
                    }

                } catch (Exception ex) {
                    Logger.Log("(error) processing CSV file in AddListsFromCsv:" + ex);
                    if (Debugger.IsAttached)
                        Debugger.Break();
                    // An exception stops reading the rest of the file; it counts as a single
                    // invalid row.
                    invalidRowCount += 1;
                }
            }

            // The summary appears only when something failed, and it gives the failure log's path.
            if (invalidRowCount > 0) {
                MessageBox.Show("CSV parse complete. " + validRowCount.ToString() + " rows found with valid list information and " + invalidRowCount.ToString() + " rows with malformed data.  You can review the failure output log file here:" + strFailureLogFileName);
            }
        }

        /// <summary>
        /// Writes the quoted reason followed by the comma-joined values. For example, the reason
        /// Bad with values a and b gives "Bad",a,b if ArrayToCommaSeparatedString joins them that
        /// way. It returns without writing when the writer is null, the reason is empty, or the
        /// joined line is empty.
        /// </summary>
        private void DumpParsingErrorLine(StreamWriter fileOutput, string[] strValues, string strErrorReason)
        {
            if (fileOutput == null) {
                if (System.Diagnostics.Debugger.IsAttached)
                    System.Diagnostics.Debugger.Break();
                return;
            }

            if (String.IsNullOrEmpty(strErrorReason)) {
                if (System.Diagnostics.Debugger.IsAttached)
                    System.Diagnostics.Debugger.Break();
                return;
            }


            string strLine = GlobalItems.ArrayToCommaSeparatedString(strValues);
            if (strLine.Length > 0) {
                strLine = "\"" + strErrorReason + "\"," + strLine;
                fileOutput.WriteLine(strLine);
                return;
            } else {
                if (System.Diagnostics.Debugger.IsAttached)
                    System.Diagnostics.Debugger.Break();
            }
        }

        /// <summary>
        /// Takes an alias and/or extension and finds the distribution lists that match. If it finds anything then it
        /// will automatically add them to the grid
        /// </summary>
        /// <param name="strAlias"></param>
        /// <param name="strExtension"></param>
        /// <param name="strDisplayName"></param>
        /// <returns></returns>
        private bool AddListByAliasOrExtension(string strAlias, string strExtension, string strDisplayName)
        {
            // Needs at least one key; the non-short-circuit & evaluates both tests.
            if (string.IsNullOrEmpty(strAlias) & string.IsNullOrEmpty(strExtension)) {
                if (System.Diagnostics.Debugger.IsAttached)
                    System.Diagnostics.Debugger.Break();
                MessageBox.Show("Empty alias and extension passed into AddListByAliasOrExtension on Page3_SelectMutliplePublicLists");
                return false;
            }

            DataTable dt;
            string searchSql;
            Calranex.Unity.Connection.DbFetchResult result = null;
            // When both keys are present, a list must match both of them. The alias is lowercased
            // and compared with fn_tolower(Alias), so the alias comparison ignores case. Every
            // query only returns rows whose PartitionObjectID is not null.
            if (!string.IsNullOrEmpty(strAlias) & !string.IsNullOrEmpty(strExtension)) {
                searchSql = "SELECT Alias, DisplayName, DTMFAccessID, ObjectId, LocationObjectId FROM vw_DistributionList WHERE PartitionObjectID IS NOT NULL AND fn_tolower(Alias) = ? AND DTMFAccessID = ?";
                result = GlobalItems.CurrentConnectionServer.DatabaseFunctions.FillDataTableBlocking(searchSql, out dt, false,
                strAlias.ToLower().QuerySafe(),
                strExtension);
            } else if (!string.IsNullOrEmpty(strAlias)) {
                searchSql = "SELECT Alias, DisplayName, DTMFAccessID, ObjectId, LocationObjectId FROM vw_DistributionList WHERE PartitionObjectID IS NOT NULL AND fn_tolower(Alias) = ?";
                result = GlobalItems.CurrentConnectionServer.DatabaseFunctions.FillDataTableBlocking(searchSql, out dt, false,
                strAlias.ToLower().QuerySafe());
            } else {
                searchSql = "SELECT Alias, DisplayName, DTMFAccessID, ObjectId, LocationObjectID FROM vw_DistributionList WHERE PartitionObjectID IS NOT NULL AND DTMFAccessID = ?";
                result = GlobalItems.CurrentConnectionServer.DatabaseFunctions.FillDataTableBlocking(searchSql, out dt, false,
                strExtension);
            }

            // A failed query adds nothing and returns false, so the caller counts the record as
            // invalid.
            if (!result.Successful) {
                Logger.Log("(error) filling data table for distribution lists in Page3_SelectMultiplePublicLists:" + result.ToString());
                return false;
            }

            // Every matching database row is added with its real ids. With no match, the CSV
            // values are added with empty ids, which UpdateGridDisplay shows as "Create". Both
            // paths return true.
            if (dt != null && dt.Rows.Count > 0) {
                foreach (DataRow row in dt.Rows) {
                    AddListToGrid(row["Alias"].ToString(), row["DTMFAccessID"].ToString(), row["DisplayName"].ToString(), row["ObjectId"].ToString(), row["LocationObjectID"].ToString());
                }
                return true;
            } else {
                AddListToGrid(strAlias, strExtension, strDisplayName, "", "");
                return true;
            }
        }

        /// <summary>
        /// Adds a list to the CSV data source unless it is already there
        /// </summary>
        /// <param name="strAlias"></param>
        /// <param name="strExtension"></param>
        /// <param name="strDisplayName"></param>
        private void AddListToGrid(string strAlias, string strExtension, string strDisplayName, string strObjectId, string strLocationObjectId)
        {
            // Scans all existing rows for every add. A row is a duplicate if its object id
            // matches, or its alias matches ignoring case; an empty id or alias never matches. For
            // example, a new "sales" row with no id is dropped when "Sales" is already present.
            try {
                // Add the row to the data source if it is not already there

                //Check if it's already in the grid...
                foreach (UltraDataRow existingRow in DataSourceCSV.Rows) {
                    //Match first on Guid, which is best...
                    if (strObjectId.Length > 0 && existingRow["objectid"].ToString().Equals(strObjectId, StringComparison.OrdinalIgnoreCase)) {
                        return;
                    }

                    //Then, match on fields that can change; an empty alias matches no other row
                    if (strAlias.Length > 0 && existingRow["alias"].ToString().Equals(strAlias, StringComparison.OrdinalIgnoreCase)) {
                        return;
                    }
                }

                // Written through the five lowercase column keys defined on DataSourceCSV's band.
                UltraDataRow row = DataSourceCSV.Rows.Add();

                row["alias"] = strAlias;
                row["dtmfaccessid"] = strExtension;
                row["displayname"] = strDisplayName;
                row["objectid"] = strObjectId;
                row["locationobjectid"] = strLocationObjectId;
            } catch {
                if (Debugger.IsAttached)
                    Debugger.Break();
            }
        }

        /// <summary>
        /// Keeps the row-count label 53 pixels above the form's bottom edge and 11 pixels from the
        /// left as the form is resized.
        /// </summary>
        public void Page3SelectMultiplePublicLists_Resize(object sender, System.EventArgs e)
        {
            //====================
            //Adjust location for the labelUsers label
            //====================
            lblUsersInGrid.Top = Size.Height - lblUsersInGrid.Size.Height - 53;
            lblUsersInGrid.Left = 11;
            lblUsersInGrid.BringToFront();
        }

        /// <summary>
        /// Reloads right away, whatever the ReloadData flag says.
        /// </summary>
        public void ButtonReloadData_Click(object sender, System.EventArgs e)
        {
            ReloadFormData();
        }

        /// <summary>
        /// Refresh paints the page before ReloadFormData blocks the UI thread on the modal splash.
        /// </summary>
        private void Page3SelectMultiplePublicLists_Shown(object sender, EventArgs e)
        {
            this.Refresh();

            //Add a small delay here so the splash screen appears for a bit before the DB is loaded
            System.Threading.Thread.Sleep(2);
            ReloadFormData();
        }
    }
}
