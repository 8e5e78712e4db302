Imports System.IO

Namespace DistributionListBuilder
Module modLogging

    Public strCurrentLogFileName As String
    'Create a custom logger with a set path/bind sensitivity, etc.

    Public lErrorCount As Long
    Public lWarningCount As Long

    Dim LogFileWriter As StreamWriter

    'Allow accidental activation of the debugger when running an EXE version on
    'a development computer.
    Public bDebugMode As Boolean = False

    Public iLogAgingDays As Integer = 30

    Public Sub StartLogging()


        lErrorCount = 0
        lWarningCount = 0

        Try
            strGenerateLogFileName()

            LogFileWriter = My.Computer.FileSystem.OpenTextFileWriter(strCurrentLogFileName, False)

        Catch ex As Exception
            If bRunninginDebugger Then Stop
            MsgBox("Error opening log file:" & ex.Message & " in OpenLogFile of modLogging.vb")
        End Try
    End Sub


End Module
End Namespace
