Namespace DistributionListBuilder
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Page1_MainForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Page1_MainForm))
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.buttonAbout = New System.Windows.Forms.Button
        Me.buttonPrevious = New System.Windows.Forms.Button
        Me.buttonNext = New System.Windows.Forms.Button
        Me.buttonHelp = New System.Windows.Forms.Button
        Me.buttonExit = New System.Windows.Forms.Button
        Me.lblTitle = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.radioBulkCreatePrivateLists = New System.Windows.Forms.RadioButton
        Me.radioExportPrivateListDataToCSV = New System.Windows.Forms.RadioButton
        Me.radioBulkCreatePublicLists = New System.Windows.Forms.RadioButton
        Me.radioExportPublicListDataToCSV = New System.Windows.Forms.RadioButton
        Me.radioExportUsersFromPublicDLToCSV = New System.Windows.Forms.RadioButton
        Me.radioAddUsersToPrivateDL = New System.Windows.Forms.RadioButton
        Me.radioAddUserToPublicDL = New System.Windows.Forms.RadioButton
        Me.radioCreateNewPublicDL = New System.Windows.Forms.RadioButton
        Me.textDescription = New System.Windows.Forms.TextBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(0, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 428)
        Me.Splitter1.TabIndex = 2
        Me.Splitter1.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.buttonAbout)
        Me.Panel1.Controls.Add(Me.buttonPrevious)
        Me.Panel1.Controls.Add(Me.buttonNext)
        Me.Panel1.Controls.Add(Me.buttonHelp)
        Me.Panel1.Controls.Add(Me.buttonExit)
        Me.Panel1.Location = New System.Drawing.Point(-2, 376)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(719, 53)
        Me.Panel1.TabIndex = 3
        '
        'buttonAbout
        '
        Me.buttonAbout.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonAbout.Image = My.Resources.Resources.info_24
        Me.buttonAbout.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.buttonAbout.Location = New System.Drawing.Point(73, 10)
        Me.buttonAbout.Name = "buttonAbout"
        Me.buttonAbout.Size = New System.Drawing.Size(101, 30)
        Me.buttonAbout.TabIndex = 4
        Me.buttonAbout.Text = "&About"
        Me.buttonAbout.UseVisualStyleBackColor = True
        '
        'buttonPrevious
        '
        Me.buttonPrevious.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonPrevious.Enabled = False
        Me.buttonPrevious.Image = My.Resources.Resources.left_2_arrow_24
        Me.buttonPrevious.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.buttonPrevious.Location = New System.Drawing.Point(246, 10)
        Me.buttonPrevious.Name = "buttonPrevious"
        Me.buttonPrevious.Size = New System.Drawing.Size(101, 30)
        Me.buttonPrevious.TabIndex = 3
        Me.buttonPrevious.Text = " &Prev"
        Me.buttonPrevious.UseVisualStyleBackColor = True
        '
        'buttonNext
        '
        Me.buttonNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonNext.Image = My.Resources.Resources.arrow_24
        Me.buttonNext.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.buttonNext.Location = New System.Drawing.Point(353, 10)
        Me.buttonNext.Name = "buttonNext"
        Me.buttonNext.Size = New System.Drawing.Size(101, 30)
        Me.buttonNext.TabIndex = 1
        Me.buttonNext.Text = "&Next"
        Me.buttonNext.UseVisualStyleBackColor = True
        '
        'buttonHelp
        '
        Me.buttonHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonHelp.Image = My.Resources.Resources.help_24
        Me.buttonHelp.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.buttonHelp.Location = New System.Drawing.Point(497, 10)
        Me.buttonHelp.Name = "buttonHelp"
        Me.buttonHelp.Size = New System.Drawing.Size(101, 30)
        Me.buttonHelp.TabIndex = 2
        Me.buttonHelp.Text = "&Help"
        Me.buttonHelp.UseVisualStyleBackColor = True
        '
        'buttonExit
        '
        Me.buttonExit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonExit.Image = My.Resources.Resources.door_back_24
        Me.buttonExit.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.buttonExit.Location = New System.Drawing.Point(604, 10)
        Me.buttonExit.Name = "buttonExit"
        Me.buttonExit.Size = New System.Drawing.Size(101, 30)
        Me.buttonExit.TabIndex = 3
        Me.buttonExit.Text = "E&xit"
        Me.buttonExit.UseVisualStyleBackColor = True
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblTitle.Location = New System.Drawing.Point(159, 9)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(422, 20)
        Me.lblTitle.TabIndex = 5
        Me.lblTitle.Text = "Welcome to the Connection Distribution List Builder"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.radioBulkCreatePrivateLists)
        Me.GroupBox1.Controls.Add(Me.radioExportPrivateListDataToCSV)
        Me.GroupBox1.Controls.Add(Me.radioBulkCreatePublicLists)
        Me.GroupBox1.Controls.Add(Me.radioExportPublicListDataToCSV)
        Me.GroupBox1.Controls.Add(Me.radioExportUsersFromPublicDLToCSV)
        Me.GroupBox1.Controls.Add(Me.radioAddUsersToPrivateDL)
        Me.GroupBox1.Controls.Add(Me.radioAddUserToPublicDL)
        Me.GroupBox1.Controls.Add(Me.radioCreateNewPublicDL)
        Me.GroupBox1.Location = New System.Drawing.Point(163, 164)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(539, 206)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Select the action you wish to perform"
        '
        'radioBulkCreatePrivateLists
        '
        Me.radioBulkCreatePrivateLists.AutoSize = True
        Me.radioBulkCreatePrivateLists.Location = New System.Drawing.Point(6, 111)
        Me.radioBulkCreatePrivateLists.Name = "radioBulkCreatePrivateLists"
        Me.radioBulkCreatePrivateLists.Size = New System.Drawing.Size(238, 17)
        Me.radioBulkCreatePrivateLists.TabIndex = 7
        Me.radioBulkCreatePrivateLists.TabStop = True
        Me.radioBulkCreatePrivateLists.Text = "Manage multiple private lists in bulk from CSV"
        Me.radioBulkCreatePrivateLists.UseVisualStyleBackColor = True
        '
        'radioExportPrivateListDataToCSV
        '
        Me.radioExportPrivateListDataToCSV.AutoSize = True
        Me.radioExportPrivateListDataToCSV.Location = New System.Drawing.Point(6, 180)
        Me.radioExportPrivateListDataToCSV.Name = "radioExportPrivateListDataToCSV"
        Me.radioExportPrivateListDataToCSV.Size = New System.Drawing.Size(313, 17)
        Me.radioExportPrivateListDataToCSV.TabIndex = 6
        Me.radioExportPrivateListDataToCSV.TabStop = True
        Me.radioExportPrivateListDataToCSV.Text = "Export private list data to a CSV file (used for CSV file imports)"
        Me.radioExportPrivateListDataToCSV.UseVisualStyleBackColor = True
        '
        'radioBulkCreatePublicLists
        '
        Me.radioBulkCreatePublicLists.AutoSize = True
        Me.radioBulkCreatePublicLists.Location = New System.Drawing.Point(6, 88)
        Me.radioBulkCreatePublicLists.Name = "radioBulkCreatePublicLists"
        Me.radioBulkCreatePublicLists.Size = New System.Drawing.Size(234, 17)
        Me.radioBulkCreatePublicLists.TabIndex = 5
        Me.radioBulkCreatePublicLists.TabStop = True
        Me.radioBulkCreatePublicLists.Text = "Manage multiple public lists in bulk from CSV"
        Me.radioBulkCreatePublicLists.UseVisualStyleBackColor = True
        '
        'radioExportPublicListDataToCSV
        '
        Me.radioExportPublicListDataToCSV.AutoSize = True
        Me.radioExportPublicListDataToCSV.Location = New System.Drawing.Point(6, 157)
        Me.radioExportPublicListDataToCSV.Name = "radioExportPublicListDataToCSV"
        Me.radioExportPublicListDataToCSV.Size = New System.Drawing.Size(309, 17)
        Me.radioExportPublicListDataToCSV.TabIndex = 4
        Me.radioExportPublicListDataToCSV.TabStop = True
        Me.radioExportPublicListDataToCSV.Text = "Export public list data to a CSV file (used for CSV file imports)"
        Me.radioExportPublicListDataToCSV.UseVisualStyleBackColor = True
        '
        'radioExportUsersFromPublicDLToCSV
        '
        Me.radioExportUsersFromPublicDLToCSV.AutoSize = True
        Me.radioExportUsersFromPublicDLToCSV.Location = New System.Drawing.Point(6, 134)
        Me.radioExportUsersFromPublicDLToCSV.Name = "radioExportUsersFromPublicDLToCSV"
        Me.radioExportUsersFromPublicDLToCSV.Size = New System.Drawing.Size(286, 17)
        Me.radioExportUsersFromPublicDLToCSV.TabIndex = 3
        Me.radioExportUsersFromPublicDLToCSV.TabStop = True
        Me.radioExportUsersFromPublicDLToCSV.Text = "Export user data to a CSV file (used for CSV file imports)"
        Me.radioExportUsersFromPublicDLToCSV.UseVisualStyleBackColor = True
        '
        'radioAddUsersToPrivateDL
        '
        Me.radioAddUsersToPrivateDL.AutoSize = True
        Me.radioAddUsersToPrivateDL.Location = New System.Drawing.Point(6, 65)
        Me.radioAddUsersToPrivateDL.Name = "radioAddUsersToPrivateDL"
        Me.radioAddUsersToPrivateDL.Size = New System.Drawing.Size(329, 17)
        Me.radioAddUsersToPrivateDL.TabIndex = 2
        Me.radioAddUsersToPrivateDL.TabStop = True
        Me.radioAddUsersToPrivateDL.Text = "Add selected users to a private distribution list for a selected user"
        Me.radioAddUsersToPrivateDL.UseVisualStyleBackColor = True
        '
        'radioAddUserToPublicDL
        '
        Me.radioAddUserToPublicDL.AutoSize = True
        Me.radioAddUserToPublicDL.Location = New System.Drawing.Point(6, 42)
        Me.radioAddUserToPublicDL.Name = "radioAddUserToPublicDL"
        Me.radioAddUserToPublicDL.Size = New System.Drawing.Size(279, 17)
        Me.radioAddUserToPublicDL.TabIndex = 1
        Me.radioAddUserToPublicDL.TabStop = True
        Me.radioAddUserToPublicDL.Text = "Add selected users to an existing public distribution list"
        Me.radioAddUserToPublicDL.UseVisualStyleBackColor = True
        '
        'radioCreateNewPublicDL
        '
        Me.radioCreateNewPublicDL.AutoSize = True
        Me.radioCreateNewPublicDL.Checked = True
        Me.radioCreateNewPublicDL.Location = New System.Drawing.Point(6, 19)
        Me.radioCreateNewPublicDL.Name = "radioCreateNewPublicDL"
        Me.radioCreateNewPublicDL.Size = New System.Drawing.Size(249, 17)
        Me.radioCreateNewPublicDL.TabIndex = 0
        Me.radioCreateNewPublicDL.TabStop = True
        Me.radioCreateNewPublicDL.Text = "Add selected users to new public distribution list"
        Me.radioCreateNewPublicDL.UseVisualStyleBackColor = True
        '
        'textDescription
        '
        Me.textDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textDescription.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.textDescription.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.textDescription.Location = New System.Drawing.Point(163, 33)
        Me.textDescription.Multiline = True
        Me.textDescription.Name = "textDescription"
        Me.textDescription.Size = New System.Drawing.Size(539, 71)
        Me.textDescription.TabIndex = 7
        Me.textDescription.Text = resources.GetString("textDescription.Text")
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox1.Location = New System.Drawing.Point(163, 110)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(539, 48)
        Me.TextBox1.TabIndex = 8
        Me.TextBox1.Text = resources.GetString("TextBox1.Text")
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox1.Image = My.Resources.Resources.CalranexMain
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Padding = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.PictureBox1.Size = New System.Drawing.Size(146, 393)
        Me.PictureBox1.TabIndex = 4
        Me.PictureBox1.TabStop = False
        '
        'Page1_MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ClientSize = New System.Drawing.Size(714, 428)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.textDescription)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Splitter1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(660, 440)
        Me.Name = "Page1_MainForm"
        Me.Text = "Unity Connection Distribution List Builder"
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents buttonExit As System.Windows.Forms.Button
    Friend WithEvents buttonPrevious As System.Windows.Forms.Button
    Friend WithEvents buttonNext As System.Windows.Forms.Button
    Friend WithEvents buttonHelp As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents buttonAbout As System.Windows.Forms.Button
    Friend WithEvents textDescription As System.Windows.Forms.TextBox
    Friend WithEvents radioAddUserToPublicDL As System.Windows.Forms.RadioButton
    Friend WithEvents radioCreateNewPublicDL As System.Windows.Forms.RadioButton
    Friend WithEvents radioExportUsersFromPublicDLToCSV As System.Windows.Forms.RadioButton
    Friend WithEvents radioAddUsersToPrivateDL As System.Windows.Forms.RadioButton
    Friend WithEvents radioExportPublicListDataToCSV As System.Windows.Forms.RadioButton
    Friend WithEvents radioBulkCreatePublicLists As System.Windows.Forms.RadioButton
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents radioExportPrivateListDataToCSV As System.Windows.Forms.RadioButton
    Friend WithEvents radioBulkCreatePrivateLists As System.Windows.Forms.RadioButton

End Class
End Namespace
