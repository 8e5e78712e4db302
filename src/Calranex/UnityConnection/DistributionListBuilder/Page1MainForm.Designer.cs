namespace Calranex.UnityConnection.DistributionListBuilder
{
	partial class Page1MainForm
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
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Page1MainForm));
			this.Splitter1 = new System.Windows.Forms.Splitter();
			this.Panel1 = new System.Windows.Forms.Panel();
			this.buttonAbout = new System.Windows.Forms.Button();
			this.buttonPrevious = new System.Windows.Forms.Button();
			this.buttonNext = new System.Windows.Forms.Button();
			this.buttonHelp = new System.Windows.Forms.Button();
			this.buttonExit = new System.Windows.Forms.Button();
			this.lblTitle = new System.Windows.Forms.Label();
			this.GroupBox1 = new System.Windows.Forms.GroupBox();
			this.radioBulkCreatePrivateLists = new System.Windows.Forms.RadioButton();
			this.radioExportPrivateListDataToCSV = new System.Windows.Forms.RadioButton();
			this.radioBulkCreatePublicLists = new System.Windows.Forms.RadioButton();
			this.radioExportPublicListDataToCSV = new System.Windows.Forms.RadioButton();
			this.radioExportUsersFromPublicDLToCSV = new System.Windows.Forms.RadioButton();
			this.radioAddUsersToPrivateDL = new System.Windows.Forms.RadioButton();
			this.radioAddUserToPublicDL = new System.Windows.Forms.RadioButton();
			this.radioCreateNewPublicDL = new System.Windows.Forms.RadioButton();
			this.textDescription = new System.Windows.Forms.TextBox();
			this.TextBox1 = new System.Windows.Forms.TextBox();
			this.PictureBox1 = new System.Windows.Forms.PictureBox();
			this.Panel1.SuspendLayout();
			this.GroupBox1.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.PictureBox1)).BeginInit();
			this.SuspendLayout();
			this.buttonExit.Click += new System.EventHandler(this.ButtonExit_Click);
			this.buttonNext.Click += new System.EventHandler(this.ButtonNext_Click);
			this.buttonAbout.Click += new System.EventHandler(this.ButtonAbout_Click);
			this.buttonHelp.Click += new System.EventHandler(this.ButtonHelp_Click);
			this.FormClosed += new System.Windows.Forms.FormClosedEventHandler(this.Page1MainForm_FormClosed);
			this.Load += new System.EventHandler(this.Page1MainForm_Load);
			//
			//Splitter1
			//
			this.Splitter1.Location = new System.Drawing.Point(0, 0);
			this.Splitter1.Name = "Splitter1";
			this.Splitter1.Size = new System.Drawing.Size(3, 428);
			this.Splitter1.TabIndex = 2;
			this.Splitter1.TabStop = false;
			//
			//Panel1
			//
			this.Panel1.Anchor = (System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right);
			this.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.Panel1.Controls.Add(this.buttonAbout);
			this.Panel1.Controls.Add(this.buttonPrevious);
			this.Panel1.Controls.Add(this.buttonNext);
			this.Panel1.Controls.Add(this.buttonHelp);
			this.Panel1.Controls.Add(this.buttonExit);
			this.Panel1.Location = new System.Drawing.Point(-2, 376);
			this.Panel1.Name = "Panel1";
			this.Panel1.Size = new System.Drawing.Size(719, 53);
			this.Panel1.TabIndex = 3;
			//
			//buttonAbout
			//
			this.buttonAbout.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.buttonAbout.Image = My.Resources.Resources.info_24;
			this.buttonAbout.ImageAlign = System.Drawing.ContentAlignment.MiddleRight;
			this.buttonAbout.Location = new System.Drawing.Point(73, 10);
			this.buttonAbout.Name = "buttonAbout";
			this.buttonAbout.Size = new System.Drawing.Size(101, 30);
			this.buttonAbout.TabIndex = 4;
			this.buttonAbout.Text = "&About";
			this.buttonAbout.UseVisualStyleBackColor = true;
			//
			//buttonPrevious
			//
			this.buttonPrevious.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.buttonPrevious.Enabled = false;
			this.buttonPrevious.Image = My.Resources.Resources.left_2_arrow_24;
			this.buttonPrevious.ImageAlign = System.Drawing.ContentAlignment.BottomLeft;
			this.buttonPrevious.Location = new System.Drawing.Point(246, 10);
			this.buttonPrevious.Name = "buttonPrevious";
			this.buttonPrevious.Size = new System.Drawing.Size(101, 30);
			this.buttonPrevious.TabIndex = 3;
			this.buttonPrevious.Text = " &Prev";
			this.buttonPrevious.UseVisualStyleBackColor = true;
			//
			//buttonNext
			//
			this.buttonNext.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.buttonNext.Image = My.Resources.Resources.arrow_24;
			this.buttonNext.ImageAlign = System.Drawing.ContentAlignment.MiddleRight;
			this.buttonNext.Location = new System.Drawing.Point(353, 10);
			this.buttonNext.Name = "buttonNext";
			this.buttonNext.Size = new System.Drawing.Size(101, 30);
			this.buttonNext.TabIndex = 1;
			this.buttonNext.Text = "&Next";
			this.buttonNext.UseVisualStyleBackColor = true;
			//
			//buttonHelp
			//
			this.buttonHelp.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.buttonHelp.Image = My.Resources.Resources.help_24;
			this.buttonHelp.ImageAlign = System.Drawing.ContentAlignment.MiddleRight;
			this.buttonHelp.Location = new System.Drawing.Point(497, 10);
			this.buttonHelp.Name = "buttonHelp";
			this.buttonHelp.Size = new System.Drawing.Size(101, 30);
			this.buttonHelp.TabIndex = 2;
			this.buttonHelp.Text = "&Help";
			this.buttonHelp.UseVisualStyleBackColor = true;
			//
			//buttonExit
			//
			this.buttonExit.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.buttonExit.Image = My.Resources.Resources.door_back_24;
			this.buttonExit.ImageAlign = System.Drawing.ContentAlignment.MiddleRight;
			this.buttonExit.Location = new System.Drawing.Point(604, 10);
			this.buttonExit.Name = "buttonExit";
			this.buttonExit.Size = new System.Drawing.Size(101, 30);
			this.buttonExit.TabIndex = 3;
			this.buttonExit.Text = "E&xit";
			this.buttonExit.UseVisualStyleBackColor = true;
			//
			//lblTitle
			//
			this.lblTitle.AutoSize = true;
			this.lblTitle.BackColor = System.Drawing.Color.Transparent;
			this.lblTitle.Font = new System.Drawing.Font("Microsoft Sans Serif", 12.0f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblTitle.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(0)))), ((int)(((byte)(0)))), ((int)(((byte)(192)))));
			this.lblTitle.Location = new System.Drawing.Point(159, 9);
			this.lblTitle.Name = "lblTitle";
			this.lblTitle.Size = new System.Drawing.Size(422, 20);
			this.lblTitle.TabIndex = 5;
			this.lblTitle.Text = "Welcome to the Connection Distribution List Builder";
			//
			//GroupBox1
			//
			this.GroupBox1.Anchor = (System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right);
			this.GroupBox1.Controls.Add(this.radioBulkCreatePrivateLists);
			this.GroupBox1.Controls.Add(this.radioExportPrivateListDataToCSV);
			this.GroupBox1.Controls.Add(this.radioBulkCreatePublicLists);
			this.GroupBox1.Controls.Add(this.radioExportPublicListDataToCSV);
			this.GroupBox1.Controls.Add(this.radioExportUsersFromPublicDLToCSV);
			this.GroupBox1.Controls.Add(this.radioAddUsersToPrivateDL);
			this.GroupBox1.Controls.Add(this.radioAddUserToPublicDL);
			this.GroupBox1.Controls.Add(this.radioCreateNewPublicDL);
			this.GroupBox1.Location = new System.Drawing.Point(163, 164);
			this.GroupBox1.Name = "GroupBox1";
			this.GroupBox1.Size = new System.Drawing.Size(539, 206);
			this.GroupBox1.TabIndex = 6;
			this.GroupBox1.TabStop = false;
			this.GroupBox1.Text = "Select the action you wish to perform";
			//
			//radioBulkCreatePrivateLists
			//
			this.radioBulkCreatePrivateLists.AutoSize = true;
			this.radioBulkCreatePrivateLists.Location = new System.Drawing.Point(6, 111);
			this.radioBulkCreatePrivateLists.Name = "radioBulkCreatePrivateLists";
			this.radioBulkCreatePrivateLists.Size = new System.Drawing.Size(238, 17);
			this.radioBulkCreatePrivateLists.TabIndex = 7;
			this.radioBulkCreatePrivateLists.TabStop = true;
			this.radioBulkCreatePrivateLists.Text = "Manage multiple private lists in bulk from CSV";
			this.radioBulkCreatePrivateLists.UseVisualStyleBackColor = true;
			//
			//radioExportPrivateListDataToCSV
			//
			this.radioExportPrivateListDataToCSV.AutoSize = true;
			this.radioExportPrivateListDataToCSV.Location = new System.Drawing.Point(6, 180);
			this.radioExportPrivateListDataToCSV.Name = "radioExportPrivateListDataToCSV";
			this.radioExportPrivateListDataToCSV.Size = new System.Drawing.Size(313, 17);
			this.radioExportPrivateListDataToCSV.TabIndex = 6;
			this.radioExportPrivateListDataToCSV.TabStop = true;
			this.radioExportPrivateListDataToCSV.Text = "Export private list data to a CSV file (used for CSV file imports)";
			this.radioExportPrivateListDataToCSV.UseVisualStyleBackColor = true;
			//
			//radioBulkCreatePublicLists
			//
			this.radioBulkCreatePublicLists.AutoSize = true;
			this.radioBulkCreatePublicLists.Location = new System.Drawing.Point(6, 88);
			this.radioBulkCreatePublicLists.Name = "radioBulkCreatePublicLists";
			this.radioBulkCreatePublicLists.Size = new System.Drawing.Size(234, 17);
			this.radioBulkCreatePublicLists.TabIndex = 5;
			this.radioBulkCreatePublicLists.TabStop = true;
			this.radioBulkCreatePublicLists.Text = "Manage multiple public lists in bulk from CSV";
			this.radioBulkCreatePublicLists.UseVisualStyleBackColor = true;
			//
			//radioExportPublicListDataToCSV
			//
			this.radioExportPublicListDataToCSV.AutoSize = true;
			this.radioExportPublicListDataToCSV.Location = new System.Drawing.Point(6, 157);
			this.radioExportPublicListDataToCSV.Name = "radioExportPublicListDataToCSV";
			this.radioExportPublicListDataToCSV.Size = new System.Drawing.Size(309, 17);
			this.radioExportPublicListDataToCSV.TabIndex = 4;
			this.radioExportPublicListDataToCSV.TabStop = true;
			this.radioExportPublicListDataToCSV.Text = "Export public list data to a CSV file (used for CSV file imports)";
			this.radioExportPublicListDataToCSV.UseVisualStyleBackColor = true;
			//
			//radioExportUsersFromPublicDLToCSV
			//
			this.radioExportUsersFromPublicDLToCSV.AutoSize = true;
			this.radioExportUsersFromPublicDLToCSV.Location = new System.Drawing.Point(6, 134);
			this.radioExportUsersFromPublicDLToCSV.Name = "radioExportUsersFromPublicDLToCSV";
			this.radioExportUsersFromPublicDLToCSV.Size = new System.Drawing.Size(286, 17);
			this.radioExportUsersFromPublicDLToCSV.TabIndex = 3;
			this.radioExportUsersFromPublicDLToCSV.TabStop = true;
			this.radioExportUsersFromPublicDLToCSV.Text = "Export user data to a CSV file (used for CSV file imports)";
			this.radioExportUsersFromPublicDLToCSV.UseVisualStyleBackColor = true;
			//
			//radioAddUsersToPrivateDL
			//
			this.radioAddUsersToPrivateDL.AutoSize = true;
			this.radioAddUsersToPrivateDL.Location = new System.Drawing.Point(6, 65);
			this.radioAddUsersToPrivateDL.Name = "radioAddUsersToPrivateDL";
			this.radioAddUsersToPrivateDL.Size = new System.Drawing.Size(329, 17);
			this.radioAddUsersToPrivateDL.TabIndex = 2;
			this.radioAddUsersToPrivateDL.TabStop = true;
			this.radioAddUsersToPrivateDL.Text = "Add selected users to a private distribution list for a selected user";
			this.radioAddUsersToPrivateDL.UseVisualStyleBackColor = true;
			//
			//radioAddUserToPublicDL
			//
			this.radioAddUserToPublicDL.AutoSize = true;
			this.radioAddUserToPublicDL.Location = new System.Drawing.Point(6, 42);
			this.radioAddUserToPublicDL.Name = "radioAddUserToPublicDL";
			this.radioAddUserToPublicDL.Size = new System.Drawing.Size(279, 17);
			this.radioAddUserToPublicDL.TabIndex = 1;
			this.radioAddUserToPublicDL.TabStop = true;
			this.radioAddUserToPublicDL.Text = "Add selected users to an existing public distribution list";
			this.radioAddUserToPublicDL.UseVisualStyleBackColor = true;
			//
			//radioCreateNewPublicDL
			//
			this.radioCreateNewPublicDL.AutoSize = true;
			this.radioCreateNewPublicDL.Checked = true;
			this.radioCreateNewPublicDL.Location = new System.Drawing.Point(6, 19);
			this.radioCreateNewPublicDL.Name = "radioCreateNewPublicDL";
			this.radioCreateNewPublicDL.Size = new System.Drawing.Size(249, 17);
			this.radioCreateNewPublicDL.TabIndex = 0;
			this.radioCreateNewPublicDL.TabStop = true;
			this.radioCreateNewPublicDL.Text = "Add selected users to new public distribution list";
			this.radioCreateNewPublicDL.UseVisualStyleBackColor = true;
			//
			//textDescription
			//
			this.textDescription.Anchor = (System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right);
			this.textDescription.BackColor = System.Drawing.SystemColors.ButtonFace;
			this.textDescription.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.textDescription.Location = new System.Drawing.Point(163, 33);
			this.textDescription.Multiline = true;
			this.textDescription.Name = "textDescription";
			this.textDescription.Size = new System.Drawing.Size(539, 71);
			this.textDescription.TabIndex = 7;
			this.textDescription.Text = resources.GetString("textDescription.Text");
			//
			//TextBox1
			//
			this.TextBox1.Anchor = (System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right);
			this.TextBox1.BackColor = System.Drawing.SystemColors.ButtonFace;
			this.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None;
			this.TextBox1.Location = new System.Drawing.Point(163, 110);
			this.TextBox1.Multiline = true;
			this.TextBox1.Name = "TextBox1";
			this.TextBox1.Size = new System.Drawing.Size(539, 48);
			this.TextBox1.TabIndex = 8;
			this.TextBox1.Text = resources.GetString("TextBox1.Text");
			//
			//PictureBox1
			//
			this.PictureBox1.Anchor = (System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left);
			this.PictureBox1.BackColor = System.Drawing.Color.White;
			this.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
			this.PictureBox1.Image = My.Resources.Resources.CalranexMain;
			this.PictureBox1.Location = new System.Drawing.Point(0, 0);
			this.PictureBox1.Name = "PictureBox1";
			this.PictureBox1.Padding = new System.Windows.Forms.Padding(20, 0, 0, 0);
			this.PictureBox1.Size = new System.Drawing.Size(146, 393);
			this.PictureBox1.TabIndex = 4;
			this.PictureBox1.TabStop = false;
			//
			//Page1MainForm
			//
			this.AutoScaleDimensions = new System.Drawing.SizeF(6.0f, 13.0f);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.BackColor = System.Drawing.SystemColors.ButtonFace;
			this.ClientSize = new System.Drawing.Size(714, 428);
			this.Controls.Add(this.TextBox1);
			this.Controls.Add(this.textDescription);
			this.Controls.Add(this.GroupBox1);
			this.Controls.Add(this.lblTitle);
			this.Controls.Add(this.Panel1);
			this.Controls.Add(this.PictureBox1);
			this.Controls.Add(this.Splitter1);
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.MinimumSize = new System.Drawing.Size(660, 440);
			this.Name = "Page1MainForm";
			this.Text = "Unity Connection Distribution List Builder";
			this.Panel1.ResumeLayout(false);
			this.GroupBox1.ResumeLayout(false);
			this.GroupBox1.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.PictureBox1)).EndInit();
			this.ResumeLayout(false);
			this.PerformLayout();
		}

		internal System.Windows.Forms.Splitter Splitter1;
		internal System.Windows.Forms.Panel Panel1;
		internal System.Windows.Forms.Button buttonExit;
		internal System.Windows.Forms.Button buttonPrevious;
		internal System.Windows.Forms.Button buttonNext;
		internal System.Windows.Forms.Button buttonHelp;
		internal System.Windows.Forms.PictureBox PictureBox1;
		internal System.Windows.Forms.Label lblTitle;
		internal System.Windows.Forms.GroupBox GroupBox1;
		internal System.Windows.Forms.Button buttonAbout;
		internal System.Windows.Forms.TextBox textDescription;
		internal System.Windows.Forms.RadioButton radioAddUserToPublicDL;
		internal System.Windows.Forms.RadioButton radioCreateNewPublicDL;
		internal System.Windows.Forms.RadioButton radioExportUsersFromPublicDLToCSV;
		internal System.Windows.Forms.RadioButton radioAddUsersToPrivateDL;
		internal System.Windows.Forms.RadioButton radioExportPublicListDataToCSV;
		internal System.Windows.Forms.RadioButton radioBulkCreatePublicLists;
		internal System.Windows.Forms.TextBox TextBox1;
		internal System.Windows.Forms.RadioButton radioExportPrivateListDataToCSV;
		internal System.Windows.Forms.RadioButton radioBulkCreatePrivateLists;
	}
}
