Public Class frmAbout

    ' ShowDialog keeps the form for the next time, so it is filled each time it is shown.
    Private Sub frmAbout_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        lblDescription.Text = DESC_ID
        lblVersion.Text = "Software version " & CURRENT_SW
        lblFirmware.Text = "Firmware version " & versionFW & " " & descrFW
    End Sub
End Class
