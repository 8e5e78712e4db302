/*
 * Runs a distribution-list lookup dialog: the user picks a field, a match mode and a search text,
 * and ButtonFind_Click builds a SQL query against vw_distributionlist. It runs the query through
 * the current Connection server's database functions and binds the resulting DataSet to the grid.
 * Choosing a row with OK or a double-click copies that row's values into the read-only result
 * properties, sets CancelHit to false and hides the form. Callers reach the form through Default
 * and read the properties after it hides. Activated wipes the previous result and sets CancelHit
 * to true, so a stale pick is never returned.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Diagnostics;
using System.Windows.Forms;
using Calranex.UnityConnection.DistributionListBuilder.My;
using Infragistics.Win;
using Infragistics.Win.UltraWinGrid;
using Calranex.Unity.Connection;
using Calranex.Utility;

namespace Calranex.UnityConnection.DistributionListBuilder
{
    public partial class FrmSearchForDl : Form
    {
        /// <summary>
        /// Backing field for Default; it holds the first instance constructed, or one created on
        /// demand by Default.
        /// </summary>
        private static FrmSearchForDl _defaultInstance;

        /// <summary>
        /// The first instance built by any route becomes the default one, so a later read of
        /// Default returns this form rather than creating a second.
        /// </summary>
        public FrmSearchForDl()
        {
            InitializeComponent();

            if (_defaultInstance == null)
            {
                _defaultInstance = this;
            }

        }

        /// <summary>
        /// Lazily creates the shared dialog. A form created here is hooked to FormClosed, so after
        /// it closes the next read builds a fresh form instead of returning a disposed one.
        /// </summary>
        public static FrmSearchForDl Default
        {
            get
            {
                if (_defaultInstance == null)
                {
                    _defaultInstance = new FrmSearchForDl();
                    _defaultInstance.FormClosed += DefaultInstance_FormClosed;
                }

                return _defaultInstance;
            }
        }

        private static void DefaultInstance_FormClosed(object sender, FormClosedEventArgs e)
        {
            _defaultInstance = null;
        }

        public string ObjectId {
            private set;
            get;
        }

        public string DisplayName { private set; get; }

        public string Alias { private set; get; }

        public string DtmfAccessId { private set; get; }

        /// <summary>
        /// True unless a row was chosen since the form was last activated; Activated and Cancel set
        /// it, and only ReturnSelectedDl clears it.
        /// </summary>
        public bool CancelHit { private set; get; }

        /// <summary>
        /// Builds the query string in up to three pieces: base select, optional location filter,
        /// then an optional LIKE clause chosen from the two combo boxes.
        /// </summary>
        public void ButtonFind_Click(object sender, EventArgs e)
        {
            string strSql;

            // When checked, the base query already ends in a WHERE clause, so the search clause
            // later has to be joined with AND rather than WHERE.
            if (checkIncludeOnlyLocalDls.Checked)
            {
                // select only local distribution lists
                strSql = "SELECT Alias, DTMFAccessID, DisplayName, ObjectId FROM vw_distributionlist WHERE " +
                         "LocationObjectId='" + GlobalItems.CurrentConnectionServer.PrimaryLocationObjectId + "'";
            }
            else
            {
                // select all distribution lists
                strSql = "SELECT Alias, DTMFAccessID, DisplayName, ObjectId FROM vw_distributionlist";
            }

            // A blank or whitespace-only search text adds no LIKE clause, so every row allowed by
            // the location filter comes back.
            if (textSearchString.Text.Trim().Length > 0)
            {
                // first create the "Search By" in the where clause
                string strJoin = checkIncludeOnlyLocalDls.Checked ? " AND " : " WHERE ";

                // Matching is on the combo text, upper-cased; these cases must stay in step with
                // the item strings set in InitializeComponent.
                switch (comboSearchBy.Text.ToUpper())
                {
                    case "ALIAS":
                        strSql = strSql + strJoin + "fn_tolower(Alias) LIKE ";
                        break;
                    case "DISPLAY NAME":
                        strSql = strSql + strJoin + "fn_tolower(DisplayName) LIKE ";
                        break;
                    case "EXTENSION":
                        strSql = strSql + strJoin + "DTMFAccessID LIKE ";
                        break;
                    default:
                        if (Debugger.IsAttached)
                        {
                            Debugger.Break();
                        }
                        MessageBox.Show("Illegal search by criteria in buttonFind_Click");
                        return;
                }

                // next create the "Search as" in the where clause

                switch (comboSearchAs.Text.ToUpper())
                {
                    case "STARTS WITH":
                        // For text " Abc ", trimming and lowering give "abc", which after
                        // QuerySafe is closed as 'abc%' to match aliases beginning with abc;
                        // Contains also puts a % in front.
                        strSql = strSql + "'" + textSearchString.Text.ToLower().Trim().QuerySafe() + "%'";
                        break;
                    case "CONTAINS":
                        strSql = strSql + "'%" + textSearchString.Text.ToLower().Trim().QuerySafe() + "%'";
                        break;
                    case "IS EXACTLY":
                        // LIKE's wildcards are escaped, so an exact search matches only the text typed.
                        strSql = strSql + "'" + textSearchString.Text.ToLower().Trim().QuerySafe().LikeSafe() + "'";
                        break;
                    default:
                        if (Debugger.IsAttached)
                        {
                            Debugger.Break();
                        }
                        MessageBox.Show("Illegal search as criteria in buttonFind_Click");
                        return;
                }
            }

            // Buttons are disabled for the length of the fetch, and every return path below turns
            // them back on; the invalid-combo returns above exit before anything is disabled.
            Cursor = Cursors.WaitCursor;
            buttonCancel.Enabled = false;
            buttonFind.Enabled = false;
            buttonOK.Enabled = false;
            // InvokingForm is assigned before the background fill so the fetch is tied to this
            // dialog.
            GlobalItems.CurrentConnectionServer.DatabaseFunctions.InvokingForm = this;

            DataSet dsNew;
            DbFetchResult result = GlobalItems.CurrentConnectionServer.DatabaseFunctions.FillDataSetBackground(strSql, out dsNew);
            if (result.Successful == false)
            {
                Cursor = Cursors.Default;
                buttonCancel.Enabled = true;
                buttonFind.Enabled = true;
                buttonOK.Enabled = true;
                if (Debugger.IsAttached)
                {
                    Debugger.Break();
                }
                MessageBox.Show("Error in find routine in buttonFind_click :" + result);
                return;
            }
            // The grid is bound before the row check, so an empty result still replaces the
            // previous rows with an empty list.
            gridDLs.DataSource = dsNew;

            if (gridDLs.Rows.Count < 1)
            {
                Cursor = Cursors.Default;
                buttonCancel.Enabled = true;
                buttonFind.Enabled = true;
                buttonOK.Enabled = true;
                return;
            }

            // The column names here match the SELECT list exactly; if any lookup fails, the catch
            // reports it and the buttons are still re-enabled below.
            try
            {
                gridDLs.DisplayLayout.Bands[0].Columns["Alias"].Header.Caption = "Alias";
                gridDLs.DisplayLayout.Bands[0].Columns["Alias"].Header.Appearance.FontData.Bold = DefaultableBoolean.True;
                gridDLs.DisplayLayout.Bands[0].Columns["Alias"].PerformAutoResize();
                gridDLs.DisplayLayout.Bands[0].Columns["DisplayName"].Header.Caption = "Display Name";
                gridDLs.DisplayLayout.Bands[0].Columns["DisplayName"].Header.Appearance.FontData.Bold = DefaultableBoolean.True;
                gridDLs.DisplayLayout.Bands[0].Columns["DisplayName"].PerformAutoResize();
                gridDLs.DisplayLayout.Bands[0].Columns["DTMFAccessID"].Header.Caption = "Extension";
                gridDLs.DisplayLayout.Bands[0].Columns["DTMFAccessID"].Header.Appearance.FontData.Bold = DefaultableBoolean.True;
                gridDLs.DisplayLayout.Bands[0].Columns["DTMFAccessID"].PerformAutoResize();
                gridDLs.DisplayLayout.Bands[0].Columns["ObjectId"].Hidden = true;

                // The sort is reset to one ascending, non-grouping sort on Alias, so any
                // header-click sort from an earlier search is dropped.
                gridDLs.DisplayLayout.Bands[0].SortedColumns.Clear();
                gridDLs.DisplayLayout.Bands[0].SortedColumns.Add(gridDLs.DisplayLayout.Bands[0].Columns["Alias"], false, false);
            }
            catch (Exception ex)
            {
                if (Debugger.IsAttached)
                {
                    Debugger.Break();
                }
                Cursor = Cursors.Default;
                MessageBox.Show("Error updating grid column formats:" + ex.Message);
            }

            Cursor = Cursors.Default;
            buttonCancel.Enabled = true;
            buttonFind.Enabled = true;
            buttonOK.Enabled = true;
        }

        /// <summary>
        /// Runs every time the form gains focus, including each reshow of the hidden default
        /// instance; it wipes the last result and assumes cancel until a row is chosen.
        /// </summary>
        public void FrmSearchForDl_Activated(object sender, EventArgs e)
        {
            textSearchString.Text = "";
            textSearchString.Focus();
            Alias = "";
            DisplayName = "";
            ObjectId = "";
            DtmfAccessId = "";
            CancelHit = true;
        }

        /// <summary>
        /// Load runs once, before the first Activated, so each combo's first item is the default
        /// for as long as the instance lives.
        /// </summary>
        public void FrmSearchForDl_Load(object sender, EventArgs e)
        {
            CancelHit = false;
            comboSearchAs.SelectedIndex = 0;
            comboSearchBy.SelectedIndex = 0;
        }

        public void ButtonCancel_Click(object sender, EventArgs e)
        {
            Alias = "";
            DisplayName = "";
            ObjectId = "";
            DtmfAccessId = "";
            CancelHit = true;
            // Hide is used instead of Close, so the instance and its result properties stay
            // readable by the caller, and the default instance is not cleared.
            // A modal dialog that only hides leaves the other forms disabled under Mono, so it
            // ends with a result as well.
            DialogResult = DialogResult.Cancel;
            Hide();
        }

        /// <summary>
        /// Shared by the OK button and a row double-click. It refuses to return unless a row is
        /// active, then copies the four cells into the result properties before hiding.
        /// </summary>
        private void ReturnSelectedDl()
        {
            if (gridDLs.Rows.Count < 1)
            {
                MessageBox.Show("You must select a distribution list first");
                return;
            }
            if (gridDLs.ActiveRow == null || gridDLs.ActiveRow.Index < 0)
            {
                MessageBox.Show("You must select a distribution list first");
                return;
            }
            // Cell names are the raw column names from the query, not the captions shown in the
            // grid headers.
            Alias = gridDLs.ActiveRow.Cells["Alias"].Value.ToString();
            DisplayName = gridDLs.ActiveRow.Cells["DisplayName"].Value.ToString();
            ObjectId = gridDLs.ActiveRow.Cells["ObjectId"].Value.ToString();
            DtmfAccessId = gridDLs.ActiveRow.Cells["DTMFAccessID"].Value.ToString();
            CancelHit = false;
            DialogResult = DialogResult.OK;
            Hide();
        }

        public void GridDls_DoubleClickRow(object sender, DoubleClickRowEventArgs e)
        {
            ReturnSelectedDl();
        }

        public void ButtonOk_Click(object sender, EventArgs e)
        {
            ReturnSelectedDl();
        }

    }
}
