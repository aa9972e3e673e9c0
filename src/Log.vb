Public Enum LogLevel
    INFO = 0
    WARNING = 3
    [ERROR] = 4
End Enum

'
' Description	: debug log. While flagDebug is on, each message is appended to debugLogFileName
'                 and shown in frmLog when that window is open; otherwise nothing is written.
'
Module Log
    Public flagDebug As Boolean = False
    Public debugLogFileName As String
    ''' <summary>
    ''' The open debug log window, set by frmLog itself. logMsg is called from timer threads too,
    ''' so the window gets its lines through BeginInvoke.
    ''' </summary>
    Public logWindow As frmLog
    Private ReadOnly fileLock As New Object

    Public Sub logMsg(ByVal level As LogLevel, ByVal text As String)
        Dim line As String
        Dim window As frmLog = logWindow

        If Not flagDebug Then Return

        line = Now.ToString("yyyy-MM-dd HH:mm:ss.fff") & " [" & level.ToString & "] " & text
        SyncLock fileLock
            IO.File.AppendAllText(debugLogFileName, line & vbCrLf)
        End SyncLock
        If window IsNot Nothing AndAlso window.IsHandleCreated Then
            window.BeginInvoke(New Action(Of String)(AddressOf window.addLine), line)
        End If
    End Sub

    Public Sub logTitle(ByVal text As String)
        logMsg(LogLevel.INFO, "======== " & text & " ========")
    End Sub
End Module
