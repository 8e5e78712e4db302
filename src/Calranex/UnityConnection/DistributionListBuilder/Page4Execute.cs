/*
 * Runs the wizard's last step: the Go button reads which task radio button was picked on
 * Page1MainForm and starts the matching worker on a background task. The worker reads its inputs
 * from the Page2 and Page3 forms through their Default instances. The choices are CSV exports of
 * users, private-list or public-list membership, adding grid users to a public or private list, or
 * the bulk private/public list imports. While the worker runs, the click handler blocks in a modal
 * splash screen that the worker closes through CloseSplash when it finishes. Progress runs through
 * IncrementProgressBar, and log output is mirrored into textProgress.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Forms;
using Calranex.Unity.Connection;
using Calranex.Utility;
using IBM.Data.Informix;
using Infragistics.Win.UltraWinGrid;

namespace Calranex.UnityConnection.DistributionListBuilder
{
    public partial class Page4Execute : FrmWizardPageBase
    {
        /// <summary>
        /// Created fresh on each Go click and shown modally by ButtonGo_Click; the worker closes it
        /// through CloseSplash, which ends ShowDialog, and the handler then disposes it.
        /// </summary>
        private FrmSplashScreen _splashScreen;

        // ReSharper disable once InconsistentNaming
        #region "Form Load Functions"

        public void Page4_Execute_Activated(object sender, EventArgs e)
        {
            // Other code can set ReloadData so the next activation resets the page; otherwise
            // activating the window keeps the progress text and prev/next wiring as they are.
            if (ReloadData)
                ReloadFormData();

            // The first checked radio in this order picks the title. Both the
            // add-to-existing-public-list and add-to-new-public-list cases fall through to the
            // last branch.
            if (Page1MainForm.Default.radioExportUsersFromPublicDLToCSV.Checked)
                labelTitle.Text = "Export Users To CSV File";
            else if (Page1MainForm.Default.radioAddUsersToPrivateDL.Checked)
                labelTitle.Text = "Add Users to Selected Private Distribution List";
            else if (Page1MainForm.Default.radioExportPublicListDataToCSV.Checked)
                labelTitle.Text = "Export Public List Data to CSV";
            else if (Page1MainForm.Default.radioExportPrivateListDataToCSV.Checked)
                labelTitle.Text = "Export Private List Data to CSV";
            else if (Page1MainForm.Default.radioBulkCreatePrivateLists.Checked)
                labelTitle.Text = "Import Private List Data from CSV";
            else if (Page1MainForm.Default.radioBulkCreatePublicLists.Checked)
                labelTitle.Text = "Import Public List Data from CSV";
            else
                labelTitle.Text = "Add Users To Selected Public Distribution List";
        }

        /// <summary>
        /// Load runs ReloadFormData unconditionally once. After that, only Activated with
        /// ReloadData set resets the page.
        /// </summary>
        public void Page4_Execute_Load(object sender, EventArgs e)
        {
            //this form is loaded just once at start and never re-loaded,
            //unlike most forms in this application.
            ReloadData = false;

            ReloadFormData();
        }

        /// <summary>
        /// Resets navigation and output for the current task choice, and clears ReloadData so
        /// Activated does not repeat the reset on every focus change.
        /// </summary>
        private void ReloadFormData()
        {
            // The public bulk import and the public-list export are the only tasks that select
            // lists rather than users, so only they step back to the multi-list page.
            if (Page1MainForm.Default.radioBulkCreatePublicLists.Checked || Page1MainForm.Default.radioExportPublicListDataToCSV.Checked)
                FormPrev = Page3SelectMultiplePublicLists.Default;
            else
                FormPrev = Page3SelectUsers.Default;

            // With no next form and Next disabled, this is the wizard's last page; the only way
            // out is back.
            FormNext = null;
            buttonNext.Enabled = false;
            buttonPrevious.Enabled = true;

            // Clearing output and the bar here keeps a previous run's log and progress from
            // showing when the page is revisited.
            textProgress.Text = "";
            ProgressBar1.Value = 0;
            ReloadData = false;
        }

        #endregion

        #region Execute GO

        /// <summary>
        /// Follows one fixed order. It redirects logging into textProgress, sizes the progress bar,
        /// and creates the splash. It then starts one worker task, whose last act is CloseSplash.
        /// Finally it blocks in ShowDialog until that close happens, then restores the buttons and
        /// offers the log.
        /// </summary>
        public void ButtonGo_Click(object sender, EventArgs e)
        {
            //redirect the output to the richtextbox as well
            Logger.StopLogging();
            // Logging is stopped first so the rich text box is attached to a fresh log session,
            // which ButtonGo_Click stops again at the end.
            Logger.AttachRichTextEditControl(textProgress);

            textProgress.Clear();
            GlobalItems.DumpApplicationInfoToLog();
            ProgressBar1.Minimum = 0;
            ProgressBar1.Value = 0;
            // Each branch below sets Maximum again for its own source. This value only matters
            // until then.
            ProgressBar1.Maximum = Page3SelectUsers.Default.gridSubscribers.Rows.Count;
            buttonGO.Enabled = false;

            //show the splash screen
            _splashScreen = new FrmSplashScreen();

            ProgressBar1.Minimum = 0;
            ProgressBar1.Value = 0;

            // Each branch sets Maximum to the number of items its worker steps through, because
            // every worker calls IncrementProgressBar once per grid row (selected or not). For
            // example, 40 grid rows with 5 selected still fill the bar over 40 steps.
            if (Page1MainForm.Default.radioExportUsersFromPublicDLToCSV.Checked)
            {
                ProgressBar1.Maximum = Page3SelectUsers.Default.gridSubscribers.Rows.Count;
                // The second argument to Log is true here, as it is in the other export branches.
                Logger.Log("Exporting selected user list to CSV file:" + Page2ChooseList.Default.textCSVFilePath.Text + "\r\n", true);
                Task.Factory.StartNew(() =>
                {
                    // The worker runs on a thread-pool task. CloseSplash comes right after it, so
                    // the splash closes whether the export finished, hit an error, or returned
                    // early.
                    ExportUserDataToCsvFile();
                    CloseSplash();
                });
            }
            else if (Page1MainForm.Default.radioExportPrivateListDataToCSV.Checked)
            {
                Logger.Log("Exporting selected users' private list data to CSV file:" + Page2ChooseList.Default.textCSVFilePath.Text + "\r\n", true);
                ProgressBar1.Maximum = Page3SelectUsers.Default.gridSubscribers.Rows.Count;
                Task.Factory.StartNew(() =>
                {
                    ExportPrivateListDataToCsvFile();
                    CloseSplash();
                });
            }
            else if (Page1MainForm.Default.radioExportPublicListDataToCSV.Checked)
            {
                Logger.Log("Exporting selected public list data to CSV file:" + Page2ChooseList.Default.textCSVFilePath.Text + "\r\n", true);
                ProgressBar1.Maximum = Page3SelectMultiplePublicLists.Default.gridLists.Rows.Count;
                Task.Factory.StartNew(() =>
                {
                    ExportPublicListDataToCsvFile();
                    CloseSplash();
                });
            }
            else if (Page1MainForm.Default.radioAddUsersToPrivateDL.Checked)
            {
                Logger.Log("Adding selected users to personal dl#" + Page2ChooseList.Default.comboPrivateListID.Text + " owned by user=" +
                           Page2ChooseList.Default.textSubscriberDisplayName.Text);
                ProgressBar1.Maximum = Page3SelectUsers.Default.gridSubscribers.Rows.Count;
                // The list ID is read from the combo box here, on the UI thread, before the task
                // starts. The lambda only captures the resulting string.
                var strPrivateListObjectId =
                    ConnectionAdoNetDatabaseFunctions.GetIdFromCurrentComboBoxItem(Page2ChooseList.Default.comboPrivateListID);
                Task.Factory.StartNew(() =>
                {
                    // Adds every selected grid user to the private list whose ID was captured
                    // above.
                    AddUsersToPrivateDl(strPrivateListObjectId);
                    CloseSplash();
                });
            }
            else if (Page1MainForm.Default.radioAddUserToPublicDL.Checked)
            {
                ProgressBar1.Maximum = Page3SelectUsers.Default.gridSubscribers.Rows.Count;
                Logger.Log("Adding selected users to existing public distribution list: " + Page2ChooseList.Default.textDLDisplayName.Text);
                // The public list ID logged here is the same text box value the worker reads when
                // it starts.
                Logger.Log("PublicDLObjectID=" + Page2ChooseList.Default.textDLObjectId.Text);
                Task.Factory.StartNew(() =>
                {
                    // The text box is read inside the lambda, so the value used is the one present
                    // when the task runs.
                    AddUsersToPublicDl(Page2ChooseList.Default.textDLObjectId.Text);
                    CloseSplash();
                });
            }
            else if (Page1MainForm.Default.radioBulkCreatePrivateLists.Checked)
            {
                // The bulk imports have no grid, so the record count of the CSV file, header
                // left out, is the bar's range.
                var varFileLineCount = GlobalItems.GetFileLineCount(Page2ChooseList.Default.textCSVFilePath.Text);
                // The line count of the CSV path chosen on Page2 becomes the bar's range.
                ProgressBar1.Maximum = varFileLineCount;
                Logger.Log("Editing private list defintions from CSV: " + Page2ChooseList.Default.textCSVFilePath.Text);
                Task.Factory.StartNew(() =>
                {
                    // The import reads the CSV path itself; nothing is passed in from this page.
                    BulkPrivateListImport.BulkImportPrivateListData();
                    CloseSplash();
                });
            }
            else if (Page1MainForm.Default.radioBulkCreatePublicLists.Checked)
            {
                // Same sizing as the private import, using the same CSV path text box.
                var varFileLineCount = GlobalItems.GetFileLineCount(Page2ChooseList.Default.textCSVFilePath.Text);
                ProgressBar1.Maximum = varFileLineCount;
                Logger.Log("Editing public list defintions from CSV: " + Page2ChooseList.Default.textCSVFilePath.Text);
                Task.Factory.StartNew(() =>
                {
                    // Runs on the worker task like the other branches, followed by CloseSplash.
                    BulkPublicListImport.BulkImportPublicListData();
                    CloseSplash();
                });
            }
            else
            {
                // Reached when none of the radios above is checked, which covers adding users to a
                // public list created earlier in the wizard, identified by textNewDLObjectId.
                ProgressBar1.Maximum = Page3SelectUsers.Default.gridSubscribers.Rows.Count;
                Logger.Log("Adding selected users to newly created public distribution list: " + Page2ChooseList.Default.textNewDLDisplayName.Text);
                Logger.Log("PublicDLObjectID=" + Page2ChooseList.Default.textNewDLObjectId.Text);
                Task.Factory.StartNew(() =>
                {
                    AddUsersToPublicDl(Page2ChooseList.Default.textNewDLObjectId.Text);
                    CloseSplash();
                });
            }
            // Go and Previous stay disabled while the worker runs, so the user cannot start a
            // second run or leave the page mid-run.
            buttonGO.Enabled = false;
            buttonPrevious.Enabled = false;

            // ShowDialog blocks this handler but keeps the message loop running, so Invoke calls
            // from the worker for progress and closing are processed. It returns once CloseSplash
            // closes the form.
            _splashScreen.ShowDialog(this);
            _splashScreen.Dispose();
            // Reached only after the worker has closed the splash, so the buttons come back only
            // when the task is done.
            buttonPrevious.Enabled = true;
            Cursor = Cursors.Default;
            buttonGO.Enabled = true;
            // The bar is emptied for the next run; how far it got is recorded in the log rather
            // than kept on screen.
            ProgressBar1.Value = 0;


            // The file name is read while that log is still the current one. Logging is then
            // stopped, and the name is handed to notepad if the user answers yes.
            var varCurrentLogFileName = Logger.CurrentLogFileName;
            Logger.StopLogging();
            if (MessageBox.Show("Complete - view log file now?", "Complete", MessageBoxButtons.YesNo) == DialogResult.Yes)
                Process.Start("notepad.exe", varCurrentLogFileName);
        }

        /// <summary>
        /// Called from the worker task when it finishes. If the caller is off the UI thread, it
        /// re-enters itself through Invoke so that Close runs on the splash's own thread.
        /// </summary>
        private void CloseSplash()
        {
            // The null check covers a call made when no Go click has created a splash.
            if (_splashScreen == null)
                return;
            if (_splashScreen.InvokeRequired)
            {
                _splashScreen.Invoke(new CloseSplashDelegate(CloseSplash));
            }
            else
                _splashScreen.Close();
        }

        #region "Users"

        /// <summary>
        /// Lets IncrementProgressBar re-invoke itself on the UI thread via Control.Invoke.
        /// </summary>
        private delegate void IncrementProgressBarDelegate();

        /// <summary>
        /// Every worker calls this once per item. Invoke is synchronous, so the worker waits until
        /// the bar has been updated.
        /// </summary>
        public void IncrementProgressBar()
        {
            // From the worker thread this is true, and the call is marshalled; once on the UI
            // thread, it takes the else branch.
            if (ProgressBar1.InvokeRequired)
            {
                // The re-entered call finds InvokeRequired false and performs the increment.
                ProgressBar1.Invoke(new IncrementProgressBarDelegate(IncrementProgressBar));
            }
            else
                if (ProgressBar1.Value < ProgressBar1.Maximum)
                    ProgressBar1.Value = ProgressBar1.Value + 1;
        }

        /// <summary>
        /// Writes one CSV row per member of every private list owned by each selected grid user. It
        /// runs three nested lookups: users from the grid, lists per user from vw_PersonalGroup,
        /// and members per list from vw_PersonalGroupMember. Only members that are contacts or
        /// global users are written.
        /// </summary>
        private void ExportPrivateListDataToCsvFile()
        {
            //export the user<->private list info
            var intLoopCounter = 0;
            // An existing export file is deleted first; the FileMode.Create open below would
            // truncate it anyway.
            if (File.Exists(Page2ChooseList.Default.textCSVFilePath.Text))
                File.Delete(Page2ChooseList.Default.textCSVFilePath.Text);

            // The writer is opened outside the main try, so an open failure is reported by message
            // box and the method returns without writing anything.
            StreamWriter sw;
            try
            {
                sw = new StreamWriter(new FileStream(Page2ChooseList.Default.textCSVFilePath.Text, FileMode.Create, FileAccess.Write));
            }
            catch (IOException ioError)
            {
                // Cursor and buttonPrevious are updated here directly from the worker thread that
                // runs this method.
                Cursor = Cursors.Default;
                buttonPrevious.Enabled = true;
                // After this message the method returns, and the caller's CloseSplash still runs.
                MessageBox.Show(ioError.Message, "IOException on file open in ExportPrivateListDataToCSVFile");
                return;
            }

            // Everything from the header to sw.Close is in one try. Any exception other than a
            // per-row IOException ends the whole export.
            try
            {
                //*) add header row
                sw.WriteLine("USER_ALIAS, USER_EXTENSION, PRIVATE_DL_NUMBER, MEMBER_TYPE, MEMBER_ALIAS, MEMBER_EXTENSION");

                // One database-functions object from the current server serves every query and
                // lookup in the loops below.
                var conn = GlobalItems.CurrentConnectionServer.DatabaseFunctions;
                //process all the users in the grid
                foreach (UltraGridRow userRow in Page3SelectUsers.Default.gridSubscribers.Rows)
                {
                    //skip unselected users
                    if (userRow.Cells["selected"].Value.Equals(true))
                    {
                        // Users whose selected cell is not true get no rows, but they still count
                        // a progress step below.
                        Logger.Log("User alias=" + userRow.Cells["Alias"].Value);
                        // The owner's alias and extension are copied once per user and repeated at
                        // the start of every row for that user's lists.
                        var strAliasThisUser = userRow.Cells["Alias"].Value.ToString();
                        var strExtensionThisUser = userRow.Cells["DTMFAccessID"].Value.ToString();

                        var dtThisUserPersonalLists = new DataTable();
                        var cmd = "SELECT * from vw_PersonalGroup where UserObjectID=?";
                        // The ? placeholder is bound to the user's ObjectId, passed as the
                        // trailing argument.
                        var varFetchStatus = conn.FillDataTableBlocking(cmd, out dtThisUserPersonalLists, false, userRow.Cells["ObjectId"].Value);

                        // A failed fetch, a null table and an empty table are all logged the same
                        // way, as a user without private lists.
                        if (!varFetchStatus.Successful || dtThisUserPersonalLists == null || dtThisUserPersonalLists.Rows.Count == 0)
                        {
                            Logger.Log("    User has no private lists defined");
                        }
                        else
                        {
                            //process all the private lists for this user
                            foreach (DataRow rowPrivateList in dtThisUserPersonalLists.Rows)
                            {
                                // Each private list is logged with its NumericID, which also
                                // becomes the third CSV column.
                                Logger.Log("        Processing private list#" + rowPrivateList["NumericID"] + ": " + rowPrivateList["DisplayName"]);

                                // The third column is the list's NumericID, not its object ID.
                                var strPrivateListNumericId = rowPrivateList["NumericID"].ToString();

                                //get all the list subscribers
                                cmd =
                                    "SELECT * from vw_PersonalGroupMember where PersonalGroupObjectID=? " +
                                                "AND ((MemberContactObjectID IS NOT NULL) or (MemberGlobalUserObjectID IS NOT NULL))";
                                var dtThisListMembers = new DataTable();
                                // Member rows are fetched by the list's ObjectId. The query's IS
                                // NOT NULL filter drops members that are neither a contact nor a
                                // global user.
                                varFetchStatus = conn.FillDataTableBlocking(cmd, out dtThisListMembers, false, rowPrivateList["ObjectId"]);

                                // A failure or an empty result writes nothing for this list and
                                // moves on to the next one.
                                if (!varFetchStatus.Successful || dtThisListMembers == null || dtThisListMembers.Rows.Count == 0)
                                {
                                    Logger.Log("            This list has no user or contacts as members");
                                }
                                else
                                {
                                    // Each member produces one row, e.g.
                                    // "jsmith","1001","3","USER","bdoe","1002" for global user
                                    // bdoe at extension 1002 in jsmith's list 3.
                                    foreach (DataRow rowMemberEntry in dtThisListMembers.Rows)
                                    {
                                        //*)add columns that make up this row
                                        var strRow = "\"" + strAliasThisUser + "\",";
                                        // The owner extension and list number are wrapped in
                                        // quotes but not escaped; only the member alias below has
                                        // embedded quotes doubled.
                                        strRow = strRow + "\"" + strExtensionThisUser + "\",";
                                        strRow = strRow + "\"" + strPrivateListNumericId + "\",";

                                        // These three values depend on whether the member is a
                                        // global user or a contact.
                                        string strMemberType;
                                        string strMemberExtension;
                                        string strMemberAlias;
                                        // A DBNull or empty ID gives a string of length 0. Because
                                        // the query requires one of the two IDs to be set, a row
                                        // that fails this test is read as a contact.
                                        if (rowMemberEntry["MemberGlobalUserObjectID"].ToString().Length > 10)
                                        {
                                            strMemberType = "USER";
                                            // Both of the member's columns come from extra
                                            // per-member lookups on the global user's object ID.
                                            strMemberExtension =
                                                conn.GetPrimaryDtmfAccessId(rowMemberEntry["MemberGlobalUserObjectID"].ToString());
                                            strMemberAlias = conn.GetAliasOfObject(rowMemberEntry["MemberGlobalUserObjectID"].ToString());
                                        }
                                        else
                                        {
                                            // For contacts the same two lookups are made with the
                                            // contact's object ID.
                                            strMemberType = "CONTACT";
                                            strMemberExtension =
                                                conn.GetPrimaryDtmfAccessId(rowMemberEntry["MemberContactObjectID"].ToString());
                                            strMemberAlias = conn.GetAliasOfObject(rowMemberEntry["MemberContactObjectID"].ToString());
                                        }

                                        strRow = strRow + "\"" + strMemberType + "\",";
                                        // Embedded quotes are doubled for CSV, so an alias of Bob
                                        // "B" is written as "Bob ""B""".
                                        strRow = strRow + "\"" + strMemberAlias.Replace("\"", "\"\"") + "\",";
                                        strRow = strRow + "\"" + strMemberExtension + "\"";
                                        // A write failure on one row is shown to the user, and the
                                        // loop goes on with the next member.
                                        try
                                        {
                                            sw.WriteLine(strRow);
                                        }
                                        catch (IOException ex)
                                        {
                                            // The message box is shown from the worker thread, and
                                            // the loop waits until it is dismissed.
                                            MessageBox.Show(ex.Message, "IOException on file write in ExportPrivateListDataToCSVFile:" + ex.Message);
                                        }
                                    }
                                }
                            }
                        }
                    }

                    //*)increment the progress indicator
                    IncrementProgressBar();
                    // The counter reaches 11 before the branch below fires, so the pause happens
                    // once per 11 grid rows.
                    intLoopCounter++;

                    //allow the gui to process events to make it more responsive
                    if (intLoopCounter > 10)
                    {
                        // Every 11 rows the loop calls Application.DoEvents and sleeps 2 ms before
                        // going on.
                        Application.DoEvents();
                        // The 2 ms sleep happens once per 11 grid rows, so 1,100 rows add about
                        // 200 ms in total.
                        Thread.Sleep(2);
                        intLoopCounter = 0;
                    }
                }

                //done reading users
                sw.Close();
            }
            catch (Exception err)
            {
                // The file is closed and the export is not reported as complete.
                if (Debugger.IsAttached)
                    Debugger.Break();
                // The two trailing true arguments differ from the plain Log calls and are used
                // only in error paths here.
                Logger.Log("(error) in ExportPrivateListDataToCSVFile on Page4_Execute:" + err, true, true);
                // Closing here flushes the rows written before the error, so the file keeps a
                // partial export.
                sw.Close();
                return;
            }
            // Reached only when the loop completes without an uncaught exception, so "Export
            // complete" is never logged after a failed run.
            Logger.Log("Export complete");

            //allow the user to view the csv file
            if (MessageBox.Show("Export complete.  View export file now?", "Export Complete", MessageBoxButtons.YesNo) ==
                DialogResult.Yes)
            {
                // The existence check covers the file being removed between the write and this
                // prompt.
                if (File.Exists(Page2ChooseList.Default.textCSVFilePath.Text))
                    Process.Start("notepad.exe", Page2ChooseList.Default.textCSVFilePath.Text);
                else
                {
                    // Shown instead of starting notepad when the export path no longer exists.
                    MessageBox.Show("Export file not found: " + Page2ChooseList.Default.textCSVFilePath.Text);
                }
            }
        }

        /// <summary>
        /// Writes one CSV row per user or contact member of each selected list in the multi-list
        /// grid. Member rows come from vw_DistributionListMember, with the same two-ID filter used
        /// by the private export.
        /// </summary>
        private void ExportPublicListDataToCsvFile()
        {
            //export the list<->member info for the selected list(s)
            var intLoopCounter = 0;
            // Same delete-then-create pattern as the private-list export.
            if (File.Exists(Page2ChooseList.Default.textCSVFilePath.Text))
                File.Delete(Page2ChooseList.Default.textCSVFilePath.Text);

            // The open runs outside the main try for the same reason as in the private export: a
            // failure only shows a message and returns.
            StreamWriter sw;
            try
            {
                sw = new StreamWriter(new FileStream(Page2ChooseList.Default.textCSVFilePath.Text, FileMode.Create, FileAccess.Write));
            }
            catch (IOException ioError)
            {
                // Resets the cursor and re-enables Previous before the message, matching the
                // private export's open-failure path.
                Cursor = Cursors.Default;
                buttonPrevious.Enabled = true;
                // The message text appears both in the body and in the title of the box.
                MessageBox.Show(ioError.Message, "IOException on file open in ExportPublicListDataToCSVFile:" + ioError.Message);
                return;
            }

            // The header has seven names, matching the seven quoted fields built per member below.
            try
            {
                //*) add header row
                sw.WriteLine("LIST_ALIAS, LIST_EXTENSION, LIST_NAME, MEMBER_TYPE, MEMBER_ALIAS, MEMBER_EXTENSION, MEMBER_DISPLAY_NAME");

                //process all the lists in the grid
                var conn = GlobalItems.CurrentConnectionServer.DatabaseFunctions;
                // Iterates every grid row, so ButtonGo_Click sizes the bar from gridLists' row
                // count.
                foreach (UltraGridRow listRow in Page3SelectMultiplePublicLists.Default.gridLists.Rows)
                {
                    //skip unselected lists
                    if (listRow.Cells["selected"].Value.Equals(true))
                    {
                        // Only lists whose selected cell is true are queried; the rest only count
                        // a step for the pause and the bar.
                        Logger.Log("Processing list:" + listRow.Cells["Alias"].Value);
                        //get all the list members
                        var cmd = "SELECT * from vw_DistributionListMember where DistributionListObjectID=?" +
                                  " AND ((MemberContactObjectID IS NOT NULL) or (MemberGlobalUserObjectID IS NOT NULL))";
                        var dtThisListMembers = new DataTable();
                        // Binds the list's ObjectId to the ? placeholder in the member query.
                        var varFetchStatus = conn.FillDataTableBlocking(cmd, out dtThisListMembers, false, listRow.Cells["ObjectId"].Value);

                        // As in the private export, a failed fetch and a list with no qualifying
                        // members are logged the same way.
                        if (!varFetchStatus.Successful || dtThisListMembers == null || dtThisListMembers.Rows.Count == 0)
                        {
                            Logger.Log("    This list contains no members that are users or contacts");
                        }
                        else
                        {
                            // Counts the rows written for this list, for the log line after the
                            // loop.
                            var intListMembersProcessed = 0;

                            //get alias, extension and displayname of the list
                            var strAliasThisList = listRow.Cells["Alias"].Value.ToString();
                            // The list's alias, extension and display name are read once and
                            // repeated on every member row.
                            var strExtensionThisList = listRow.Cells["DTMFAccessID"].Value.ToString();
                            // The display name goes into the third column as it is, without
                            // doubling any quotes.
                            var strDisplayNameThisList = listRow.Cells["DisplayName"].Value.ToString();

                            // Each member row produces one CSV line.
                            foreach (DataRow rowMemberEntry in dtThisListMembers.Rows)
                            {
                                // The count increases before the write, so a row whose write fails
                                // is still counted as processed.
                                intListMembersProcessed++;

                                //*)add columns that make up this row
                                var strRow = "\"" + strAliasThisList + "\",";
                                // The list's fields are placed first, so every member row can be
                                // matched back to its list.
                                strRow = strRow + "\"" + strExtensionThisList + "\",";
                                strRow = strRow + "\"" + strDisplayNameThisList + "\",";

                                // Unlike the private export, only the extension needs a lookup
                                // here; alias and display name come from the member row.
                                string strMemberType;
                                string strMemberExtension;
                                // Uses the same global-user test as the private export: an ID
                                // longer than ten characters marks a user, anything else a
                                // contact.
                                if (rowMemberEntry["MemberGlobalUserObjectID"].ToString().Length > 10)
                                {
                                    strMemberType = "USER";
                                    // A single lookup per member, by the global user's object ID.
                                    strMemberExtension = conn.GetPrimaryDtmfAccessId(rowMemberEntry["MemberGlobalUserObjectID"].ToString());
                                }
                                else
                                {
                                    strMemberType = "CONTACT";
                                    // For a contact, the extension is looked up by the contact's
                                    // object ID.
                                    strMemberExtension = conn.GetPrimaryDtmfAccessId(rowMemberEntry["MemberContactObjectID"].ToString());
                                }

                                strRow = strRow + "\"" + strMemberType + "\",";
                                // Alias and display name come straight from the view row, with
                                // embedded quotes doubled.
                                strRow = strRow + "\"" + rowMemberEntry["Alias"].ToString().Replace("\"", "\"\"") + "\",";
                                strRow = strRow + "\"" + strMemberExtension + "\",";
                                // The last field has no trailing comma, so each line holds exactly
                                // seven fields.
                                strRow = strRow + "\"" + rowMemberEntry["DisplayName"].ToString().Replace("\"", "\"\"") + "\"";
                                try
                                {
                                    // A failed write is reported, and the method continues with
                                    // the next member.
                                    sw.WriteLine(strRow);
                                }
                                catch (IOException ex)
                                {
                                    // This message box also comes from the worker thread and
                                    // blocks the loop until dismissed.
                                    MessageBox.Show(ex.Message, "IOException on file write in ExportPublicListDataToCSVFile:" + ex.Message);
                                }
                            }
                            // Logged only for lists that had members; empty lists log only the
                            // no-members line.
                            Logger.Log("        " + intListMembersProcessed + " members processed");
                        }
                    }

                    //allow the gui to process events to make it more responsive
                    intLoopCounter++;
                    // The pause comes before the progress increment here; the order differs from
                    // the private export's loop.
                    if (intLoopCounter > 10)
                    {
                        // DoEvents runs on the worker thread, as in the other export loops.
                        Application.DoEvents();
                        // Sleeps 2 ms per 11 list rows.
                        Thread.Sleep(2);
                        // Resetting to zero makes the next pause happen after another 11 rows.
                        intLoopCounter = 0;
                    }

                    //*)increment the progress indicator
                    IncrementProgressBar();
                }

                //done reading lists
                sw.Close();
            }
            catch (Exception err)
            {
                // The file is closed and the export is not reported as complete.
                if (Debugger.IsAttached)
                    Debugger.Break();
                // As in the other export, the error path logs with the two extra true flags.
                Logger.Log("(error) in ExportPublicListDataToCSVFile on Page4_Execute:" + err, true, true);
                // The partial output written so far is flushed to disk by this close.
                sw.Close();
                // Returning here skips the completion log and the offer to view the file.
                return;
            }
            // Logged only after every grid row has been processed.
            Logger.Log("Export complete");

            //allow the user to view the csv file
            if (MessageBox.Show("Export complete.  View export file now?", "Export Complete", MessageBoxButtons.YesNo) ==
                DialogResult.Yes)
            {
                // Checks that the file still exists before opening it in notepad.
                if (File.Exists(Page2ChooseList.Default.textCSVFilePath.Text))
                    Process.Start("notepad.exe", Page2ChooseList.Default.textCSVFilePath.Text);
                else
                {
                    // Shown when the export file is missing at the time of the prompt.
                    MessageBox.Show("Export file not found: " + Page2ChooseList.Default.textCSVFilePath.Text);
                }
            }
        }

        /// <summary>
        /// Writes one row per selected user in the user grid, using only values already in the grid
        /// cells, with no database calls. Unlike the list exports, it places the delete and the
        /// open inside its outer try.
        /// </summary>
        private void ExportUserDataToCsvFile()
        {
            // Counts grid rows toward the every-11-rows pause.
            var intLoopCount = 0;
            // Starts as null so the outer catch can tell whether the stream was ever opened.
            StreamWriter sw = null;
            try
            {
                // An exception from this delete lands in the outer catch, where sw is still null.
                if (File.Exists(Page2ChooseList.Default.textCSVFilePath.Text))
                    File.Delete(Page2ChooseList.Default.textCSVFilePath.Text);

                // A failed open is only logged with the extra flags shown; no message box is
                // shown.
                try
                {
                    // The stream is created new after the existing file is deleted.
                    sw = new StreamWriter(new FileStream(Page2ChooseList.Default.textCSVFilePath.Text, FileMode.Create, FileAccess.Write));
                }
                catch (Exception err)
                {
                    // Returning here skips the completion prompt; the caller still closes the
                    // splash.
                    Logger.Log("(error) failed to open CSV file stream for output in ExportUserDataToCSVFile on Page4_Execute:" + err, true, true, false, false, true);
                    // Nothing has been written when this return happens.
                    return;
                }

                //*) add header row
                sw.WriteLine("ALIAS, FIRSTNAME, LASTNAME, EXTENSION, DISPLAYNAME, OBJECTID");

                //process all the users in the grid
                foreach (UltraGridRow userRow in Page3SelectUsers.Default.gridSubscribers.Rows)
                {
                    // Unselected rows write nothing but still count a progress step.
                    if (userRow.Cells["selected"].Value.Equals(true))
                    {
                        // Every value is trimmed; only alias and display name have embedded quotes
                        // doubled.
                        var strUserRow = "\"" + userRow.Cells["alias"].Value.ToString().Trim().Replace("\"", "\"\"") + "\",";
                        // First and last names are quoted and trimmed, with no quote doubling.
                        strUserRow = strUserRow + "\"" + userRow.Cells["firstname"].Value.ToString().Trim() + "\",";
                        // Builds the third field of the six named in the header.
                        strUserRow = strUserRow + "\"" + userRow.Cells["lastname"].Value.ToString().Trim() + "\",";
                        // The fourth field is the grid's dtmfaccessid cell, matching the EXTENSION
                        // header column.
                        strUserRow = strUserRow + "\"" + userRow.Cells["dtmfaccessid"].Value.ToString().Trim() + "\",";
                        // The display name is quoted, trimmed and has embedded quotes doubled.
                        strUserRow = strUserRow + "\"" + userRow.Cells["displayname"].Value.ToString().Trim().Replace("\"", "\"\"") + "\",";
                        // The object ID closes the row with no trailing comma, giving six fields.
                        strUserRow = strUserRow + "\"" + userRow.Cells["objectid"].Value.ToString().Trim() + "\"";

                        // This write is not wrapped in its own try, so an IOException here ends
                        // the whole export through the outer catch.
                        sw.WriteLine(strUserRow);
                    }

                    //allow the gui to process events to make it more responsive
                    intLoopCount++;
                    // Pauses once every 11 grid rows, the same as the other exports.
                    if (intLoopCount > 10)
                    {
                        // The worker calls DoEvents here, as in the list exports.
                        Application.DoEvents();
                        // The 2 ms sleep follows each DoEvents call.
                        Thread.Sleep(2);
                        // Resetting starts the next count of 11 rows.
                        intLoopCount = 0;
                    }

                    //*)increment the progress indicator
                    IncrementProgressBar();
                }

                // Closes the file before the completion prompt so the rows are flushed to disk
                // when notepad opens it.
                sw.Close();
            }
            catch (Exception err)
            {
                // Breaks into an attached debugger before logging, as in the other exports.
                if (Debugger.IsAttached)
                    Debugger.Break();
                // The full exception text is appended to the log message.
                Logger.Log("(error) in ExportUserDataToCSVFile on PAge4_Execute:" + err, true, true);
                // The file is closed and the export is not reported as complete.
                sw?.Close();
                // Returning here skips the completion message.
                return;
            }

            //inform the user that the export is complete
            Logger.Log("Export complete");
            // Asked only after a full run without exceptions.
            if (MessageBox.Show("Export complete.  View export file now?", "Export Complete", MessageBoxButtons.YesNo) ==
                DialogResult.Yes)
            {
                // Confirms the file is there before launching notepad.
                if (File.Exists(Page2ChooseList.Default.textCSVFilePath.Text))
                    Process.Start("notepad.exe", Page2ChooseList.Default.textCSVFilePath.Text);
                else
                {
                    // Shown if the export file is missing when the user asks to view it.
                    MessageBox.Show("Export file not found: " + Page2ChooseList.Default.textCSVFilePath.Text);
                }
            }
        }

        /// <summary>
        /// Calls csp_distributionlistmembercreate once per selected grid user, through the shared
        /// database functions object. The parameter name that carries the user depends on the row's
        /// Type cell.
        /// </summary>
        private void AddUsersToPublicDl(string strDlObjectId)
        {
            // The try wraps the whole loop, so the first uncaught exception stops all remaining
            // adds.
            try
            {
                //add the users to the selected public list
                var conn = GlobalItems.CurrentConnectionServer.DatabaseFunctions;
                // Walks every grid row so that the progress steps match the grid row count set by
                // ButtonGo_Click.
                foreach (UltraGridRow userRow in Page3SelectUsers.Default.gridSubscribers.Rows)
                {
                    //*)skip unselected users
                    if (userRow.Cells["selected"].Value.Equals(true))
                    {
                        // Each user is logged before the call, so the log shows which user a
                        // following outcome line belongs to.
                        Logger.Log("**Alias=" + userRow.Cells["Alias"].Value +
                                   ", Display Name=" + userRow.Cells["DisplayName"].Value +
                                   ", ObjectId=" + userRow.Cells["ObjectId"].Value);

                        //*)note- unity will not manually add a local user - must use global user add (even though the two share same object)
                        conn.StartNewCommand("csp_distributionlistmembercreate", true);
                        // The list ID goes into every call; StartNewCommand begins a fresh
                        // parameter set for each user.
                        conn.AddCommandParam("pDistributionListObjectId", IfxType.Char, strDlObjectId);
                        // Only a Type cell of exactly "Local User" is sent as pMemberUserObjectId;
                        // any other type, including a null cell, goes as
                        // pMemberGlobalUserObjectId.
                        if (userRow.Cells["Type"].Value.Equals("Local User"))
                        {
                            // Local users are sent under pMemberUserObjectId.
                            conn.AddCommandParam("pMemberUserObjectId", IfxType.Char,
                                                 userRow.Cells["ObjectId"].Value.ToString());
                        }
                        else
                        {
                            // Every other type is sent under pMemberGlobalUserObjectId.
                            conn.AddCommandParam("pMemberGlobalUserObjectId", IfxType.Char,
                                                 userRow.Cells["ObjectId"].Value.ToString());
                        }
                        // Filled by ExecuteProc with the new membership's ID; it is empty when no
                        // membership was created.
                        string strNewMemberObjectId;
                        // ExecuteProc returns a status object and, out, the object id of the new
                        // membership, and the branches below use both of them.
                        var varCommandStatus = conn.ExecuteProc(out strNewMemberObjectId);

                        // There are three outcomes. A failed status is logged as an existing
                        // membership along with the status text. A successful status with an empty
                        // ID also counts as already a member. Any other result is logged as added.
                        if (!varCommandStatus.Successful)
                        {
                            // Both log lines include the status object's text.
                            Logger.Log("        User already a member of the public list:" + varCommandStatus);
                            // The four true flags are used only on these debug lines.
                            Logger.Log("[debug] error returned from memberadd operation=" + varCommandStatus, true, true, true, true);
                        }
                        else if (strNewMemberObjectId.Length == 0)
                        {
                            // A successful call that returns an empty ID is logged as an existing
                            // membership.
                            Logger.Log("    User already a member of the distribution list");
                        }
                        else
                        {
                            // Reached only when a non-empty membership ID came back.
                            Logger.Log("    User Added");
                        }
                    }
                    // Called for every grid row, selected or not, so the bar reaches the grid row
                    // count.
                    IncrementProgressBar();
                }
            }
            catch (Exception err)
            {
                // Breaks into an attached debugger, then logs the error.
                if (Debugger.IsAttached)
                    Debugger.Break();
                // The error is logged and the method falls through to the completion line below.
                Logger.Log("(error) in AddUsersToPublicDL on Page4_Execute:" + err, true, true);
            }
            // Runs after both a full run and a caught exception, so this line alone does not show
            // success.
            Logger.Log("User add complete");
        }

        /// <summary>
        /// Same loop as AddUsersToPublicDl, calling csp_personalgroupmembercreate with the list ID
        /// captured in ButtonGo_Click.
        /// </summary>
        private void AddUsersToPrivateDl(string strPrivateDlObjectId)
        {
            // A single try around the loop: the first exception ends all further adds.
            try
            {
                //add the users to the selected private list
                var conn = GlobalItems.CurrentConnectionServer.DatabaseFunctions;
                // Iterates every grid row, matching the progress Maximum.
                foreach (UltraGridRow userRow in Page3SelectUsers.Default.gridSubscribers.Rows)
                {
                    //*)skip unselected users
                    if (userRow.Cells["selected"].Value.Equals(true))
                    {
                        // Logs each selected user before the add.
                        Logger.Log("**Alias=" + userRow.Cells["Alias"].Value +
                                   ", Display Name=" + userRow.Cells["DisplayName"].Value +
                                   ", ObjectId=" + userRow.Cells["ObjectId"].Value);

                        //*)note- unity will not manually add a local user - must use global user add (even though the two share same object)
                        conn.StartNewCommand("csp_personalgroupmembercreate", true);
                        // The private list's object ID comes from the combo box item read on the
                        // UI thread.
                        conn.AddCommandParam("pPersonalGroupObjectId", IfxType.Char, strPrivateDlObjectId);
                        // Unlike the public add, every user is passed as
                        // pMemberGlobalUserObjectId, whatever the Type cell says.
                        conn.AddCommandParam("pMemberGlobalUserObjectId", IfxType.Char,
                                             userRow.Cells["ObjectId"].Value.ToString());
                        // Empty when the procedure reports no new membership.
                        string strNewMemberObjectId;
                        // Returns a status object and, through the out parameter, the new
                        // membership's ID.
                        var varCommandStatus = conn.ExecuteProc(out strNewMemberObjectId);

                        // The outcomes are classified the same way as in the public add.
                        if (!varCommandStatus.Successful)
                        {
                            // A failed status is logged as an existing membership, followed by the
                            // status on the debug line.
                            Logger.Log("        User already a member of the private list:" + varCommandStatus);
                            // The debug line shows the full status text.
                            Logger.Log("[debug] error returned from memberadd operation=" + varCommandStatus, true, true, true, true);
                        }
                        else if (strNewMemberObjectId.Length == 0)
                        {
                            // A success with an empty ID is treated as already a member.
                            Logger.Log("        User already a member of the personal list");
                        }
                        else
                        {
                            // A non-empty ID means a new membership was created.
                            Logger.Log("    User Added");
                        }
                    }
                    // One step per grid row.
                    IncrementProgressBar();
                }
            }
            catch (Exception err)
            {
                // Debugger break and logging, as in the other workers.
                if (Debugger.IsAttached)
                    Debugger.Break();
                // Logged without rethrowing, so the caller goes on to CloseSplash.
                Logger.Log("(error) in AddUsersToPrivateDL on Page4_Execute:" + err, true, true);
            }
            // Logged whether the loop finished or was stopped by an exception.
            Logger.Log("User add complete");
        }

        #endregion

        /// <summary>
        /// Go is enabled once the form is first shown; ButtonGo_Click disables it during a run and
        /// enables it again afterward.
        /// </summary>
        public void Page4_Execute_Shown(object sender, EventArgs e)
        {
            buttonGO.Enabled = true;
        }

        /// <summary>
        /// Used by CloseSplash to marshal itself onto the splash form's thread.
        /// </summary>
        private delegate void CloseSplashDelegate();

        #endregion
    }
}
