using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Win.UltraWinGrid;
using Infragistics.Win;

namespace Calranex.UnityConnection.DistributionListBuilder
{
    partial class FrmSearchForDl 
    {
        //Form overrides dispose to clean up the component list.
        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components != null)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        //Required by the Windows Form Designer
        private System.ComponentModel.Container components = null;

        //NOTE: The following procedure is required by the Windows Form Designer
        //It can be modified using the Windows Form Designer.  
        //Do not modify it using the code editor.
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            Infragistics.Win.Appearance Appearance1 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinGrid.UltraGridBand UltraGridBand1 = new Infragistics.Win.UltraWinGrid.UltraGridBand("Band 0", -1);
            Infragistics.Win.Appearance Appearance6 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance Appearance2 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance Appearance3 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance Appearance4 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance Appearance5 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance Appearance7 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance Appearance8 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance Appearance9 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance Appearance10 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance Appearance11 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance Appearance12 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance Appearance13 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance Appearance14 = new Infragistics.Win.Appearance();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FrmSearchForDl));
            this.gridDLs = new Infragistics.Win.UltraWinGrid.UltraGrid();
            this.GroupBox1 = new System.Windows.Forms.GroupBox();
            this.textSearchString = new System.Windows.Forms.TextBox();
            this.comboSearchAs = new System.Windows.Forms.ComboBox();
            this.comboSearchBy = new System.Windows.Forms.ComboBox();
            this.buttonFind = new System.Windows.Forms.Button();
            this.buttonCancel = new System.Windows.Forms.Button();
            this.buttonOK = new System.Windows.Forms.Button();
            this.checkIncludeOnlyLocalDls = new System.Windows.Forms.CheckBox();
            ((System.ComponentModel.ISupportInitialize)(this.gridDLs)).BeginInit();
            this.GroupBox1.SuspendLayout();
            this.SuspendLayout();
            //
            //gridDLs
            //
            this.gridDLs.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            Appearance1.BackColor = SystemColors.Window;
            Appearance1.BorderColor = SystemColors.InactiveCaption;
            this.gridDLs.DisplayLayout.Appearance = Appearance1;
            this.gridDLs.DisplayLayout.AutoFitStyle = AutoFitStyle.ExtendLastColumn;
            Appearance6.FontData.BoldAsString = "True";
            Appearance6.FontData.ItalicAsString = "True";
            UltraGridBand1.Header.Appearance = Appearance6;
            this.gridDLs.DisplayLayout.BandsSerializer.Add(UltraGridBand1);
            this.gridDLs.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid;
            Appearance2.FontData.BoldAsString = "True";
            Appearance2.FontData.ItalicAsString = "True";
            this.gridDLs.DisplayLayout.CaptionAppearance = Appearance2;
            this.gridDLs.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.False;
            Appearance3.BackColor = SystemColors.ActiveBorder;
            Appearance3.BackColor2 = SystemColors.ControlDark;
            Appearance3.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
            Appearance3.BorderColor = SystemColors.Window;
            this.gridDLs.DisplayLayout.GroupByBox.Appearance = Appearance3;
            Appearance4.ForeColor = SystemColors.GrayText;
            this.gridDLs.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance4;
            this.gridDLs.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid;
            Appearance5.BackColor = SystemColors.ControlLightLight;
            Appearance5.BackColor2 = SystemColors.Control;
            Appearance5.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal;
            Appearance5.ForeColor = SystemColors.GrayText;
            this.gridDLs.DisplayLayout.GroupByBox.PromptAppearance = Appearance5;
            this.gridDLs.DisplayLayout.MaxColScrollRegions = 1;
            this.gridDLs.DisplayLayout.MaxRowScrollRegions = 1;
            Appearance7.BorderColor = Color.Silver;
            Appearance7.TextTrimming = TextTrimming.EllipsisCharacter;
            this.gridDLs.DisplayLayout.Override.ActiveCellAppearance = Appearance7;
            Appearance8.BackColor = SystemColors.Highlight;
            Appearance8.ForeColor = SystemColors.HighlightText;
            this.gridDLs.DisplayLayout.Override.ActiveRowAppearance = Appearance8;
            this.gridDLs.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No;
            this.gridDLs.DisplayLayout.Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.NotAllowed;
            this.gridDLs.DisplayLayout.Override.AllowColSizing = Infragistics.Win.UltraWinGrid.AllowColSizing.Free;
            this.gridDLs.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False;
            this.gridDLs.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.False;
            this.gridDLs.DisplayLayout.Override.AllowRowSummaries = Infragistics.Win.UltraWinGrid.AllowRowSummaries.False;
            this.gridDLs.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False;
            this.gridDLs.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted;
            this.gridDLs.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted;
            Appearance9.BackColor = SystemColors.Window;
            this.gridDLs.DisplayLayout.Override.CardAreaAppearance = Appearance9;
            Appearance10.BorderColor = Color.Silver;
            Appearance10.TextTrimming = TextTrimming.EllipsisCharacter;
            this.gridDLs.DisplayLayout.Override.CellAppearance = Appearance10;
            this.gridDLs.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText;
            this.gridDLs.DisplayLayout.Override.CellPadding = 0;
            this.gridDLs.DisplayLayout.Override.ColumnSizingArea = Infragistics.Win.UltraWinGrid.ColumnSizingArea.EntireColumn;
            Appearance11.BackColor = SystemColors.Control;
            Appearance11.BackColor2 = SystemColors.ControlDark;
            Appearance11.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            Appearance11.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal;
            Appearance11.BorderColor = SystemColors.Window;
            this.gridDLs.DisplayLayout.Override.GroupByRowAppearance = Appearance11;
            Appearance12.TextHAlignAsString = "Left";
            this.gridDLs.DisplayLayout.Override.HeaderAppearance = Appearance12;
            this.gridDLs.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortSingle;
            this.gridDLs.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand;
            this.gridDLs.DisplayLayout.Override.MergedCellStyle = Infragistics.Win.UltraWinGrid.MergedCellStyle.Always;
            Appearance13.BackColor = SystemColors.Window;
            Appearance13.BorderColor = Color.Silver;
            this.gridDLs.DisplayLayout.Override.RowAppearance = Appearance13;
            this.gridDLs.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False;
            this.gridDLs.DisplayLayout.Override.RowSizing = Infragistics.Win.UltraWinGrid.RowSizing.Fixed;
            this.gridDLs.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.None;
            this.gridDLs.DisplayLayout.Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None;
            this.gridDLs.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Single;
            this.gridDLs.DisplayLayout.Override.SupportDataErrorInfo = Infragistics.Win.UltraWinGrid.SupportDataErrorInfo.None;
            Appearance14.BackColor = SystemColors.ControlLight;
            this.gridDLs.DisplayLayout.Override.TemplateAddRowAppearance = Appearance14;
            this.gridDLs.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToLastItem;
            this.gridDLs.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate;
            this.gridDLs.Location = new System.Drawing.Point(12, 85);
            this.gridDLs.Name = "gridDLs";
            this.gridDLs.Size = new System.Drawing.Size(688, 269);
            this.gridDLs.TabIndex = 17;
            this.gridDLs.Text = "UltraGrid1";
            this.gridDLs.DoubleClickRow += new Infragistics.Win.UltraWinGrid.DoubleClickRowEventHandler(this.GridDls_DoubleClickRow);
            //
            //GroupBox1
            //
            this.GroupBox1.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.GroupBox1.Controls.Add(this.textSearchString);
            this.GroupBox1.Controls.Add(this.comboSearchAs);
            this.GroupBox1.Controls.Add(this.comboSearchBy);
            this.GroupBox1.Location = new System.Drawing.Point(12, 12);
            this.GroupBox1.Name = "GroupBox1";
            this.GroupBox1.Size = new System.Drawing.Size(359, 47);
            this.GroupBox1.TabIndex = 18;
            this.GroupBox1.TabStop = false;
            this.GroupBox1.Text = "Search by (blank string returns all rows)";
            //
            //textSearchString
            //
            this.textSearchString.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.textSearchString.Location = new System.Drawing.Point(205, 19);
            this.textSearchString.MaxLength = 20;
            this.textSearchString.Name = "textSearchString";
            this.textSearchString.Size = new System.Drawing.Size(148, 20);
            this.textSearchString.TabIndex = 3;
            //
            //comboSearchAs
            //
            this.comboSearchAs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboSearchAs.FormattingEnabled = true;
            this.comboSearchAs.Items.AddRange(new object[] {
			"Starts with",
			"Contains",
			"Is Exactly"});
            this.comboSearchAs.Location = new System.Drawing.Point(125, 19);
            this.comboSearchAs.Name = "comboSearchAs";
            this.comboSearchAs.Size = new System.Drawing.Size(74, 21);
            this.comboSearchAs.TabIndex = 2;
            //
            //comboSearchBy
            //
            this.comboSearchBy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboSearchBy.FormattingEnabled = true;
            this.comboSearchBy.Items.AddRange(new object[] {
			"Alias",
			"Display Name",
			"Extension"});
            this.comboSearchBy.Location = new System.Drawing.Point(6, 19);
            this.comboSearchBy.Name = "comboSearchBy";
            this.comboSearchBy.Size = new System.Drawing.Size(113, 21);
            this.comboSearchBy.TabIndex = 1;
            //
            //buttonFind
            //
            this.buttonFind.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.buttonFind.Image = global::Calranex.UnityConnection.DistributionListBuilder.My.Resources.Resources.binoculares_24;
            this.buttonFind.ImageAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.buttonFind.Location = new System.Drawing.Point(388, 25);
            this.buttonFind.Name = "buttonFind";
            this.buttonFind.Size = new System.Drawing.Size(100, 30);
            this.buttonFind.TabIndex = 14;
            this.buttonFind.Text = "&Search";
            this.buttonFind.Click += new System.EventHandler(this.ButtonFind_Click);
            //
            //buttonCancel
            //
            this.buttonCancel.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.buttonCancel.Image = global::Calranex.UnityConnection.DistributionListBuilder.My.Resources.Resources.x_24;
            this.buttonCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.buttonCancel.Location = new System.Drawing.Point(600, 25);
            this.buttonCancel.Name = "buttonCancel";
            this.buttonCancel.Size = new System.Drawing.Size(100, 30);
            this.buttonCancel.TabIndex = 16;
            this.buttonCancel.Text = "&Cancel";
            this.buttonCancel.Click += new System.EventHandler(this.ButtonCancel_Click);
            //
            //buttonOK
            //
            this.buttonOK.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.buttonOK.Image = global::Calranex.UnityConnection.DistributionListBuilder.My.Resources.Resources.ok_24;
            this.buttonOK.ImageAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.buttonOK.Location = new System.Drawing.Point(494, 25);
            this.buttonOK.Name = "buttonOK";
            this.buttonOK.Size = new System.Drawing.Size(100, 30);
            this.buttonOK.TabIndex = 15;
            this.buttonOK.Text = "&OK";
            this.buttonOK.Click += new System.EventHandler(this.ButtonOk_Click);
            //
            //checkIncludeOnlyLocalDls
            //
            this.checkIncludeOnlyLocalDls.AutoSize = true;
            this.checkIncludeOnlyLocalDls.Checked = true;
            this.checkIncludeOnlyLocalDls.CheckState = System.Windows.Forms.CheckState.Checked;
            this.checkIncludeOnlyLocalDls.Location = new System.Drawing.Point(18, 62);
            this.checkIncludeOnlyLocalDls.Name = "checkIncludeOnlyLocalDls";
            this.checkIncludeOnlyLocalDls.Size = new System.Drawing.Size(181, 17);
            this.checkIncludeOnlyLocalDls.TabIndex = 19;
            this.checkIncludeOnlyLocalDls.Text = "Include only local distribution lists";
            this.checkIncludeOnlyLocalDls.UseVisualStyleBackColor = true;
            //
            //FrmSearchForDl
            //
            this.AutoScaleDimensions = new System.Drawing.SizeF(6.0f, 13.0f);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(712, 373);
            this.Controls.Add(this.checkIncludeOnlyLocalDls);
            this.Controls.Add(this.gridDLs);
            this.Controls.Add(this.GroupBox1);
            this.Controls.Add(this.buttonFind);
            this.Controls.Add(this.buttonCancel);
            this.Controls.Add(this.buttonOK);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MinimumSize = new System.Drawing.Size(720, 400);
            this.Name = "FrmSearchForDl";
            this.Text = "Search for Distribution List";
            this.Activated += new System.EventHandler(this.FrmSearchForDl_Activated);
            this.Load += new System.EventHandler(this.FrmSearchForDl_Load);
            ((System.ComponentModel.ISupportInitialize)(this.gridDLs)).EndInit();
            this.GroupBox1.ResumeLayout(false);
            this.GroupBox1.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
        internal UltraGrid gridDLs;
        internal GroupBox GroupBox1;
        internal TextBox textSearchString;
        internal ComboBox comboSearchAs;
        internal ComboBox comboSearchBy;
        internal Button buttonFind;
        internal Button buttonCancel;
        internal Button buttonOK;
        private CheckBox checkIncludeOnlyLocalDls;
    }
}
