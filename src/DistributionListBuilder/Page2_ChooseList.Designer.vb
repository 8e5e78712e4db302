Namespace DistributionListBuilder
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Page2_ChooseList
    Inherits DistributionListBuilder.frmWizardPageBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim UltraTab1 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab2 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab3 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Dim UltraTab4 As Infragistics.Win.UltraWinTabControl.UltraTab = New Infragistics.Win.UltraWinTabControl.UltraTab()
        Me.UltraTabPageControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.comboNewDLPartition = New System.Windows.Forms.ComboBox()
        Me.checkAllowRemoteAddressing = New System.Windows.Forms.CheckBox()
        Me.checkAllowVPIMContacts = New System.Windows.Forms.CheckBox()
        Me.buttonNewDLCreate = New System.Windows.Forms.Button()
        Me.textNewDLObjectId = New System.Windows.Forms.TextBox()
        Me.textNewDLAlias = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.textNewDLExtension = New System.Windows.Forms.TextBox()
        Me.textNewDLDisplayName = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.UltraTabPageControl2 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.textDLAlias = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.textDLObjectId = New System.Windows.Forms.TextBox()
        Me.textDLExtension = New System.Windows.Forms.TextBox()
        Me.textDLDisplayName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.buttonFindDL = New System.Windows.Forms.Button()
        Me.UltraTabPageControl3 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.buttonAddNewPrivateList = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.comboPrivateListID = New System.Windows.Forms.ComboBox()
        Me.textCallHandlerObjectID = New System.Windows.Forms.TextBox()
        Me.textSubscriberAlias = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.textSubscriberObjectID = New System.Windows.Forms.TextBox()
        Me.textSubscriberExtension = New System.Windows.Forms.TextBox()
        Me.textSubscriberDisplayName = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.buttonFindSubscriber = New System.Windows.Forms.Button()
        Me.UltraTabPageControl4 = New Infragistics.Win.UltraWinTabControl.UltraTabPageControl()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.buttonChooseCSVFile = New System.Windows.Forms.Button()
        Me.textCSVFilePath = New System.Windows.Forms.TextBox()
        Me.UltraTabControl1 = New Infragistics.Win.UltraWinTabControl.UltraTabControl()
        Me.UltraTabSharedControlsPage1 = New Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.UltraTabPageControl1.SuspendLayout()
        Me.UltraTabPageControl2.SuspendLayout()
        Me.UltraTabPageControl3.SuspendLayout()
        Me.UltraTabPageControl4.SuspendLayout()
        CType(Me.UltraTabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UltraTabControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'UltraTabPageControl1
        '
        Me.UltraTabPageControl1.Controls.Add(Me.Label11)
        Me.UltraTabPageControl1.Controls.Add(Me.comboNewDLPartition)
        Me.UltraTabPageControl1.Controls.Add(Me.checkAllowRemoteAddressing)
        Me.UltraTabPageControl1.Controls.Add(Me.checkAllowVPIMContacts)
        Me.UltraTabPageControl1.Controls.Add(Me.buttonNewDLCreate)
        Me.UltraTabPageControl1.Controls.Add(Me.textNewDLObjectId)
        Me.UltraTabPageControl1.Controls.Add(Me.textNewDLAlias)
        Me.UltraTabPageControl1.Controls.Add(Me.Label8)
        Me.UltraTabPageControl1.Controls.Add(Me.textNewDLExtension)
        Me.UltraTabPageControl1.Controls.Add(Me.textNewDLDisplayName)
        Me.UltraTabPageControl1.Controls.Add(Me.Label9)
        Me.UltraTabPageControl1.Controls.Add(Me.Label10)
        Me.UltraTabPageControl1.Location = New System.Drawing.Point(0, 0)
        Me.UltraTabPageControl1.Name = "UltraTabPageControl1"
        Me.UltraTabPageControl1.Size = New System.Drawing.Size(658, 266)
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(3, 126)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(45, 13)
        Me.Label11.TabIndex = 29
        Me.Label11.Text = "Partition"
        '
        'comboNewDLPartition
        '
        Me.comboNewDLPartition.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboNewDLPartition.FormattingEnabled = True
        Me.comboNewDLPartition.Location = New System.Drawing.Point(6, 142)
        Me.comboNewDLPartition.Name = "comboNewDLPartition"
        Me.comboNewDLPartition.Size = New System.Drawing.Size(305, 21)
        Me.comboNewDLPartition.TabIndex = 28
        '
        'checkAllowRemoteAddressing
        '
        Me.checkAllowRemoteAddressing.AutoSize = True
        Me.checkAllowRemoteAddressing.Location = New System.Drawing.Point(6, 192)
        Me.checkAllowRemoteAddressing.Name = "checkAllowRemoteAddressing"
        Me.checkAllowRemoteAddressing.Size = New System.Drawing.Size(214, 17)
        Me.checkAllowRemoteAddressing.TabIndex = 5
        Me.checkAllowRemoteAddressing.Text = "Accept Messages from Foreign Systems"
        Me.checkAllowRemoteAddressing.UseVisualStyleBackColor = True
        '
        'checkAllowVPIMContacts
        '
        Me.checkAllowVPIMContacts.AutoSize = True
        Me.checkAllowVPIMContacts.Location = New System.Drawing.Point(6, 169)
        Me.checkAllowVPIMContacts.Name = "checkAllowVPIMContacts"
        Me.checkAllowVPIMContacts.Size = New System.Drawing.Size(125, 17)
        Me.checkAllowVPIMContacts.TabIndex = 4
        Me.checkAllowVPIMContacts.Text = "Allow VPIM Contacts"
        Me.checkAllowVPIMContacts.UseVisualStyleBackColor = True
        '
        'buttonNewDLCreate
        '
        Me.buttonNewDLCreate.Image = Global.My.Resources.Resources.more_24
        Me.buttonNewDLCreate.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.buttonNewDLCreate.Location = New System.Drawing.Point(6, 215)
        Me.buttonNewDLCreate.Name = "buttonNewDLCreate"
        Me.buttonNewDLCreate.Size = New System.Drawing.Size(100, 30)
        Me.buttonNewDLCreate.TabIndex = 6
        Me.buttonNewDLCreate.Text = "&Create"
        Me.buttonNewDLCreate.UseVisualStyleBackColor = True
        '
        'textNewDLObjectId
        '
        Me.textNewDLObjectId.Location = New System.Drawing.Point(532, 25)
        Me.textNewDLObjectId.Name = "textNewDLObjectId"
        Me.textNewDLObjectId.ReadOnly = True
        Me.textNewDLObjectId.Size = New System.Drawing.Size(89, 20)
        Me.textNewDLObjectId.TabIndex = 27
        Me.textNewDLObjectId.Visible = False
        '
        'textNewDLAlias
        '
        Me.textNewDLAlias.Location = New System.Drawing.Point(6, 64)
        Me.textNewDLAlias.MaxLength = 120
        Me.textNewDLAlias.Name = "textNewDLAlias"
        Me.textNewDLAlias.Size = New System.Drawing.Size(305, 20)
        Me.textNewDLAlias.TabIndex = 2
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(3, 48)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(29, 13)
        Me.Label8.TabIndex = 25
        Me.Label8.Text = "Alias"
        '
        'textNewDLExtension
        '
        Me.textNewDLExtension.Location = New System.Drawing.Point(6, 103)
        Me.textNewDLExtension.MaxLength = 40
        Me.textNewDLExtension.Name = "textNewDLExtension"
        Me.textNewDLExtension.Size = New System.Drawing.Size(124, 20)
        Me.textNewDLExtension.TabIndex = 3
        '
        'textNewDLDisplayName
        '
        Me.textNewDLDisplayName.Location = New System.Drawing.Point(6, 25)
        Me.textNewDLDisplayName.MaxLength = 120
        Me.textNewDLDisplayName.Name = "textNewDLDisplayName"
        Me.textNewDLDisplayName.Size = New System.Drawing.Size(305, 20)
        Me.textNewDLDisplayName.TabIndex = 1
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(3, 87)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(99, 13)
        Me.Label9.TabIndex = 22
        Me.Label9.Text = "Extension (optional)"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(3, 9)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(72, 13)
        Me.Label10.TabIndex = 21
        Me.Label10.Text = "Display Name"
        '
        'UltraTabPageControl2
        '
        Me.UltraTabPageControl2.Controls.Add(Me.textDLAlias)
        Me.UltraTabPageControl2.Controls.Add(Me.Label3)
        Me.UltraTabPageControl2.Controls.Add(Me.textDLObjectId)
        Me.UltraTabPageControl2.Controls.Add(Me.textDLExtension)
        Me.UltraTabPageControl2.Controls.Add(Me.textDLDisplayName)
        Me.UltraTabPageControl2.Controls.Add(Me.Label2)
        Me.UltraTabPageControl2.Controls.Add(Me.Label1)
        Me.UltraTabPageControl2.Controls.Add(Me.buttonFindDL)
        Me.UltraTabPageControl2.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl2.Name = "UltraTabPageControl2"
        Me.UltraTabPageControl2.Size = New System.Drawing.Size(658, 266)
        '
        'textDLAlias
        '
        Me.textDLAlias.Location = New System.Drawing.Point(6, 80)
        Me.textDLAlias.Name = "textDLAlias"
        Me.textDLAlias.ReadOnly = True
        Me.textDLAlias.Size = New System.Drawing.Size(305, 20)
        Me.textDLAlias.TabIndex = 12
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 64)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 13)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Alias"
        '
        'textDLObjectId
        '
        Me.textDLObjectId.Location = New System.Drawing.Point(6, 201)
        Me.textDLObjectId.Name = "textDLObjectId"
        Me.textDLObjectId.ReadOnly = True
        Me.textDLObjectId.Size = New System.Drawing.Size(89, 20)
        Me.textDLObjectId.TabIndex = 9
        Me.textDLObjectId.Visible = False
        '
        'textDLExtension
        '
        Me.textDLExtension.Location = New System.Drawing.Point(6, 119)
        Me.textDLExtension.Name = "textDLExtension"
        Me.textDLExtension.ReadOnly = True
        Me.textDLExtension.Size = New System.Drawing.Size(124, 20)
        Me.textDLExtension.TabIndex = 8
        '
        'textDLDisplayName
        '
        Me.textDLDisplayName.Location = New System.Drawing.Point(6, 41)
        Me.textDLDisplayName.Name = "textDLDisplayName"
        Me.textDLDisplayName.ReadOnly = True
        Me.textDLDisplayName.Size = New System.Drawing.Size(305, 20)
        Me.textDLDisplayName.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 103)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Extension"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Display Name"
        '
        'buttonFindDL
        '
        Me.buttonFindDL.Image = Global.My.Resources.Resources.binoculares_24
        Me.buttonFindDL.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.buttonFindDL.Location = New System.Drawing.Point(6, 145)
        Me.buttonFindDL.Name = "buttonFindDL"
        Me.buttonFindDL.Size = New System.Drawing.Size(100, 30)
        Me.buttonFindDL.TabIndex = 7
        Me.buttonFindDL.Text = "&Search"
        Me.buttonFindDL.UseVisualStyleBackColor = True
        '
        'UltraTabPageControl3
        '
        Me.UltraTabPageControl3.Controls.Add(Me.buttonAddNewPrivateList)
        Me.UltraTabPageControl3.Controls.Add(Me.Label7)
        Me.UltraTabPageControl3.Controls.Add(Me.comboPrivateListID)
        Me.UltraTabPageControl3.Controls.Add(Me.textCallHandlerObjectID)
        Me.UltraTabPageControl3.Controls.Add(Me.textSubscriberAlias)
        Me.UltraTabPageControl3.Controls.Add(Me.Label4)
        Me.UltraTabPageControl3.Controls.Add(Me.textSubscriberObjectID)
        Me.UltraTabPageControl3.Controls.Add(Me.textSubscriberExtension)
        Me.UltraTabPageControl3.Controls.Add(Me.textSubscriberDisplayName)
        Me.UltraTabPageControl3.Controls.Add(Me.Label5)
        Me.UltraTabPageControl3.Controls.Add(Me.Label6)
        Me.UltraTabPageControl3.Controls.Add(Me.buttonFindSubscriber)
        Me.UltraTabPageControl3.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl3.Name = "UltraTabPageControl3"
        Me.UltraTabPageControl3.Size = New System.Drawing.Size(658, 266)
        '
        'buttonAddNewPrivateList
        '
        Me.buttonAddNewPrivateList.Enabled = False
        Me.buttonAddNewPrivateList.Image = Global.My.Resources.Resources.more_24
        Me.buttonAddNewPrivateList.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.buttonAddNewPrivateList.Location = New System.Drawing.Point(6, 230)
        Me.buttonAddNewPrivateList.Name = "buttonAddNewPrivateList"
        Me.buttonAddNewPrivateList.Size = New System.Drawing.Size(100, 30)
        Me.buttonAddNewPrivateList.TabIndex = 24
        Me.buttonAddNewPrivateList.Text = "&Add New"
        Me.buttonAddNewPrivateList.UseVisualStyleBackColor = True
        Me.buttonAddNewPrivateList.Visible = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(3, 187)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(222, 13)
        Me.Label7.TabIndex = 23
        Me.Label7.Text = "Existing Private List Number To Add Users To"
        '
        'comboPrivateListID
        '
        Me.comboPrivateListID.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboPrivateListID.Enabled = False
        Me.comboPrivateListID.FormattingEnabled = True
        Me.comboPrivateListID.Location = New System.Drawing.Point(6, 203)
        Me.comboPrivateListID.Name = "comboPrivateListID"
        Me.comboPrivateListID.Size = New System.Drawing.Size(219, 21)
        Me.comboPrivateListID.TabIndex = 9
        '
        'textCallHandlerObjectID
        '
        Me.textCallHandlerObjectID.Location = New System.Drawing.Point(340, 41)
        Me.textCallHandlerObjectID.Name = "textCallHandlerObjectID"
        Me.textCallHandlerObjectID.ReadOnly = True
        Me.textCallHandlerObjectID.Size = New System.Drawing.Size(89, 20)
        Me.textCallHandlerObjectID.TabIndex = 21
        Me.textCallHandlerObjectID.Visible = False
        '
        'textSubscriberAlias
        '
        Me.textSubscriberAlias.Location = New System.Drawing.Point(6, 80)
        Me.textSubscriberAlias.Name = "textSubscriberAlias"
        Me.textSubscriberAlias.ReadOnly = True
        Me.textSubscriberAlias.Size = New System.Drawing.Size(305, 20)
        Me.textSubscriberAlias.TabIndex = 20
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 64)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(29, 13)
        Me.Label4.TabIndex = 19
        Me.Label4.Text = "Alias"
        '
        'textSubscriberObjectID
        '
        Me.textSubscriberObjectID.Location = New System.Drawing.Point(340, 67)
        Me.textSubscriberObjectID.Name = "textSubscriberObjectID"
        Me.textSubscriberObjectID.ReadOnly = True
        Me.textSubscriberObjectID.Size = New System.Drawing.Size(89, 20)
        Me.textSubscriberObjectID.TabIndex = 18
        Me.textSubscriberObjectID.Visible = False
        '
        'textSubscriberExtension
        '
        Me.textSubscriberExtension.Location = New System.Drawing.Point(6, 119)
        Me.textSubscriberExtension.Name = "textSubscriberExtension"
        Me.textSubscriberExtension.ReadOnly = True
        Me.textSubscriberExtension.Size = New System.Drawing.Size(124, 20)
        Me.textSubscriberExtension.TabIndex = 17
        '
        'textSubscriberDisplayName
        '
        Me.textSubscriberDisplayName.Location = New System.Drawing.Point(6, 41)
        Me.textSubscriberDisplayName.Name = "textSubscriberDisplayName"
        Me.textSubscriberDisplayName.ReadOnly = True
        Me.textSubscriberDisplayName.Size = New System.Drawing.Size(305, 20)
        Me.textSubscriberDisplayName.TabIndex = 16
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 103)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 13)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "Extension"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(3, 25)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(72, 13)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "Display Name"
        '
        'buttonFindSubscriber
        '
        Me.buttonFindSubscriber.Image = Global.My.Resources.Resources.binoculares_24
        Me.buttonFindSubscriber.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.buttonFindSubscriber.Location = New System.Drawing.Point(6, 145)
        Me.buttonFindSubscriber.Name = "buttonFindSubscriber"
        Me.buttonFindSubscriber.Size = New System.Drawing.Size(100, 30)
        Me.buttonFindSubscriber.TabIndex = 8
        Me.buttonFindSubscriber.Text = "&Search"
        Me.buttonFindSubscriber.UseVisualStyleBackColor = True
        '
        'UltraTabPageControl4
        '
        Me.UltraTabPageControl4.Controls.Add(Me.Label14)
        Me.UltraTabPageControl4.Controls.Add(Me.buttonChooseCSVFile)
        Me.UltraTabPageControl4.Controls.Add(Me.textCSVFilePath)
        Me.UltraTabPageControl4.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabPageControl4.Name = "UltraTabPageControl4"
        Me.UltraTabPageControl4.Size = New System.Drawing.Size(658, 266)
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(3, 21)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(94, 13)
        Me.Label14.TabIndex = 23
        Me.Label14.Text = "CSV File Location:"
        '
        'buttonChooseCSVFile
        '
        Me.buttonChooseCSVFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonChooseCSVFile.Image = Global.My.Resources.Resources.disk_24
        Me.buttonChooseCSVFile.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.buttonChooseCSVFile.Location = New System.Drawing.Point(469, 31)
        Me.buttonChooseCSVFile.Name = "buttonChooseCSVFile"
        Me.buttonChooseCSVFile.Size = New System.Drawing.Size(100, 30)
        Me.buttonChooseCSVFile.TabIndex = 10
        Me.buttonChooseCSVFile.Text = "Sa&ve"
        Me.buttonChooseCSVFile.UseVisualStyleBackColor = True
        '
        'textCSVFilePath
        '
        Me.textCSVFilePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.textCSVFilePath.Location = New System.Drawing.Point(6, 37)
        Me.textCSVFilePath.Name = "textCSVFilePath"
        Me.textCSVFilePath.ReadOnly = True
        Me.textCSVFilePath.Size = New System.Drawing.Size(457, 20)
        Me.textCSVFilePath.TabIndex = 21
        '
        'UltraTabControl1
        '
        Me.UltraTabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabSharedControlsPage1)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl1)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl2)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl3)
        Me.UltraTabControl1.Controls.Add(Me.UltraTabPageControl4)
        Me.UltraTabControl1.Location = New System.Drawing.Point(12, 88)
        Me.UltraTabControl1.Name = "UltraTabControl1"
        Me.UltraTabControl1.SharedControlsPage = Me.UltraTabSharedControlsPage1
        Me.UltraTabControl1.Size = New System.Drawing.Size(658, 266)
        Me.UltraTabControl1.Style = CType(8, Infragistics.Win.UltraWinTabControl.UltraTabControlStyle)
        Me.UltraTabControl1.TabIndex = 7
        UltraTab1.TabPage = Me.UltraTabPageControl1
        UltraTab1.Text = "Add Users To New DL"
        UltraTab2.TabPage = Me.UltraTabPageControl2
        UltraTab2.Text = "Add Users to Existing DL"
        UltraTab3.TabPage = Me.UltraTabPageControl3
        UltraTab3.Text = "Add Users To Private DL"
        UltraTab4.TabPage = Me.UltraTabPageControl4
        UltraTab4.Text = "Export Users from Public DL"
        Me.UltraTabControl1.Tabs.AddRange(New Infragistics.Win.UltraWinTabControl.UltraTab() {UltraTab1, UltraTab2, UltraTab3, UltraTab4})
        '
        'UltraTabSharedControlsPage1
        '
        Me.UltraTabSharedControlsPage1.Location = New System.Drawing.Point(-10000, -10000)
        Me.UltraTabSharedControlsPage1.Name = "UltraTabSharedControlsPage1"
        Me.UltraTabSharedControlsPage1.Size = New System.Drawing.Size(658, 266)
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.CheckFileExists = False
        Me.SaveFileDialog1.DefaultExt = "csv"
        Me.SaveFileDialog1.Filter = "All Files|*.*"
        Me.SaveFileDialog1.InitialDirectory = "c:\"
        Me.SaveFileDialog1.Title = "Select File To Export Membership Information To"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Page2_ChooseList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(682, 413)
        Me.Controls.Add(Me.UltraTabControl1)
        Me.Name = "Page2_ChooseList"
        Me.Controls.SetChildIndex(Me.UltraTabControl1, 0)
        Me.UltraTabPageControl1.ResumeLayout(False)
        Me.UltraTabPageControl1.PerformLayout()
        Me.UltraTabPageControl2.ResumeLayout(False)
        Me.UltraTabPageControl2.PerformLayout()
        Me.UltraTabPageControl3.ResumeLayout(False)
        Me.UltraTabPageControl3.PerformLayout()
        Me.UltraTabPageControl4.ResumeLayout(False)
        Me.UltraTabPageControl4.PerformLayout()
        CType(Me.UltraTabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UltraTabControl1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents UltraTabControl1 As Infragistics.Win.UltraWinTabControl.UltraTabControl
    Friend WithEvents UltraTabSharedControlsPage1 As Infragistics.Win.UltraWinTabControl.UltraTabSharedControlsPage
    Friend WithEvents UltraTabPageControl1 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl2 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl3 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents UltraTabPageControl4 As Infragistics.Win.UltraWinTabControl.UltraTabPageControl
    Friend WithEvents buttonFindDL As System.Windows.Forms.Button
    Friend WithEvents textDLObjectId As System.Windows.Forms.TextBox
    Friend WithEvents textDLExtension As System.Windows.Forms.TextBox
    Friend WithEvents textDLDisplayName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents textDLAlias As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents textCallHandlerObjectID As System.Windows.Forms.TextBox
    Friend WithEvents textSubscriberAlias As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents textSubscriberObjectID As System.Windows.Forms.TextBox
    Friend WithEvents textSubscriberExtension As System.Windows.Forms.TextBox
    Friend WithEvents textSubscriberDisplayName As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents buttonFindSubscriber As System.Windows.Forms.Button
    Friend WithEvents comboPrivateListID As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents textNewDLAlias As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents textNewDLExtension As System.Windows.Forms.TextBox
    Friend WithEvents textNewDLDisplayName As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents textNewDLObjectId As System.Windows.Forms.TextBox
    Friend WithEvents buttonNewDLCreate As System.Windows.Forms.Button
    Friend WithEvents textCSVFilePath As System.Windows.Forms.TextBox
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents buttonChooseCSVFile As System.Windows.Forms.Button
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents checkAllowRemoteAddressing As System.Windows.Forms.CheckBox
    Friend WithEvents checkAllowVPIMContacts As System.Windows.Forms.CheckBox
    Friend WithEvents buttonAddNewPrivateList As System.Windows.Forms.Button
    Friend WithEvents comboNewDLPartition As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
End Class
End Namespace
