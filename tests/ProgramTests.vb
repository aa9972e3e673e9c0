Imports H = FC3.Tests.Helpers

' The jobs of the program through frmMain, as the application framework starts it.
<TestFixture>
Public Class ProgramTests
    Inherits ProgramTest

    ''' <summary>
    ''' The default unit file from writeUnit holds product FE03, frequency 14074000, level -12345
    ''' and offset0 100. This test expects them on frmMain as the HF board, with the frequency
    ''' grouped by thousands and the level shown as -12.3 in dBm.
    ''' </summary>
    <Test>
    Public Sub ConnectsAndShowsTheUnitsReadings()
        Dim main As frmMain = H.startMain()

        ' startMain can return as soon as the frequency leaves "0", so the exact text is waited
        ' for again; on failure the label's text becomes the message.
        Assert.That(H.waitFor(Function() main.lblFrequency.Text = "14,074,000"), main.lblFrequency.Text)
        Assert.AreEqual("On Line [HF]", main.tssOnLine.Text)
        Assert.AreEqual(" [HF] [Offset 100] ", main.gbChannel.Text)
        Assert.AreEqual("-12.3", main.lblVin.Text)
        Assert.AreEqual("dBm", main.lblVoltMode.Text)
        Assert.AreEqual("teltatix FC3 HF Frequency Counter", main.Text)
        Assert.IsTrue(main.btnPrescaler.Visible And main.btnChangeVolt.Visible)
    End Sub

    <Test>
    Public Sub GateStepsTheChannelAndVhfDropsTheLastDigit()
        Dim main As frmMain = H.startMain()
        ' Each entry pairs the channel caption with the frequency. VHF modes show offset1, 250,
        ' and one digit fewer of 14,074,000.
        Dim expected() As String = {" [HF] [Offset 100] |14,074,000", " [VHF] [Offset 250] |14,074,00", _
                                    " [HF] [AUTO] [Offset 100] |14,074,000", " [VHF] [AUTO] [Offset 250] |14,074,00", _
                                    " [HF] [Offset 100] |14,074,000"}

        ' The unit's modes 1 to 4, then 0 again
        For Each shown As String In expected
            main.btnPrescaler.PerformClick()
            ' Caption and frequency are compared together, so a caption that changes before the
            ' frequency does not end the wait early.
            Assert.That(H.waitFor(Function() main.gbChannel.Text & "|" & main.lblFrequency.Text = shown), _
                        main.gbChannel.Text & "|" & main.lblFrequency.Text)
        Next
    End Sub

    ''' <summary>
    ''' Each click moves to the next unit in the list. After six clicks the display is back at dBm,
    ''' where the level must read -12.3 again.
    ''' </summary>
    <Test>
    Public Sub SignalStepsTheLevelsUnit()
        Dim main As frmMain = H.startMain()

        For Each unit As String In {"Vpeak", "Vpp", "Vrms", "bar", "AD8307", "dBm"}
            main.btnChangeVolt.PerformClick()
            ' Bar mode hides lblVin and shows barVin instead. Level -12345 is negative, so the bar
            ' must be at 0.
            If unit = "bar" Then
                ' a negative level shows as an empty bar
                Assert.That(H.waitFor(Function() main.barVin.Visible And Not main.lblVin.Visible))
                Assert.AreEqual(0, main.barVin.Value)
            Else
                ' Visibility is checked too, because the label was hidden in bar mode.
                Assert.That(H.waitFor(Function() main.lblVoltMode.Text = unit And main.lblVoltMode.Visible), main.lblVoltMode.Text)
            End If
        Next
        Assert.AreEqual("-12.3", main.lblVin.Text)
    End Sub

    <Test>
    Public Sub AboutShowsTheFirmwareVersion()
        ' The closer timer closes the About box and stores its text in answered. Single fails
        ' unless exactly one dialog opened. The text must hold the unit's 01.07 and description,
        ' and the program's 02.04.
        H.startMain().tsmAbout.PerformClick()

        Assert.That(H.answered.Single, Does.Contain("01.07 test unit").And.Contains("02.04"))
    End Sub

    <Test>
    Public Sub ExitSavesThePlaceAndSizeThatTheNextStartRestores()
        Dim main As frmMain = H.startMain()

        main.Location = New Point(40, 30)
        main.Size = New Size(640, 320)
        ' Exit stores the form's place and size. closeMain disposes the forms, so the next
        ' startMain gets a new frmMain that must restore them.
        main.tsmExit.PerformClick()
        H.closeMain()

        main = H.startMain()
        Assert.AreEqual(New Point(40, 30), main.Location)
        Assert.AreEqual(New Size(640, 320), main.Size)
    End Sub

    <Test>
    Public Sub AnOlderVersionsSettingsAreClearedAtStart()
        ' A stored version older than 02.04 must make start clear saved settings such as FreqFont
        ' and write the current version.
        reg.registryWrite("Main", "Version", "02.03")
        reg.registryWrite("Status", "FreqFont", "Tahoma;9;0")

        H.startMain()

        Assert.AreEqual("none", reg.registryRead("Status", "FreqFont", "none"))
        Assert.AreEqual("02.04", reg.registryRead("Main", "Version", "none"))
    End Sub

    <TestCase("FE04", "VHF")>
    <TestCase("FE06", "2CH")>
    Public Sub TheProductIdNamesTheBoard(ByVal product As String, ByVal board As String)
        ' The unit file is rewritten before start, so the first connection already sees this
        ' product ID.
        H.writeUnit(product:=product)

        Dim main As frmMain = H.startMain()

        Assert.AreEqual("On Line [" & board & "]", main.tssOnLine.Text)
        Assert.AreEqual("teltatix FC3 " & board & " Frequency Counter", main.Text)
    End Sub

    <Test>
    Public Sub AMiniBoardHasNoGateButton()
        ' The test expects a MINI board to hide only the gate button.
        H.writeUnit(type:="MINI")

        Dim main As frmMain = H.startMain()

        Assert.AreEqual(BOARD_TYPE.MINI, H.connect.boardType)
        Assert.IsFalse(main.btnPrescaler.Visible)
        Assert.IsTrue(main.btnChangeVolt.Visible)
    End Sub

    <Test>
    Public Sub StartsOffLineUnpluggedAndConnectsWhenPluggedIn()
        ' writeUnit waits until the unit has no device path. startMain's wait then ends on the
        ' DISCONNECTED status instead of a reading.
        H.writeUnit(plugged:=0)
        Dim main As frmMain = H.startMain()

        Assert.AreEqual("Off Line", main.tssOnLine.Text)
        Assert.IsFalse(main.btnPrescaler.Visible Or main.btnChangeVolt.Visible)

        ' Plugging in must connect without a restart, through the window that registered for the
        ' unit's arrival messages.
        H.writeUnit(plugged:=1)
        Assert.That(H.waitFor(Function() main.tssOnLine.Text = "On Line [HF]"), main.tssOnLine.Text)
        Assert.That(H.waitFor(Function() main.lblFrequency.Text = "14,074,000"), main.lblFrequency.Text)
        Assert.IsTrue(main.btnPrescaler.Visible And main.btnChangeVolt.Visible)
    End Sub

    <Test>
    Public Sub UnpluggingLosesTheConnection()
        Dim main As frmMain = H.startMain()

        H.writeUnit(plugged:=0)

        Assert.That(H.waitFor(Function() main.tssOnLine.Text = "Off Line"), main.tssOnLine.Text)
        ' Exactly one message box is expected. Its text names reading or writing, depending on
        ' which transfer first met the removal.
        Assert.That(H.waitFor(Function() H.answered.Count = 1), String.Join("; ", H.answered))
        Assert.That(H.answered(0), Does.Match("^\[HID (reading|writing) device removed\] Connection lost\.$"))
        Assert.IsFalse(main.btnPrescaler.Visible Or main.btnChangeVolt.Visible)
    End Sub
End Class
