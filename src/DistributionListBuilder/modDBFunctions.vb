Imports System.Data.Odbc

Namespace DistributionListBuilder
Module modDBFunctions
    'This module wraps all of the common database functions and handles the boilerplate tasks
    'associated with all of them.

    Dim strCommand As String
    Dim strUpdateDescription As String
    Dim strObjectDescription As String

#Region "Stored Procedure Calls"

    Public Sub StartNewCommand(ByVal strProcName As String, Optional ByVal bIncludeAuditInfo As Boolean = True)
        'This function kicks off a new command string
        strCommand = "execute procedure " & Trim(strProcName) & " ( "

        'If the command would be subject to auditing we populate two esessential 
        'audit parameters
        If bIncludeAuditInfo Then
            AddCommandParam("pAuditAlias", OdbcType.VarChar, frmRemoteLogin.txtUserName.Text)
            AddCommandParam("pAuditComponent", OdbcType.VarChar, "DLBuilder")
        End If

    End Sub

    Public Function ExecuteProc() As Boolean
        'This function is used when a stored proc is called by name
        'or is used to add new users to the system

        'Close the command parameters

        strCommand = Left(strCommand, Len(strCommand) - 1)

        strCommand = strCommand & ")"

        ExecuteProc = CallStoredProc_NoRet(strCommand)

    End Function

    Public Function ExecuteProc(ByRef strObjectIDReturn As String, Optional ByVal strObjectIDColumnName As String = Nothing, Optional ByRef strError As String = Nothing) As Boolean
        'This function is used when a stored proc is called by name
        'or is used to add new users to the system

        'Return a new UserID if is assigned by the called procedure.
        'second paramaeter specifies the name of the field in the resultant 
        'set containing the ID value

        'Close the command parameters

        strCommand = Left(strCommand, Len(strCommand) - 1)

        strCommand = strCommand & ")"

        ExecuteProc = CallStoredProc(strCommand, strObjectIDReturn, strObjectIDColumnName, strError)

    End Function

    Private Function CallStoredProc(ByVal strExecuteString As String, ByRef strObjectIDReturn As String, Optional ByVal strObjectIDColumnName As String = Nothing, Optional ByRef strError As String = Nothing) As Boolean
        'stored procedure version of call function.  is to return an object back.
        Dim cmd As OdbcCommand = New OdbcCommand
        Dim oReader As OdbcDataReader = Nothing

        strObjectIDReturn = Nothing
        CallStoredProc = False

        If Len(strExecuteString) = 0 Then
            MyLog("(error) invalid executeString value passed into CallSToredPRoc", True, True, False, False, False)
            Exit Function
        End If

        cmd.Connection = frmRemoteLogin.OdbcConnection1
        cmd.CommandType = CommandType.Text
        cmd.CommandText = strExecuteString

        MyLog("[debug] stored proc=" & strExecuteString, True, True, False, True, False)

        'clear out the error collection
        Err.Clear()

        Dim strReturn As String = Nothing
        Try
            oReader = cmd.ExecuteReader(CommandBehavior.SingleRow)
        Catch ex As Exception
            'look for special case - errd I put in there to check against previous passwords.

            If InStr(1, Err.Description, "The credential matches a previous credential", CompareMethod.Text) > 0 Then
                strReturn = "(warning) the PIN for the subscriber password matches a previous PIN for this user - the authentication rules do not allow for this, PIN has not been reset.  Informix return=" & Err.Description
            Else
                If bRunninginDebugger Then Stop

                strReturn = "(error) StoredProc returned error on execute: "
                strReturn = strReturn + ex.Message
            End If
        End Try

        If Len(strReturn) = 0 Then

            CallStoredProc = True
        Else

            MyLog(strReturn, True, True, False, False, False)
            strError = strReturn
            GoTo EndFunction
        End If

        'Retrieve back the data returned by the procedure
        If oReader Is Nothing Then
            If bRunninginDebugger Then Stop
            strError = "No ObjectID returned"
        Else
            Dim bHasRows As Boolean
            Try
                bHasRows = oReader.HasRows
            Catch ex As Exception
                strError = "Stored Procedure raised an error: " & ex.Message & vbNewLine & strExecuteString

                CallStoredProc = False
                GoTo EndFunction
            End Try

            oReader.Read()
            If Len(strObjectIDColumnName) = 0 Then
                strObjectIDReturn = oReader(0).ToString
            Else
                strObjectIDReturn = oReader.Item(strObjectIDColumnName).ToString
            End If
        End If
EndFunction:
        'Close the reader
        Try
            If Not oReader Is Nothing Then oReader.Close()
            oReader = Nothing
            cmd.Dispose()
            cmd = Nothing
        Catch ex As Exception
            If bRunninginDebugger Then Stop
            'don't care.
        End Try


    End Function

#End Region

End Module
End Namespace
