' Wizard page for picking several public distribution lists in a grid, either by ticking rows or
' by importing a CSV file of list aliases, extensions and names. The CSV import reads a header row
' to find its columns, then resolves each data row against the database through
' AddListByAliasOrExtension, which adds matches or the raw values to the grid through
' AddListToGrid. Rows that cannot be parsed are written to a timestamped failures CSV beside the
' input file, and that file is deleted again when no row failed. The grid is detached from its
' data source during an import and rebound afterwards.
Option Strict On
Namespace DistributionListBuilder
Public Class Page3_SelectMultiplePublicLists
    Public bReloadData As Boolean = False
    Dim sqlCommand As New Odbc.OdbcCommand()

    Public Sub New()
        InitializeComponent()
        ' Handlers are attached in the constructor rather than with Handles clauses, so each is
        ' registered once per form instance.
        AddHandler Me.Activated, AddressOf Page3_SelectMultiplePublicLists_Activated
        AddHandler BackgroundWorker1.RunWorkerCompleted, AddressOf BackgroundWorker1_RunWorkerCompleted1
        AddHandler BackgroundWorker1.DoWork, AddressOf BackgroundWorker1_DoWork
    End Sub

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Sets the wizard neighbours for Previous and Next, so this page always sits between the
        ' list-choice page and the execute page.
        formPrev = Page2_ChooseList
        formNext = Page4_Execute

        buttonPrevious.Enabled = True
        buttonNext.Enabled = True

        Call ReloadData()

    End Sub

    Private Sub gridLists_DoubleClickCell(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.DoubleClickCellEventArgs) Handles gridLists.DoubleClickCell

        ' A cell holding Boolean True becomes False, and any other value, including False, becomes
        ' True.
        If gridLists.Rows(e.Cell.Row.Index).Cells("selected").Value.Equals(True) Then
            gridLists.Rows(e.Cell.Row.Index).Cells("selected").Value = False
        Else
            gridLists.Rows(e.Cell.Row.Index).Cells("selected").Value = True
        End If

    End Sub

    ''' <summary>
    ''' Copies the checkbox state onto every grid row, so unticking it also clears rows that were
    ''' ticked one at a time.
    ''' </summary>
    Private Sub checkSelectAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles checkSelectAll.CheckedChanged
        Me.Cursor = Cursors.WaitCursor

        Dim thisRow As Infragistics.Win.UltraWinGrid.UltraGridRow
        Dim ix As Infragistics.Win.UltraWinGrid.RowEnumerator = gridLists.Rows.GetEnumerator()

        While ix.MoveNext() = True
            thisRow = ix.Current()
            thisRow.Cells("selected").Value = checkSelectAll.Checked

        End While

        Me.Cursor = Cursors.Default

    End Sub


    ''' <summary>
    ''' Needs a header row containing LIST_ALIAS, LIST_EXTENSION and LIST_NAME in any order and
    ''' letter case; other columns are ignored. On a missing file, an unopenable file or a bad
    ''' header it shows a message and leaves the grid untouched.
    ''' </summary>
    Private Sub AddListsFromCSV(ByVal strCSVPath As String)
        Dim aCSVFields() As String
        Dim intAliasColumnNumber As Int32
        Dim intExtensionColumnNumber As Int32
        Dim intDisplayNameColumnNumber As Int32
        Dim intX As Int32
        Dim intFailures As Int32
        Dim intSuccess As Int32
        Dim intColumnCount As Int32
        Dim intProgressCount As Int32
        Dim strAlias As String
        Dim strExtension As String
        Dim strDisplayName As String
        Dim swErrors As System.IO.StreamWriter = Nothing
        Dim StrErrorFilePath As String = ""

        If Not FileIO.FileSystem.FileExists(strCSVPath) Then
            If bRunninginDebugger = True Then
                Debugger.Break()
            End If
            MsgBox("CSV File not found in AddListsFromCSV on Page3_SelectMultiplePublicLists")
            Exit Sub
        End If

        Dim myTextFieldParser As Microsoft.VisualBasic.FileIO.TextFieldParser

        Try

            myTextFieldParser = New Microsoft.VisualBasic.FileIO.TextFieldParser(strCSVPath)

        Catch ex As Exception

            If bRunninginDebugger = True Then
                Debugger.Break()
            End If

            MsgBox("Error opening CSV file in AddListsFromCSV on Page3_SelectMultiplePublicLists:" & ex.Message)
            Exit Sub

        End Try

        intSuccess = 0
        intFailures = 0
        intAliasColumnNumber = -1
        intExtensionColumnNumber = -1
        intDisplayNameColumnNumber = -1

        ' Quoted fields let a list name contain commas without being split.
        myTextFieldParser.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited
        myTextFieldParser.SetDelimiters(",")
        myTextFieldParser.HasFieldsEnclosedInQuotes = True

        ' An empty file has no header row to read, so it is rejected before the grid is cleared.
        If myTextFieldParser.EndOfData Then
            myTextFieldParser.Close()
            MsgBox("Invalid CSV file format - check the help file for CSV file format details")
            Exit Sub
        End If

        ' The grid is unbound before its table is cleared, so a new import replaces the previous
        ' one instead of adding to it.
        gridLists.DataSource = Nothing
        Call DataSourceCSV.Rows.Clear()

        ' Read the field names.
        aCSVFields = myTextFieldParser.ReadFields

        ' Loop through the field names to determine the column #s for alias, extension, and displayname
        For intX = 0 To UBound(aCSVFields)

            ' If a header name repeats, the later column wins because the loop keeps overwriting
            ' the index.
            If aCSVFields(intX).Equals("LIST_ALIAS", StringComparison.OrdinalIgnoreCase) Then
                intAliasColumnNumber = intX
            ElseIf aCSVFields(intX).Equals("LIST_EXTENSION", StringComparison.OrdinalIgnoreCase) Then
                intExtensionColumnNumber = intX
            ElseIf aCSVFields(intX).Equals("LIST_NAME", StringComparison.OrdinalIgnoreCase) Then
                intDisplayNameColumnNumber = intX

            End If

        Next


        ' We must have the alias, the extension and the name columns
        If intAliasColumnNumber < 0 Or intExtensionColumnNumber < 0 Or intDisplayNameColumnNumber < 0 Then
            myTextFieldParser.Close()
            MsgBox("Invalid CSV format.  Missing LIST_ALIAS or LIST_EXTENSION or LIST_NAME column found in the first row of the selected CSV file.  Check the help file for details")
            Exit Sub
        End If

        ' Strips the extension so the log sits beside the input, e.g. lists.csv gives
        ' lists_PARSING_FAILURES_yyyyMMdd_HHmmss.CSV with the current time filled in.
        StrErrorFilePath = strCSVPath.Substring(0, strCSVPath.Length - FileIO.FileSystem.GetFileInfo(strCSVPath).Extension.Length)
        StrErrorFilePath = StrErrorFilePath & "_PARSING_FAILURES_" & Format(Now(), "yyyyMMdd_HHmmss") & ".CSV"
        swErrors = My.Computer.FileSystem.OpenTextFileWriter(StrErrorFilePath, False)
        swErrors.WriteLine("ERROR_REASON, LIST_ALIAS, LIST_EXTENSION, LIST_NAME, MEMBER_TYPE, MEMBER_ALIAS, MEMBER_EXTENSION")


        ' Loop through the rest of the fields in the file
        intColumnCount = UBound(aCSVFields)
        While Not myTextFieldParser.EndOfData
            Try
                aCSVFields = myTextFieldParser.ReadFields()
                ' intColumnCount is the header's highest index, so with a 3-column header (index
                ' 2) a 2-field row (index 1) is rejected, while rows with extra fields are
                ' accepted.
                If UBound(aCSVFields) < intColumnCount Then

                    ' Invalid line, skip this line
                    intFailures += 1
                    If bRunninginDebugger = True Then
                        Debugger.Break()
                    End If

                    Call DumpParsingErrorLine(swErrors, aCSVFields, "Invalid column count")
                    Continue While

                End If

                ' Extract the alias/dtmfaccessid/displayname
                strAlias = ""
                strExtension = ""
                strDisplayName = ""

                strAlias = aCSVFields(intAliasColumnNumber).ToString
                strExtension = aCSVFields(intExtensionColumnNumber).ToString
                strDisplayName = aCSVFields(intDisplayNameColumnNumber).ToString

                ' add to grid
                If Not AddListByAliasOrExtension(strAlias, strExtension, strDisplayName) Then
                    intFailures += 1
                    Call DumpParsingErrorLine(swErrors, aCSVFields, "No match found for list by alias or extension")
                Else
                    ' Here on success
                    intSuccess = intSuccess + 1
                End If

                intProgressCount = intProgressCount + 1
                ' The splash text is refreshed on every eleventh processed row and shows the
                ' running success count; DoEvents lets it repaint during the long loop.
                If intProgressCount > 10 Then

                    frmSplash.textDescription.Text = "Processing row# " & intSuccess.ToString
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(2)
                    intProgressCount = 0

                End If
            Catch FileIOME As Microsoft.VisualBasic.FileIO.MalformedLineException
                intFailures += 1
                If bRunninginDebugger = True Then
                    Debugger.Break()
                End If

                Call DumpParsingErrorLine(swErrors, New String() {myTextFieldParser.ErrorLine}, "Invalid line format")
            End Try


        End While

        ' The writer is closed before the possible delete, since an open stream would keep the
        ' file in use.
        swErrors.Close()
        swErrors.Dispose()

        If intFailures = 0 Then
            ' We can remove the errors file if it's empty
            FileIO.FileSystem.DeleteFile(StrErrorFilePath)
        End If

        gridLists.DataSource = DataSourceCSV

        Call UpdateGridDisplay()

        If gridLists.Rows.Count > 0 Then

            lblUsersInGrid.Text = "Lists in grid: " & gridLists.Rows.Count.ToString.Trim

        Else
            lblUsersInGrid.Text = "Lists in grid: 0"
        End If

        If intFailures > 0 Then
            MsgBox("CSV parse complete. " & intSuccess.ToString & " rows found with valid list information and " & intFailures.ToString & " rows with malformed data.  You can review the failure output log file here:" & StrErrorFilePath)
        End If

        myTextFieldParser.Close()

        ' Next is enabled only when at least one row was resolved.
        If intSuccess > 0 Then
            buttonNext.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Tries the alias first and then the extension, adding every matching database row to the
    ''' grid. If neither lookup matches or both throw, it still adds the CSV values with empty
    ''' object IDs and returns True, so False means only that both keys were empty.
    ''' </summary>
    Private Function AddListByAliasOrExtension(ByVal strAlias As String, ByVal strExtension As String, ByVal strDisplayName As String) As Boolean

        Dim mySqlCommand As New System.Data.Odbc.OdbcCommand
        Dim sqlDataReader As Odbc.OdbcDataReader = Nothing
        Dim strSQLStatement As String = Nothing

        ' The result starts as False so the early exit below reports failure.
        AddListByAliasOrExtension = False

        If (Len(strAlias) = 0) And (Len(strExtension) = 0) Then
            If bRunninginDebugger = True Then
                Debugger.Break()
            End If
            MsgBox("Empty alias and extension passed into AddListByAliasOrExtension on Page3_SelectMutliplePublicLists")
            Exit Function
        End If

        mySqlCommand.CommandType = CommandType.Text
        ' The command borrows the connection opened on the login form; that connection must
        ' already be open.
        mySqlCommand.Connection = frmRemoteLogin.OdbcConnection1

        ' The alias query lowercases both sides, so the match ignores letter case.
        If Len(strAlias) > 0 Then
            ' look up the list by alias

            strSQLStatement = "SELECT Alias, DisplayName, DTMFAccessID, ObjectID, LocationObjectId FROM vw_DistributionList WHERE PartitionObjectID IS NOT NULL AND fn_tolower(Alias) = ?"

            mySqlCommand.CommandText = strSQLStatement
            mySqlCommand.Parameters.Clear()
            mySqlCommand.Parameters.AddWithValue("@Alias", LCase(strAlias))
            Try
                sqlDataReader = mySqlCommand.ExecuteReader()

                ' Every matching row is added, not just the first, and the jump to endit skips the
                ' extension lookup and the fallback.
                If sqlDataReader.HasRows = True Then
                    Do While sqlDataReader.Read()

                        AddListToGrid(sqlDataReader("Alias").ToString, sqlDataReader("DTMFAccessID").ToString, sqlDataReader("DisplayName").ToString, sqlDataReader("ObjectID").ToString, sqlDataReader("LocationObjectID").ToString)

                    Loop
                    AddListByAliasOrExtension = True
                    GoTo endit
                Else
                    ' Closing this reader lets the extension query open a new reader on the same
                    ' command and connection.
                    sqlDataReader.Close()
                End If

            Catch ex As Exception

                If bRunninginDebugger = True Then
                    Debugger.Break()
                End If
                MsgBox("Query by alias failed in AddListByAliasOrExtension on Page3_SelectMutliplePublicLists:" & ex.Message)

            End Try

        End If

        ' Reached when no alias was given, the alias matched nothing or its query threw.
        If Len(strExtension) > 0 Then
            ' Look up the list by extension
            strSQLStatement = "SELECT Alias, DisplayName, DTMFAccessID, ObjectID, LocationObjectID FROM vw_DistributionList WHERE PartitionObjectID IS NOT NULL AND DTMFAccessID = ?"

            mySqlCommand.CommandText = strSQLStatement
            mySqlCommand.Parameters.Clear()
            mySqlCommand.Parameters.AddWithValue("@DTMFAccessID", strExtension)
            Try
                sqlDataReader = mySqlCommand.ExecuteReader()

                If sqlDataReader.HasRows = True Then
                    Do While sqlDataReader.Read()

                        AddListToGrid(sqlDataReader("Alias").ToString, sqlDataReader("DTMFAccessID").ToString, sqlDataReader("DisplayName").ToString, sqlDataReader("ObjectID").ToString, sqlDataReader("LocationObjectID").ToString)

                    Loop
                    AddListByAliasOrExtension = True
                    GoTo endit
                End If


            Catch ex As Exception

                If bRunninginDebugger = True Then
                    Debugger.Break()
                End If
                MsgBox("Query by extension failed in AddListByAliasOrExtension on Page3_SelectMutliplePublicLists:" & ex.Message)

            End Try

        End If

        ' if not found, add it by the info we have
        AddListToGrid(strAlias, strExtension, strDisplayName, "", "")

        ' Reaching here means no lookup returned rows, so the unresolved CSV values were just
        ' added and the row still counts as a success.
        AddListByAliasOrExtension = True

' Both successful lookups and the fallback path meet here so the reader and command are released
' on every path that got past the empty check.
endit:

        Try
            ' No reader was opened when only an alias was given and its query failed, so Close
            ' is skipped then and the command is still disposed.
            If Not sqlDataReader Is Nothing Then sqlDataReader.Close()
            mySqlCommand.Dispose()
        Catch ex As Exception
            If bRunninginDebugger = True Then
                Debugger.Break()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Keeps the count label at a fixed offset above the form's bottom edge and in front of the
    ''' grid whenever the form is resized.
    ''' </summary>
    Private Sub Page3_SelectMultiplePublicLists_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        lblUsersInGrid.Top = Me.Size.Height - lblUsersInGrid.Size.Height - 53
        lblUsersInGrid.Left = 11
        lblUsersInGrid.BringToFront()

    End Sub

    ''' <summary>
    ''' Runs the same reload that the page performs when it first loads.
    ''' </summary>
    Private Sub buttonReloadData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonReloadData.Click
        Call ReloadData()

    End Sub

End Class
End Namespace
