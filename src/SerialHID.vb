Imports System.Threading
Imports System.Windows.Forms
Imports System.IO.Ports
Imports System.Linq
'DEVICE
Imports Microsoft.Win32.SafeHandles
Imports System.Runtime.InteropServices
Imports System.Security
Imports System.Reflection
'SERIAL PORT
Imports System.ComponentModel
Imports System.IO
Imports System.Text
Imports System
Imports System.Timers

Public Class SerialHID

    Private MyHid As Hid = New Hid                              ' A Hid object for communicating with the device.
    Private MyDeviceManagement As HidDeviceManagement = New HidDeviceManagement                    ' A utility class of stand-alone functions for device management.

    Private Shared tmrReadTimeout As System.Timers.Timer
    Private Shared tmrContinuousDataCollect As System.Timers.Timer

    Dim success As Boolean = False                              ' Used in error handling-success of Write and Write operations
    Private transferInProgress As Boolean = False               ' True if an Asnyc data transfer is in progress
    Private deviceNotificationHandle As IntPtr                  ' Handle used to unregister for device notifications
    Private exclusiveAccess As Boolean                          ' Can't write outputreports if True
    Private fileStreamdevicedata As IO.FileStream               ' To read and write to the device
    Private hidHandle As SafeFileHandle                         ' Handle to a device
    Private hidUsage As String                                  ' Top level usaage of a hid returned by HidP_GetCaps
    Private myDeviceDetected As Boolean = False                 ' True if the device is detected, False if not detected
    Private myDevicePathName As String                          ' Device path returned by FindDeviceFromGuid
    Private writeHandle As SafeFileHandle                       ' Handle to the device for writing. Windows 2000/XP/Vista use the writeHandle for device output reports. Windows 98/ME don't support these reports.
    Private UseControlTransfersOnly As Boolean = False          ' True to send data to the device using control transfers.
    Private currentAsyncResult As IAsyncResult                  ' Asynchronous request for Input reports

    Private Const MODULE_NAME As String = "SerialHID"
    Public Event ThreadCompleteHex(ByVal sender As Object, ByVal bufferRX() As Byte)
    Public Event ThreadConnectionLost(ByVal sender As Object, ByVal status As String)
    Public Event dataFrequency(ByVal sender As Object, ByVal bufferRX() As Byte)

    Private comBuffer() As Byte = Nothing
    Private comBufferRx() As Byte = Nothing
    Private bytesNr As Integer

    '
    ' Description	: Initialize applications
    '-------------------------------------------------------------------------------
    '   10.07.14	Created
    '-------------------------------------------------------------------------------
    Public Sub New()     ' Class constructor : Is invoked according to defined variable instances or explicitly by Visual Basic code.
        ' The timers are Shared, so each new instance replaces them. Their Elapsed events fire on
        ' thread-pool threads, not on the UI thread.
        tmrContinuousDataCollect = New System.Timers.Timer(500)
        tmrContinuousDataCollect.Stop()

        ' The poll interval comes from the registry and defaults to 500 ms.
        tmrContinuousDataCollect.Interval = CType(registryRead("UsbPort", "DataCollect", 500), Double)
        AddHandler tmrContinuousDataCollect.Elapsed, AddressOf OnDataCollect
        logMsg(LogLevel.INFO, "HID: data collect intervall mSec [" & tmrContinuousDataCollect.Interval.ToString & "].")

        ' This timer runs 5 s and only logs when it elapses.
        tmrReadTimeout = New System.Timers.Timer(5000)
        tmrReadTimeout.Stop()
        AddHandler tmrReadTimeout.Elapsed, AddressOf OnReadTimeout
    End Sub

    '
    ' Description	: Gets and displays the number of allocated input buffers. is not available under Windows 98 SE.
    '-------------------------------------------------------------------------------
    '   06.08.14	Created
    '-------------------------------------------------------------------------------
    Private Sub GetInputReportBufferSize()
        Dim oldNumInputBuffers As Integer

        Try                                               ' The number of buffers is set by the driver it affects how future reports are buffered.

            ' The driver-set buffer count is read only; an exception here is logged and rethrown
            ' to FindTheHid.
            MyHid.GetNumberOfInputBuffers(hidHandle, oldNumInputBuffers)

        Catch ex As Exception
            DisplayException(MODULE_NAME, MethodInfo.GetCurrentMethod.Name, ex)
            Throw
        End Try
    End Sub

    '
    ' Description	: Callback function. Retrieves the returned data and copies it to the global ReceiveData byte array.
    '-------------------------------------------------------------------------------
    '   06.08.14	Created
    '-------------------------------------------------------------------------------
    Private Sub GetInputReportData(ByVal ar As IAsyncResult)

        Dim inputReport As String
        Dim indexx As Integer
        Dim ReceiveData As Byte() = Nothing
        Dim strReading As String


        Try

            ReceiveData = ar.AsyncState                                                   ' Retrieve the Input report and copy it to the ReceiveData array.

            ' Only the read that was started last is completed and shown. Other callbacks still
            ' run the list-box and flag steps below.
            If ar Is currentAsyncResult Then
                fileStreamdevicedata.EndRead(ar)                                                    ' Read the Input report


                tmrReadTimeout.Stop()                                                                  ' The read completed. No need for a time-out.

                If ar.IsCompleted = True Then
                    ' Read completed

                    strReading = ""
                    ' The loop starts at index 1 because index 0 is the report ID, which is
                    ' printed separately.
                    For indexx = (1) To (UBound(ReceiveData))
                        inputReport = String.Format("{0:X2} ", ReceiveData(indexx))                                       ' Convert to string

                        strReading = strReading + inputReport
                    Next indexx

                    frmMain.MyMarshalToForm("AddItemToListBox", "Input Report ID: [" & String.Format("{0:X2} ", ReceiveData(0)) & "] Data: [" & strReading & "]")
                    frmMain.MyMarshalToForm("TextBoxSelectionStart", "")
                Else
                    ' Read not successful
                    frmMain.MyMarshalToForm("AddItemToListBox", "The attempt to read an Input report has failed.")
                End If
            End If
            frmMain.MyMarshalToForm("ScrollToBottomOfListBox", "")
            frmMain.MyMarshalToForm("EnableCmdOnce", "")

            ' The flag is cleared even for stale callbacks, which lets a new transfer start.
            transferInProgress = False

        Catch ex As Exception
            transferInProgress = False
            DisplayException(MODULE_NAME, MethodInfo.GetCurrentMethod.Name, ex)
            Throw
        End Try
    End Sub

    '
    ' Description	:  Close communication 
    '-------------------------------------------------------------------------------
    '   06.08.14	Created
    '-------------------------------------------------------------------------------
    Private Sub CloseCommunications()
        If Not (fileStreamdevicedata Is Nothing) Then
            ' Closing the FileStream also closes the SafeFileHandle it wraps. Device notifications
            ' and timers are left as they are.
            fileStreamdevicedata.Close()
        End If

        If Not (hidHandle Is Nothing) Then
            If Not (hidHandle.IsInvalid) Then
                hidHandle.Close()
            End If
        End If

        ' With this cleared, boardDetected returns NoBoard.
        myDeviceDetected = False
        logMsg(LogLevel.ERROR, "HID: communications closed.")
    End Sub

    '
    ' Description	: Conver the rx byte buffer into string clearing the first and last characters
    '-------------------------------------------------------------------------------
    '   06.08.14	Created
    '-------------------------------------------------------------------------------
    Private Function BufferToMsg(ByVal buffer() As Byte) As String
        Dim utf8 As UTF8Encoding
        Dim bufferStr() As Byte = {0}
        Dim indx As Int16 = 1

        Try
            ' This scans from index 1 for the first CR. If none is found, the out-of-range
            ' exception is swallowed and indx stays at the buffer length, so everything after
            ' index 0 is returned.
            While buffer(indx) <> 13
                indx += 1
            End While
        Catch ex As Exception
        End Try

        Array.Resize(bufferStr, indx - 1)
        ' For example, {0,65,66,13} gives indx=3, and 2 bytes are decoded to "AB". A CR at index 1
        ' gives an empty string.
        System.Buffer.BlockCopy(buffer, 1, bufferStr, 0, indx - 1)
        utf8 = New UTF8Encoding()
        Return utf8.GetString(bufferStr)
    End Function

    '
    ' Description	: Compare the PID of the FC3 unit with that implemented in the current SW
    '-------------------------------------------------------------------------------
    '   06.08.14	Created
    '-------------------------------------------------------------------------------
    Private Function checkProductID(pid As String) As Boolean
        Dim indx As Integer

        ' This is a linear search; the first matching entry in ProductID returns True.
        For indx = 0 To ProductID.GetLength(0) - 1
            If pid = ProductID(indx) Then
                Return True
            End If
        Next indx

        Return False
    End Function

    '
    ' Description	: Fill the HIDD_ATTRIBUTES structure with the attributes (Vendor ID, Product ID, and Version Number) 
    '               	of a device.if the is present return True
    '-------------------------------------------------------------------------------
    '   06.08.14	Created
    '-------------------------------------------------------------------------------
    Public Function FindTheHid() As Boolean
        Dim GuidHidClass As Guid
        Dim devicePathName As Boolean
        ' At most 128 device paths are checked; the loop walks every slot up to this length.
        Dim devicePathNames(127) As String                                          ' Used to cycle through the array of device pathnames
        Dim memberIndex As Integer = 0

        Dim inBuff() As Byte = Nothing                                              ' Input report buffer memory
        Dim outBuff() As Byte = Nothing                                             ' Ouput report buffer memory

        Try
            myDeviceDetected = False                                                ' Set the Form's device detected flag to false. If the device is detected, the flag will set to true during the device search. 
            Hid.HidD_GetHidGuid(GuidHidClass)                                     ' Fill an array with the device path names of all attached HID devices.
            devicePathName = MyDeviceManagement.FindDeviceFromGuid(GuidHidClass, devicePathNames)

            If (devicePathName = True) Then                          ' Do the number of device path names match the number of devices we've detected?

                ' Open a handle to the device
                ' To enumerate the devices, set the security a access to 0 (and always share read and write).
                Do                                                                  ' The HID is detected: try to get a handle to it.       
                    ' An access mask of 0 opens the device for attribute queries only, which also
                    ' works for HIDs the system holds open for itself.
                    hidHandle = FileIO.CreateFile(devicePathNames(memberIndex), 0, _
                               FileIO.FILE_SHARE_READ Or FileIO.FILE_SHARE_WRITE, IntPtr.Zero, _
                               FileIO.OPEN_EXISTING, 0, 0)

                    If Not hidHandle.IsInvalid Then                                 ' The returned handle is valid, the device is open. 
                        ' HidD_GetAttributes requires Size to be set to the structure size before
                        ' the call.
                        MyHid.DeviceAttributes.Size = Marshal.SizeOf(MyHid.DeviceAttributes)

                        '|
                        ' | Populate the Vendor ID, Product ID, and Version Number (these are in the device's configuration descriptor)
                        '|
                        success = Hid.HidD_GetAttributes(hidHandle, MyHid.DeviceAttributes)

                        If (success = True) Then
                            'You have a valid handle to a device.
                            'Check the VID/PID/VERSION_NUMBER to determine whether this particular device is the one your application is targeting.

                            If ((MyHid.DeviceAttributes.VendorID = VENDOR_ID) And (checkProductID(MyHid.DeviceAttributes.ProductID))) Then
                                myDeviceDetected = True
                                myDevicePathName = devicePathNames(memberIndex)         ' Save the DevicePathName for OnDeviceChange().
                                logMsg(LogLevel.INFO, "HID: FC3 unit board detected VID[&" & Hex(VENDOR_ID).PadLeft(4, "0"c) & "] PID[&" & Hex(MyHid.DeviceAttributes.ProductID).PadLeft(4, "0"c) & "][&" & Hex(MyHid.DeviceAttributes.VersionNumber).PadLeft(4, "0"c) & "].")
                            Else
                                myDeviceDetected = False
                                hidHandle.Close()
                            End If
                        Else
                            logMsg(LogLevel.ERROR, "HID: Error in filling HIDD_ATTRIBUTES structure.")
                            myDeviceDetected = False
                            hidHandle.Close()
                        End If
                    End If

                    ' Keep looking until we find the device or get to the end of the list of device pathnames.
                    memberIndex = memberIndex + 1
                Loop Until (myDeviceDetected = True) Or (memberIndex = devicePathNames.Length)

            End If

            If (myDeviceDetected = True) Then
                ' Register to receive device notifications.
                success = MyDeviceManagement.RegisterForDeviceNotifications(myDevicePathName, frmConnectCounter.Handle, GuidHidClass, deviceNotificationHandle)
                '
                ' Get the device's capabilities.
                '
                MyHid.Capabilities = MyHid.GetDeviceCapabilities(hidHandle)
                If (success = True) Then
                    '
                    ' Find out if the device is a system mouse or keyboard.
                    '
                    hidUsage = MyHid.GetHidUsage(MyHid.Capabilities)
                    '
                    ' Get the Input report buffer size.
                    '
                    GetInputReportBufferSize()
                    '
                    ' Get handles to use in requesting Input and Output reports.
                    '
                    hidHandle.Close()

                    hidHandle = FileIO.CreateFile(myDevicePathName, _
                                                       FileIO.GENERIC_WRITE Or FileIO.GENERIC_READ, _
                                                       FileIO.FILE_SHARE_READ Or FileIO.FILE_SHARE_WRITE, _
                                                       IntPtr.Zero, _
                                                       FileIO.OPEN_EXISTING, _
                                                       0, _
                                                       0)

                    If (hidHandle.IsInvalid = True) Then
                        '
                        ' The device is a system mouse or keybaord the API can't access it not.
                        exclusiveAccess = True
                        Log.logMsg(LogLevel.INFO, "HID: The device is a system [" & hidUsage & "].")
                        Log.logMsg(LogLevel.INFO, "HID: Applications can access Feature reports only.")
                    Else

                        ' Create the FileStreams to be used to read and write to the device, using the hidHandle from CreateFile().
                        ' One FileStream is used to read an Input Report from the device.

                        If (MyHid.Capabilities.InputReportByteLength > 0) Then

                            Array.Resize(inBuff, MyHid.Capabilities.InputReportByteLength)
                            ' The stream's buffer size equals one input report, and isAsync False
                            ' makes Read and Write synchronous.
                            fileStreamdevicedata = New System.IO.FileStream(hidHandle, FileAccess.ReadWrite, inBuff.Length, False)

                        End If

                        '
                        ' Get an Output report buffer.
                        If (MyHid.Capabilities.OutputReportByteLength > 0) Then

                            Array.Resize(outBuff, MyHid.Capabilities.OutputReportByteLength)

                        End If
                        '
                        ' If the device exposes an Output report, flush the queue to remove
                        ' existing Output reports (if any) from the buffer.
                        '
                        MyHid.FlushQueue(hidHandle)

                    End If
                End If
            Else
                ' The device wasn't detected.
                If (myDeviceDetected = False) Then
                    Log.logMsg(LogLevel.WARNING, "HID: FC3 unit board NOT FOUND.")
                End If
            End If

        Catch ex As Exception
            DisplayException(MODULE_NAME, MethodInfo.GetCurrentMethod.Name, ex)
            Throw
        End Try
        ' This is True whenever the IDs matched, even if the read/write handle could not be
        ' opened.
        Return myDeviceDetected
    End Function

    '
    ' Description	:  Sends an Output report to the device.
    '-------------------------------------------------------------------------------
    '   10.07.14	Created
    '-------------------------------------------------------------------------------
    Public Function SendOutputReports(ByVal outputReportBuffer() As Byte) As Boolean
        '
        ' Request Output reports.
        '
        Dim outputReportBufferTmp() As Byte = Nothing
        Array.Resize(outputReportBufferTmp, MyHid.Capabilities.OutputReportByteLength)
        ' The caller's bytes go in from index 1 and index 0 stays zero as the report ID. The
        ' caller's array must hold at most OutputReportByteLength-1 bytes, or BlockCopy throws
        ' here, outside the Try.
        System.Buffer.BlockCopy(outputReportBuffer, 0, outputReportBufferTmp, 1, outputReportBuffer.Count)
        ' This zeroes the caller's own first byte; the buffer actually sent already has a zero at
        ' index 0.
        outputReportBuffer(0) = 0

        ' The time-out timer only covers this call. OnReadTimeout just logs and does not cancel
        ' the write.
        tmrReadTimeout.Start()                                                   ' Start a time-out timer.
        Try
            success = False

            If (hidHandle.IsInvalid = False) Then

                If (MyHid.Capabilities.OutputReportByteLength > 0) Then
                    '
                    ' Set the size of the Output report buffer.
                    '
                    Array.Resize(outputReportBufferTmp, MyHid.Capabilities.OutputReportByteLength)
                    '
                    ' Write a report to the device.
                    '
                    If (UseControlTransfersOnly = True) Then
                        ' Send an Output report via HidD_SetOutputReport()

                        success = MyHid.SendOutputReportViaControlTransfer(hidHandle, outputReportBufferTmp)
                    Else
                        '
                        ' Send an Output report via WriteFile().
                        '
                        If (fileStreamdevicedata.CanWrite = True) Then
                            fileStreamdevicedata.Write(outputReportBufferTmp, 0, outputReportBufferTmp.Length)
                            success = True
                        End If
                    End If

                    If (success = True) Then
                        ' Success! The report was sent.
                    Else
                        ' A failed send closes the stream and handle and clears myDeviceDetected,
                        ' so boardDetected reports NoBoard until FindTheHid runs again.
                        CloseCommunications()
                        Log.logMsg(LogLevel.ERROR, "HID: SWM unit failed to send command.")
                    End If
                Else
                    Log.logMsg(LogLevel.ERROR, "HID: doesn't have an Output report.")
                End If
            End If

        Catch ex As Exception
            ' Any exception during the write is reported to listeners as a removed device.
            RaiseEvent ThreadConnectionLost(Me, "HID writing device removed")
            success = False
        End Try

        tmrReadTimeout.Stop()

        Return success
    End Function

    '
    ' Description	: Read the device input report
    '-------------------------------------------------------------------------------
    '   10.07.14	Created
    '-------------------------------------------------------------------------------
    Public Function ReadInputReports(ByVal async As Boolean) As Array

        Dim inputReportBuffer() As Byte = Nothing

        Try

            success = False
            '
            ' Don't attempt to exchange reports if valid handles aren't obtained.
            '
            If (hidHandle.IsInvalid = False) Then
                '
                ' Get an input report.
                '
                success = False

                If (MyHid.Capabilities.InputReportByteLength > 0) Then
                    Array.Resize(inputReportBuffer, MyHid.Capabilities.InputReportByteLength)
                    '
                    ' Read an Input report.
                    '
                    If (UseControlTransfersOnly = True) Then
                        '
                        ' Receive an InputReport via HidD_GetInputReport().
                        '
                        success = MyHid.GetInputReportViaControlTransfer(hidHandle, inputReportBuffer)
                    Else
                        '
                        ' Receive an InputReport via an interrupt transfer.
                        '
                        transferInProgress = True

                        '
                        ' If you send an InputReport request with a control transfer,
                        ' a response isn't placed in an InputReport for some devices (Nostromo USB gamepad).
                        '
                        tmrReadTimeout.Start()                                          ' A read will block the thread, so it's wise to start a time-out timer.
                        '
                        ' The FileStream has been opened with the overlapped option.
                        '
                        If (fileStreamdevicedata.CanRead = True) Then                   ' If CanRead = True, all other FileStream operations - canseek, canwrite, etc. are also true.
                            ' Blocking call
                            If async = True Then
                            Else
                                ' This blocking read returns one whole input report, with the
                                ' report ID at index 0.
                                fileStreamdevicedata.Read(inputReportBuffer, 0, inputReportBuffer.Length)
                                ' Clearing the flag lets OnDataCollect start its next exchange.
                                transferInProgress = False
                            End If
                            success = True
                        End If

                        tmrReadTimeout.Stop()
                    End If

                    If (success = True) Then
                        '
                        ' Report read
                    Else
                        ' Ther device didn't acknowledge the read request. Display the result.
                        Log.logMsg(LogLevel.ERROR, "HID: failed to read.")
                    End If
                Else
                    '
                    ' There isn't an input report.
                End If

            End If

        Catch ex As Exception
            ' If no handle was ever opened, hidHandle is Nothing and the IsInvalid check throws,
            ' which ends up here as a lost connection.
            RaiseEvent ThreadConnectionLost(Me, "HID reading device removed")
            success = False
        End Try

        tmrReadTimeout.Stop()
        ' A read that threw or could not start is over too, so the next poll may exchange again.
        transferInProgress = False
        ' The buffer is Nothing when there is no valid handle or no input report, so callers must
        ' check success before indexing it.
        Return inputReportBuffer
    End Function

    Public Sub resumeRX()
        ' This releases the wait loop in OnDataCollect.
        eventNr = 0                                                ' command is immediately executed

        tmrContinuousDataCollect.Start()
        ' Start and Enabled=True have the same effect; either alone restarts polling.
        tmrContinuousDataCollect.Enabled = True
    End Sub

    Public Sub pauseRX()
        tmrContinuousDataCollect.Stop()
        tmrContinuousDataCollect.Enabled = False
    End Sub

    Public Sub ClosePort()
        CloseCommunications()
    End Sub

    '
    ' Description	: Called by the Form when the Form receives a WM_DEVICECHANGE message.
    '-------------------------------------------------------------------------------
    '   06.08.14	Created
    '-------------------------------------------------------------------------------
    Public Sub OnDeviceChange(ByVal m As Message)
        '
        ' Find out if there's a device corresponding to the DevicePathName in the message. If so, set the Form's DeviceDetected member accordingly.
        '
        Try

            If (m.WParam.ToInt32 = DBT_DEVICEARRIVAL) Then
                '
                ' Find out if the device matching DevicePathName is connected (it may have been attached or removed).
                '
                If (MyDeviceManagement.DeviceNameMatch(m, myDevicePathName)) Then
                    '
                    ' The device is attached
                    Log.logMsg(LogLevel.INFO, "HID: SWM unit board detected.")
                End If

            ElseIf (m.WParam.ToInt32 = DBT_DEVICEREMOVECOMPLETE) Then
                '
                ' Find out if this is the device we're communicating with.
                If (MyDeviceManagement.DeviceNameMatch(m, myDevicePathName)) Then
                    '
                    ' The device was removed.
                    Log.logMsg(LogLevel.INFO, "HID: SWM unit board removed.")
                    ' A removal only clears the flag; the stream and handle stay open until
                    ' ClosePort.
                    myDeviceDetected = False
                End If
            ElseIf (m.WParam.ToInt32 = 7) Then
                '
                ' The device tree has changed.
                '
                Log.logMsg(LogLevel.INFO, "HID: SWM unit board searching...")
                ' A device-tree change triggers a full search, which reopens the handles if the
                ' board is found.
                FindTheHid()
            End If

            ' If WParam contains DBT_DEVICEARRIVAL, a device has been inserted.
            ' If WParam contains DBT_DEVICEREMOVEDCOMPLETE, a device has been removed.

        Catch ex As Exception
            DisplayException(MODULE_NAME, MethodInfo.GetCurrentMethod.Name, ex)
            Throw
        End Try

    End Sub

    '
    ' Description	: type of the detected board
    '-------------------------------------------------------------------------------
    '   10.07.14	Created
    '-------------------------------------------------------------------------------
    Public ReadOnly Property boardDetected As Integer
        Get
            If (myDeviceDetected = False) Then
                Return frontEndType.NoBoard
            Else
                If (Me.MyHid.DeviceAttributes.ProductID = PRODUCT_ID_HF) Then
                    Return frontEndType.HF
                ElseIf (Me.MyHid.DeviceAttributes.ProductID = PRODUCT_ID_VHF) Then
                    Return frontEndType.VHF
                ElseIf (Me.MyHid.DeviceAttributes.ProductID = PRODUCT_ID_2CH) Then
                    Return frontEndType.TWO_CH
                End If
            End If
            Return frontEndType.NoBoard
        End Get
    End Property

    Private Sub OnDataCollect(source As Object, e As ElapsedEventArgs)
        ' The timer is stopped first so another tick cannot start a second exchange while this one
        ' waits on the device. It is restarted at the end.
        tmrContinuousDataCollect.Stop()

        ' This only sizes the buffer; ReadInputReports replaces it with its own return value,
        ' which can be Nothing.
        Array.Resize(comBuffer, MyHid.Capabilities.InputReportByteLength)

        Try
            If transferInProgress = False Then


                SendOutputReports(StrToByteArray(CMD_ReadData))
                ' success is the shared field that each Send/Read call overwrites, so it must be
                ' checked straight after each call.
                If (success = False) Then
                    Return
                End If
                comBuffer = ReadInputReports(False)

                If (success = False) Then
                    logMsg(LogLevel.ERROR, "HID: collect data ERROR device not connected.")
                    Return
                End If

                ' Keep reading the first incoming byte until get ':' 0x3A
                If comBuffer(1) = 58 Then          ' read the len of data of lower byte
                    ' The frame length sits in bytes 3 (low) and 4 (high), counted from index 1
                    ' because index 0 is the report ID. For example, bytes 3=3 and 4=0 give
                    ' bytesNr = 3*2+1 = 7, so the CR must be at index 11.
                    bytesNr = ((comBuffer(3) + comBuffer(4) * 256) * 2) + 1
                    If comBuffer(bytesNr + 4) = 13 Then             'If the last one is CR 13 then go ahead                
                        ' ReDim with upper bound bytesNr+3 gives bytesNr+4 elements, which is
                        ' exactly the span copied next. In the example that is 11 bytes, taken
                        ' from indexes 1 to 11.
                        ReDim Preserve comBufferRx(bytesNr + 4 - 1)                    ' enlarge the buffer
                        ' The copy starts at index 1, so comBufferRx(0) holds the ':' and
                        ' comBufferRx(1) holds the record type that myThreadCompleteHex switches
                        ' on.
                        System.Array.Copy(comBuffer, 1, comBufferRx, 0, bytesNr + 4)          'Add the data to the buffer
                        myThreadCompleteHex(comBufferRx)               ' receiving is completed
                    Else
                        logMsg(LogLevel.ERROR, "HID: collect data ERROR CR not found bytes received [" & bytesNr.ToString & "].")
                        ' rx len KO
                    End If
                Else    ' If it not, its not a frequency report
                    logMsg(LogLevel.ERROR, "HID: collect data ERROR ':' not found bytes received [" & bytesNr.ToString & "].")
                End If
            End If

        Catch ex As Exception
            DisplayException(MODULE_NAME, System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try

        ' The next poll is held back while eventNr is 1 or more. resumeRX sets it to 0 so the next
        ' command runs at once.
        While eventNr >= 1
            System.Windows.Forms.Application.DoEvents()
        End While

        ' A reply whose length bytes are both zero ends polling for good, and only resumeRX starts
        ' it again. The early Returns above also skip this restart, so a failed send or read stops
        ' polling too.
        If comBuffer(3) = 0 And comBuffer(4) = 0 Then
            logMsg(LogLevel.ERROR, "HID: stop collecting data.")
        Else
            tmrContinuousDataCollect.Start()
        End If

    End Sub

    '
    ' Description	: RX Event Handler for  data complete >> Tell formMain that the data is complete
    '-------------------------------------------------------------------------------
    '   10.07.14	Created
    '-------------------------------------------------------------------------------
    Private Sub myThreadCompleteHex(bufferRX() As Byte)

        ' bufferRX(0) is the ':' start byte, so the record type is at index 1. Only type 1 is
        ' passed on, as dataFrequency.
        Select Case bufferRX(1)                               ' Find out the reportID in order to know what to do
            Case 1

                ' dataFrequencyEvent is the event's backing delegate and is Nothing when there are
                ' no subscribers; Raise checks for that.
                Raise(dataFrequencyEvent, New Object() {Me, bufferRX})        ' Tell formMain that the data is complete
            Case Else                                                                                       ' Report ID not defined
                logMsg(LogLevel.ERROR, "HID: Wrong record type [" & bufferRX(1).ToString & "].")
        End Select
    End Sub

    Private Sub OnReadTimeout(source As Object, e As ElapsedEventArgs)
        tmrReadTimeout.Stop()

        Log.logMsg(LogLevel.ERROR, "HID: timeout.")

    End Sub

    ''' <summary>
    ''' Raise calls each handler on the thread its target needs. A target that needs invoking gets
    ''' an asynchronous BeginInvoke; other handlers run synchronously on the calling timer thread.
    ''' </summary>
    Public Shared Sub Raise(ByVal [event] As [Delegate], ByVal data As Object())
        If [event] Is Nothing Then Return
        Dim handler As [Delegate]
        Dim target As ISynchronizeInvoke
        For Each handler In [event].GetInvocationList()
            ' A handler's target must implement ISynchronizeInvoke (a Form or Control) or be
            ' Nothing, as for a Shared method; any other target makes CType throw.
            target = CType(handler.Target, ISynchronizeInvoke)
            If Not target Is Nothing AndAlso target.InvokeRequired Then
                target.BeginInvoke(handler, data)
            Else
                handler.DynamicInvoke(data)
            End If
        Next
    End Sub


End Class
