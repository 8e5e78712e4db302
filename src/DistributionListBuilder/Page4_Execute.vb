' Runs the wizard's last step: the Go button reads which task radio button is checked on the main
' form and sends control to one routine, taking the file path, list ID or selection grid from the
' earlier pages. The two routines here turn selected users' private lists or selected public lists
' into quoted CSV rows by querying views over the shared ODBC connection on the login form. Each
' export reads one reader per user or list and one per list, writes a line per member and steps
' the progress bar. Go is disabled while a task runs. The log is started before any routine and
' stopped after it returns, so every routine can log.
Imports Infragistics.Win.UltraWinGrid
Imports IO = System.IO
Imports Threading = System.Threading
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Data.Odbc


Namespace DistributionListBuilder
''' <summary>
''' Its state lives in the other wizard pages' controls, read through their default form instances,
''' plus the one reload flag below.
''' </summary>
Public Class Page4_Execute

    ''' <summary>
    ''' When True, every activation calls ReloadData before the title is chosen; nothing in this
    ''' file resets it to False.
    ''' </summary>
    Public bReloadData As Boolean = False

    ''' <summary>
    ''' Runs on every activation, not just the first, so the title follows whatever radio button is
    ''' checked on the main form right now.
    ''' </summary>
    Private Sub Page4_Execute_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If bReloadData Then
            ReloadData()
        End If

        'decide on the title text for this screen

        If Page1_MainForm.radioExportUsersFromPublicDLToCSV.Checked Then
            labelTitle.Text = "Export Users To CSV File"

        ElseIf Page1_MainForm.radioAddUsersToPrivateDL.Checked Then
            labelTitle.Text = "Add Users to Selected Private Distribution List"

        ElseIf Page1_MainForm.radioExportPublicListDataToCSV.Checked Then
            labelTitle.Text = "Export Public List Data to CSV"

        ElseIf Page1_MainForm.radioExportPrivateListDataToCSV.Checked Then
            labelTitle.Text = "Export Private List Data to CSV"

        ElseIf Page1_MainForm.radioBulkCreatePrivateLists.Checked Then
            labelTitle.Text = "Import Private List Data from CSV"

        ElseIf Page1_MainForm.radioBulkCreatePublicLists.Checked Then
            labelTitle.Text = "Import Public List Data from CSV"


        Else    'if not either import or export, we must be adding users to lists
            ' radioAddUserToPublicDL has no test of its own above, so it and the new-list case
            ' both land here and get the same title.
            labelTitle.Text = "Add Users To Selected Public Distribution List"
        End If

    End Sub

    ''' <summary>
    ''' Loads data once on first load; later reloads depend on bReloadData in Activated.
    ''' </summary>
    Private Sub Page4_Execute_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ReloadData()
    End Sub

    ''' <summary>
    ''' The If/ElseIf chain tests radio buttons in a fixed order and runs only the first checked
    ''' one; the final Else covers adding users to a newly created public list.
    ''' </summary>
    Private Sub buttonGO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonGO.Click

        ' The progress box and a fresh log are set up before anything is logged, so the header
        ' lines below open the new log.
        textProgress.Clear()
        StartLogging()

        MyLog("*****************************************", False, True, False, False, False)
        MyLog("Distribution List Builder, version=" & My.Application.Info.Version.ToString, False, True, False, False, False)
        MyLog("Connection version=" & UnityVer.sVersion, False, True, False, False, False)
        MyLog("*****************************************", False, True, False, False, False)
        MyLog("", False, True, False, False, False)
        MyLog("Search for '(error)' or '(warning)' to look for problems", False, True, True, False, False)
        MyLog("", False, True, False, False, False)

        ProgressBar1.Minimum = 0
        ProgressBar1.Value = 0
        ' This default maximum is the subscriber row count; the export routines set their own
        ' range before their loops.
        ProgressBar1.Maximum = Page3_SelectUsers.gridSubscribers.Rows.Count

        ' Go is disabled so a second click can't start a run while one is in progress; the export
        ' routines turn it back on when they finish.
        buttonGO.Enabled = False

        If Page1_MainForm.radioExportUsersFromPublicDLToCSV.Checked Then

            MyLog("Exporting selected user list to CSV file:" & Page2_ChooseList.textCSVFilePath.Text & vbNewLine, True, True, False, False, False)
            ExportUserDataToCSVFile()

        ElseIf Page1_MainForm.radioExportPrivateListDataToCSV.Checked Then
            MyLog("Exporting selected users' private list data to CSV file:" & Page2_ChooseList.textCSVFilePath.Text & vbNewLine, True, True, False, False, False)
            ExportPrivateListDataToCSVFile()

        ElseIf Page1_MainForm.radioExportPublicListDataToCSV.Checked Then
            MyLog("Exporting selected public list data to CSV file:" & Page2_ChooseList.textCSVFilePath.Text & vbNewLine, True, True, False, False, False)
            ExportPublicListDataToCSVFile()

        ElseIf Page1_MainForm.radioAddUsersToPrivateDL.Checked Then
            MyLog("Adding selected users to personal dl#" & Page2_ChooseList.comboPrivateListID.Text & " owned by user=" & Page2_ChooseList.textSubscriberDisplayName.Text, True, True, False, False, False)

            Dim [cobj] As ConnectionObject
            ' The combo box items are ConnectionObject instances, so the selected item is cast
            ' back to get its ObjectID for the private list.
            [cobj] = CType(Page2_ChooseList.comboPrivateListID.SelectedItem, ConnectionObject)
            AddUsersToPrivateDL([cobj].ObjectID.ToString)

        ElseIf Page1_MainForm.radioAddUserToPublicDL.Checked Then
            MyLog("Adding selected users to existing public distribution list: " & Page2_ChooseList.textDLDisplayName.Text, True, True, False, False, False)
            MyLog("PublicDLObjectID=" & Page2_ChooseList.textDLObjectId.Text, True, True, False, False, False)
            AddUsersTopublicDL(Page2_ChooseList.textDLObjectId.Text)

        ElseIf Page1_MainForm.radioBulkCreatePrivateLists.Checked Then
            MyLog("Editing private list defintions from CSV: " & Page2_ChooseList.textCSVFilePath.Text, True, True, False, False, False)
            BulkImportPrivateListData()

        ElseIf Page1_MainForm.radioBulkCreatePublicLists.Checked Then
            MyLog("Editing public list defintions from CSV: " & Page2_ChooseList.textCSVFilePath.Text, True, True, False, False, False)
            BulkImportPublicListData()

        Else
            ' An existing list uses textDLObjectId, a new one textNewDLObjectId; both go to the
            ' same AddUsersTopublicDL routine.
            MyLog("Adding selected users to newly created public distribution list: " & Page2_ChooseList.textNewDLDisplayName.Text, True, True, False, False, False)
            MyLog("PublicDLObjectID=" & Page2_ChooseList.textNewDLObjectId.Text, True, True, False, False, False)
            AddUsersTopublicDL(Page2_ChooseList.textNewDLObjectId.Text)
        End If

        ' Logging is stopped before the log is offered, so the file notepad opens holds the full
        ' run.
        StopLogging()

        If MsgBox("Complete - view log file now?", MsgBoxStyle.YesNo, "Complete") = MsgBoxResult.Yes Then
            Process.Start("notepad.exe", strCurrentLogFileName)
        End If

    End Sub

    ''' <summary>
    ''' Writes one CSV row per member of each private list owned by each selected subscriber. Users
    ''' come from the subscriber grid, lists from vw_PersonalGroup, members from
    ''' vw_PersonalGroupMember.
    ''' </summary>
    Private Sub ExportPrivateListDataToCSVFile()

        Dim strTemp As String = ""
        Dim odrPrivateLists As OdbcDataReader
        Dim odrPrivateListMembers As OdbcDataReader

        Dim ocmdPrivateListMembers As New OdbcCommand
        Dim ocmdPrivateLists As New OdbcCommand
        Dim swExport As IO.StreamWriter
        Dim nLoops As Integer = 0

        Dim strCurrentUserAlias As String = ""
        Dim strCurrentUserExtension As String = ""
        Dim strPrivateDLNumber As String = ""
        Dim strMemberType As String = ""
        Dim strMemberExtension As String = ""
        Dim strMemberAlias As String = ""

        ' The wait cursor and both disabled buttons stay that way until the end, or until the
        ' output file fails to open.
        Me.Cursor = Cursors.WaitCursor
        buttonGO.Enabled = False
        buttonPrevious.Enabled = False

        ' An existing file is deleted first; FileMode.Create below also truncates, so either way
        ' the export starts empty.
        If FileExists(Page2_ChooseList.textCSVFilePath.Text) Then
            DeleteFile(Page2_ChooseList.textCSVFilePath.Text)
        End If
        Try
            swExport = New IO.StreamWriter(New IO.FileStream(Page2_ChooseList.textCSVFilePath.Text, IO.FileMode.Create, IO.FileAccess.Write))
        Catch ex As IO.IOException
            Me.Cursor = Cursors.Default
            ' Go and Previous are both re-enabled on this path so the task can be run again.
            buttonGO.Enabled = True
            buttonPrevious.Enabled = True
            MessageBox.Show(ex.Message, "IOException on file open in ExportPrivateListDataToCSVFile")
            Exit Sub
        End Try

        ProgressBar1.Minimum = 0
        ProgressBar1.Value = 0
        ' This value is replaced at the next assignment before the loop; the loop walks
        ' gridSubscribers, so its row count is the real maximum.
        ProgressBar1.Maximum = Page3_SelectMultiplePublicLists.gridLists.Rows.Count

        ocmdPrivateLists.Connection = frmRemoteLogin.OdbcConnection1
        ocmdPrivateLists.CommandType = CommandType.Text
        ocmdPrivateListMembers.Connection = frmRemoteLogin.OdbcConnection1
        ocmdPrivateListMembers.CommandType = CommandType.Text

        swExport.WriteLine("USER_ALIAS, USER_EXTENSION, PRIVATE_DL_NUMBER, MEMBER_TYPE, MEMBER_ALIAS, MEMBER_EXTENSION")

        ProgressBar1.Maximum = Page3_SelectUsers.gridSubscribers.Rows.Count
        For Each currentUserRow As UltraGridRow In Page3_SelectUsers.gridSubscribers.Rows
            ' Only rows whose "selected" cell holds Boolean True are exported; the progress bar
            ' still steps for unselected rows.
            If currentUserRow.Cells("selected").Value.Equals(True) Then
                MyLog("User alias=" & currentUserRow.Cells("Alias").Value.ToString, True, True, False, False, False)
                strCurrentUserAlias = currentUserRow.Cells("Alias").Value.ToString
                strCurrentUserExtension = currentUserRow.Cells("DTMFAccessID").Value.ToString

                'find the private lists for the next selected user
                ocmdPrivateLists.CommandText = "SELECT * from vw_PersonalGroup where UserObjectID=?"
                ' One command object is reused per user, so old parameters are cleared before the
                ' user's ObjectID is bound to the single '?' placeholder.
                ocmdPrivateLists.Parameters.Clear()
                ocmdPrivateLists.Parameters.AddWithValue("@UserObjectID", currentUserRow.Cells("ObjectID").Value.ToString)
                odrPrivateLists = ocmdPrivateLists.ExecuteReader
                If Not odrPrivateLists.HasRows Then
                    MyLog("    User has no private lists defined", True, True, False, False, False)
                    ' The jump skips the list loop but still reaches the Close of this reader at
                    ' NextPhysicalUser, so no reader is left open.
                    GoTo NextPhysicalUser
                End If

                While odrPrivateLists.Read        'loop through each of the users private lists

                    MyLog("        Processing private list#" & odrPrivateLists.Item("NumericID").ToString & ": " & odrPrivateLists.Item("DisplayName").ToString, True, True, False, False, False)
                    strPrivateDLNumber = odrPrivateLists.Item("NumericID").ToString

                    'find each member of this private list
                    ocmdPrivateListMembers.CommandText = "SELECT * from vw_PersonalGroupMember where PersonalGroupObjectID=? AND " _
                        & "((MemberContactObjectID IS NOT NULL) or (MemberGlobalUserObjectID IS NOT NULL))"
                    ocmdPrivateListMembers.Parameters.Clear()
                    ' Members are looked up by the list's ObjectID, while NumericID is only the
                    ' number written to the CSV.
                    ocmdPrivateListMembers.Parameters.AddWithValue("@PersonalGroupObjectID", odrPrivateLists.Item("ObjectID").ToString)
                    odrPrivateListMembers = ocmdPrivateListMembers.ExecuteReader
                    If Not odrPrivateListMembers.HasRows Then
                        MyLog("            This list has no user or contacts as members", True, True, False, False, False)
                        ' Jumps past the member loop to the Close below, so an empty list still
                        ' releases its reader before the next list is read.
                        GoTo NextListMember
                    End If

                    While odrPrivateListMembers.Read        'memebers

                        strTemp = Nothing
                        ' Each user's alias and extension are captured once per user and repeated
                        ' as the first two fields of every member row.
                        strTemp = """" & strCurrentUserAlias & ""","
                        strTemp = strTemp & """" & strCurrentUserExtension & ""","
                        strTemp = strTemp & """" & strPrivateDLNumber & ""","

                        ' A null database value turns into "" through ToString, length 0, so the
                        ' row falls to the contact branch. The query keeps only rows where one of
                        ' the two IDs is set, so the other branch then uses MemberContactObjectID.
                        If odrPrivateListMembers.Item("MemberGlobalUserObjectID").ToString.Length > 10 Then
                            strMemberType = "USER"
                            ' The extension and alias are fetched by separate helper calls on the
                            ' member's object ID, not read from the member view row.
                            strMemberExtension = strFetchPrimaryDTMFAccessID(odrPrivateListMembers.Item("MemberGlobalUserObjectID").ToString)
                            strMemberAlias = strFetchAliasOfObject(odrPrivateListMembers.Item("MemberGlobalUserObjectID").ToString())
                        Else        'member is a contact
                            strMemberType = "CONTACT"
                            strMemberExtension = strFetchPrimaryDTMFAccessID(odrPrivateListMembers.Item("MemberContactObjectID").ToString)
                            strMemberAlias = strFetchAliasOfObject(odrPrivateListMembers.Item("MemberContactObjectID").ToString())
                        End If
                        strTemp = strTemp & """" & strMemberType & ""","
                        ' Embedded quotes in the alias are doubled, the usual CSV escape: Bob "B"
                        ' is written as "Bob ""B""".
                        strTemp = strTemp & """" & strMemberAlias.Replace("""", """""") & ""","
                        ' Each field is quoted and followed by a comma except MEMBER_EXTENSION,
                        ' which ends the line. The field order must match the header written
                        ' above.
                        strTemp = strTemp & """" & strMemberExtension & """"

                        'write the line
                        Try
                            ' A failed write shows a message for that row only and the loop
                            ' carries on, so the file may miss rows without the export stopping.
                            swExport.WriteLine(strTemp)
                        Catch ex As IO.IOException
                            MessageBox.Show(ex.Message, "IOException on file write in ExportPrivateListDataToCSVFile:" & ex.Message)
                        End Try
                    End While
