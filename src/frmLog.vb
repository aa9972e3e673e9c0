'
' Description	: the debug log window; it shows the log's lines as they come (see Log.logMsg)
'
Public Class frmLog

    Private Sub frmLog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Log.logWindow = Me
    End Sub

    Private Sub frmLog_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Log.logWindow = Nothing
    End Sub

    Public Sub addLine(ByVal line As String)
        lstLog.Items.Add(line)
        lstLog.TopIndex = lstLog.Items.Count - 1
    End Sub
End Class
