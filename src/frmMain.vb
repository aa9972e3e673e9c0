Imports System.Threading

Public Class frmMain
    'kepp for every channel frequency offset, I need to get from the Firmware... 
    Dim freqOffset(2) As Integer
    Dim currentChannel As Integer

    ' Delegate used to marshal code back to the UI
    ' thread when updating the list box.
    Private Delegate Sub MarshalToForm(ByVal action As String, ByVal textToAdd As String)

    ' Method that runs on the UI thread. Marshalled
    ' to this thread by the worker thread.
    Private Sub AccessForm(ByVal action As String, ByVal formText As String)
        Try
            Select Case action
                Case "AddItemToListBox"
            End Select
        Catch ex As Exception
            ' Show an error message to the user here...
            DisplayException(Me.Name, ex)
            Throw
        End Try
    End Sub

    ' This method is called in this application from the worker thread and
    ' the UI thread, but is called from a delegate in the class library.
    ' The delegate marshals this method to the UI thread. Therefore, we
    ' can rest assured that marshalling will occur automatically.

    Public Sub MyMarshalToForm(ByVal action As String, ByVal textToDisplay As String)
        Dim methodArgs() As Object = {action, textToDisplay}
        Dim marshalTask As New MarshalToForm(AddressOf AccessForm)
        ' Invoke runs AccessForm on the UI thread and blocks the caller until it returns. An
        ' exception rethrown there comes back out of this call.
        Me.Invoke(marshalTask, methodArgs)

    End Sub

    ''' <summary>
    ''' Expects an exception that was thrown, so TargetSite is set.
    ''' </summary>
    Public Shared Sub DisplayException(ByVal moduleName As String, ByVal e As Exception)
        Dim msg As String
        Dim caption As String

        ' Set the MessageBox text.

        msg = "Exception: " & e.Message & Chr(13) & Chr(10) & "Module: " _
        & moduleName & Chr(13) & Chr(10) & "Method: " & e.TargetSite.Name

        ' Set the MessageBox caption.
        caption = "Unexpected Exception"
        MessageBox.Show(msg, caption, MessageBoxButtons.OK)
    End Sub


    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Const WM_DEVICECHANGE As Integer = &H219

        Select Case m.Msg
            Case WM_DEVICECHANGE
                Try
                    ' wParam 7 is DBT_DEVNODES_CHANGED. It fires on any device being added or
                    ' removed, so a reconnect is tried only while the unit is not connected.
                    If m.WParam.ToInt32 = &H7 And (frmConnectCounter.status <> GlobalDeviceStatus.CONNECTED) Then
                        'It was fired Method based code to detect USB insert or remove Events
                        Log.logMsg(LogLevel.INFO, "FC3: SWM unit board searching...")
                        'connect to the board
                        frmConnectCounter.tryToConnect()
                        If frmConnectCounter.status = GlobalDeviceStatus.CONNECTED Then
                            setOnLineLed(GlobalDeviceStatus.CONNECTED)
                            enableButtons(True)
                            frmConnectCounter.startContinuosRxData()
                            Log.logMsg(LogLevel.INFO, "FC3: unit CONNECTED.")
                            Log.logTitle("Start Connection executed")
                        Else
                            setOnLineLed(GlobalDeviceStatus.DISCONNECTED)
                            enableButtons(False)
                            Log.logTitle("Unit Connection failed")
                        End If

                    End If
                Catch ex As Exception
                    DisplayException(Me.Name, ex)
                    ' The message box is shown first, then the exception leaves WndProc.
                    Throw
                End Try
            Case Else
                Try
                    ' WM_DEVICECHANGE never reaches MyBase.WndProc. For every other message, an
                    ' exception from default processing is reported the same way.
                    MyBase.WndProc(m)
                Catch ex As Exception
                    DisplayException(Me.Name, ex)
                    Throw
                End Try
        End Select
    End Sub

    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A minimized window reports a location of -32000, so negative positions are not saved and
        ' the last good one is kept.
        If Me.Location.X < 0 Or Me.Location.Y < 0 Then
            'avoid to save the mainForm outside the desktop
        Else
            reg.registryWrite("Status", "MainPosX", Me.Location.X)
            reg.registryWrite("Status", "MainPosY", Me.Location.Y)
        End If
        'Save Size of the mainForm, unless minimized: the last good one is kept as for the position
        If Me.WindowState <> FormWindowState.Minimized Then
            reg.registryWrite("Status", "MainWidth", Me.Size.Width)
            reg.registryWrite("Status", "MainHeight", Me.Size.Height)
        End If
        If Log.flagDebug Then
            Log.logTitle("FC3 program exit.")
            'wait for the frmLog unload...
            Log.logMsg(LogLevel.INFO, "DELAY 2 sec.")
            ' Gives the log form time to write the exit entries before the form closes.
            Thread.Sleep(1000)
        End If
    End Sub
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim formSize As New Size
        Dim formPositionX As Integer
        Dim formPositionY As Integer

        ' End stops the process at once, so FormClosing does not run and the saved placement is
        ' untouched.
        If AlreadyRunning() Then
            End
        End If

        ' get and set product ID (default by Registry or by File name) 
        setRegistryAndPid()

        ' Debug is read before updateRegistry, which may delete every value under the key.
        Log.flagDebug = reg.registryRead("Main", "Debug", False)
        'update or create a new file registry
        updateRegistry()
        ' Debug log file
        Log.debugLogFileName = reg.registryRead("Main", "DebugLogPath", getdataDir()) + "\" + DEBUG_LOG_FILENAME

        If Log.flagDebug And reg.registryRead("Main", "EnableDebugLog", False) Then
            frmLog.Show()
        End If
        ' restore Main Form location and size
        formPositionX = reg.registryRead("Status", "MainPosX", 0)
        formPositionY = reg.registryRead("Status", "MainPosY", 0)
        formSize.Width = reg.registryRead("Status", "MainWidth", 500)
        formSize.Height = reg.registryRead("Status", "MainHeight", 275)

        Me.Location = New Point(formPositionX, formPositionY)
        Me.Size = formSize

        'Set text size and colors
        initText()


        Log.logTitle("Connect USB")
        ' ShowDialog blocks until the connect dialog closes, and only then is status checked.
        frmConnectCounter.ShowDialog()
        If frmConnectCounter.status = GlobalDeviceStatus.CONNECTED Then
            setOnLineLed(GlobalDeviceStatus.CONNECTED)
            enableButtons(True)
            frmConnectCounter.startContinuosRxData()
            Log.logMsg(LogLevel.INFO, "FC3: unit [" & frmConnectCounter.boardDesc & "] CONNECTED.")

        Else
            setOnLineLed(GlobalDeviceStatus.DISCONNECTED)
            enableButtons(False)
            Log.logMsg(LogLevel.WARNING, "FC3: unit NOT CONNECTED.")
        End If


        ' Attached whether or not the first connect worked, so a later reconnect from WndProc
        ' still delivers frames. Load runs once, so each handler is added once.
        AddHandler frmConnectCounter.comm.dataFrequency, AddressOf updateFrequency
        AddHandler frmConnectCounter.connectionLost, AddressOf connectionOff

        'get frequency Offset
        getOffset()

        Me.Text = "teltatix FC3 " & frmConnectCounter.boardDesc & " Frequency Counter"
        Log.logTitle("Start Connection executed")
    End Sub
    Private Sub initText()
        Dim voltFont As Font
        Dim freqFont As Font
        Dim voltModeFont As Font
        Dim channelFont As Font
        Dim voltColor As Color
        Dim freqColor As Color
        Dim channelColor As Color
        Dim voltModeColor As Color
        Dim backColor As Color
        'set color and font for all item present in the form 

        ' set Frequency Font 
        freqFont = setFont(reg.registryRead("Status", "FreqFont", "Terminator Two;48;0"))

        freqColor = Color.FromArgb(reg.registryRead("Status", "FreqColor", Color.Black.ToArgb))
        backColor = Color.FromArgb(reg.registryRead("Status", "BackColor", SystemColors.Control.ToArgb))

        lblFrequency.Font = freqFont
        ' Font.Size is in points here, so a 48 pt font gives a 78 px label.
        lblFrequency.Height = freqFont.Size + 30
        lblFrequency.ForeColor = freqColor
        lblFrequency.BackColor = backColor

        'set Signal value and Volt Mode
        ' set VOLT Font 
        voltFont = setFont(reg.registryRead("Status", "VoltFont", "Terminator Two;48;0"))
        voltColor = Color.FromArgb(reg.registryRead("Status", "VoltColor", Color.Black.ToArgb))
        ' Width is measured on "0.000", so a three-decimal reading fits and lblVoltMode can start
        ' right after it.
        Dim tamano As Size = TextRenderer.MeasureText("0.000", voltFont)
        lblVin.Font = voltFont
        lblVin.Height = voltFont.Size + 10
        lblVin.Width = tamano.Width
        ' These placements chain on each other. lblVin sits 10 px under lblFrequency, and
        ' lblVoltMode is centred on lblVin and placed to its right. So lblFrequency's height must
        ' be set before lblVin's, and lblVin's before lblVoltMode's.
        lblVin.Top = lblFrequency.Top + lblFrequency.Height + 10
        lblVin.ForeColor = voltColor
        lblVin.BackColor = backColor


        ' set Volt MODE
        voltModeFont = setFont(reg.registryRead("Status", "VoltModeFont", "Tahoma;16;0"))
        voltModeColor = Color.FromArgb(reg.registryRead("Status", "VoltModeColor", Color.Black.ToArgb))
        lblVoltMode.Font = voltModeFont
        lblVoltMode.ForeColor = voltModeColor
        ' Example: lblVin.Top 100 and Height 58 with lblVoltMode.Height 26 give 100 + 29 - 13 =
        ' 116.
        lblVoltMode.Top = lblVin.Top + lblVin.Height / 2 - lblVoltMode.Height / 2
        lblVoltMode.Left = lblVin.Left + lblVin.Width
        lblVoltMode.BackColor = backColor

        'set Greope Box and channel number font
        channelFont = setFont(reg.registryRead("Status", "ChannelFont", "Tahoma;16;0"))
        channelColor = Color.FromArgb(reg.registryRead("Status", "ChannelColor", Color.Black.ToArgb))
        gbChannel.Font = channelFont
        gbChannel.ForeColor = channelColor
        gbChannel.BackColor = backColor
    End Sub
    ''' <summary>
    ''' Expects "name;size;style", e.g. "Tahoma;16;1" for Tahoma 16 pt Bold. Fewer than three fields
    ''' throws. Val reads '.' as the decimal point and gives 0 for a non-number. The style must be
    ''' numeric text, since it is converted straight to FontStyle.
    ''' </summary>
    Private Function setFont(ByVal reg As String) As Font
        Dim myFont As Font
        Dim myName As String
        Dim arrFont() As String
        Dim SizeF As Single
        Dim Style As FontStyle
        arrFont = reg.Split(";")
        myName = arrFont(0)
        SizeF = Val(arrFont(1))
        Style = arrFont(2)
        myFont = New Font(myName, SizeF, Style)
        Return myFont
    End Function

    ''' <summary>
    ''' ":32" must return at least 9 bytes: the channel 0 (HF) offset at bytes 1-4 and the channel 1
    ''' (VHF) offset at bytes 5-8. Any status other than DISCONNECTED sends the request.
    ''' </summary>
    Public Sub getOffset()
        'the byte array offset is put again to 5... 

        Dim RxData(4) As Byte

        If frmConnectCounter.status = GlobalDeviceStatus.DISCONNECTED Then
            Exit Sub
        End If

        RxData = frmConnectCounter.sendAndReceiveBuffer(CMD_ReadFreqOffset, 9)
        freqOffset(0) = BitConverter.ToInt32(RxData, 1)
        freqOffset(1) = BitConverter.ToInt32(RxData, 5)
    End Sub

    Private Sub connectionOff(ByVal sender As Object, ByVal status As String)
        CommonFC3.versionFW = "--.--"
        CommonFC3.descrFW = ""
        setOnLineLed(GlobalDeviceStatus.DISCONNECTED)
        enableButtons(False)
        MsgBox("[" & status & "] Connection lost.", MsgBoxStyle.Exclamation, "FC3")
        Log.logMsg(LogLevel.WARNING, "FC3: unit NOT CONNECTED.")
    End Sub

    Private Sub updateFrequency(ByVal sender As Object, ByVal bufferRX() As Byte)
        Dim channel As Integer
        Dim fc3Value As Integer
        Dim fc3FreqStep As Integer
        Dim fc3Mode As Integer
        Dim fc3Volt As Single
        Dim fc3VoltMode As Integer
        Dim fc3PreScaler As Integer
        Dim freq2Display As String

        ' Frame layout read here, in machine byte order: bytes 4-7 are the frequency, 8-11 the
        ' level in thousandths, 12 the mode, 13 the level unit, and 16-17 the prescaler as low
        ' then high byte. bufferRX must hold at least 18 bytes.
        fc3Value = BitConverter.ToInt32(bufferRX, 4)
        fc3Volt = BitConverter.ToInt32(bufferRX, 8)
        ' Example: a raw level of 1234 displays as 1.234.
        fc3Volt = fc3Volt / 1000
        fc3Mode = bufferRX(12)
        fc3VoltMode = bufferRX(13)
        ' Example: byte 16 = 16 and byte 17 = 2 give 2*256+16 = 528.
        fc3PreScaler = bufferRX(17) * 256 + bufferRX(16)

        freq2Display = Format(fc3Value, "###,###,##0")
        'set the corret value for the step and show group box text
        Select Case fc3Mode
            ' Modes 0 and 1 are both HF. For a mode outside 0-4, channel stays 0 and the labels
            ' keep their previous text.
            Case 0, 1
                'HF mode
                channel = 0
                fc3FreqStep = 1

                gbChannel.Text = " [HF] "
                lblFrequency.Text = freq2Display


            Case 2
                'VHF mode
                channel = 1
                fc3FreqStep = 10

                gbChannel.Text = " [VHF] "
                If fc3Value <> 0 Then
                    ' VHF counts in steps of 10, so the last digit of the formatted value is
                    ' dropped. Zero keeps its "0", because trimming one character would leave the
                    ' label empty.
                    lblFrequency.Text = Strings.Left(freq2Display, Len(freq2Display) - 1)
                Else
                    lblFrequency.Text = freq2Display
                End If

            Case 3
                'HF AUTO
                channel = 0
                fc3FreqStep = 1

                gbChannel.Text = " [HF] [AUTO] "
                lblFrequency.Text = freq2Display
            Case 4
                'VHF AUTO
                channel = 1
                fc3FreqStep = 10

                gbChannel.Text = " [VHF] [AUTO] "

                If fc3Value <> 0 Then
                    lblFrequency.Text = Strings.Left(freq2Display, Len(freq2Display) - 1)
                Else
                    lblFrequency.Text = freq2Display
                End If

        End Select

        'set apppropriate buttons for every channel type
        updateButtons(channel)


        'display offset if present
        If freqOffset(channel) <> 0 Then
            gbChannel.Text = gbChannel.Text & "[Offset " & Format(freqOffset(channel), "###,###,##0") & "] "
        End If

        'display VOLT mode
        If fc3VoltMode = 4 Then
            'display BAR
            barVin.Visible = True
            lblVoltMode.Visible = False
            lblVin.Visible = False
        Else
            barVin.Visible = False
            lblVoltMode.Visible = True
            lblVin.Visible = True
        End If
        ' Mode 4 shows only the bar, so lblVoltMode and lblVin are not updated for it. dBm uses
        ' one decimal and the voltage units use three.
        Select Case fc3VoltMode
            Case 0
                lblVoltMode.Text = "dBm"
                lblVin.Text = Format(fc3Volt, "#0.0")

            Case 1
                lblVoltMode.Text = "Vpeak"
                lblVin.Text = Format(fc3Volt, "#0.000")

            Case 2
                lblVoltMode.Text = "Vpp"
                lblVin.Text = Format(fc3Volt, "#0.000")
            Case 3
                lblVoltMode.Text = "Vrms"
                lblVin.Text = Format(fc3Volt, "#0.000")
            Case 4
                'to be sure is positive
                If fc3Volt < 0 Then
                    fc3Volt = 0
                End If
                ' ProgressBar.Value must stay between 0 and barVin.Maximum (1024) or the control
                ' throws; negatives are clamped to 0 above. The Single is rounded to an Integer,
                ' so 12.6 shows as 13.
                barVin.Value = fc3Volt
            Case 5
                lblVoltMode.Text = "AD8307"
                lblVin.Text = Format(fc3Volt, "#0.000")

        End Select

    End Sub
    Private Sub setOnLineLed(ByVal status As Integer)
        Dim imageLed As Bitmap = Nothing

        ' A status not listed here clears the LED image and keeps the previous text.
        Select Case status
            Case GlobalDeviceStatus.DISCONNECTED
                tssOnLine.Text = "Off Line"
                imageLed = My.Resources.red_off
            Case GlobalDeviceStatus.CONNECTING
                tssOnLine.Text = "Connecting"
                imageLed = My.Resources.red_on
            Case GlobalDeviceStatus.ON_LINE
                tssOnLine.Text = "On Line [" & frmConnectCounter.boardDesc & "]"
                imageLed = My.Resources.green_blink
            Case GlobalDeviceStatus.COLLECTING_DATA
                tssOnLine.Text = "Collecting Data [" & frmConnectCounter.boardDesc & "]"
                imageLed = My.Resources.yellow_blink
            Case GlobalDeviceStatus.ON_HOLD
                tssOnLine.Text = "On Hold [" & frmConnectCounter.boardDesc & "]"
                imageLed = My.Resources.red_on
            Case GlobalDeviceStatus.WAIT
                tssOnLine.Text = "WAIT..."
                imageLed = My.Resources.red_on
        End Select
        tssOnLine.Image = imageLed
        ' Repaints at once, so the new status is visible before the caller goes on.
        Me.Refresh()

    End Sub
    Private Sub updateRegistry()
        Dim appCurrVer As String

        'the env variable is a sort of primitive DB
        'we have to change this check when the application upgrade 
        appCurrVer = reg.registryRead("Main", "Version", "02.04")
        'I try to change the version number only when I introduce an incompatible change
        If (appCurrVer = "02.04") Then
            'this is a new release app, so I do nothing
        Else
            'Delete all keys in User Software key. If want to keep some variables don't do it
            reg.registryDelete(Nothing, Nothing)

            appCurrVer = "02.04"
            reg.registryWrite("Main", "Version", appCurrVer)

        End If
    End Sub
    ''' <summary>
    ''' VHF always shows the prescaler button. HF hides it only on MINI boards; on other boards it
    ''' keeps its current state.
    ''' </summary>
    Private Sub updateButtons(ByVal channel)
        If channel = 1 Then
            'for the VHF show prescaler buttons 
            btnPrescaler.Visible = True
            btnPrescaler.Enabled = True
        Else
            If frmConnectCounter.boardType = BOARD_TYPE.MINI Then
                btnPrescaler.Visible = False
            End If
        End If
        currentChannel = channel
    End Sub
    Private Sub enableButtons(ByVal status As Boolean)
        'disable all buttons 
        If status = True Then
            'new release FC3 
            If frmConnectCounter.boardType = BOARD_TYPE.NOTYPE Then
                btnPrescaler.Visible = True
                btnPrescaler.Enabled = True
                btnChangeVolt.Visible = True
            ElseIf frmConnectCounter.boardType = BOARD_TYPE.MINI Then
                'MINI FC3
                btnPrescaler.Visible = False
                btnChangeVolt.Visible = True
            Else
                btnPrescaler.Visible = True
                btnChangeVolt.Visible = True
            End If
        Else
            btnPrescaler.Visible = False
            btnChangeVolt.Visible = False
        End If
    End Sub

    Private Function AlreadyRunning() As Boolean
        Dim currentProcess As Diagnostics.Process = Diagnostics.Process.GetCurrentProcess()
        Dim currentProcessName As String = currentProcess.ProcessName
        Dim currentProcessByName As Diagnostics.Process() = Diagnostics.Process.GetProcessesByName(currentProcessName)

        If currentProcessByName.Length = 1 Then
            ' no other proces running with this name, so let's show the proces
            Return False
        Else
            ' more processes with this name: look for an older one
            Dim i As Integer
            For i = 0 To currentProcessByName.Length - 1
                ' Only the newer of two same-named processes exits, so the oldest instance keeps
                ' running.
                If currentProcessByName(i).StartTime < currentProcess.StartTime Then
                    MessageBox.Show("Another instance is already running.", "Already Running [" & currentProcessName & "]", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return True
                End If
            Next
            Return False
        End If
    End Function
    Private Sub setRegistryAndPid()
        Dim currentProcess As Diagnostics.Process = Diagnostics.Process.GetCurrentProcess()
        Dim filename As String = currentProcess.ProcessName
        filename = filename.ToUpper

        ' Cleared first, so only the IDs set below remain.
        Array.Clear(CommonFC3.ProductID, 0, CommonFC3.ProductID.GetLength(0))
        ' set USERDB registry key and CustomerID for the application (HF, VHF, 2CH) - according to the original application 
        'we need to maintain unique the USER DATA BASE 
        ' set USERDB registry key 
        If InStr(filename, "_HF", CompareMethod.Text) > 0 Then
            reg.registryKeyValue = "Software\BrareVik\FC3HF\"
            CommonFC3.ProductID(0) = PRODUCT_ID_HF

        ElseIf InStr(filename, "_VHF", CompareMethod.Text) > 0 Then
            reg.registryKeyValue = "Software\BrareVik\FC3VHF\"
            CommonFC3.ProductID(0) = PRODUCT_ID_VHF
        ElseIf InStr(filename, "_2CH", CompareMethod.Text) > 0 Then

            reg.registryKeyValue = "Software\BrareVik\FC32CH\"
            CommonFC3.ProductID(0) = PRODUCT_ID_2CH

        Else
            ' A file name without a variant suffix uses a shared key and accepts all three product
            ' IDs.
            reg.registryKeyValue = "Software\BrareVik\FC3\"
            CommonFC3.ProductID(0) = PRODUCT_ID_HF
            CommonFC3.ProductID(1) = PRODUCT_ID_VHF
            CommonFC3.ProductID(2) = PRODUCT_ID_2CH
        End If
    End Sub

    Private Sub tsmSetUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmSetUp.Click

        'show debug Log Form only for debug 
        If (Control.ModifierKeys And Keys.Control) = Keys.Control Then
            Log.flagDebug = True
            'set to True the debug section in the registry 
            reg.registryWrite("Main", "Debug", True)
            ' By default the LOG debug form is disabled. This setting is in the Debug registry section
            If reg.registryRead("Main", "EnableDebugLog", False) Then
                frmLog.Show()
            End If
        End If
        frmSetUp.ShowDialog()
        ' ShowDialog does not dispose the form. Disposing it makes the next use of frmSetUp build
        ' a fresh instance.
        frmSetUp.Dispose()

    End Sub

    Private Sub tsmExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmExit.Click
        Me.Close()
    End Sub

    Private Sub tsmAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmAbout.Click
        frmAbout.ShowDialog()
    End Sub

    Private Sub btnChangeVolt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChangeVolt.Click
        ' The display is not changed here; the new unit shows when updateFrequency gets the next
        ' frame.
        frmConnectCounter.sendCMD(CMD_ChangeVolt)

    End Sub

    Public Sub btnPrescaler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrescaler.Click

        frmConnectCounter.sendCMD(CMD_ChangeChannel)
    End Sub


End Class
