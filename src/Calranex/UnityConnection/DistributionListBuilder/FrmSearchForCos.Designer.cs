using System;
using System.Collections.Generic;
using System.Drawing;
using System.Diagnostics;
using System.ComponentModel;
using System.Windows.Forms;
using Calranex.Unity.Connection;
using Calranex.UnityConnection.DistributionListBuilder;



namespace Calranex.UnityConnection.DistributionListBuilder
{
	public partial class FrmSearchForCos : System.Windows.Forms.Form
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FrmSearchForCos));
            this.textSearchString = new System.Windows.Forms.TextBox();
            this.Activated += new System.EventHandler(this.FrmSearchForCos_Activated);
            this.Load += new System.EventHandler(this.FrmSearchForCos_Load);
            this.gridCOS = new Infragistics.Win.UltraWinGrid.UltraGrid();
            this.gridCOS.DoubleClickRow += new Infragistics.Win.UltraWinGrid.DoubleClickRowEventHandler(this.GridCos_DoubleClickRow);
            this.buttonFind = new System.Windows.Forms.Button();
            this.buttonFind.Click += new System.EventHandler(this.ButtonFind_Click);
            this.buttonCancel = new System.Windows.Forms.Button();
            this.buttonCancel.Click += new System.EventHandler(this.ButtonCancel_Click);
            this.GroupBox1 = new System.Windows.Forms.GroupBox();
            this.comboSearchAs = new System.Windows.Forms.ComboBox();
            this.buttonOK = new System.Windows.Forms.Button();
            this.buttonOK.Click += new System.EventHandler(this.ButtonOk_Click);
            ((System.ComponentModel.ISupportInitialize)this.gridCOS).BeginInit();
            this.GroupBox1.SuspendLayout();
            this.SuspendLayout();
            // 
            // textSearchString
            // 
            this.textSearchString.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.textSearchString.Location = new System.Drawing.Point(86, 19);
            this.textSearchString.MaxLength = 20;
            this.textSearchString.Name = "textSearchString";
            this.textSearchString.Size = new System.Drawing.Size(267, 20);
            this.textSearchString.TabIndex = 3;
            // 
            // gridCOS
            // 
            this.gridCOS.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            Infragistics.Win.Appearance appearance1 = new Infragistics.Win.Appearance();
            appearance1.BackColor = System.Drawing.SystemColors.Window;
            appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption;
            this.gridCOS.DisplayLayout.Appearance = appearance1;
            this.gridCOS.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn;
            Infragistics.Win.UltraWinGrid.UltraGridBand band1 = new Infragistics.Win.UltraWinGrid.UltraGridBand("Band 0", -1);
            Infragistics.Win.Appearance appearance2 = new Infragistics.Win.Appearance();
            appearance2.FontData.BoldAsString = "True";
            appearance2.FontData.ItalicAsString = "True";
            band1.Header.Appearance = appearance2;
            this.gridCOS.DisplayLayout.BandsSerializer.Add(band1);
            this.gridCOS.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid;
            Infragistics.Win.Appearance appearance3 = new Infragistics.Win.Appearance();
            appearance3.FontData.BoldAsString = "True";
            appearance3.FontData.ItalicAsString = "True";
            this.gridCOS.DisplayLayout.CaptionAppearance = appearance3;
            this.gridCOS.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.False;
            Infragistics.Win.Appearance appearance4 = new Infragistics.Win.Appearance();
            appearance4.BackColor = System.Drawing.SystemColors.ActiveBorder;
            appearance4.BackColor2 = System.Drawing.SystemColors.ControlDark;
            appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
            appearance4.BorderColor = System.Drawing.SystemColors.Window;
            this.gridCOS.DisplayLayout.GroupByBox.Appearance = appearance4;
            Infragistics.Win.Appearance appearance5 = new Infragistics.Win.Appearance();
            appearance5.ForeColor = System.Drawing.SystemColors.GrayText;
            this.gridCOS.DisplayLayout.GroupByBox.BandLabelAppearance = appearance5;
            this.gridCOS.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid;
            Infragistics.Win.Appearance appearance6 = new Infragistics.Win.Appearance();
            appearance6.BackColor = System.Drawing.SystemColors.ControlLightLight;
            appearance6.BackColor2 = System.Drawing.SystemColors.Control;
            appearance6.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal;
            appearance6.ForeColor = System.Drawing.SystemColors.GrayText;
            this.gridCOS.DisplayLayout.GroupByBox.PromptAppearance = appearance6;
            this.gridCOS.DisplayLayout.MaxColScrollRegions = 1;
            this.gridCOS.DisplayLayout.MaxRowScrollRegions = 1;
            Infragistics.Win.Appearance appearance7 = new Infragistics.Win.Appearance();
            appearance7.BorderColor = System.Drawing.Color.Silver;
            appearance7.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter;
            this.gridCOS.DisplayLayout.Override.ActiveCellAppearance = appearance7;
            Infragistics.Win.Appearance appearance8 = new Infragistics.Win.Appearance();
            appearance8.BackColor = System.Drawing.SystemColors.Highlight;
            appearance8.ForeColor = System.Drawing.SystemColors.HighlightText;
            this.gridCOS.DisplayLayout.Override.ActiveRowAppearance = appearance8;
            this.gridCOS.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No;
            this.gridCOS.DisplayLayout.Override.AllowColMoving = Infragistics.Win.UltraWinGrid.AllowColMoving.NotAllowed;
            this.gridCOS.DisplayLayout.Override.AllowColSizing = Infragistics.Win.UltraWinGrid.AllowColSizing.Free;
            this.gridCOS.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False;
            this.gridCOS.DisplayLayout.Override.AllowRowFiltering = Infragistics.Win.DefaultableBoolean.False;
            this.gridCOS.DisplayLayout.Override.AllowRowSummaries = Infragistics.Win.UltraWinGrid.AllowRowSummaries.False;
            this.gridCOS.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False;
            this.gridCOS.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted;
            this.gridCOS.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted;
            Infragistics.Win.Appearance appearance9 = new Infragistics.Win.Appearance();
            appearance9.BackColor = System.Drawing.SystemColors.Window;
            this.gridCOS.DisplayLayout.Override.CardAreaAppearance = appearance9;
            Infragistics.Win.Appearance appearance10 = new Infragistics.Win.Appearance();
            appearance10.BorderColor = System.Drawing.Color.Silver;
            appearance10.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter;
            this.gridCOS.DisplayLayout.Override.CellAppearance = appearance10;
            this.gridCOS.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText;
            this.gridCOS.DisplayLayout.Override.CellPadding = 0;
            this.gridCOS.DisplayLayout.Override.ColumnSizingArea = Infragistics.Win.UltraWinGrid.ColumnSizingArea.EntireColumn;
            Infragistics.Win.Appearance appearance11 = new Infragistics.Win.Appearance();
            appearance11.BackColor = System.Drawing.SystemColors.Control;
            appearance11.BackColor2 = System.Drawing.SystemColors.ControlDark;
            appearance11.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element;
            appearance11.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal;
            appearance11.BorderColor = System.Drawing.SystemColors.Window;
            this.gridCOS.DisplayLayout.Override.GroupByRowAppearance = appearance11;
            Infragistics.Win.Appearance appearance12 = new Infragistics.Win.Appearance();
            appearance12.TextHAlignAsString = "Left";
            this.gridCOS.DisplayLayout.Override.HeaderAppearance = appearance12;
            this.gridCOS.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti;
            this.gridCOS.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand;
            this.gridCOS.DisplayLayout.Override.MergedCellStyle = Infragistics.Win.UltraWinGrid.MergedCellStyle.Always;
            Infragistics.Win.Appearance appearance13 = new Infragistics.Win.Appearance();
            appearance13.BackColor = System.Drawing.SystemColors.Window;
            appearance13.BorderColor = System.Drawing.Color.Silver;
            this.gridCOS.DisplayLayout.Override.RowAppearance = appearance13;
            this.gridCOS.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False;
            this.gridCOS.DisplayLayout.Override.RowSizing = Infragistics.Win.UltraWinGrid.RowSizing.Fixed;
            this.gridCOS.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.None;
            this.gridCOS.DisplayLayout.Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None;
            this.gridCOS.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Single;
            this.gridCOS.DisplayLayout.Override.SupportDataErrorInfo = Infragistics.Win.UltraWinGrid.SupportDataErrorInfo.None;
            Infragistics.Win.Appearance appearance14 = new Infragistics.Win.Appearance();
            appearance14.BackColor = System.Drawing.SystemColors.ControlLight;
            this.gridCOS.DisplayLayout.Override.TemplateAddRowAppearance = appearance14;
            this.gridCOS.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill;
            this.gridCOS.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate;
            this.gridCOS.Location = new System.Drawing.Point(12, 74);
            this.gridCOS.Name = "gridCOS";
            this.gridCOS.Size = new System.Drawing.Size(688, 280);
            this.gridCOS.TabIndex = 22;
            this.gridCOS.Text = "UltraGrid1";
            // 
            // buttonFind
            // 
            this.buttonFind.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.buttonFind.Image = My.Resources.Resources.binoculares_24;
            this.buttonFind.ImageAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.buttonFind.Location = new System.Drawing.Point(388, 25);
            this.buttonFind.Name = "buttonFind";
            this.buttonFind.Size = new System.Drawing.Size(100, 30);
            this.buttonFind.TabIndex = 19;
            this.buttonFind.Text = "&Search";
            // 
            // buttonCancel
            // 
            this.buttonCancel.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.buttonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.buttonCancel.Image = My.Resources.Resources.x_24;
            this.buttonCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.buttonCancel.Location = new System.Drawing.Point(600, 25);
            this.buttonCancel.Name = "buttonCancel";
            this.buttonCancel.Size = new System.Drawing.Size(100, 30);
            this.buttonCancel.TabIndex = 21;
            this.buttonCancel.Text = "&Cancel";
            // 
            // GroupBox1
            // 
            this.GroupBox1.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            this.GroupBox1.Controls.Add(this.textSearchString);
            this.GroupBox1.Controls.Add(this.comboSearchAs);
            this.GroupBox1.Location = new System.Drawing.Point(12, 12);
            this.GroupBox1.Name = "GroupBox1";
            this.GroupBox1.Size = new System.Drawing.Size(359, 47);
            this.GroupBox1.TabIndex = 23;
            this.GroupBox1.TabStop = false;
            this.GroupBox1.Text = "COS Display Name (blank string returns all)";
            // 
            // comboSearchAs
            // 
            this.comboSearchAs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboSearchAs.FormattingEnabled = true;
            this.comboSearchAs.Items.AddRange(new object[] { "Starts with", "Contains", "Is Exactly" });
            this.comboSearchAs.Location = new System.Drawing.Point(6, 18);
            this.comboSearchAs.Name = "comboSearchAs";
            this.comboSearchAs.Size = new System.Drawing.Size(74, 21);
            this.comboSearchAs.TabIndex = 2;
            // 
            // buttonOK
            // 
            this.buttonOK.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            this.buttonOK.Image = My.Resources.Resources.ok_24;
            this.buttonOK.ImageAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.buttonOK.Location = new System.Drawing.Point(494, 25);
            this.buttonOK.Name = "buttonOK";
            this.buttonOK.Size = new System.Drawing.Size(100, 30);
            this.buttonOK.TabIndex = 20;
            this.buttonOK.Text = "&OK";
            // 
            // FrmSearchForCos
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6.0f, 13.0f);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(712, 373);
            this.Controls.Add(this.gridCOS);
            this.Controls.Add(this.buttonFind);
            this.Controls.Add(this.buttonCancel);
            this.Controls.Add(this.GroupBox1);
            this.Controls.Add(this.buttonOK);
            this.Icon = (Icon)resources.GetObject("$this.Icon");
            this.MinimumSize = new System.Drawing.Size(720, 400);
            this.Name = "FrmSearchForCos";
            this.Text = "Search for Class of Service";
            ((System.ComponentModel.ISupportInitialize)this.gridCOS).EndInit();
            this.GroupBox1.ResumeLayout(false);
            this.GroupBox1.PerformLayout();
            this.ResumeLayout(false);

        }
		internal TextBox textSearchString;
        internal Infragistics.Win.UltraWinGrid.UltraGrid gridCOS;
		internal Button buttonFind;
		internal Button buttonCancel;
		internal GroupBox GroupBox1;
		internal Button buttonOK;
		internal ComboBox comboSearchAs;
        private static FrmSearchForCos _defaultInstance;
	}
}
