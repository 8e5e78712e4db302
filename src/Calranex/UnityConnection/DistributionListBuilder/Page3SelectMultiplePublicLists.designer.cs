using System;
using Infragistics.Win.UltraWinGrid;
using Infragistics.Win.UltraWinDataSource;
using System.Data;
using System.Diagnostics;
using System.Windows.Forms;


namespace Calranex.UnityConnection.DistributionListBuilder
{
    public partial class Page3SelectMultiplePublicLists : FrmWizardPageBase
    {
        internal Infragistics.Win.UltraWinGrid.UltraGrid gridLists;
        internal System.Windows.Forms.OpenFileDialog OpenFileDialog1;
        internal Infragistics.Win.UltraWinDataSource.UltraDataSource DataSourceCSV;
        internal System.Data.DataSet myDataSet;
        internal System.Windows.Forms.Label lblUsersInGrid;
        internal System.Windows.Forms.CheckBox checkSelectAll;
        internal System.Windows.Forms.Button buttonReloadData;
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.CheckBox checkIncludeOnlyLocalLists;
        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            Infragistics.Win.Appearance Appearance1 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance Appearance2 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance Appearance3 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance Appearance4 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance Appearance5 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance Appearance6 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance Appearance7 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance Appearance8 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance Appearance9 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance Appearance10 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance Appearance11 = new Infragistics.Win.Appearance();
            Infragistics.Win.Appearance Appearance12 = new Infragistics.Win.Appearance();
            Infragistics.Win.UltraWinDataSource.UltraDataColumn UltraDataColumn1 = new Infragistics.Win.UltraWinDataSource.UltraDataColumn("alias");
            Infragistics.Win.UltraWinDataSource.UltraDataColumn UltraDataColumn2 = new Infragistics.Win.UltraWinDataSource.UltraDataColumn("dtmfaccessid");
            Infragistics.Win.UltraWinDataSource.UltraDataColumn UltraDataColumn3 = new Infragistics.Win.UltraWinDataSource.UltraDataColumn("displayname");
            Infragistics.Win.UltraWinDataSource.UltraDataColumn UltraDataColumn4 = new Infragistics.Win.UltraWinDataSource.UltraDataColumn("objectid");
            Infragistics.Win.UltraWinDataSource.UltraDataColumn UltraDataColumn5 = new Infragistics.Win.UltraWinDataSource.UltraDataColumn("locationobjectid");
            this.gridLists = new Infragistics.Win.UltraWinGrid.UltraGrid();
            this.myDataSet = new System.Data.DataSet();
            this.OpenFileDialog1 = new System.Windows.Forms.OpenFileDialog();
            this.DataSourceCSV = new Infragistics.Win.UltraWinDataSource.UltraDataSource(this.components);
            this.lblUsersInGrid = new System.Windows.Forms.Label();
            this.checkSelectAll = new System.Windows.Forms.CheckBox();
            this.buttonReloadData = new System.Windows.Forms.Button();
            this.checkIncludeOnlyLocalLists = new System.Windows.Forms.CheckBox();
            ((System.ComponentModel.ISupportInitialize)this.gridLists).BeginInit();
            ((System.ComponentModel.ISupportInitialize)this.myDataSet).BeginInit();
            ((System.ComponentModel.ISupportInitialize)this.DataSourceCSV).BeginInit();
            this.SuspendLayout();
            //
            //gridLists
            //
            this.gridLists.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            Appearance1.BackColor = System.Drawing.SystemColors.Window;
            Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption;
            this.gridLists.DisplayLayout.Appearance = Appearance1;
            this.gridLists.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid;
            this.gridLists.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.False;
            Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder;
            Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark;
            Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
            Appearance2.BorderColor = System.Drawing.SystemColors.Window;
            this.gridLists.DisplayLayout.GroupByBox.Appearance = Appearance2;
            Appearance3.ForeColor = System.Drawing.SystemColors.GrayText;
            this.gridLists.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3;
            this.gridLists.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid;
            Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight;
            Appearance4.BackColor2 = System.Drawing.SystemColors.Control;
            Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal;
            Appearance4.ForeColor = System.Drawing.SystemColors.GrayText;
            this.gridLists.DisplayLayout.GroupByBox.PromptAppearance = Appearance4;
            this.gridLists.DisplayLayout.MaxColScrollRegions = 1;
            this.gridLists.DisplayLayout.MaxRowScrollRegions = 1;
            Appearance5.BorderColor = System.Drawing.Color.Silver;
            Appearance5.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter;
            this.gridLists.DisplayLayout.Override.ActiveCellAppearance = Appearance5;
            Appearance6.BackColor = System.Drawing.SystemColors.Highlight;
            Appearance6.ForeColor = System.Drawing.SystemColors.HighlightText;
            this.gridLists.DisplayLayout.Override.ActiveRowAppearance = Appearance6;
            this.gridLists.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.False;
            this.gridLists.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted;
            this.gridLists.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted;
            Appearance7.BackColor = System.Drawing.SystemColors.Window;
            this.gridLists.DisplayLayout.Override.CardAreaAppearance = Appearance7;
            Appearance8.BorderColor = System.Drawing.Color.Silver;
            Appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter;
            this.gridLists.DisplayLayout.Override.CellAppearance = Appearance8;
            this.gridLists.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect;
            this.gridLists.DisplayLayout.Override.CellPadding = 0;
            Appearance9.BackColor = System.Drawing.SystemColors.Control;
            Appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark;
            Appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal;
            Appearance9.BorderColor = System.Drawing.SystemColors.Window;
            this.gridLists.DisplayLayout.Override.GroupByRowAppearance = Appearance9;
            Appearance10.TextHAlignAsString = "Left";
            this.gridLists.DisplayLayout.Override.HeaderAppearance = Appearance10;
            this.gridLists.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti;
            this.gridLists.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand;
            this.gridLists.DisplayLayout.Override.MergedCellStyle = Infragistics.Win.UltraWinGrid.MergedCellStyle.OnlyWhenSorted;
            Appearance11.BackColor = System.Drawing.SystemColors.Window;
            Appearance11.BorderColor = System.Drawing.Color.Silver;
            this.gridLists.DisplayLayout.Override.RowAppearance = Appearance11;
            this.gridLists.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False;
            this.gridLists.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Single;
            Appearance12.BackColor = System.Drawing.SystemColors.ControlLight;
            this.gridLists.DisplayLayout.Override.TemplateAddRowAppearance = Appearance12;
            this.gridLists.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill;
            this.gridLists.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate;
            this.gridLists.Location = new System.Drawing.Point(12, 88);
            this.gridLists.Name = "gridLists";
            this.gridLists.Size = new System.Drawing.Size(777, 309);
            this.gridLists.TabIndex = 39;
            this.gridLists.Text = "UltraGrid1";
            this.gridLists.DoubleClickCell += new Infragistics.Win.UltraWinGrid.DoubleClickCellEventHandler(this.GridLists_DoubleClickCell);
            //
            //myDataSet
            //
            this.myDataSet.DataSetName = "NewDataSet";
            //
            //OpenFileDialog1
            //
            this.OpenFileDialog1.FileName = "OpenFileDialog1";
            //
            //DataSourceCSV
            //
            this.DataSourceCSV.AllowAdd = false;
            this.DataSourceCSV.AllowDelete = false;
            this.DataSourceCSV.Band.AllowAdd = Infragistics.Win.DefaultableBoolean.False;
            this.DataSourceCSV.Band.AllowDelete = Infragistics.Win.DefaultableBoolean.False;
            UltraDataColumn1.ReadOnly = Infragistics.Win.DefaultableBoolean.True;
            UltraDataColumn2.ReadOnly = Infragistics.Win.DefaultableBoolean.True;
            UltraDataColumn3.ReadOnly = Infragistics.Win.DefaultableBoolean.True;
            UltraDataColumn4.ReadOnly = Infragistics.Win.DefaultableBoolean.True;
            UltraDataColumn5.ReadOnly = Infragistics.Win.DefaultableBoolean.True;
            this.DataSourceCSV.Band.Columns.AddRange(new object[] {
				UltraDataColumn1,
				UltraDataColumn2,
				UltraDataColumn3,
				UltraDataColumn4,
				UltraDataColumn5});
            //
            //lblUsersInGrid
            //
            this.lblUsersInGrid.Anchor = System.Windows.Forms.AnchorStyles.None;
            this.lblUsersInGrid.AutoSize = true;
            this.lblUsersInGrid.Location = new System.Drawing.Point(44, 388);
            this.lblUsersInGrid.Name = "lblUsersInGrid";
            this.lblUsersInGrid.Size = new System.Drawing.Size(77, 13);
            this.lblUsersInGrid.TabIndex = 45;
            this.lblUsersInGrid.Text = "Users in grid: 0";
            //
            //checkSelectAll
            //
            this.checkSelectAll.AutoSize = true;
            this.checkSelectAll.Location = new System.Drawing.Point(150, 61);
            this.checkSelectAll.Name = "checkSelectAll";
            this.checkSelectAll.Size = new System.Drawing.Size(15, 14);
            this.checkSelectAll.TabIndex = 46;
            this.checkSelectAll.UseVisualStyleBackColor = true;
            this.checkSelectAll.Visible = false;
            this.checkSelectAll.CheckedChanged += new System.EventHandler(this.CheckSelectAll_CheckedChanged);
            //
            //buttonReloadData
            //
            this.buttonReloadData.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
            this.buttonReloadData.Image = My.Resources.Resources.refresh_24;
            this.buttonReloadData.ImageAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.buttonReloadData.Location = new System.Drawing.Point(712, 61);
            this.buttonReloadData.Name = "buttonReloadData";
            this.buttonReloadData.Size = new System.Drawing.Size(77, 27);
            this.buttonReloadData.TabIndex = 47;
            this.buttonReloadData.Text = " &Reload";
            this.buttonReloadData.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.buttonReloadData.UseVisualStyleBackColor = true;
            this.buttonReloadData.Click += new System.EventHandler(this.ButtonReloadData_Click);
            //
            //checkIncludeOnlyLocalLists
            //
            this.checkIncludeOnlyLocalLists.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
            this.checkIncludeOnlyLocalLists.AutoSize = true;
            this.checkIncludeOnlyLocalLists.Checked = true;
            this.checkIncludeOnlyLocalLists.CheckState = System.Windows.Forms.CheckState.Checked;
            this.checkIncludeOnlyLocalLists.Location = new System.Drawing.Point(525, 65);
            this.checkIncludeOnlyLocalLists.Name = "checkIncludeOnlyLocalLists";
            this.checkIncludeOnlyLocalLists.Size = new System.Drawing.Size(181, 17);
            this.checkIncludeOnlyLocalLists.TabIndex = 48;
            this.checkIncludeOnlyLocalLists.Text = "Include only local distribution lists";
            this.checkIncludeOnlyLocalLists.UseVisualStyleBackColor = true;
            //
            //Page3_SelectMultipleLists
            //
            this.AutoScaleDimensions = new System.Drawing.SizeF(6.0F, 13.0F);
            this.ClientSize = new System.Drawing.Size(801, 456);
            this.Controls.Add(this.checkIncludeOnlyLocalLists);
            this.Controls.Add(this.buttonReloadData);
            this.Controls.Add(this.checkSelectAll);
            this.Controls.Add(this.lblUsersInGrid);
            this.Controls.Add(this.gridLists);
            this.Name = "Page3SelectMultiplePublicLists";
            this.Activated += new System.EventHandler(this.Page3_SelectMultiplePublicLists_Activated);
            this.Load += new System.EventHandler(this.Page3SelectMultiplePublicLists_Load);
            this.Shown += new System.EventHandler(this.Page3SelectMultiplePublicLists_Shown);
            this.Resize += new System.EventHandler(this.Page3SelectMultiplePublicLists_Resize);
            this.Controls.SetChildIndex(this.gridLists, 0);
            this.Controls.SetChildIndex(this.lblUsersInGrid, 0);
            this.Controls.SetChildIndex(this.checkSelectAll, 0);
            this.Controls.SetChildIndex(this.buttonReloadData, 0);
            this.Controls.SetChildIndex(this.checkIncludeOnlyLocalLists, 0);
            ((System.ComponentModel.ISupportInitialize)this.gridLists).EndInit();
            ((System.ComponentModel.ISupportInitialize)this.myDataSet).EndInit();
            ((System.ComponentModel.ISupportInitialize)this.DataSourceCSV).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
