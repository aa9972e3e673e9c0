'
' Stand-in for the Windows HID API (hid.dll, setupapi.dll, kernel32.dll, user32.dll), which exists
' on Windows alone. On other systems the build compiles this file in place of
' src/HidApi.Windows.vb: the same functions, in managed code, over the one emulated unit of
' EmulatedUnit.vb.
'
Partial Public Class Hid
    Private Const HIDP_STATUS_SUCCESS As Integer = &H110000

    Public Shared Sub HidD_GetHidGuid(ByRef HidGuid As Guid)
        HidGuid = New Guid("4d1e55b2-f16f-11cf-88cb-001111000030")
    End Sub

    Public Shared Function HidD_GetAttributes(ByVal HidDeviceObject As SafeFileHandle, ByRef Attributes As HIDD_ATTRIBUTES) As Boolean
        Dim settings As Dictionary(Of String, String) = EmulatedUnit.ReadSettings()

        If HidDeviceObject.IsInvalid Or HidDeviceObject.IsClosed Then
            Return False
        End If
        Attributes.VendorID = EmulatedUnit.VENDOR
        Attributes.ProductID = Convert.ToUInt16(settings("product"), 16)
        ' The release number in binary-coded decimal: firmware "01.05" gives &H0105.
        Attributes.VersionNumber = Convert.ToUInt16(settings("version").Replace(".", ""), 16)
        Return True
    End Function

    Friend Shared Function HidD_GetPreparsedData(ByVal HidDeviceObject As SafeFileHandle, ByRef PreparsedData As IntPtr) As Boolean
        PreparsedData = New IntPtr(1)
        Return Not HidDeviceObject.IsInvalid
    End Function

    Friend Shared Function HidD_FreePreparsedData(ByVal PreparsedData As IntPtr) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' The unit's one top-level collection: vendor-defined, 65-byte reports (report ID 0 first).
    ''' </summary>
    Friend Shared Function HidP_GetCaps(ByVal PreparsedData As IntPtr, ByRef Capabilities As HIDP_CAPS) As Integer
        Capabilities.UsagePage = &HFF00US
        Capabilities.Usage = 1
        Capabilities.InputReportByteLength = EmulatedUnit.REPORT_LENGTH
        Capabilities.OutputReportByteLength = EmulatedUnit.REPORT_LENGTH
        Return HIDP_STATUS_SUCCESS
    End Function

    Friend Shared Function HidD_GetNumInputBuffers(ByVal HidDeviceObject As SafeFileHandle, ByRef NumberBuffers As Integer) As Boolean
        NumberBuffers = EmulatedUnit.INPUT_BUFFERS
        Return Not HidDeviceObject.IsInvalid
    End Function

    Friend Shared Function HidD_FlushQueue(ByVal HidDeviceObject As SafeFileHandle) As Boolean
        Return EmulatedUnit.Flush(HidDeviceObject)
    End Function

    ''' <summary>
    ''' Control transfers reach the unit directly, not through its terminal.
    ''' </summary>
    Friend Shared Function HidD_SetOutputReport(ByVal HidDeviceObject As SafeFileHandle, ByVal ReportBuffer() As Byte, ByVal ReportBufferLength As Integer) As Boolean
        EmulatedUnit.controlReply = EmulatedUnit.Answer(ReportBuffer)
        Return Not HidDeviceObject.IsInvalid
    End Function

    Friend Shared Function HidD_GetInputReport(ByVal HidDeviceObject As SafeFileHandle, ByVal ReportBuffer() As Byte, ByVal ReportBufferLength As Integer) As Boolean
        If EmulatedUnit.controlReply Is Nothing Then
            Return False
        End If
        Array.Copy(EmulatedUnit.controlReply, ReportBuffer, ReportBufferLength)
        Return True
    End Function
End Class

Partial Public Class HidDeviceManagement
    ''' <summary>
    ''' The device information set lists the unit's interface while the unit is plugged in.
    ''' </summary>
    Friend Shared Function SetupDiGetClassDevs(ByRef ClassGuid As Guid, ByVal Enumerator As IntPtr, ByVal hwndParent As IntPtr, ByVal Flags As Integer) As IntPtr
        Return New IntPtr(1)
    End Function

    Friend Shared Function SetupDiEnumDeviceInterfaces(ByVal DeviceInfoSet As IntPtr, ByVal DeviceInfoData As IntPtr, ByRef InterfaceClassGuid As Guid, ByVal MemberIndex As Integer, ByRef DeviceInterfaceData As SP_DEVICE_INTERFACE_DATA) As Boolean
        DeviceInterfaceData.InterfaceClassGuid = InterfaceClassGuid
        Return MemberIndex = 0 AndAlso EmulatedUnit.DevicePath IsNot Nothing
    End Function

    ''' <summary>
    ''' Writes the path as SP_DEVICE_INTERFACE_DETAIL_DATA holds it: UTF-16 after cbSize, ended by
    ''' a zero.
    ''' </summary>
    Friend Shared Function SetupDiGetDeviceInterfaceDetail(ByVal DeviceInfoSet As IntPtr, ByRef DeviceInterfaceData As SP_DEVICE_INTERFACE_DATA, ByVal DeviceInterfaceDetailData As IntPtr, ByVal DeviceInterfaceDetailDataSize As Integer, ByRef RequiredSize As Integer, ByVal DeviceInfoData As IntPtr) As Boolean
        Dim path As String = EmulatedUnit.DevicePath

        If path Is Nothing Then
            Return False
        End If
        RequiredSize = 4 + (path.Length + 1) * 2
        If DeviceInterfaceDetailData = IntPtr.Zero OrElse DeviceInterfaceDetailDataSize < RequiredSize Then
            Return False
        End If
        Marshal.Copy((path & vbNullChar).ToCharArray, 0, IntPtr.Add(DeviceInterfaceDetailData, 4), path.Length + 1)
        Return True
    End Function

    Friend Shared Function SetupDiDestroyDeviceInfoList(ByVal DeviceInfoSet As IntPtr) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' The window gets the unit's arrival and removal messages from now on.
    ''' </summary>
    Friend Shared Function RegisterDeviceNotification(ByVal hRecipient As IntPtr, ByVal NotificationFilter As IntPtr, ByVal Flags As Integer) As IntPtr
        EmulatedUnit.notificationWindow = Control.FromHandle(hRecipient)
        Return If(EmulatedUnit.notificationWindow Is Nothing, IntPtr.Zero, hRecipient)
    End Function
End Class

Partial Public Class FileIO
    Public Shared Function CreateFile(ByVal lpFileName As String, ByVal dwDesiredAccess As Integer, ByVal dwShareMode As Integer, ByVal lpSecurityAttributes As IntPtr, ByVal dwCreationDisposition As Integer, ByVal dwFlagsAndAttributes As Integer, ByVal hTemplateFile As IntPtr) As SafeFileHandle
        Return EmulatedUnit.Open(lpFileName)
    End Function
End Class
