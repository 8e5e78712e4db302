/*
 * Lets the user search Class of Service records by display name and pick one, handing the choice
 * back through ObjectId, DisplayName and CancelHit. ButtonFind_Click builds a LIKE query from the
 * combo choice and the typed text, runs it as a blocking call on the current connection server and
 * binds the resulting DataSet to the grid. OK and a row double-click both go through
 * ReturnSelectedCos, which copies the active row's values and ends the dialog with OK; Cancel
 * clears them and ends with Cancel. The form is hidden rather than closed, so one instance is
 * reused and callers read the properties after the dialog returns.
 */
using System;
using System.Diagnostics;
using System.Linq;
using System.ComponentModel;
using System.Windows.Forms;
using System.Data;

using Calranex.Unity.Connection;
using Calranex.Utility;



namespace Calranex.UnityConnection.DistributionListBuilder
{
	public partial class FrmSearchForCos
	{


        /// <summary>
        /// The first form built becomes the shared instance, whether it was made here with new or
        /// through Default; later forms never replace it.
        /// </summary>
        public FrmSearchForCos()
        {
            InitializeComponent();
            if (_defaultInstance == null)
            {
                _defaultInstance = this;
            }
        }

        /// <summary>
        /// Creates the shared form only when none exists and hooks FormClosed so a closed form is
        /// dropped; hiding does not close it, so the same form and its last grid contents come back
        /// on the next use.
        /// </summary>
        public static FrmSearchForCos Default
        {
            get
            {
                if (_defaultInstance == null)
                {
                    _defaultInstance = new FrmSearchForCos();
                    _defaultInstance.FormClosed += new System.Windows.Forms.FormClosedEventHandler(DefaultInstance_FormClosed);
                }
                return _defaultInstance;
            }
        }
        /// <summary>
        /// Clearing the field makes the next Default call build a fresh form instead of returning a
        /// disposed one.
        /// </summary>
        private static void DefaultInstance_FormClosed(object sender, System.Windows.Forms.FormClosedEventArgs e)
        {
            _defaultInstance = null;
        }
        public string ObjectId { get; private set; }
        public string DisplayName { get; private set; }
        public bool CancelHit { get; private set; }

        //******************************************************************************
        //	Procedure:	buttonFind_Click
        //	Description:This does the actual search for COS's and sticks them in the grid
        //******************************************************************************
        public void ButtonFind_Click(System.Object sender, System.EventArgs e)
        {

            // The column is lowered in the query and the search text is lowered below, so matching
            // ignores case.
            string queryString = "SELECT DisplayName, ObjectId FROM vw_cos WHERE fn_tolower(DisplayName) LIKE ";
            switch (comboSearchAs.Text.ToUpper())
            {
                case "STARTS WITH":
                    // Example: typing "Gold " gives trimmed "gold" and the clause LIKE 'gold%'; a
                    // blank box gives '%', which matches every name.
                    queryString = queryString + "'" + textSearchString.Text.ToLower().Trim().QuerySafe() + "%'";
                    break;
                case "CONTAINS":
                    // The same input gives '%gold%', matching the text anywhere in the name.
                    queryString = queryString + "'%" + textSearchString.Text.ToLower().Trim().QuerySafe() + "%'";
                    break;
                case "IS EXACTLY":
                    // LIKE's wildcards are escaped, so an exact search matches only the name typed.
                    queryString = queryString + "'" + textSearchString.Text.ToLower().Trim().QuerySafe().LikeSafe() + "'";
                    break;
                // The combo is a drop-down list holding only the three cases above, so this is
                // reached only when nothing is selected.
                default:
                    if (Debugger.IsAttached) { Debugger.Break(); }
                    MessageBox.Show("Illegal search as criteria in buttonFind_Click");
                    return ;
            }

            // The buttons stay disabled while the blocking fetch runs; every exit path below
            // restores them and the cursor.
            Cursor = System.Windows.Forms.Cursors.WaitCursor;
            buttonCancel.Enabled = false;
            buttonFind.Enabled = false;
            buttonOK.Enabled = false;

            DataSet queryResult;
            DbFetchResult fetchResult = GlobalItems.CurrentConnectionServer.DatabaseFunctions.FillDataSetBlocking(queryString, out queryResult);
            // On failure the grid keeps whatever it was bound to before.
            if (!fetchResult.Successful)
            {
                Cursor = System.Windows.Forms.Cursors.Default;
                buttonCancel.Enabled = true;
                buttonFind.Enabled = true;
                buttonOK.Enabled = true;
                if (Debugger.IsAttached) { Debugger.Break(); }
                MessageBox.Show("Error in find routine in buttonFind_click :" + fetchResult.ToString());
                return;
            }
            gridCOS.DataSource = queryResult;
            // With no rows the column formatting is skipped, so the grid just shows the empty
            // result.
            if (gridCOS.Rows.Count < 1)
            {
                Cursor = System.Windows.Forms.Cursors.Default;
                buttonCancel.Enabled = true;
                buttonFind.Enabled = true;
                buttonOK.Enabled = true;
                return;
            }
            // A formatting error is reported but the binding stays, and the code still falls
            // through to re-enable the buttons.
            try
            {
                gridCOS.DisplayLayout.Bands[0].Columns["DisplayName"].Header.Caption = "Display Name";
                gridCOS.DisplayLayout.Bands[0].Columns["DisplayName"].Header.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True;
                gridCOS.DisplayLayout.Bands[0].Columns["DisplayName"].PerformAutoResize();
                // The hidden ObjectId column is still in each row, where ReturnSelectedCos reads
                // it.
                gridCOS.DisplayLayout.Bands[0].Columns["ObjectId"].Hidden = true;
                gridCOS.DisplayLayout.Bands[0].SortedColumns.Clear();
                // Drops any sort the user made by clicking headers and sorts by display name.
                gridCOS.DisplayLayout.Bands[0].SortedColumns.Add(gridCOS.DisplayLayout.Bands[0].Columns["DisplayName"], false, false);

            }
            catch (Exception ex)
            {
                Cursor = System.Windows.Forms.Cursors.Default;
                MessageBox.Show("Error updating grid column formats:" + ex.Message);
            }
            Cursor = System.Windows.Forms.Cursors.Default;
            buttonCancel.Enabled = true;
            buttonFind.Enabled = true;
            buttonOK.Enabled = true;
        }

