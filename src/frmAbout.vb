Public Class frmAbout

    Private Sub frmAbout_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblDescription.Text = DESC_ID
        lblVersion.Text = "Software version " & CURRENT_SW
        lblFirmware.Text = "Firmware version " & versionFW & " " & descrFW
    End Sub
End Class
