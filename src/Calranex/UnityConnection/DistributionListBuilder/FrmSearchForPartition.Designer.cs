using System;
using System.Data;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Calranex.UnityConnection.DistributionListBuilder.My;
using Infragistics.Win.UltraWinGrid;
using Calranex.Utility;

namespace Calranex.UnityConnection.DistributionListBuilder
{
	public class FrmSearchForPartition : System.Windows.Forms.Form
	{
		//Form overrides dispose to clean up the component list.
		[System.Diagnostics.DebuggerNonUserCode()]
		protected override void Dispose(bool disposing)
		{
			try {
				if (disposing && components != null) {
					components.Dispose();
				}
			} finally {
				base.Dispose(disposing);
			}
		}

		//Required by the Windows Form Designer
		private System.ComponentModel.Container components;

		//NOTE: The following procedure is required by the Windows Form Designer
		//It can be modified using the Windows Form Designer.  
		//Do not modify it using the code editor.
		[System.Diagnostics.DebuggerStepThrough()]
		private void InitializeComponent()
		{
            Infragistics.Win.Appearance appearance34 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinGrid.UltraGridBand ultraGridBand1 = new Infragistics.Win.UltraWinGrid.UltraGridBand("Band 0", -1);
            Infragistics.Win.Appearance appearance7 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance17 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance5 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance10 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance21 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance6 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance13 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance19 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance8 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance23 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance16 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance22 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance appearance18 = new Infragistics.Win.Appearance();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FrmSearchForPartition));
            this.gridPartition = new Infragistics.Win.UltraWinGrid.UltraGrid();
            this.Activated += new System.EventHandler(FrmSearchForPartition_Activated);
            this.Load += new System.EventHandler(FrmSearchForPartition_Load);
            this.gridPartition.DoubleClickRow += new Infragistics.Win.UltraWinGrid.DoubleClickRowEventHandler(this.GridPartition_DoubleClickRow);
            this.buttonFind = new System.Windows.Forms.Button();
            this.buttonFind.Click += new System.EventHandler(ButtonFind_Click);
            this.buttonCancel = new System.Windows.Forms.Button();
            this.buttonCancel.Click += new System.EventHandler(ButtonCancel_Click);
            this.GroupBox1 = new System.Windows.Forms.GroupBox();
            this.textSearchString = new System.Windows.Forms.TextBox();
            this.comboSearchAs = new System.Windows.Forms.ComboBox();
            this.buttonOK = new System.Windows.Forms.Button();
            this.buttonOK.Click += new System.EventHandler(ButtonOk_Click);
            ((System.ComponentModel.ISupportInitialize)this.gridPartition).BeginInit();
            this.GroupBox1.SuspendLayout();
            this.SuspendLayout();
            //
            //gridPartition
            //
            this.gridPartition.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            appearance34.BackColor = System.Drawing.SystemColors.Window;
            appearance34.BorderColor = System.Drawing.SystemColors.InactiveCaption;
            this.gridPartition.DisplayLayout.Appearance = appearance34;
            this.gridPartition.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn;
            appearance7.FontData.BoldAsString = "True";
            appearance7.FontData.ItalicAsString = "True";
            ultraGridBand1.Header.Appearance = appearance7;
            this.gridPartition.DisplayLayout.BandsSerializer.Add(ultraGridBand1);
            this.gridPartition.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid;
            appearance17.FontData.BoldAsString = "True";
            appearance17.FontData.ItalicAsString = "True";
            this.gridPartition.DisplayLayout.CaptionAppearance = appearance17;
            this.gridPartition.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.False;
            appearance5.BackColor = System.Drawing.SystemColors.ActiveBorder;
            appearance5.BackColor2 = System.Drawing.SystemColors.ControlDark;
            appearance5.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
            appearance5.BorderColor = System.Drawing.SystemColors.Window;
            this.gridPartition.DisplayLayout.GroupByBox.Appearance = appearance5;
            appearance10.ForeColor = System.Drawing.SystemColors.GrayText;
            this.gridPartition.DisplayLayout.GroupByBox.BandLabelAppearance = appearance10;
            this.gridPartition.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid;
            appearance21.BackColor = System.Drawing.SystemColors.ControlLightLight;
            appearance21.BackColor2 = System.Drawing.SystemColors.Control;
            appearance21.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal;
            appearance21.ForeColor = System.Drawing.SystemColors.GrayText;
            this.gridPartition.DisplayLayout.GroupByBox.PromptAppearance = appearance21;
            this.gridPartition.DisplayLayout.MaxColScrollRegions = 1;
            this.gridPartition.DisplayLayout.MaxRowScrollRegions = 1;
            appearance6.BorderColor = System.Drawing.Color.Silver;
            appearance6.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter;
            this.gridPartition.DisplayLayout.Override.ActiveCellAppearance = appearance6;
            appearance13.BackColor = System.Drawing.SystemColors.Highlight;
            appearance13.ForeColor = System.Drawing.SystemColors.HighlightText;
            this.gridPartition.DisplayLayout.Override.ActiveRowAppearance = appearance13;
            this.gridPartition.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No;
            this.gridPartition.DisplayLayout.Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.NotAllowed;
            this.gridPartition.DisplayLayout.Override.AllowColSizing = Infragistics.Win.UltraWinGrid.AllowColSizing.Synchronized;
            this.gridPartition.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False;
            this.gridPartition.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.False;
            this.gridPartition.DisplayLayout.Override.AllowRowSummaries = Infragistics.Win.UltraWinGrid.AllowRowSummaries.False;
            this.gridPartition.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False;
            this.gridPartition.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted;
            this.gridPartition.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted;
            appearance19.BackColor = System.Drawing.SystemColors.Window;
            this.gridPartition.DisplayLayout.Override.CardAreaAppearance = appearance19;
            appearance8.BorderColor = System.Drawing.Color.Silver;
            appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter;
            this.gridPartition.DisplayLayout.Override.CellAppearance = appearance8;
            this.gridPartition.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText;
            this.gridPartition.DisplayLayout.Override.CellPadding = 0;
            this.gridPartition.DisplayLayout.Override.ColumnSizingArea = Infragistics.Win.UltraWinGrid.ColumnSizingArea.HeadersOnly;
            appearance23.BackColor = System.Drawing.SystemColors.Control;
            appearance23.BackColor2 = System.Drawing.SystemColors.ControlDark;
            appearance23.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance23.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal;
            appearance23.BorderColor = System.Drawing.SystemColors.Window;
            this.gridPartition.DisplayLayout.Override.GroupByRowAppearance = appearance23;
            appearance16.TextHAlignAsString = "Left";
            this.gridPartition.DisplayLayout.Override.HeaderAppearance = appearance16;
            this.gridPartition.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortSingle;
            this.gridPartition.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand;
            this.gridPartition.DisplayLayout.Override.MergedCellStyle = Infragistics.Win.UltraWinGrid.MergedCellStyle.Always;
            appearance22.BackColor = System.Drawing.SystemColors.Window;
            appearance22.BorderColor = System.Drawing.Color.Silver;
            this.gridPartition.DisplayLayout.Override.RowAppearance = appearance22;
            this.gridPartition.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False;
            this.gridPartition.DisplayLayout.Override.RowSizing = Infragistics.Win.UltraWinGrid.RowSizing.Fixed;
            this.gridPartition.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.None;
            this.gridPartition.DisplayLayout.Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None;
            this.gridPartition.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Single;
            this.gridPartition.DisplayLayout.Override.SupportDataErrorInfo = Infragistics.Win.UltraWinGrid.SupportDataErrorInfo.RowsOnly;
            appearance18.BackColor = System.Drawing.SystemColors.ControlLight;
            this.gridPartition.DisplayLayout.Override.TemplateAddRowAppearance = appearance18;
            this.gridPartition.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToLastItem;
            this.gridPartition.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate;
            this.gridPartition.Location = new System.Drawing.Point(12, 77);
            this.gridPartition.Name = "gridPartition";
            this.gridPartition.Size = new System.Drawing.Size(688, 280);
            this.gridPartition.TabIndex = 27;
            this.gridPartition.Text = "UltraGrid1";
            //
            //buttonFind
            //
            this.buttonFind.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
            this.buttonFind.Image = My.Resources.Resources.binoculares_24;
            this.buttonFind.ImageAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.buttonFind.Location = new System.Drawing.Point(388, 28);
            this.buttonFind.Name = "buttonFind";
            this.buttonFind.Size = new System.Drawing.Size(100, 30);
            this.buttonFind.TabIndex = 24;
            this.buttonFind.Text = "&Search";
            //
            //buttonCancel
            //
            this.buttonCancel.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
            this.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.buttonCancel.Image = My.Resources.Resources.x_24;
            this.buttonCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.buttonCancel.Location = new System.Drawing.Point(600, 28);
            this.buttonCancel.Name = "buttonCancel";
            this.buttonCancel.Size = new System.Drawing.Size(100, 30);
            this.buttonCancel.TabIndex = 26;
            this.buttonCancel.Text = "&Cancel";
            //
            //GroupBox1
            //
            this.GroupBox1.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.GroupBox1.Controls.Add(this.textSearchString);
            this.GroupBox1.Controls.Add(this.comboSearchAs);
            this.GroupBox1.Location = new System.Drawing.Point(12, 15);
            this.GroupBox1.Name = "GroupBox1";
            this.GroupBox1.Size = new System.Drawing.Size(359, 47);
            this.GroupBox1.TabIndex = 28;
            this.GroupBox1.TabStop = false;
            this.GroupBox1.Text = "Partition Display Name (blank string returns all)";
            //
            //textSearchString
            //
            this.textSearchString.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.textSearchString.Location = new System.Drawing.Point(86, 19);
            this.textSearchString.MaxLength = 20;
            this.textSearchString.Name = "textSearchString";
            this.textSearchString.Size = new System.Drawing.Size(267, 20);
            this.textSearchString.TabIndex = 3;
            //
            //comboSearchAs
            //
            this.comboSearchAs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboSearchAs.FormattingEnabled = true;
            this.comboSearchAs.Items.AddRange(new object[] {
			"Starts with",
			"Contains",
			"Is Exactly"
		});
            this.comboSearchAs.Location = new System.Drawing.Point(6, 18);
            this.comboSearchAs.Name = "comboSearchAs";
            this.comboSearchAs.Size = new System.Drawing.Size(74, 21);
            this.comboSearchAs.TabIndex = 2;
            //
            //buttonOK
            //
            this.buttonOK.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
            this.buttonOK.Image = My.Resources.Resources.ok_24;
            this.buttonOK.ImageAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.buttonOK.Location = new System.Drawing.Point(494, 28);
            this.buttonOK.Name = "buttonOK";
            this.buttonOK.Size = new System.Drawing.Size(100, 30);
            this.buttonOK.TabIndex = 25;
            this.buttonOK.Text = "&OK";
            //
            //FrmSearchForPartition
            //
            this.AutoScaleDimensions = new System.Drawing.SizeF(6.0f, 13.0f);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(712, 373);
            this.Controls.Add(this.gridPartition);
            this.Controls.Add(this.buttonFind);
            this.Controls.Add(this.buttonCancel);
            this.Controls.Add(this.GroupBox1);
            this.Controls.Add(this.buttonOK);
            this.Icon = (System.Drawing.Icon)resources.GetObject("$this.Icon");
            this.MinimumSize = new System.Drawing.Size(720, 400);
            this.Name = "FrmSearchForPartition";
            this.Text = "Search for Partition";
            ((System.ComponentModel.ISupportInitialize)this.gridPartition).EndInit();
            this.GroupBox1.ResumeLayout(false);
            this.GroupBox1.PerformLayout();
            this.ResumeLayout(false);
        }
        #region "My Template"

        public FrmSearchForPartition() : base()
        {
            //This call is required by the Windows Form Designer.
            InitializeComponent();

            //Add any initialization after the InitializeComponent() call
            if (_defaultInstance == null) {
                _defaultInstance = this;
            }
        }

        private static FrmSearchForPartition _defaultInstance;

        public static FrmSearchForPartition Default {
            get {
                if (_defaultInstance == null) {
                    _defaultInstance = new FrmSearchForPartition();
                    _defaultInstance.FormClosed += DefaultInstance_FormClosed;
                }

                return _defaultInstance;
            }
        }

        private static void DefaultInstance_FormClosed(object sender, System.Windows.Forms.FormClosedEventArgs e)
        {
            _defaultInstance = null;
        }
        #endregion

        public string ObjectId { get; private set; }

        public string DisplayName { get; private set; }

        public bool CancelHit { get; private set; }

        internal Infragistics.Win.UltraWinGrid.UltraGrid gridPartition;
        internal System.Windows.Forms.Button buttonFind;
        internal System.Windows.Forms.Button buttonCancel;
        internal System.Windows.Forms.GroupBox GroupBox1;
        internal System.Windows.Forms.TextBox textSearchString;
        internal System.Windows.Forms.ComboBox comboSearchAs;
        internal System.Windows.Forms.Button buttonOK;

        public void ButtonFind_Click(object sender, EventArgs e)
        {
            string sqlQuery;

            switch (this.comboSearchAs.Text.ToUpper()) {
                case "STARTS WITH":
                    sqlQuery = "SELECT Name, ObjectId FROM vw_partition WHERE fn_tolower(Name) LIKE " + "'" + this.textSearchString.Text.ToLower().Trim().QuerySafe() + "%'";
                    break;

                case "CONTAINS":
                    sqlQuery = "SELECT Name, ObjectId FROM vw_partition WHERE fn_tolower(Name) LIKE " + "'%" + this.textSearchString.Text.ToLower().Trim().QuerySafe() + "%'";
                    break;

                case "IS EXACTLY":
                    sqlQuery = "SELECT Name, ObjectId FROM vw_partition WHERE fn_tolower(Name) = " + "'" + this.textSearchString.Text.ToLower().Trim().QuerySafe() + "'";
                    break;

                default:
                    if (Debugger.IsAttached)
                        Debugger.Break();
                    MessageBox.Show("Illegal search as criteria in buttonFind_Click");
                    return;
            }

            this.Cursor = Cursors.WaitCursor;
            this.buttonCancel.Enabled = false;
            this.buttonFind.Enabled = false;
            this.buttonOK.Enabled = false;
            DataSet resultDataSet;
            var dbResult = GlobalItems.CurrentConnectionServer.DatabaseFunctions.FillDataSetBlocking(sqlQuery, out resultDataSet);
            if (!dbResult.Successful) {
                this.Cursor = Cursors.Default;
                this.buttonCancel.Enabled = true;
                this.buttonFind.Enabled = true;
                this.buttonOK.Enabled = true;
                if (Debugger.IsAttached)
                    Debugger.Break();
                MessageBox.Show("Error in find routine in buttonFind_click :" + dbResult.ToString());
                return;
            }

            this.gridPartition.DataSource = resultDataSet;

            if (this.gridPartition.Rows.Count < 1) {
                this.Cursor = Cursors.Default;
                this.buttonCancel.Enabled = true;
                this.buttonFind.Enabled = true;
                this.buttonOK.Enabled = true;
                return;
            }

            // format the display name column and hide the object id column
            try {
                this.gridPartition.DisplayLayout.Bands[0].Columns["Name"].Header.Caption = "Display Name";
                this.gridPartition.DisplayLayout.Bands[0].Columns["Name"].Header.Appearance.FontData.Bold = Infragistics.Win.DefaultableBoolean.True;
                this.gridPartition.DisplayLayout.Bands[0].Columns["Name"].PerformAutoResize();
                this.gridPartition.DisplayLayout.Bands[0].Columns["ObjectId"].Hidden = true;
            }
            catch (Exception ex) {
                if (Debugger.IsAttached)
                    Debugger.Break();
                this.Cursor = Cursors.Default;
                MessageBox.Show("Error updating grid column formats:" + ex.Message);
            }

            this.Cursor = Cursors.Default;
            this.buttonCancel.Enabled = true;
            this.buttonFind.Enabled = true;
            this.buttonOK.Enabled = true;
        }

        public void FrmSearchForPartition_Activated(object sender, EventArgs e)
        {
            this.textSearchString.Text = "";
            this.textSearchString.Focus();
            this.DisplayName = "";
            this.ObjectId = "";
            this.CancelHit = true;
        }

        public void FrmSearchForPartition_Load(object sender, EventArgs e)
        {
            // default to a starts with search
            this.comboSearchAs.SelectedIndex = 0;
        }

        public void ButtonCancel_Click(object sender, EventArgs e)
        {
            this.DisplayName = "";
            this.ObjectId = "";
            this.CancelHit = true;
            // A modal dialog that only hides leaves the other forms disabled under Mono, so it
            // ends with a result as well.
            this.DialogResult = DialogResult.Cancel;
            this.Hide();
        }

        private void ReturnSelectedPartition()
        {
            if (this.gridPartition.Rows.Count < 1) {
                MessageBox.Show("You must select a class of service first");
                return;
            }

            if (this.gridPartition.ActiveRow == null || this.gridPartition.ActiveRow.Index < 0) {
                MessageBox.Show("You must select a class of service first");
                return;
            }

            this.DisplayName = this.gridPartition.ActiveRow.Cells["Name"].Value.ToString();
            this.ObjectId = this.gridPartition.ActiveRow.Cells["ObjectId"].Value.ToString();
            this.CancelHit = false;
            this.DialogResult = DialogResult.OK;
            this.Hide();
        }

        public void GridPartition_DoubleClickRow(object sender, Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs e)
        {
            this.ReturnSelectedPartition();
        }

        public void ButtonOk_Click(object sender, EventArgs e)
        {
            this.ReturnSelectedPartition();
        }
    }
}
