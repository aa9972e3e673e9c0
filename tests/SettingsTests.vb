Imports H = FC3.Tests.Helpers

' The settings that the program keeps in the registry, SetUp that writes them, the debug log, and
' the product IDs that the HID layer accepts.
<TestFixture>
Public Class SettingsTests
    Inherits ProgramTest

    <Test>
    Public Sub RegistryReadsDefaultsWritesAndDeletes()
        ' Reads return the given default while no value is stored.
        Assert.AreEqual(500, reg.registryRead("UsbPort", "DataCollect", 500))

        reg.registryWrite("UsbPort", "DataCollect", 250)
        reg.registryWrite("Main", "Debug", True)
        Assert.AreEqual(250, reg.registryRead("UsbPort", "DataCollect", 500))
        Assert.IsTrue(CBool(reg.registryRead("Main", "Debug", False)))

        ' Deleting one value leaves the other values in place.
        reg.registryDelete("UsbPort", "DataCollect")
        Assert.AreEqual(500, reg.registryRead("UsbPort", "DataCollect", 500))
        Assert.IsTrue(CBool(reg.registryRead("Main", "Debug", False)))

        ' Nothing for both the section and the key empties the whole store, as
        ' ProgramTest.startClean does before each test.
        reg.registryDelete(Nothing, Nothing)
        Assert.IsFalse(CBool(reg.registryRead("Main", "Debug", False)))
    End Sub

    <Test>
    Public Sub SetUpSavesWhatInitTextReadsAtTheNextStart()
        Dim setUp As frmSetUp = FC3.My.MyProject.Forms.frmSetUp
        Dim chosen As New Font(FontFamily.GenericSansSerif, 20.5, FontStyle.Bold)

        H.startMain()
        setUp.Show()
        ' With an empty registry, the frequency colour starts black.
        Assert.AreEqual(Color.Black.ToArgb, setUp.lblFreq.ForeColor.ToArgb)
        setUp.lblFreq.Tag = chosen
        setUp.lblFreq.ForeColor = Color.Red
        ' saveSettings stores the font held in lblFreq.Tag as name;size;style. Bold is style 1,
        ' giving "name;20.5;1".
        setUp.saveSettings()
        setUp.Dispose()
        ' The program is closed before reading back, so the second start must load the stored
        ' values.
        H.closeMain()

        Assert.AreEqual(chosen.Name & ";20.5;1", reg.registryRead("Status", "FreqFont", ""))
        Dim main As frmMain = H.startMain()
        Assert.AreEqual(Color.Red.ToArgb, main.lblFrequency.ForeColor.ToArgb)
        Assert.AreEqual(chosen, main.lblFrequency.Font)
        ' Only the frequency settings changed, so lblVin keeps its default colour.
        Assert.AreEqual(Color.Black.ToArgb, main.lblVin.ForeColor.ToArgb)
    End Sub

    <Test>
    Public Sub SetUpCancelWritesNothing()
        Dim setUp As frmSetUp = FC3.My.MyProject.Forms.frmSetUp

        H.startMain()
        setUp.Show()
        setUp.lblFreq.ForeColor = Color.Red
        setUp.btnCancel.PerformClick()
        setUp.Dispose()

        ' startClean emptied the registry, so any FreqColor found here could only have come from
        ' the cancelled form.
        Assert.AreEqual("none", reg.registryRead("Status", "FreqColor", "none"))
    End Sub

    <Test>
    Public Sub TheDebugLogWindowAndFileGetTheLogsLines()
        Dim logFile As String = IO.Path.Combine(getdataDir(), DEBUG_LOG_FILENAME)
        ' The log file can remain from earlier runs, so growth is measured against its size before
        ' start.
        Dim logSize As Long = If(IO.File.Exists(logFile), New IO.FileInfo(logFile).Length, 0)

        reg.registryWrite("Main", "Debug", True)
        reg.registryWrite("Main", "EnableDebugLog", True)
        H.startMain()

        Assert.That(H.waitFor(Function() Log.logWindow IsNot Nothing AndAlso Log.logWindow.lstLog.Items.Count >= 3))
        Assert.That(Log.logWindow.lstLog.Items.Cast(Of String).Any(Function(line) line.EndsWith("[INFO] FC3: unit [HF] CONNECTED.")))
        Assert.Greater(New IO.FileInfo(logFile).Length, logSize)
    End Sub

    <Test>
    Public Sub ProductIdsNotAcceptedAreNotFound()
        Dim comm As New SerialHID

        H.writeUnit(product:="FE04")
        ' ProductID is the shared list of accepted IDs. With only HF accepted, the FE04 unit must
        ' not be found, and boardDetected stays NoBoard.
        ProductID = New Integer() {PRODUCT_ID_HF, 0, 0}
        Assert.IsFalse(comm.FindTheHid())
        Assert.AreEqual(CInt(frontEndType.NoBoard), comm.boardDetected)

        ' All three IDs are set again, which also leaves the shared list full for later tests.
        ProductID = New Integer() {PRODUCT_ID_HF, PRODUCT_ID_VHF, PRODUCT_ID_2CH}
        Assert.IsTrue(comm.FindTheHid())
        Assert.AreEqual(CInt(frontEndType.VHF), comm.boardDetected)
        ' This SerialHID opened the unit itself, apart from the form's, so it must close its own
        ' port.
        comm.ClosePort()
    End Sub
End Class
