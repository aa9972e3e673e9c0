'
' Description	: the WM_DEVICECHANGE values that the program reads
'
Public Module DeviceChange
    Public Const WM_DEVICECHANGE As Integer = &H219
    Public Const DBT_DEVICEARRIVAL As Integer = &H8000
    Public Const DBT_DEVICEREMOVECOMPLETE As Integer = &H8004
    Public Const DBT_DEVTYP_DEVICEINTERFACE As Integer = 5
End Module

'
' Description	: finds the HID interfaces present and registers for their notifications
'                 (setupapi.dll, user32.dll). The API's declarations are in HidApi.Windows.vb.
'
Partial Public Class HidDeviceManagement
    Private Const DIGCF_PRESENT As Integer = &H2
    Private Const DIGCF_DEVICEINTERFACE As Integer = &H10
    Private Const DEVICE_NOTIFY_WINDOW_HANDLE As Integer = 0

    <StructLayout(LayoutKind.Sequential)> _
    Public Structure SP_DEVICE_INTERFACE_DATA
        Public cbSize As Integer
        Public InterfaceClassGuid As Guid
        Public Flags As Integer
        Public Reserved As IntPtr
    End Structure

    ''' <summary>
    ''' A device interface's name (dbcc_name, UTF-16 and ended by a zero) follows the structure's
    ''' first 28 bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Public Structure DEV_BROADCAST_DEVICEINTERFACE
        Public dbcc_size As Integer
        Public dbcc_devicetype As Integer
        Public dbcc_reserved As Integer
        Public dbcc_classguid As Guid
        Public dbcc_name As Short
    End Structure
    Public Const DBCC_NAME_OFFSET As Integer = 28

    ''' <summary>
    ''' Fills devicePathName with the paths of the interfaces of the class present, at most as
    ''' many as it holds; True if there is one at least.
    ''' </summary>
    Public Function FindDeviceFromGuid(ByVal myGuid As Guid, ByRef devicePathName() As String) As Boolean
        Dim deviceInfoSet As IntPtr = SetupDiGetClassDevs(myGuid, IntPtr.Zero, IntPtr.Zero, DIGCF_PRESENT Or DIGCF_DEVICEINTERFACE)
        Dim interfaceData As New SP_DEVICE_INTERFACE_DATA
        Dim detailData As IntPtr
        Dim bufferSize As Integer
        Dim memberIndex As Integer = 0

        interfaceData.cbSize = Marshal.SizeOf(interfaceData)
        Do While memberIndex < devicePathName.Length AndAlso _
                 SetupDiEnumDeviceInterfaces(deviceInfoSet, IntPtr.Zero, myGuid, memberIndex, interfaceData)
            ' The first call gives the size of SP_DEVICE_INTERFACE_DETAIL_DATA, the second fills it:
            ' cbSize (a DWORD and one WCHAR, aligned as the system aligns it), then the path.
            SetupDiGetDeviceInterfaceDetail(deviceInfoSet, interfaceData, IntPtr.Zero, 0, bufferSize, IntPtr.Zero)
            detailData = Marshal.AllocHGlobal(bufferSize)
            Marshal.WriteInt32(detailData, If(IntPtr.Size = 8, 8, 6))
            If SetupDiGetDeviceInterfaceDetail(deviceInfoSet, interfaceData, detailData, bufferSize, bufferSize, IntPtr.Zero) Then
                devicePathName(memberIndex) = Marshal.PtrToStringUni(IntPtr.Add(detailData, 4))
            End If
            Marshal.FreeHGlobal(detailData)
            memberIndex += 1
        Loop
        SetupDiDestroyDeviceInfoList(deviceInfoSet)
        Return memberIndex > 0
    End Function

    ''' <summary>
    ''' Asks for WM_DEVICECHANGE messages about the interfaces of the class to the window.
    ''' </summary>
    Public Function RegisterForDeviceNotifications(ByVal devicePathName As String, ByVal formHandle As IntPtr, ByVal classGuid As Guid, ByRef deviceNotificationHandle As IntPtr) As Boolean
        Dim filter As New DEV_BROADCAST_DEVICEINTERFACE
        Dim buffer As IntPtr

        filter.dbcc_size = Marshal.SizeOf(filter)
        filter.dbcc_devicetype = DBT_DEVTYP_DEVICEINTERFACE
        filter.dbcc_classguid = classGuid
        buffer = Marshal.AllocHGlobal(filter.dbcc_size)
        Marshal.StructureToPtr(filter, buffer, False)
        deviceNotificationHandle = RegisterDeviceNotification(formHandle, buffer, DEVICE_NOTIFY_WINDOW_HANDLE)
        Marshal.FreeHGlobal(buffer)
        Return deviceNotificationHandle <> IntPtr.Zero
    End Function

    ''' <summary>
    ''' True if the message's DEV_BROADCAST header is a device interface's with this path.
    ''' </summary>
    Public Function DeviceNameMatch(ByVal m As Message, ByVal mydevicePathName As String) As Boolean
        If Marshal.ReadInt32(m.LParam, 4) = DBT_DEVTYP_DEVICEINTERFACE Then
            Return String.Compare(Marshal.PtrToStringUni(IntPtr.Add(m.LParam, DBCC_NAME_OFFSET)), mydevicePathName, True) = 0
        End If
        Return False
    End Function
End Class