        //******************************************************************************
        //	Procedure:	frmSearchForCos_Activated
        //	Description:this form gets clobered by any of the other popup forms
        //******************************************************************************
        public void FrmSearchForCos_Activated(System.Object sender, System.EventArgs e)
        {
            // Runs every time the form is brought forward, so an earlier selection is cleared and
            // CancelHit stays true until OK picks a row.
            textSearchString.Text = "";
            textSearchString.Focus();
            DisplayName = "";
            ObjectId = "";
            CancelHit = true;

        }

        //******************************************************************************
        //	Procedure:	frmSearchForCos_Load
        //	Description:Populate the search in combo box
        //******************************************************************************
        public void FrmSearchForCos_Load(System.Object sender, System.EventArgs e)
        {
            // Load comes before the first Activated, which then sets CancelHit back to true.
            CancelHit = false;
            // Picks "Starts with" so the search switch has a valid choice from the start.
            comboSearchAs.SelectedIndex = 0;

        }
        //******************************************************************************
        //	Procedure:	buttonCancel_Click
        //	Description:Cancel button means hide the screen and wipe out the object id and display name
        //******************************************************************************
        public void ButtonCancel_Click(System.Object sender, System.EventArgs e)
        {
            DisplayName = "";
            ObjectId = "";
            CancelHit = true;
            // A modal dialog that only hides leaves the other forms disabled under Mono, so it
            // ends with a result as well.
            DialogResult = DialogResult.Cancel;
            Hide();

        }

        //******************************************************************************
        //	Procedure:	ReturnSelectedCos
        //	Description:Reads the selected row and gets its display name and object id
        //******************************************************************************
        private void ReturnSelectedCos()
        {
            // Two guards: an empty grid, then a grid where no row has been made active.
            if (gridCOS.Rows.Count < 1)
            {
                MessageBox.Show("You must select a class of service first");
                return ;
            }
            if (gridCOS.ActiveRow == null || gridCOS.ActiveRow.Index < 0)
            {
                MessageBox.Show("You must select a class of service first");
                return ;
            }
            DisplayName = gridCOS.ActiveRow.Cells["DisplayName"].Value.ToString();
            ObjectId = gridCOS.ActiveRow.Cells["ObjectId"].Value.ToString();
            CancelHit = false;
            // Setting DialogResult ends a modal ShowDialog, and Hide keeps the form for reuse.
            DialogResult = DialogResult.OK;
            Hide();


        }

        /// <summary>
        /// A double-click on a row takes the same path as OK.
        /// </summary>
        public void GridCos_DoubleClickRow(object sender, Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs e)
        {
            ReturnSelectedCos();
        }

        public void ButtonOk_Click(System.Object sender, System.EventArgs e)
        {
            ReturnSelectedCos();
        }
	}
}