NextListMember:
                    ' Each member reader is closed before the outer reader moves to the next list,
                    ' which reassigns this variable.
                    odrPrivateListMembers.Close()
                End While
NextPhysicalUser:
                odrPrivateLists.Close()
            End If      'if selected
            ' Stepped once for every grid row, selected or not, so with Maximum set to the row
            ' count the bar ends exactly full.
            ProgressBar1.Value = ProgressBar1.Value + 1
            nLoops = nLoops + 1
            ' nLoops reaches 11 on the 11th row, so every 11 rows the UI pumps messages and sleeps
            ' 2 ms, then the count restarts at 0.
            If nLoops > 10 Then
                Application.DoEvents()
                Threading.Thread.Sleep(2)
                nLoops = 0
            End If
        Next currentUserRow

        ' The commands are disposed only after the loop, as both are reused for every user and
        ' list.
        ocmdPrivateListMembers.Dispose()
        ocmdPrivateLists.Dispose()

        ' The writer is closed before the file is offered for viewing, so buffered rows are
        ' flushed to disk first.
        swExport.Close()

        MyLog("Export complete", True, True, False, False, False)
        Me.Cursor = Cursors.Default
        buttonGO.Enabled = True

        ' The file is checked again before notepad starts and a message is shown if it is gone.
        If MessageBox.Show("Export complete.  View export file now?", "Export Complete", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
            If IO.File.Exists(Page2_ChooseList.textCSVFilePath.Text) Then
                Process.Start("notepad.exe", Page2_ChooseList.textCSVFilePath.Text)
            Else
                MsgBox("Export file not found: " & Page2_ChooseList.textCSVFilePath.Text)
            End If
        End If

        ' The bar is reset only after the dialog closes, so it stays full while the user answers.
        ProgressBar1.Value = 0
        buttonPrevious.Enabled = True

    End Sub
    ''' <summary>
    ''' Writes one CSV row per user or contact member of each public list selected in the list grid;
    ''' list fields come from grid cells and member fields from vw_DistributionListMember.
    ''' </summary>
    Private Sub ExportPublicListDataToCSVFile()

        Dim strTemp As String = ""
        Dim odrPublicListMembers As OdbcDataReader
        Dim lngMembersProcessed As Integer
        Dim ocmdPublicLists As New OdbcCommand
        Dim swExport As IO.StreamWriter
        Dim nLoops As Integer = 0
        Dim strPublicListAlias As String = ""
        Dim strPublicListExtension As String = ""
        Dim strPublicListName As String = ""
        Dim strMemberType As String = ""
        Dim strMemberExtension As String = ""

        Me.Cursor = Cursors.WaitCursor
        buttonGO.Enabled = False
        buttonPrevious.Enabled = False

        If FileExists(Page2_ChooseList.textCSVFilePath.Text) Then
            DeleteFile(Page2_ChooseList.textCSVFilePath.Text)
        End If
        Try
            swExport = New IO.StreamWriter(New IO.FileStream(Page2_ChooseList.textCSVFilePath.Text, IO.FileMode.Create, IO.FileAccess.Write))
        Catch ex As IO.IOException
            Me.Cursor = Cursors.Default
            buttonGO.Enabled = True
            buttonPrevious.Enabled = True
            MessageBox.Show(ex.Message, "IOException on file open in ExportPublicListDataToCSVFile:" & ex.Message)
            Exit Sub
        End Try

        ProgressBar1.Minimum = 0
        ProgressBar1.Value = 0
        ' Here the maximum matches the grid the loop walks, and the bar is stepped once per row,
        ' selected or not.
        ProgressBar1.Maximum = Page3_SelectMultiplePublicLists.gridLists.Rows.Count

        ocmdPublicLists.Connection = frmRemoteLogin.OdbcConnection1
        ocmdPublicLists.CommandType = CommandType.Text

        ' Seven columns, one more than the private export; the field order built in the loop must
        ' match this header.
        swExport.WriteLine("LIST_ALIAS, LIST_EXTENSION, LIST_NAME, MEMBER_TYPE, MEMBER_ALIAS, MEMBER_EXTENSION, MEMBER_DISPLAY_NAME")

        For Each selectedListRow As UltraGridRow In Page3_SelectMultiplePublicLists.gridLists.Rows
            If selectedListRow.Cells("selected").Value.Equals(True) Then
                MyLog("Processing list:" & selectedListRow.Cells("Alias").Value.ToString, True, True, False, False, False)

                'find the members for the next selected list
                ocmdPublicLists.CommandText = "SELECT * from vw_DistributionListMember where DistributionListObjectID=? AND " _
                    & "((MemberContactObjectID IS NOT NULL) or (MemberGlobalUserObjectID IS NOT NULL))"
                ocmdPublicLists.Parameters.Clear()
                ocmdPublicLists.Parameters.AddWithValue("@DistributionListObjectID", selectedListRow.Cells("ObjectID").Value.ToString)
                odrPublicListMembers = ocmdPublicLists.ExecuteReader
                ' A list with no user or contact members jumps to NextList, skipping both its rows
                ' and its member-count log line, yet still closes the reader.
                If Not odrPublicListMembers.HasRows Then
                    MyLog("    This list contains no members that are users or contacts", True, True, False, False, False)
                    GoTo NextList
                End If

                ' The count restarts for each list, so the log line after the loop gives that
                ' list's own total.
                lngMembersProcessed = 0

                ' These three values come from the selected grid row, not the query, and are
                ' repeated at the start of every member row of this list.
                strPublicListAlias = selectedListRow.Cells("Alias").Value.ToString
                strPublicListExtension = selectedListRow.Cells("DTMFAccessID").Value.ToString
                strPublicListName = selectedListRow.Cells("DisplayName").Value.ToString

                While odrPublicListMembers.Read
                    lngMembersProcessed = lngMembersProcessed + 1

                    strTemp = Nothing
                    strTemp = """" & strPublicListAlias & ""","
                    strTemp = strTemp & """" & strPublicListExtension & ""","
                    strTemp = strTemp & """" & strPublicListName & ""","

                    ' The same length test as the private export: a null user ID turns into "",
                    ' length 0, and the contact ID is used to look up the extension.
                    If odrPublicListMembers.Item("MemberGlobalUserObjectID").ToString.Length > 10 Then
                        strMemberType = "USER"
                        strMemberExtension = strFetchPrimaryDTMFAccessID(odrPublicListMembers.Item("MemberGlobalUserObjectID").ToString)
                    Else        'member is a contact
                        strMemberType = "CONTACT"
                        strMemberExtension = strFetchPrimaryDTMFAccessID(odrPublicListMembers.Item("MemberContactObjectID").ToString)
                    End If
                    strTemp = strTemp & """" & strMemberType & ""","
                    ' Member alias and display name come straight from the member view row; their
                    ' embedded quotes are doubled before being wrapped in quotes.
                    strTemp = strTemp & """" & odrPublicListMembers.Item("Alias").ToString.Replace("""", """""") & ""","
                    strTemp = strTemp & """" & strMemberExtension & ""","
                    ' The display name is the last field, so it ends with a closing quote and no
                    ' comma.
                    strTemp = strTemp & """" & odrPublicListMembers.Item("DisplayName").ToString.Replace("""", """""") & """"

                    'write the line
                    Try
                        swExport.WriteLine(strTemp)
                    Catch ex As IO.IOException
                        MessageBox.Show(ex.Message, "IOException on file write in ExportPublicListDataToCSVFile:" & ex.Message)
                    End Try

                End While

                ' Reached only for lists that had rows; with three members read this logs "3
                ' members processed".
                MyLog("        " & lngMembersProcessed.ToString & " members processed", True, True, False, False, False)
NextList:
                ' The NextList label sits before Close, so both the empty and the normal path
                ' release the reader before the command runs again.
                odrPublicListMembers.Close()

            End If      'if selected
            ' The same throttle as the private export: every 11 rows the UI pumps messages and
            ' sleeps 2 ms so the window can repaint.
            nLoops = nLoops + 1
            If nLoops > 10 Then
                Application.DoEvents()
                Threading.Thread.Sleep(2)
                nLoops = 0
            End If
            ProgressBar1.Value = ProgressBar1.Value + 1
        Next selectedListRow

        ' This routine disposes of no command; only the writer is closed before the completion
        ' dialog.
        swExport.Close()
        MyLog("Export complete", True, True, False, False, False)
        Me.Cursor = Cursors.Default
        buttonGO.Enabled = True

        If MessageBox.Show("Export complete.  View export file now?", "Export Complete", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
            If IO.File.Exists(Page2_ChooseList.textCSVFilePath.Text) Then
                Process.Start("notepad.exe", Page2_ChooseList.textCSVFilePath.Text)
            Else
                MsgBox("Export file not found: " & Page2_ChooseList.textCSVFilePath.Text)
            End If
        End If

        ProgressBar1.Value = 0
        buttonPrevious.Enabled = True

    End Sub

    ''' <summary>
    ''' Go is enabled each time the form is shown, ready for another run after the export routines
    ''' or earlier pages left it disabled.
    ''' </summary>
    Private Sub Page4_Execute_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        buttonGO.Enabled = True
    End Sub
End Class
End Namespace
