using System.Windows.Forms;
using System;

namespace Calranex.UnityConnection.DistributionListBuilder
{
	public partial class Page3SelectUsers
	{
		//Form overrides dispose to clean up the component list.
		[System.Diagnostics.DebuggerNonUserCode()]
		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		//Required by the Windows Form Designer
		private System.ComponentModel.IContainer components;

		//NOTE: The following procedure is required by the Windows Form Designer
		//It can be modified using the Windows Form Designer.  
		//Do not modify it using the code editor.
		[System.Diagnostics.DebuggerStepThrough()]
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance2 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance3 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance4 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance5 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance6 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance7 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance8 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance9 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance10 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance11 = new Infragistics.Win.Appearance();
			Infragistics.Win.Appearance appearance12 = new Infragistics.Win.Appearance();
			Infragistics.Win.UltraWinDataSource.UltraDataColumn ultraDataColumn1 = new Infragistics.Win.UltraWinDataSource.UltraDataColumn("alias");
			Infragistics.Win.UltraWinDataSource.UltraDataColumn ultraDataColumn2 = new Infragistics.Win.UltraWinDataSource.UltraDataColumn("firstname");
			Infragistics.Win.UltraWinDataSource.UltraDataColumn ultraDataColumn3 = new Infragistics.Win.UltraWinDataSource.UltraDataColumn("lastname");
			Infragistics.Win.UltraWinDataSource.UltraDataColumn ultraDataColumn4 = new Infragistics.Win.UltraWinDataSource.UltraDataColumn("dtmfaccessid");
			Infragistics.Win.UltraWinDataSource.UltraDataColumn ultraDataColumn5 = new Infragistics.Win.UltraWinDataSource.UltraDataColumn("displayname");
			Infragistics.Win.UltraWinDataSource.UltraDataColumn ultraDataColumn6 = new Infragistics.Win.UltraWinDataSource.UltraDataColumn("objectid");
			Infragistics.Win.UltraWinDataSource.UltraDataColumn ultraDataColumn7 = new Infragistics.Win.UltraWinDataSource.UltraDataColumn("locationobjectid");
			this.buttonSelect = new System.Windows.Forms.Button();
			this.textGeneric = new System.Windows.Forms.TextBox();
			this.buttonAddUsersToGrid = new System.Windows.Forms.Button();
			this.comboSubscriberSelectionType = new System.Windows.Forms.ComboBox();
			this.textObjectID = new System.Windows.Forms.TextBox();
			this.gridSubscribers = new Infragistics.Win.UltraWinGrid.UltraGrid();
			this.myDataSet = new System.Data.DataSet();
			this.checkSelectAll = new System.Windows.Forms.CheckBox();
			this.OpenFileDialog1 = new System.Windows.Forms.OpenFileDialog();
			this.DataSourceCSV = new Infragistics.Win.UltraWinDataSource.UltraDataSource(this.components);
			this.textExtLow = new System.Windows.Forms.TextBox();
			this.textExtHigh = new System.Windows.Forms.TextBox();
			this.labelExtRangeTo = new System.Windows.Forms.Label();
			this.lblUsersInGrid = new System.Windows.Forms.Label();
			((System.ComponentModel.ISupportInitialize)this.gridSubscribers).BeginInit();
			((System.ComponentModel.ISupportInitialize)this.myDataSet).BeginInit();
			((System.ComponentModel.ISupportInitialize)this.DataSourceCSV).BeginInit();
			this.SuspendLayout();
			// 
			// buttonSelect
			// 
			this.buttonSelect.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
			this.buttonSelect.Image = global::Calranex.UnityConnection.DistributionListBuilder.My.Resources.Resources.binoculares_24;
			this.buttonSelect.ImageAlign = System.Drawing.ContentAlignment.MiddleRight;
			this.buttonSelect.Location = new System.Drawing.Point(523, 85);
			this.buttonSelect.Name = "buttonSelect";
			this.buttonSelect.Size = new System.Drawing.Size(100, 30);
			this.buttonSelect.TabIndex = 37;
			this.buttonSelect.Text = "&Select";
			this.buttonSelect.UseVisualStyleBackColor = true;
			this.buttonSelect.Click += new System.EventHandler(this.ButtonSelect_Click);
			// 
			// textGeneric
			// 
			this.textGeneric.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.textGeneric.Location = new System.Drawing.Point(239, 89);
			this.textGeneric.MaxLength = 120;
			this.textGeneric.Name = "textGeneric";
			this.textGeneric.Size = new System.Drawing.Size(278, 20);
			this.textGeneric.TabIndex = 36;
			// 
			// buttonAddUsersToGrid
			// 
			this.buttonAddUsersToGrid.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
			this.buttonAddUsersToGrid.Image = global::Calranex.UnityConnection.DistributionListBuilder.My.Resources.Resources.more_24;
			this.buttonAddUsersToGrid.ImageAlign = System.Drawing.ContentAlignment.MiddleRight;
			this.buttonAddUsersToGrid.Location = new System.Drawing.Point(630, 85);
			this.buttonAddUsersToGrid.Name = "buttonAddUsersToGrid";
			this.buttonAddUsersToGrid.Size = new System.Drawing.Size(100, 30);
			this.buttonAddUsersToGrid.TabIndex = 35;
			this.buttonAddUsersToGrid.Text = "&Add";
			this.buttonAddUsersToGrid.UseVisualStyleBackColor = true;
			this.buttonAddUsersToGrid.Click += new System.EventHandler(this.ButtonAddUsersToGrid_Click);
			// 
			// comboSubscriberSelectionType
			// 
			this.comboSubscriberSelectionType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.comboSubscriberSelectionType.FormattingEnabled = true;
			this.comboSubscriberSelectionType.Items.AddRange(new object[] {
            "All local users",
            "All global users",
            "Users in this class of service",
            "Users in this extension range",
            "Users in this CSV file",
            "Users associated with this phone system",
            "Users with this string in their display name",
            "Users in this public distribution list",
            "Users associated with this search partition"});
			this.comboSubscriberSelectionType.Location = new System.Drawing.Point(12, 88);
			this.comboSubscriberSelectionType.Name = "comboSubscriberSelectionType";
			this.comboSubscriberSelectionType.Size = new System.Drawing.Size(221, 21);
			this.comboSubscriberSelectionType.TabIndex = 34;
			this.comboSubscriberSelectionType.SelectedIndexChanged += new System.EventHandler(this.ComboSubscriberSelectionType_SelectedIndexChanged);
			// 
			// textObjectID
			// 
			this.textObjectID.Location = new System.Drawing.Point(132, 66);
			this.textObjectID.Name = "textObjectID";
			this.textObjectID.Size = new System.Drawing.Size(101, 20);
			this.textObjectID.TabIndex = 38;
			this.textObjectID.Visible = false;
			// 
			// gridSubscribers
			// 
			this.gridSubscribers.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			appearance1.BackColor = System.Drawing.SystemColors.Window;
			appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption;
			this.gridSubscribers.DisplayLayout.Appearance = appearance1;
			this.gridSubscribers.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid;
			this.gridSubscribers.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.False;
			appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder;
			appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark;
			appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal;
			appearance2.BorderColor = System.Drawing.SystemColors.Window;
			this.gridSubscribers.DisplayLayout.GroupByBox.Appearance = appearance2;
			appearance3.ForeColor = System.Drawing.SystemColors.GrayText;
			this.gridSubscribers.DisplayLayout.GroupByBox.BandLabelAppearance = appearance3;
			this.gridSubscribers.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid;
			appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight;
			appearance4.BackColor2 = System.Drawing.SystemColors.Control;
			appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
			appearance4.ForeColor = System.Drawing.SystemColors.GrayText;
			this.gridSubscribers.DisplayLayout.GroupByBox.PromptAppearance = appearance4;
			this.gridSubscribers.DisplayLayout.MaxColScrollRegions = 1;
			this.gridSubscribers.DisplayLayout.MaxRowScrollRegions = 1;
			appearance5.BorderColor = System.Drawing.Color.Silver;
			appearance5.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter;
			this.gridSubscribers.DisplayLayout.Override.ActiveCellAppearance = appearance5;
			appearance6.BackColor = System.Drawing.SystemColors.Highlight;
			appearance6.ForeColor = System.Drawing.SystemColors.HighlightText;
			this.gridSubscribers.DisplayLayout.Override.ActiveRowAppearance = appearance6;
			this.gridSubscribers.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.False;
			this.gridSubscribers.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted;
			this.gridSubscribers.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted;
			appearance7.BackColor = System.Drawing.SystemColors.Window;
			this.gridSubscribers.DisplayLayout.Override.CardAreaAppearance = appearance7;
			appearance8.BorderColor = System.Drawing.Color.Silver;
			appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter;
			this.gridSubscribers.DisplayLayout.Override.CellAppearance = appearance8;
			this.gridSubscribers.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText;
			this.gridSubscribers.DisplayLayout.Override.CellPadding = 0;
			appearance9.BackColor = System.Drawing.SystemColors.Control;
			appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark;
			appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
			appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
			appearance9.BorderColor = System.Drawing.SystemColors.Window;
			this.gridSubscribers.DisplayLayout.Override.GroupByRowAppearance = appearance9;
			appearance10.TextHAlignAsString = "Left";
			this.gridSubscribers.DisplayLayout.Override.HeaderAppearance = appearance10;
			this.gridSubscribers.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti;
			this.gridSubscribers.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand;
			this.gridSubscribers.DisplayLayout.Override.MergedCellStyle = Infragistics.Win.UltraWinGrid.MergedCellStyle.Always;
			appearance11.BackColor = System.Drawing.SystemColors.Window;
			appearance11.BorderColor = System.Drawing.Color.Silver;
			this.gridSubscribers.DisplayLayout.Override.RowAppearance = appearance11;
			this.gridSubscribers.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False;
			this.gridSubscribers.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Single;
			appearance12.BackColor = System.Drawing.SystemColors.ControlLight;
			this.gridSubscribers.DisplayLayout.Override.TemplateAddRowAppearance = appearance12;
			this.gridSubscribers.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill;
			this.gridSubscribers.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate;
			this.gridSubscribers.Location = new System.Drawing.Point(12, 121);
			this.gridSubscribers.Name = "gridSubscribers";
			this.gridSubscribers.Size = new System.Drawing.Size(719, 276);
			this.gridSubscribers.TabIndex = 39;
			this.gridSubscribers.Text = "UltraGrid1";
			this.gridSubscribers.DoubleClickCell += new Infragistics.Win.UltraWinGrid.DoubleClickCellEventHandler(this.GridSubscribers_DoubleClickCell);
			// 
			// myDataSet
			// 
			this.myDataSet.DataSetName = "NewDataSet";
			// 
			// checkSelectAll
			// 
			this.checkSelectAll.AutoSize = true;
			this.checkSelectAll.Location = new System.Drawing.Point(239, 66);
			this.checkSelectAll.Name = "checkSelectAll";
			this.checkSelectAll.Size = new System.Drawing.Size(15, 14);
			this.checkSelectAll.TabIndex = 40;
			this.checkSelectAll.UseVisualStyleBackColor = true;
			this.checkSelectAll.Visible = false;
			this.checkSelectAll.CheckedChanged += new System.EventHandler(this.CheckSelectAll_CheckedChanged);
			// 
			// OpenFileDialog1
			// 
			this.OpenFileDialog1.FileName = "OpenFileDialog1";
			// 
			// DataSourceCSV
			// 
			this.DataSourceCSV.AllowAdd = false;
			this.DataSourceCSV.AllowDelete = false;
			this.DataSourceCSV.Band.AllowAdd = Infragistics.Win.DefaultableBoolean.False;
			this.DataSourceCSV.Band.AllowDelete = Infragistics.Win.DefaultableBoolean.False;
			ultraDataColumn1.ReadOnly = Infragistics.Win.DefaultableBoolean.True;
			ultraDataColumn2.ReadOnly = Infragistics.Win.DefaultableBoolean.True;
			ultraDataColumn3.ReadOnly = Infragistics.Win.DefaultableBoolean.True;
			ultraDataColumn4.ReadOnly = Infragistics.Win.DefaultableBoolean.True;
			ultraDataColumn5.ReadOnly = Infragistics.Win.DefaultableBoolean.True;
			ultraDataColumn6.ReadOnly = Infragistics.Win.DefaultableBoolean.True;
			ultraDataColumn7.ReadOnly = Infragistics.Win.DefaultableBoolean.True;
			this.DataSourceCSV.Band.Columns.AddRange(new object[] {
            ultraDataColumn1,
            ultraDataColumn2,
            ultraDataColumn3,
            ultraDataColumn4,
            ultraDataColumn5,
            ultraDataColumn6,
            ultraDataColumn7});
			// 
			// textExtLow
			// 
			this.textExtLow.Location = new System.Drawing.Point(239, 88);
			this.textExtLow.MaxLength = 20;
			this.textExtLow.Name = "textExtLow";
			this.textExtLow.Size = new System.Drawing.Size(121, 20);
			this.textExtLow.TabIndex = 41;
			this.textExtLow.Visible = false;
			// 
			// textExtHigh
			// 
			this.textExtHigh.Location = new System.Drawing.Point(388, 88);
			this.textExtHigh.MaxLength = 20;
			this.textExtHigh.Name = "textExtHigh";
			this.textExtHigh.Size = new System.Drawing.Size(129, 20);
			this.textExtHigh.TabIndex = 42;
			this.textExtHigh.Visible = false;
			// 
			// labelExtRangeTo
			// 
			this.labelExtRangeTo.AutoSize = true;
			this.labelExtRangeTo.Location = new System.Drawing.Point(366, 91);
			this.labelExtRangeTo.Name = "labelExtRangeTo";
			this.labelExtRangeTo.Size = new System.Drawing.Size(16, 13);
			this.labelExtRangeTo.TabIndex = 43;
			this.labelExtRangeTo.Text = "to";
			this.labelExtRangeTo.Visible = false;
			// 
			// lblUsersInGrid
			// 
			this.lblUsersInGrid.Anchor = System.Windows.Forms.AnchorStyles.None;
			this.lblUsersInGrid.AutoSize = true;
			this.lblUsersInGrid.Location = new System.Drawing.Point(15, 388);
			this.lblUsersInGrid.Name = "lblUsersInGrid";
			this.lblUsersInGrid.Size = new System.Drawing.Size(77, 13);
			this.lblUsersInGrid.TabIndex = 45;
			this.lblUsersInGrid.Text = "Users in grid: 0";
			// 
			// Page3SelectUsers
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.ClientSize = new System.Drawing.Size(743, 456);
			this.Controls.Add(this.lblUsersInGrid);
			this.Controls.Add(this.labelExtRangeTo);
			this.Controls.Add(this.textExtHigh);
			this.Controls.Add(this.textExtLow);
			this.Controls.Add(this.checkSelectAll);
			this.Controls.Add(this.gridSubscribers);
			this.Controls.Add(this.textObjectID);
			this.Controls.Add(this.buttonSelect);
			this.Controls.Add(this.textGeneric);
			this.Controls.Add(this.buttonAddUsersToGrid);
			this.Controls.Add(this.comboSubscriberSelectionType);
			this.Name = "Page3SelectUsers";
			this.Activated += new System.EventHandler(this.Page3_SelectUsers_Activated);
			this.Load += new System.EventHandler(this.Page3SelectUsers_Load);
			this.Resize += new System.EventHandler(this.Page3SelectUsers_Resize);
			this.Controls.SetChildIndex(this.comboSubscriberSelectionType, 0);
			this.Controls.SetChildIndex(this.buttonAddUsersToGrid, 0);
			this.Controls.SetChildIndex(this.textGeneric, 0);
			this.Controls.SetChildIndex(this.buttonSelect, 0);
			this.Controls.SetChildIndex(this.textObjectID, 0);
			this.Controls.SetChildIndex(this.gridSubscribers, 0);
			this.Controls.SetChildIndex(this.checkSelectAll, 0);
			this.Controls.SetChildIndex(this.textExtLow, 0);
			this.Controls.SetChildIndex(this.textExtHigh, 0);
			this.Controls.SetChildIndex(this.labelExtRangeTo, 0);
			this.Controls.SetChildIndex(this.lblUsersInGrid, 0);
			((System.ComponentModel.ISupportInitialize)this.gridSubscribers).EndInit();
			((System.ComponentModel.ISupportInitialize)this.myDataSet).EndInit();
			((System.ComponentModel.ISupportInitialize)this.DataSourceCSV).EndInit();
			this.ResumeLayout(false);
			this.PerformLayout();

		}
		internal Button buttonSelect;
		internal TextBox textGeneric;
		internal Button buttonAddUsersToGrid;
		internal ComboBox comboSubscriberSelectionType;
		internal TextBox textObjectID;
		internal Infragistics.Win.UltraWinGrid.UltraGrid gridSubscribers;
		internal CheckBox checkSelectAll;
		internal OpenFileDialog OpenFileDialog1;
		internal Infragistics.Win.UltraWinDataSource.UltraDataSource DataSourceCSV;
		internal TextBox textExtLow;
		internal TextBox textExtHigh;
		internal Label labelExtRangeTo;
		internal System.Data.DataSet myDataSet;
		internal Label lblUsersInGrid;
	}
}
