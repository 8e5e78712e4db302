' Lets the user pick the target for the operation chosen on Page1: a subscriber and one of their
' private lists, an existing public list, details for a new public list, or a CSV file path.
' Lookups run parameterized ODBC queries over the shared connection on frmRemoteLogin and fill
' combo boxes with ConnectionObject entries. Modal search dialogs hand back results through their
' public fields, which are copied into text boxes unless the dialog was cancelled. bOKToProceed
' checks the field that the selected Page1 mode needs, and bCSVFileInputFileFormatCheck checks an
' import file's header row.
Imports System.IO

Namespace DistributionListBuilder
Partial Public Class Page2_ChooseList
    Inherits DistributionListBuilder.frmWizardPageBase
    Public bReloadData As Boolean = False
    Public Sub New()
        InitializeComponent()
        ' These three events are attached here by AddHandler, while the other handlers in the
        ' class are bound with Handles clauses.
        AddHandler Me.Activated, AddressOf Page2_ChooseList_Activated
        AddHandler buttonNewDLCreate.Click, AddressOf buttonNewDLCreate_Click
        AddHandler buttonChooseCSVFile.Click, AddressOf buttonChooseCSVFile_Click
    End Sub
    Private Sub Page2_ChooseList_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        LoadData()
    End Sub
    Private Sub buttonFindDL_Click(sender As System.Object, e As System.EventArgs) Handles buttonFindDL.Click
        ' The default form instance is shown modally, so its result fields are read only after it
        ' closes; on cancel the text boxes keep their earlier values.
        frmSearchForDL.ShowDialog()
        If frmSearchForDL.bCancelHit Then
            'nop
        Else
            textDLDisplayName.Text = frmSearchForDL.strDisplayName
            textDLAlias.Text = frmSearchForDL.strAlias
            textDLExtension.Text = frmSearchForDL.strDTMFAccessID
            textDLObjectId.Text = frmSearchForDL.strObjectID
            buttonNext.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Fills comboPrivateListID with the private lists owned by the subscriber whose ObjectID is in
    ''' textSubscriberObjectID, so that box must be set before this is called.
    ''' </summary>
    Private Sub LoadPrivateDLDropDown()
        Dim odbcCMD As New Odbc.OdbcCommand
        Dim odbcDR As Odbc.OdbcDataReader
        Dim ConnectionObject1 As ConnectionObject
        Dim strSQL As String
        ' The combo is cleared first so that picking another subscriber replaces the old lists
        ' rather than appending to them.
        comboPrivateListID.Items.Clear()
        odbcCMD.Connection = frmRemoteLogin.OdbcConnection1
        odbcCMD.CommandType = CommandType.Text
        strSQL = "SELECT DisplayName, NumericID, ObjectID " & _
                "FROM vw_personalgroup " & _
                "WHERE UserOBjectId=?"
        odbcCMD.CommandText = strSQL
        ' ODBC binds "?" placeholders by position, so the parameter name here does not affect the
        ' match.
        odbcCMD.Parameters.AddWithValue("UserObjectId", textSubscriberObjectID.Text)
        Try
            odbcDR = odbcCMD.ExecuteReader
        Catch Ex As Exception
            MsgBox("Error fetching private lists for this subscriber:" & Ex.Message)
            ' On a query failure the combo stays empty and no selection is made.
            Exit Sub
        End Try
        With odbcDR
            Do While .Read = True
                ' CInt converts the NumericID text and raises an exception, not caught in this
                ' method, if that text is not an integer.
                ConnectionObject1 = New ConnectionObject(.Item("DisplayName").ToString, CInt(.Item("NumericID").ToString), .Item("OBjectID").ToString)
                comboPrivateListID.Items.Add(ConnectionObject1)
            Loop
            .Close()
        End With
        If comboPrivateListID.Items.Count = 0 Then
            MsgBox("No private lists found for this subscriber")
        Else
            ' Preselecting the first list makes comboPrivateListID.Text non-blank, which satisfies
            ' the private-list check in bOKToProceed.
            comboPrivateListID.SelectedIndex = 0
        End If
    End Sub
    ''' <summary>
    ''' Fills comboNewDLPartition with partitions at the local location; the inner join keeps only
    ''' partitions whose location also appears in vw_LocalVMS.
    ''' </summary>
    Private Sub LoadPartitionDropDown()
        Dim odbcCMD As New Odbc.OdbcCommand
        Dim odbcDR As Odbc.OdbcDataReader
        Dim ConnectionObject1 As ConnectionObject
        Dim strSQL As String
        comboNewDLPartition.Items.Clear()
        odbcCMD.Connection = frmRemoteLogin.OdbcConnection1
        odbcCMD.CommandType = CommandType.Text
        strSQL = "SELECT vw_Partition.Name, vw_Partition.ObjectID " & _
                "FROM vw_partition " & _
                "INNER JOIN vw_LocalVMS on vw_Partition.LocationObjectID=vw_LocalVMS.ObjectID " & _
                "WHERE vw_Partition.LocationObjectid=?"
        odbcCMD.CommandText = strSQL
        ' A Nothing location ID is sent as an empty string rather than as a null parameter.
        odbcCMD.Parameters.AddWithValue("LocationObjectId", If(strLocalLocationObjectID, ""))
        Try
            odbcDR = odbcCMD.ExecuteReader
        Catch Ex As Exception
            MsgBox("Error fetching partition details from the server:" & Ex.Message)
            Exit Sub
        End Try
        With odbcDR
            Do While .Read = True
                ' Partitions have no numeric ID in this query, so -1 fills that slot of the
                ' ConnectionObject.
                ConnectionObject1 = New ConnectionObject(.Item("Name").ToString, -1, .Item("OBjectID").ToString)
                comboNewDLPartition.Items.Add(ConnectionObject1)
            Loop
            .Close()
        End With
        If comboNewDLPartition.Items.Count = 0 Then
            MsgBox("No partitions found on the server - this is an illegal configuration.")
        Else
            comboNewDLPartition.SelectedIndex = 0
            ' The create button is enabled here only when at least one partition was found; on an
            ' empty result it keeps its current state.
            buttonNewDLCreate.Enabled = True
        End If
    End Sub
    Private Sub buttonFindSubscriber_Click(sender As System.Object, e As System.EventArgs) Handles buttonFindSubscriber.Click
        frmSearchForSubscriber.ShowDialog()
        If frmSearchForSubscriber.bCancelHit Then
            'nop
        Else
            comboPrivateListID.Enabled = True
            textSubscriberAlias.Text = frmSearchForSubscriber.strAlias
            textSubscriberDisplayName.Text = frmSearchForSubscriber.strDisplayName
            textSubscriberExtension.Text = frmSearchForSubscriber.strDTMFAccessID
            ' This must be set before LoadPrivateDLDropDown runs, because that query takes its
            ' parameter from this text box.
            textSubscriberObjectID.Text = frmSearchForSubscriber.strObjectID
            textCallHandlerObjectID.Text = frmSearchForSubscriber.strCallHandlerObjectID
            buttonNext.Enabled = True
            buttonAddNewPrivateList.Enabled = True
            LoadPrivateDLDropDown()
        End If
    End Sub

    ''' <summary>
    ''' Returns False after showing a message when the field required by the selected Page1 mode is
    ''' empty; each GoTo ET skips the True assignment. Modes not tested here fall through and return
    ''' True.
    ''' </summary>
    Public Overrides Function bOKToProceed() As Boolean
        bOKToProceed = False
        If Page1_MainForm.radioAddUsersToPrivateDL.Checked Then
            ' A subscriber ObjectID shorter than 10 characters, such as an empty box of length 0,
            ' counts as no subscriber selected.
            If Len(textSubscriberObjectID.Text) < 10 Then
                MsgBox("You must select a subscriber and a private list to add users to before proceeding")
                GoTo ET
            Else
                If Len(Trim(comboPrivateListID.Text)) = 0 Then
                    MsgBox("You must select a private list ID to imort users to before proceeding")
                    GoTo ET
                End If
            End If
        ElseIf Page1_MainForm.radioAddUserToPublicDL.Checked Then
            If Len(Trim(textDLObjectId.Text)) = 0 Then
                MsgBox("You must select a public distribution list to add users to before proceeding")
                GoTo ET
            End If
        ElseIf Page1_MainForm.radioCreateNewPublicDL.Checked Then
            If Len(Trim(textNewDLObjectId.Text)) = 0 Then
                MsgBox("You must create a new public distribution list to add users to before proceeding")
                GoTo ET
            End If
        ElseIf Page1_MainForm.radioExportUsersFromPublicDLToCSV.Checked Or Page1_MainForm.radioExportPublicListDataToCSV.Checked Then
            If Len(Trim(textCSVFilePath.Text)) = 0 Then
                MsgBox("You must select a CSV file location to save export information to")
                GoTo ET
            End If
        ElseIf Page1_MainForm.radioBulkCreatePrivateLists.Checked Or Page1_MainForm.radioBulkCreatePublicLists.Checked Then
            If Len(Trim(textCSVFilePath.Text)) = 0 Then
                MsgBox("You must select a CSV file to import list modifications from")
                GoTo ET
            End If
        End If
        bOKToProceed = True
ET:
    End Function

    Private Sub checkAllowVPIMContacts_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles checkAllowVPIMContacts.CheckedChanged
        ' Remote addressing is unchecked and locked while VPIM contacts are allowed, so both can
        ' never be on together; unchecking VPIM re-enables the box but does not restore its
        ' earlier state.
        If checkAllowVPIMContacts.Checked Then
            checkAllowRemoteAddressing.Enabled = False
            checkAllowRemoteAddressing.Checked = False
        Else
            checkAllowRemoteAddressing.Enabled = True
        End If

    End Sub

    Private Sub textNewDLDisplayName_TextChanged(sender As System.Object, e As System.EventArgs) Handles textNewDLDisplayName.TextChanged
        buttonNewDLCreate.Enabled = True
        ' The alias is regenerated on every display name change, overwriting manual alias edits;
        ' for example "Sales Team East" becomes "SalesTeamEast".
        textNewDLAlias.Text = Replace(textNewDLDisplayName.Text, " ", "")
    End Sub

    Private Sub textNewDLAlias_TextChanged(sender As System.Object, e As System.EventArgs) Handles textNewDLAlias.TextChanged
        buttonNewDLCreate.Enabled = True
    End Sub
    ''' <summary>
    ''' Reads only the first line of the file and returns True when it holds every required column
    ''' name for the selected bulk mode. It returns False for a missing file, an IOException on
    ''' open, an empty file, a first line under 20 characters, or the first missing column found.
    ''' </summary>
    Private Function bCSVFileInputFileFormatCheck(strPathtoCSV As String) As Boolean
        Dim strLine As String = ""
        bCSVFileInputFileFormatCheck = False
        ' A missing file returns False with no message, apart from breaking into the debugger when
        ' bRunninginDebugger is set.
        If FileIO.FileSystem.FileExists(strPathtoCSV) = False Then
            If bRunninginDebugger Then Stop
            Exit Function
        End If
        Dim objReader As StreamReader
        Try
            objReader = New StreamReader(strPathtoCSV)
        Catch ex As IOException
            MessageBox.Show(ex.Message, "IOException on file open in bCSVFileInputFileFormatCheck:" & ex.Message)
            Exit Function
        End Try
        strLine = objReader.ReadLine()
        ' The reader is closed right after the header is read because nothing else in the file is
        ' examined here.
        objReader.Close()
        If strLine Is Nothing Then
            MsgBox("Invalid file format for CSV input.")
            If bRunninginDebugger Then Stop
            Exit Function
        Else
            If strLine.Length < 20 Then
                MsgBox("Invalid file format for CSV input.")
                If bRunninginDebugger Then Stop
                Exit Function
            End If
        End If
        ' Uppercasing makes the header match case-insensitive, and Contains is a substring test,
        ' so column order and separators are not checked.
        strLine = strLine.ToUpper
        ' Bulk private-list creation needs per-user columns; every other mode reaching this check
        ' is validated against the public-list column set.
        If Page1_MainForm.radioBulkCreatePrivateLists.Checked Then
            If Not strLine.Contains("USER_ALIAS") Then
                MsgBox("Invalid file format for CSV input.  Missing USER_ALIAS")
                Exit Function
            End If
            If Not strLine.Contains("USER_EXTENSION") Then
                MsgBox("Invalid file format for CSV input.  Missing USER_EXTENSION")
                Exit Function
            End If
            If Not strLine.Contains("PRIVATE_DL_NUMBER") Then
                MsgBox("Invalid file format for CSV input.  Missing PRIVATE_DL_NUMBER")
                Exit Function
            End If
            If Not strLine.Contains("MEMBER_TYPE") Then
                MsgBox("Invalid file format for CSV input.  Missing MEMBER_TYPE")
                Exit Function
            End If
            If Not strLine.Contains("MEMBER_ALIAS") Then
                MsgBox("Invalid file format for CSV input.  Missing MEMBER_ALIAS")
                Exit Function
            End If
            If Not strLine.Contains("MEMBER_EXTENSION") Then
                MsgBox("Invalid file format for CSV input.  Missing MEMBER_EXTENSION")
                Exit Function
            End If
        Else
            ' Each missing column stops the check at once, so only the first absent name is
            ' reported to the user.
            If Not strLine.Contains("LIST_ALIAS") Then
                MsgBox("Invalid file format for CSV input.  Missing LIST_ALIAS")
                Exit Function
            End If
            If Not strLine.Contains("LIST_EXTENSION") Then
                MsgBox("Invalid file format for CSV input.  Missing LIST_EXTENSION")
                Exit Function
            End If
            If Not strLine.Contains("LIST_NAME") Then
                MsgBox("Invalid file format for CSV input.  Missing LIST_NAME")
                Exit Function
            End If
            If Not strLine.Contains("MEMBER_TYPE") Then
                MsgBox("Invalid file format for CSV input.  Missing MEMBER_TYPE")
                Exit Function
            End If
            If Not strLine.Contains("MEMBER_ALIAS") Then
                MsgBox("Invalid file format for CSV input.  Missing MEMBER_ALIAS")
                Exit Function
            End If
            If Not strLine.Contains("MEMBER_EXTENSION") Then
                MsgBox("Invalid file format for CSV input.  Missing MEMBER_EXTENSION")
                Exit Function
            End If
        End If
        ' Reached only when every required name was found in the header.
        bCSVFileInputFileFormatCheck = True
    End Function
End Class
End Namespace
