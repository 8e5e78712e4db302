namespace Calranex.UnityConnection.DistributionListBuilder
{
	partial class Page2ChooseList
	{
		//Required by the Windows Form Designer
		private System.ComponentModel.IContainer components = null;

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

		//NOTE: The following procedure is required by the Windows Form Designer
		//It can be modified using the Windows Form Designer.
		//Do not modify it using the code editor.
		[System.Diagnostics.DebuggerStepThrough()]
		private void InitializeComponent()
		{
			Infragistics.Win.UltraWinTabControl.UltraTab UltraTab1 = new Infragistics.Win.UltraWinTabControl.UltraTab();
			Infragistics.Win.UltraWinTabControl.UltraTab UltraTab2 = new Infragistics.Win.UltraWinTabControl.UltraTab();
			Infragistics.Win.UltraWinTabControl.UltraTab UltraTab3 = new Infragistics.Win.UltraWinTabControl.UltraTab();
			Infragistics.Win.UltraWinTabControl.UltraTab UltraTab4 = new Infragistics.Win.UltraWinTabControl.UltraTab();
			this.UltraTabPageControl1 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
			this.Label11 = new System.Windows.Forms.Label();
			this.comboNewDLPartition = new System.Windows.Forms.ComboBox();
			this.checkAllowRemoteAddressing = new System.Windows.Forms.CheckBox();
			this.checkAllowVPIMContacts = new System.Windows.Forms.CheckBox();
			this.buttonNewDLCreate = new System.Windows.Forms.Button();
			this.textNewDLObjectId = new System.Windows.Forms.TextBox();
			this.textNewDLAlias = new System.Windows.Forms.TextBox();
			this.Label8 = new System.Windows.Forms.Label();
			this.textNewDLExtension = new System.Windows.Forms.TextBox();
			this.textNewDLDisplayName = new System.Windows.Forms.TextBox();
			this.Label9 = new System.Windows.Forms.Label();
			this.Label10 = new System.Windows.Forms.Label();
			this.UltraTabPageControl2 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
			this.textDLAlias = new System.Windows.Forms.TextBox();
			this.Label3 = new System.Windows.Forms.Label();
			this.textDLObjectId = new System.Windows.Forms.TextBox();
			this.textDLExtension = new System.Windows.Forms.TextBox();
			this.textDLDisplayName = new System.Windows.Forms.TextBox();
			this.Label2 = new System.Windows.Forms.Label();
			this.Label1 = new System.Windows.Forms.Label();
			this.buttonFindDL = new System.Windows.Forms.Button();
			this.UltraTabPageControl3 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
			this.buttonAddNewPrivateList = new System.Windows.Forms.Button();
			this.Label7 = new System.Windows.Forms.Label();
			this.comboPrivateListID = new System.Windows.Forms.ComboBox();
			this.textCallHandlerObjectID = new System.Windows.Forms.TextBox();
			this.textSubscriberAlias = new System.Windows.Forms.TextBox();
			this.Label4 = new System.Windows.Forms.Label();
			this.textSubscriberObjectID = new System.Windows.Forms.TextBox();
			this.textSubscriberExtension = new System.Windows.Forms.TextBox();
			this.textSubscriberDisplayName = new System.Windows.Forms.TextBox();
			this.Label5 = new System.Windows.Forms.Label();
			this.Label6 = new System.Windows.Forms.Label();
			this.buttonFindSubscriber = new System.Windows.Forms.Button();
			this.UltraTabPageControl4 = new Infragistics.Win.UltraWinTabControl.UltraTabPageControl();
			this.Label14 = new System.Windows.Forms.Label();
			this.buttonChooseCSVFile = new System.Windows.Forms.Button();
			this.textCSVFilePath = new System.Windows.Forms.TextBox();
			this.UltraTabControl1 = new Infragistics.Win.UltraWinTabControl.UltraTabControl();
			this.UltraTabSharedControlsPage1 = new Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage();
			this.SaveFileDialog1 = new System.Windows.Forms.SaveFileDialog();
			this.OpenFileDialog1 = new System.Windows.Forms.OpenFileDialog();
			this.UltraTabPageControl1.SuspendLayout();
			this.UltraTabPageControl2.SuspendLayout();
			this.UltraTabPageControl3.SuspendLayout();
			this.UltraTabPageControl4.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.UltraTabControl1)).BeginInit();
			this.UltraTabControl1.SuspendLayout();
			this.SuspendLayout();
			this.Load += new System.EventHandler(this.Page2ChooseList_Load);
			this.buttonFindDL.Click += new System.EventHandler(this.ButtonFindDl_Click);
			this.buttonFindSubscriber.Click += new System.EventHandler(this.ButtonFindSubscriber_Click);
			this.checkAllowVPIMContacts.CheckedChanged += new System.EventHandler(this.CheckAllowVpimContacts_CheckedChanged);
			this.textNewDLDisplayName.TextChanged += new System.EventHandler(this.TextNewDlDisplayName_TextChanged);
			this.textNewDLAlias.TextChanged += new System.EventHandler(this.TextNewDlAlias_TextChanged);
			//
			//UltraTabPageControl1
			//
			this.UltraTabPageControl1.Controls.Add(this.Label11);
			this.UltraTabPageControl1.Controls.Add(this.comboNewDLPartition);
			this.UltraTabPageControl1.Controls.Add(this.checkAllowRemoteAddressing);
			this.UltraTabPageControl1.Controls.Add(this.checkAllowVPIMContacts);
			this.UltraTabPageControl1.Controls.Add(this.buttonNewDLCreate);
			this.UltraTabPageControl1.Controls.Add(this.textNewDLObjectId);
			this.UltraTabPageControl1.Controls.Add(this.textNewDLAlias);
			this.UltraTabPageControl1.Controls.Add(this.Label8);
			this.UltraTabPageControl1.Controls.Add(this.textNewDLExtension);
			this.UltraTabPageControl1.Controls.Add(this.textNewDLDisplayName);
			this.UltraTabPageControl1.Controls.Add(this.Label9);
			this.UltraTabPageControl1.Controls.Add(this.Label10);
			this.UltraTabPageControl1.Location = new System.Drawing.Point(0, 0);
			this.UltraTabPageControl1.Name = "UltraTabPageControl1";
			this.UltraTabPageControl1.Size = new System.Drawing.Size(658, 266);
			//
			//Label11
			//
			this.Label11.AutoSize = true;
			this.Label11.Location = new System.Drawing.Point(3, 126);
			this.Label11.Name = "Label11";
			this.Label11.Size = new System.Drawing.Size(45, 13);
			this.Label11.TabIndex = 29;
			this.Label11.Text = "Partition";
			//
			//comboNewDLPartition
			//
			this.comboNewDLPartition.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.comboNewDLPartition.FormattingEnabled = true;
			this.comboNewDLPartition.Location = new System.Drawing.Point(6, 142);
			this.comboNewDLPartition.Name = "comboNewDLPartition";
			this.comboNewDLPartition.Size = new System.Drawing.Size(305, 21);
			this.comboNewDLPartition.TabIndex = 28;
			//
			//checkAllowRemoteAddressing
			//
			this.checkAllowRemoteAddressing.AutoSize = true;
			this.checkAllowRemoteAddressing.Location = new System.Drawing.Point(6, 192);
			this.checkAllowRemoteAddressing.Name = "checkAllowRemoteAddressing";
			this.checkAllowRemoteAddressing.Size = new System.Drawing.Size(214, 17);
			this.checkAllowRemoteAddressing.TabIndex = 5;
			this.checkAllowRemoteAddressing.Text = "Accept Messages from Foreign Systems";
			this.checkAllowRemoteAddressing.UseVisualStyleBackColor = true;
			//
			//checkAllowVPIMContacts
			//
			this.checkAllowVPIMContacts.AutoSize = true;
			this.checkAllowVPIMContacts.Location = new System.Drawing.Point(6, 169);
			this.checkAllowVPIMContacts.Name = "checkAllowVPIMContacts";
			this.checkAllowVPIMContacts.Size = new System.Drawing.Size(125, 17);
			this.checkAllowVPIMContacts.TabIndex = 4;
			this.checkAllowVPIMContacts.Text = "Allow VPIM Contacts";
			this.checkAllowVPIMContacts.UseVisualStyleBackColor = true;
			//
			//buttonNewDLCreate
			//
			this.buttonNewDLCreate.Image = My.Resources.Resources.more_24;
			this.buttonNewDLCreate.ImageAlign = System.Drawing.ContentAlignment.MiddleRight;
			this.buttonNewDLCreate.Location = new System.Drawing.Point(6, 215);
			this.buttonNewDLCreate.Name = "buttonNewDLCreate";
			this.buttonNewDLCreate.Size = new System.Drawing.Size(100, 30);
			this.buttonNewDLCreate.TabIndex = 6;
			this.buttonNewDLCreate.Text = "&Create";
			this.buttonNewDLCreate.UseVisualStyleBackColor = true;
			//
			//textNewDLObjectId
			//
			this.textNewDLObjectId.Location = new System.Drawing.Point(532, 25);
			this.textNewDLObjectId.Name = "textNewDLObjectId";
			this.textNewDLObjectId.ReadOnly = true;
			this.textNewDLObjectId.Size = new System.Drawing.Size(89, 20);
			this.textNewDLObjectId.TabIndex = 27;
			this.textNewDLObjectId.Visible = false;
			//
			//textNewDLAlias
			//
			this.textNewDLAlias.Location = new System.Drawing.Point(6, 64);
			this.textNewDLAlias.MaxLength = 120;
			this.textNewDLAlias.Name = "textNewDLAlias";
			this.textNewDLAlias.Size = new System.Drawing.Size(305, 20);
			this.textNewDLAlias.TabIndex = 2;
			//
			//Label8
			//
			this.Label8.AutoSize = true;
			this.Label8.Location = new System.Drawing.Point(3, 48);
			this.Label8.Name = "Label8";
			this.Label8.Size = new System.Drawing.Size(29, 13);
			this.Label8.TabIndex = 25;
			this.Label8.Text = "Alias";
			//
			//textNewDLExtension
			//
			this.textNewDLExtension.Location = new System.Drawing.Point(6, 103);
			this.textNewDLExtension.MaxLength = 40;
			this.textNewDLExtension.Name = "textNewDLExtension";
			this.textNewDLExtension.Size = new System.Drawing.Size(124, 20);
			this.textNewDLExtension.TabIndex = 3;
			//
			//textNewDLDisplayName
			//
			this.textNewDLDisplayName.Location = new System.Drawing.Point(6, 25);
			this.textNewDLDisplayName.MaxLength = 120;
			this.textNewDLDisplayName.Name = "textNewDLDisplayName";
			this.textNewDLDisplayName.Size = new System.Drawing.Size(305, 20);
			this.textNewDLDisplayName.TabIndex = 1;
			//
			//Label9
			//
			this.Label9.AutoSize = true;
			this.Label9.Location = new System.Drawing.Point(3, 87);
			this.Label9.Name = "Label9";
			this.Label9.Size = new System.Drawing.Size(99, 13);
			this.Label9.TabIndex = 22;
			this.Label9.Text = "Extension (optional)";
			//
			//Label10
			//
			this.Label10.AutoSize = true;
			this.Label10.Location = new System.Drawing.Point(3, 9);
			this.Label10.Name = "Label10";
			this.Label10.Size = new System.Drawing.Size(72, 13);
			this.Label10.TabIndex = 21;
			this.Label10.Text = "Display Name";
			//
			//UltraTabPageControl2
			//
			this.UltraTabPageControl2.Controls.Add(this.textDLAlias);
			this.UltraTabPageControl2.Controls.Add(this.Label3);
			this.UltraTabPageControl2.Controls.Add(this.textDLObjectId);
			this.UltraTabPageControl2.Controls.Add(this.textDLExtension);
			this.UltraTabPageControl2.Controls.Add(this.textDLDisplayName);
			this.UltraTabPageControl2.Controls.Add(this.Label2);
			this.UltraTabPageControl2.Controls.Add(this.Label1);
			this.UltraTabPageControl2.Controls.Add(this.buttonFindDL);
			this.UltraTabPageControl2.Location = new System.Drawing.Point(-10000, -10000);
			this.UltraTabPageControl2.Name = "UltraTabPageControl2";
			this.UltraTabPageControl2.Size = new System.Drawing.Size(658, 266);
			//
			//textDLAlias
			//
			this.textDLAlias.Location = new System.Drawing.Point(6, 80);
			this.textDLAlias.Name = "textDLAlias";
			this.textDLAlias.ReadOnly = true;
			this.textDLAlias.Size = new System.Drawing.Size(305, 20);
			this.textDLAlias.TabIndex = 12;
			//
			//Label3
			//
			this.Label3.AutoSize = true;
			this.Label3.Location = new System.Drawing.Point(3, 64);
			this.Label3.Name = "Label3";
			this.Label3.Size = new System.Drawing.Size(29, 13);
			this.Label3.TabIndex = 11;
			this.Label3.Text = "Alias";
			//
			//textDLObjectId
			//
			this.textDLObjectId.Location = new System.Drawing.Point(6, 201);
			this.textDLObjectId.Name = "textDLObjectId";
			this.textDLObjectId.ReadOnly = true;
			this.textDLObjectId.Size = new System.Drawing.Size(89, 20);
			this.textDLObjectId.TabIndex = 9;
			this.textDLObjectId.Visible = false;
			//
			//textDLExtension
			//
			this.textDLExtension.Location = new System.Drawing.Point(6, 119);
			this.textDLExtension.Name = "textDLExtension";
			this.textDLExtension.ReadOnly = true;
			this.textDLExtension.Size = new System.Drawing.Size(124, 20);
			this.textDLExtension.TabIndex = 8;
			//
			//textDLDisplayName
			//
			this.textDLDisplayName.Location = new System.Drawing.Point(6, 41);
			this.textDLDisplayName.Name = "textDLDisplayName";
			this.textDLDisplayName.ReadOnly = true;
			this.textDLDisplayName.Size = new System.Drawing.Size(305, 20);
			this.textDLDisplayName.TabIndex = 7;
			//
			//Label2
			//
			this.Label2.AutoSize = true;
			this.Label2.Location = new System.Drawing.Point(3, 103);
			this.Label2.Name = "Label2";
			this.Label2.Size = new System.Drawing.Size(53, 13);
			this.Label2.TabIndex = 6;
			this.Label2.Text = "Extension";
			//
			//Label1
			//
			this.Label1.AutoSize = true;
			this.Label1.Location = new System.Drawing.Point(3, 25);
			this.Label1.Name = "Label1";
			this.Label1.Size = new System.Drawing.Size(72, 13);
			this.Label1.TabIndex = 5;
			this.Label1.Text = "Display Name";
			//
			//buttonFindDL
			//
			this.buttonFindDL.Image = My.Resources.Resources.binoculares_24;
			this.buttonFindDL.ImageAlign = System.Drawing.ContentAlignment.MiddleRight;
			this.buttonFindDL.Location = new System.Drawing.Point(6, 145);
			this.buttonFindDL.Name = "buttonFindDL";
			this.buttonFindDL.Size = new System.Drawing.Size(100, 30);
			this.buttonFindDL.TabIndex = 7;
			this.buttonFindDL.Text = "&Search";
			this.buttonFindDL.UseVisualStyleBackColor = true;
			//
			//UltraTabPageControl3
			//
			this.UltraTabPageControl3.Controls.Add(this.buttonAddNewPrivateList);
			this.UltraTabPageControl3.Controls.Add(this.Label7);
			this.UltraTabPageControl3.Controls.Add(this.comboPrivateListID);
			this.UltraTabPageControl3.Controls.Add(this.textCallHandlerObjectID);
			this.UltraTabPageControl3.Controls.Add(this.textSubscriberAlias);
			this.UltraTabPageControl3.Controls.Add(this.Label4);
			this.UltraTabPageControl3.Controls.Add(this.textSubscriberObjectID);
			this.UltraTabPageControl3.Controls.Add(this.textSubscriberExtension);
			this.UltraTabPageControl3.Controls.Add(this.textSubscriberDisplayName);
			this.UltraTabPageControl3.Controls.Add(this.Label5);
			this.UltraTabPageControl3.Controls.Add(this.Label6);
			this.UltraTabPageControl3.Controls.Add(this.buttonFindSubscriber);
			this.UltraTabPageControl3.Location = new System.Drawing.Point(-10000, -10000);
			this.UltraTabPageControl3.Name = "UltraTabPageControl3";
			this.UltraTabPageControl3.Size = new System.Drawing.Size(658, 266);
			//
			//buttonAddNewPrivateList
			//
			this.buttonAddNewPrivateList.Enabled = false;
			this.buttonAddNewPrivateList.Image = My.Resources.Resources.more_24;
			this.buttonAddNewPrivateList.ImageAlign = System.Drawing.ContentAlignment.MiddleRight;
			this.buttonAddNewPrivateList.Location = new System.Drawing.Point(6, 230);
			this.buttonAddNewPrivateList.Name = "buttonAddNewPrivateList";
			this.buttonAddNewPrivateList.Size = new System.Drawing.Size(100, 30);
			this.buttonAddNewPrivateList.TabIndex = 24;
			this.buttonAddNewPrivateList.Text = "&Add new";
			this.buttonAddNewPrivateList.UseVisualStyleBackColor = true;
			//
			//Label7
			//
			this.Label7.AutoSize = true;
			this.Label7.Location = new System.Drawing.Point(3, 187);
			this.Label7.Name = "Label7";
			this.Label7.Size = new System.Drawing.Size(222, 13);
			this.Label7.TabIndex = 23;
			this.Label7.Text = "Existing Private List Number To Add Users To";
			//
			//comboPrivateListID
			//
			this.comboPrivateListID.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.comboPrivateListID.Enabled = false;
			this.comboPrivateListID.FormattingEnabled = true;
			this.comboPrivateListID.Location = new System.Drawing.Point(6, 203);
			this.comboPrivateListID.Name = "comboPrivateListID";
			this.comboPrivateListID.Size = new System.Drawing.Size(219, 21);
			this.comboPrivateListID.TabIndex = 9;
			//
			//textCallHandlerObjectID
			//
			this.textCallHandlerObjectID.Location = new System.Drawing.Point(340, 41);
			this.textCallHandlerObjectID.Name = "textCallHandlerObjectID";
			this.textCallHandlerObjectID.ReadOnly = true;
			this.textCallHandlerObjectID.Size = new System.Drawing.Size(89, 20);
			this.textCallHandlerObjectID.TabIndex = 21;
			this.textCallHandlerObjectID.Visible = false;
			//
			//textSubscriberAlias
			//
			this.textSubscriberAlias.Location = new System.Drawing.Point(6, 80);
			this.textSubscriberAlias.Name = "textSubscriberAlias";
			this.textSubscriberAlias.ReadOnly = true;
			this.textSubscriberAlias.Size = new System.Drawing.Size(305, 20);
			this.textSubscriberAlias.TabIndex = 20;
			//
			//Label4
			//
			this.Label4.AutoSize = true;
			this.Label4.Location = new System.Drawing.Point(3, 64);
			this.Label4.Name = "Label4";
			this.Label4.Size = new System.Drawing.Size(29, 13);
			this.Label4.TabIndex = 19;
			this.Label4.Text = "Alias";
			//
			//textSubscriberObjectID
			//
			this.textSubscriberObjectID.Location = new System.Drawing.Point(340, 67);
			this.textSubscriberObjectID.Name = "textSubscriberObjectID";
			this.textSubscriberObjectID.ReadOnly = true;
			this.textSubscriberObjectID.Size = new System.Drawing.Size(89, 20);
			this.textSubscriberObjectID.TabIndex = 18;
			this.textSubscriberObjectID.Visible = false;
			//
			//textSubscriberExtension
			//
			this.textSubscriberExtension.Location = new System.Drawing.Point(6, 119);
			this.textSubscriberExtension.Name = "textSubscriberExtension";
			this.textSubscriberExtension.ReadOnly = true;
			this.textSubscriberExtension.Size = new System.Drawing.Size(124, 20);
			this.textSubscriberExtension.TabIndex = 17;
			//
			//textSubscriberDisplayName
			//
			this.textSubscriberDisplayName.Location = new System.Drawing.Point(6, 41);
			this.textSubscriberDisplayName.Name = "textSubscriberDisplayName";
			this.textSubscriberDisplayName.ReadOnly = true;
			this.textSubscriberDisplayName.Size = new System.Drawing.Size(305, 20);
			this.textSubscriberDisplayName.TabIndex = 16;
			//
			//Label5
			//
			this.Label5.AutoSize = true;
			this.Label5.Location = new System.Drawing.Point(3, 103);
			this.Label5.Name = "Label5";
			this.Label5.Size = new System.Drawing.Size(53, 13);
			this.Label5.TabIndex = 15;
			this.Label5.Text = "Extension";
			//
			//Label6
			//
			this.Label6.AutoSize = true;
			this.Label6.Location = new System.Drawing.Point(3, 25);
			this.Label6.Name = "Label6";
			this.Label6.Size = new System.Drawing.Size(72, 13);
			this.Label6.TabIndex = 14;
			this.Label6.Text = "Display Name";
			//
			//buttonFindSubscriber
			//
			this.buttonFindSubscriber.Image = My.Resources.Resources.binoculares_24;
			this.buttonFindSubscriber.ImageAlign = System.Drawing.ContentAlignment.MiddleRight;
			this.buttonFindSubscriber.Location = new System.Drawing.Point(6, 145);
			this.buttonFindSubscriber.Name = "buttonFindSubscriber";
			this.buttonFindSubscriber.Size = new System.Drawing.Size(100, 30);
			this.buttonFindSubscriber.TabIndex = 8;
			this.buttonFindSubscriber.Text = "&Search";
			this.buttonFindSubscriber.UseVisualStyleBackColor = true;
			//
			//UltraTabPageControl4
			//
			this.UltraTabPageControl4.Controls.Add(this.Label14);
			this.UltraTabPageControl4.Controls.Add(this.buttonChooseCSVFile);
			this.UltraTabPageControl4.Controls.Add(this.textCSVFilePath);
			this.UltraTabPageControl4.Location = new System.Drawing.Point(-10000, -10000);
			this.UltraTabPageControl4.Name = "UltraTabPageControl4";
			this.UltraTabPageControl4.Size = new System.Drawing.Size(658, 266);
			//
			//Label14
			//
			this.Label14.AutoSize = true;
			this.Label14.Location = new System.Drawing.Point(3, 21);
			this.Label14.Name = "Label14";
			this.Label14.Size = new System.Drawing.Size(94, 13);
			this.Label14.TabIndex = 23;
			this.Label14.Text = "CSV File Location:";
			//
			//buttonChooseCSVFile
			//
			this.buttonChooseCSVFile.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
			this.buttonChooseCSVFile.Image = My.Resources.Resources.disk_24;
			this.buttonChooseCSVFile.ImageAlign = System.Drawing.ContentAlignment.MiddleRight;
			this.buttonChooseCSVFile.Location = new System.Drawing.Point(469, 31);
			this.buttonChooseCSVFile.Name = "buttonChooseCSVFile";
			this.buttonChooseCSVFile.Size = new System.Drawing.Size(100, 30);
			this.buttonChooseCSVFile.TabIndex = 10;
			this.buttonChooseCSVFile.Text = "Sa&ve";
			this.buttonChooseCSVFile.UseVisualStyleBackColor = true;
			//
			//textCSVFilePath
			//
			this.textCSVFilePath.Anchor = (System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right);
			this.textCSVFilePath.Location = new System.Drawing.Point(6, 37);
			this.textCSVFilePath.Name = "textCSVFilePath";
			this.textCSVFilePath.ReadOnly = true;
			this.textCSVFilePath.Size = new System.Drawing.Size(457, 20);
			this.textCSVFilePath.TabIndex = 21;
			//
			//UltraTabControl1
			//
			this.UltraTabControl1.Anchor = (System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right);
			this.UltraTabControl1.Controls.Add(this.UltraTabSharedControlsPage1);
			this.UltraTabControl1.Controls.Add(this.UltraTabPageControl1);
			this.UltraTabControl1.Controls.Add(this.UltraTabPageControl2);
			this.UltraTabControl1.Controls.Add(this.UltraTabPageControl3);
			this.UltraTabControl1.Controls.Add(this.UltraTabPageControl4);
			this.UltraTabControl1.Location = new System.Drawing.Point(12, 88);
			this.UltraTabControl1.Name = "UltraTabControl1";
			this.UltraTabControl1.SharedControlsPage = this.UltraTabSharedControlsPage1;
			this.UltraTabControl1.Size = new System.Drawing.Size(658, 266);
			this.UltraTabControl1.Style = ((Infragistics.Win.UltraWinTabControl.UltraTabControlStyle)(8));
			this.UltraTabControl1.TabIndex = 7;
			UltraTab1.TabPage = this.UltraTabPageControl1;
			UltraTab1.Text = "Add Users To new DL";
			UltraTab2.TabPage = this.UltraTabPageControl2;
			UltraTab2.Text = "Add Users to Existing DL";
			UltraTab3.TabPage = this.UltraTabPageControl3;
			UltraTab3.Text = "Add Users To Private DL";
			UltraTab4.TabPage = this.UltraTabPageControl4;
			UltraTab4.Text = "Export Users from Public DL";
			this.UltraTabControl1.Tabs.AddRange(new Infragistics.Win.UltraWinTabControl.UltraTab[] {UltraTab1, UltraTab2, UltraTab3, UltraTab4});
			//
			//UltraTabSharedControlsPage1
			//
			this.UltraTabSharedControlsPage1.Location = new System.Drawing.Point(-10000, -10000);
			this.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1";
			this.UltraTabSharedControlsPage1.Size = new System.Drawing.Size(658, 266);
			//
			//SaveFileDialog1
			//
			this.SaveFileDialog1.CheckFileExists = false;
			this.SaveFileDialog1.DefaultExt = "csv";
			this.SaveFileDialog1.Filter = "All Files|*.*";
			this.SaveFileDialog1.InitialDirectory = "c:\\";
			this.SaveFileDialog1.Title = "Select File To Export Membership Information To";
			//
			//OpenFileDialog1
			//
			this.OpenFileDialog1.FileName = "OpenFileDialog1";
			//
			//Page2ChooseList
			//
			this.AutoScaleDimensions = new System.Drawing.SizeF(6.0f, 13.0f);
			this.ClientSize = new System.Drawing.Size(682, 413);
			this.Controls.Add(this.UltraTabControl1);
			this.Name = "Page2ChooseList";
			this.Controls.SetChildIndex(this.UltraTabControl1, 0);
			this.UltraTabPageControl1.ResumeLayout(false);
			this.UltraTabPageControl1.PerformLayout();
			this.UltraTabPageControl2.ResumeLayout(false);
			this.UltraTabPageControl2.PerformLayout();
			this.UltraTabPageControl3.ResumeLayout(false);
			this.UltraTabPageControl3.PerformLayout();
			this.UltraTabPageControl4.ResumeLayout(false);
			this.UltraTabPageControl4.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.UltraTabControl1)).EndInit();
			this.UltraTabControl1.ResumeLayout(false);
			this.ResumeLayout(false);
			this.PerformLayout();
		}

		internal Infragistics.Win.UltraWinTabControl.UltraTabControl UltraTabControl1;
		internal Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage UltraTabSharedControlsPage1;
		internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl UltraTabPageControl1;
		internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl UltraTabPageControl2;
		internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl UltraTabPageControl3;
		internal Infragistics.Win.UltraWinTabControl.UltraTabPageControl UltraTabPageControl4;
		internal System.Windows.Forms.Button buttonFindDL;
		internal System.Windows.Forms.TextBox textDLObjectId;
		internal System.Windows.Forms.TextBox textDLExtension;
		internal System.Windows.Forms.TextBox textDLDisplayName;
		internal System.Windows.Forms.Label Label2;
		internal System.Windows.Forms.Label Label1;
		internal System.Windows.Forms.TextBox textDLAlias;
		internal System.Windows.Forms.Label Label3;
		internal System.Windows.Forms.TextBox textCallHandlerObjectID;
		internal System.Windows.Forms.TextBox textSubscriberAlias;
		internal System.Windows.Forms.Label Label4;
		internal System.Windows.Forms.TextBox textSubscriberObjectID;
		internal System.Windows.Forms.TextBox textSubscriberExtension;
		internal System.Windows.Forms.TextBox textSubscriberDisplayName;
		internal System.Windows.Forms.Label Label5;
		internal System.Windows.Forms.Label Label6;
		internal System.Windows.Forms.Button buttonFindSubscriber;
		internal System.Windows.Forms.ComboBox comboPrivateListID;
		internal System.Windows.Forms.Label Label7;
		internal System.Windows.Forms.TextBox textNewDLAlias;
		internal System.Windows.Forms.Label Label8;
		internal System.Windows.Forms.TextBox textNewDLExtension;
		internal System.Windows.Forms.TextBox textNewDLDisplayName;
		internal System.Windows.Forms.Label Label9;
		internal System.Windows.Forms.Label Label10;
		internal System.Windows.Forms.TextBox textNewDLObjectId;
		internal System.Windows.Forms.Button buttonNewDLCreate;
		internal System.Windows.Forms.TextBox textCSVFilePath;
		internal System.Windows.Forms.SaveFileDialog SaveFileDialog1;
		internal System.Windows.Forms.Button buttonChooseCSVFile;
		internal System.Windows.Forms.Label Label14;
		internal System.Windows.Forms.CheckBox checkAllowRemoteAddressing;
		internal System.Windows.Forms.CheckBox checkAllowVPIMContacts;
		internal System.Windows.Forms.Button buttonAddNewPrivateList;
		internal System.Windows.Forms.ComboBox comboNewDLPartition;
		internal System.Windows.Forms.Label Label11;
		internal System.Windows.Forms.OpenFileDialog OpenFileDialog1;
	}
}
