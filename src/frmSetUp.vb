'
' Description	: the display's fonts and colours and, in debug mode, the debug settings. OK writes
'                 them to the registry and restarts the program, which reads them at start.
'
Public Class frmSetUp

    Private Sub frmSetUp_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Each setting starts from what frmMain shows, which initText read from the registry.
        showSample(lblFreq, frmMain.lblFrequency.Font, frmMain.lblFrequency.ForeColor)
        showSample(lblVolt, frmMain.lblVin.Font, frmMain.lblVin.ForeColor)
        showSample(lblVoltMode, frmMain.lblVoltMode.Font, frmMain.lblVoltMode.ForeColor)
        showSample(lblChannel, frmMain.gbChannel.Font, frmMain.gbChannel.ForeColor)
        setBackColor(frmMain.lblFrequency.BackColor)

        gbDebug.Visible = Log.flagDebug
        chkDebug.Checked = reg.registryRead("Main", "Debug", False)
        chkEnableDebugLog.Checked = reg.registryRead("Main", "EnableDebugLog", False)
        txtDebugLogPath.Text = reg.registryRead("Main", "DebugLogPath", getdataDir())
        nudDataCollect.Value = reg.registryRead("UsbPort", "DataCollect", 500)
    End Sub

    ''' <summary>
    ''' A sample label keeps its setting: the font in Tag, the colour as ForeColor.
    ''' </summary>
    Private Sub showSample(ByVal sample As Label, ByVal sampleFont As Font, ByVal sampleColor As Color)
        sample.Tag = sampleFont
        sample.Text = sampleFont.Name & ", " & sampleFont.SizeInPoints & " pt"
        sample.ForeColor = sampleColor
    End Sub

    Private Sub setBackColor(ByVal backColor As Color)
        lblFreq.BackColor = backColor
        lblVolt.BackColor = backColor
        lblVoltMode.BackColor = backColor
        lblChannel.BackColor = backColor
    End Sub

    Private Sub btnFont_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFreqFont.Click, btnVoltFont.Click, btnVoltModeFont.Click, btnChannelFont.Click
        Dim sample As Label = sender.Tag

        dlgFont.Font = sample.Tag
        If dlgFont.ShowDialog() = DialogResult.OK Then
            showSample(sample, dlgFont.Font, sample.ForeColor)
        End If
    End Sub

    Private Sub btnColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFreqColor.Click, btnVoltColor.Click, btnVoltModeColor.Click, btnChannelColor.Click
        Dim sample As Label = sender.Tag

        dlgColor.Color = sample.ForeColor
        If dlgColor.ShowDialog() = DialogResult.OK Then
            sample.ForeColor = dlgColor.Color
        End If
    End Sub

    Private Sub btnBackColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBackColor.Click
        dlgColor.Color = lblFreq.BackColor
        If dlgColor.ShowDialog() = DialogResult.OK Then
            setBackColor(dlgColor.Color)
        End If
    End Sub

    ''' <summary>
    ''' Writes the settings in the forms that initText and SerialHID read: fonts as
    ''' "name;size;style" with the style as a number, colours as ARGB integers.
    ''' </summary>
    Public Sub saveSettings()
        Dim sampleFont As Font

        For Each sample As Label In New Label() {lblFreq, lblVolt, lblVoltMode, lblChannel}
            sampleFont = sample.Tag
            ' "lblFreq" keeps "FreqFont" and "FreqColor", and so on
            reg.registryWrite("Status", sample.Name.Substring(3) & "Font", sampleFont.Name & ";" & _
                              sampleFont.SizeInPoints.ToString(Globalization.CultureInfo.InvariantCulture) & ";" & CInt(sampleFont.Style))
            reg.registryWrite("Status", sample.Name.Substring(3) & "Color", sample.ForeColor.ToArgb)
        Next
        reg.registryWrite("Status", "BackColor", lblFreq.BackColor.ToArgb)

        If Log.flagDebug Then
            reg.registryWrite("Main", "Debug", chkDebug.Checked)
            reg.registryWrite("Main", "EnableDebugLog", chkEnableDebugLog.Checked)
            reg.registryWrite("Main", "DebugLogPath", txtDebugLogPath.Text)
            reg.registryWrite("UsbPort", "DataCollect", CInt(nudDataCollect.Value))
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        saveSettings()
        restartApplication()
    End Sub
End Class
