Imports System.Data.OleDb
Imports System.IO

Namespace DistributionListBuilder
Module modMDBSettings

    Public myServerDatabase As DAO.Database

    Public myTripleDES As New TripleDES
    'locally shared connections.

    Public oSettingsMDBConnection As New OleDbConnection

    Public Function OpenDatabase() As Boolean
        Dim ctr As Integer
        OpenDatabase = False

        For ctr = 0 To 2
            'If the file has not been created (no import file either) then
            'make a copy of the clean file (clean = no default data - no cached passwords)

            If File.Exists(My.Application.Info.DirectoryPath & "\" & "settings.mdb") = False Then
                If File.Exists(My.Application.Info.DirectoryPath & "\" & "settings_clean.mdb") = False Then
                    MsgBox("Could not find the settings_clean.mdb file in the install folder for this application - try reinstalling.")
                    Exit Function
                Else
                    File.Copy(My.Application.Info.DirectoryPath & "\" & "settings_clean.mdb", _
                              My.Application.Info.DirectoryPath & "\" & "settings.mdb", True)

                End If
            End If

            'Open a new connection to the access database 
            Dim strOleConnectionString As String
            strOleConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
                  "Data Source=" & My.Application.Info.DirectoryPath & "\" & "settings.mdb"
            oSettingsMDBConnection.ConnectionString = strOleConnectionString
            Try
                oSettingsMDBConnection.Open()
            Catch ex As Exception
                If bRunninginDebugger Then Stop
                MsgBox("Failed to connect to access database:" & ex.ToString)
                MyLog("(error) Failed to open local settings MDB file in OpenDatabase routine in modMDBSettings module:" & ex.ToString, True, True, False, False, True)
                Exit Function
            End Try

            'perform a sanity check on the database file -- have we updated
            'this file and then did we find an outdated settings file from
            'an older installation?
            If bFieldExists("WindowsLoginName") = True Then
                'Successfully opened database and has the right number of fields.
                OpenDatabase = True
                Exit Function
            End If

            'Add more fields here as necessary (i just added this one)

            'field doesn't exists (or file doesn't exist) so this is a bad settings database
            'file
            myServerDatabase.Close()
            oSettingsMDBConnection.Close()
            oSettingsMDBConnection.Dispose()

            Try
                File.Delete(My.Application.Info.DirectoryPath & "\" & "settings.mdb")
            Catch ex As Exception
                If bRunninginDebugger Then Stop
                MyLog("(error) Failed to delete old settings database OpenDatabase routine in modMDBSettings module:" & ex.ToString, True, True, False, False, True)
                Exit Function
            End Try

            oSettingsMDBConnection = New OleDbConnection

            'do it again to try to get the clean file and open it

        Next ctr
        OpenDatabase = False
        If bRunninginDebugger Then Stop
    End Function

    Public Function GetServerLoginInfo(ByVal strServerName As String, ByRef strLoginName As String, ByRef lPort As Long, ByRef strPassword As String) As Boolean
        Dim oCMD As OleDbCommand = New OleDbCommand
        Dim oReader As OleDbDataReader

        GetServerLoginInfo = False


        If oSettingsMDBConnection.State <> ConnectionState.Open Then
            If bRunninginDebugger Then Stop
            MyLog("(error) - connection not open to the MDBSettings object in GetServerLoginInfo in teh modMDBSettings module", True, True, False, False, True)
            Exit Function
        End If

        If Len(strServerName) = 0 Then
            'screwed up.
            If bRunninginDebugger Then Stop
            Exit Function
        End If
        'If we have already stored in the MDB and we know its a database we
        'have seen then we
        oCMD.Connection = oSettingsMDBConnection
        oCMD.CommandType = CommandType.Text

        oCMD.CommandText = "SELECT * FROM Servers" & _
                    " WHERE ServerName=? AND WindowsLoginName=?"
        oCMD.Parameters.AddWithValue("@ServerName", strServerName)
        oCMD.Parameters.AddWithValue("@WindowsLoginName", Environment.UserName.ToString)
        Try
            oReader = oCMD.ExecuteReader
        Catch ex As Exception
            If bRunninginDebugger Then Stop
            MyLog("(error) in GetServerLoginInfo query:" & ex.ToString, True, True, False, False, True)
            Exit Function
        End Try

        Try
            If oReader.HasRows Then
                'fetch stored password
                GetServerLoginInfo = True
                oReader.Read()
                strLoginName = oReader.Item("LoginName").ToString
                strPassword = myTripleDES.Decrypt(CType(oReader.Item("PWHash"), Byte()))
                lPort = CInt(oReader.Item("Port").ToString)
            End If
        Finally
            oReader.Close()
        End Try

    End Function

    Public Sub FillInDropDownServerList(ByRef DropDownControl As System.Windows.Forms.ComboBox)
        Dim oCMD As OleDbCommand = New OleDbCommand
        Dim oReader As OleDbDataReader


        oCMD.Connection = oSettingsMDBConnection
        oCMD.CommandType = CommandType.Text

        oCMD.CommandText = "SELECT ServerName " & _
                    "FROM Servers WHERE WindowsLoginName=?" & _
                    " ORDER BY LastConnectTime DESC"
        oCMD.Parameters.AddWithValue("@WindowsLoginName", Environment.UserName.ToString)

        Try
            oReader = oCMD.ExecuteReader
        Catch ex As Exception
            If bRunninginDebugger Then Stop
            MyLog("(error) in FillInDropDownServerList query:" & ex.ToString, True, True, False, False, True)
            Exit Sub
        End Try

        DropDownControl.Items.Clear()

        If oReader.HasRows Then
            Do While oReader.Read
                DropDownControl.Items.Add(oReader(0))
            Loop
            DropDownControl.SelectedIndex = 0
        End If

        oReader.Close()
        oCMD.Dispose()

    End Sub
End Module
End Namespace
