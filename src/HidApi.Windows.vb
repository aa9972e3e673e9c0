'
' Description	: the Windows API functions of the HID layer. The build compiles this file on
'                 Windows alone; elsewhere stubs/ declares the same functions in managed code.
'
Partial Public Class Hid
    Public Declare Sub HidD_GetHidGuid Lib "hid.dll" (ByRef HidGuid As Guid)
    ''' <summary>
    ''' The native BOOLEAN is one byte, so U1 reads only that byte, and the caller must set
    ''' Attributes.Size before the call.
    ''' </summary>
    Public Declare Function HidD_GetAttributes Lib "hid.dll" (ByVal HidDeviceObject As SafeFileHandle, ByRef Attributes As HIDD_ATTRIBUTES) As <MarshalAs(UnmanagedType.U1)> Boolean
    ''' <summary>
    ''' The buffer this returns stays allocated until HidD_FreePreparsedData; GetDeviceCapabilities
    ''' frees it only after HidP_GetCaps has read it.
    ''' </summary>
    Friend Declare Function HidD_GetPreparsedData Lib "hid.dll" (ByVal HidDeviceObject As SafeFileHandle, ByRef PreparsedData As IntPtr) As <MarshalAs(UnmanagedType.U1)> Boolean
    Friend Declare Function HidD_FreePreparsedData Lib "hid.dll" (ByVal PreparsedData As IntPtr) As <MarshalAs(UnmanagedType.U1)> Boolean
    ''' <summary>
    ''' It returns an NTSTATUS code rather than a BOOLEAN, hence Integer; HIDP_CAPS is declared 64
    ''' bytes so the native call can fill the whole structure.
    ''' </summary>
    Friend Declare Function HidP_GetCaps Lib "hid.dll" (ByVal PreparsedData As IntPtr, ByRef Capabilities As HIDP_CAPS) As Integer
    Friend Declare Function HidD_GetNumInputBuffers Lib "hid.dll" (ByVal HidDeviceObject As SafeFileHandle, ByRef NumberBuffers As Integer) As <MarshalAs(UnmanagedType.U1)> Boolean
    Friend Declare Function HidD_FlushQueue Lib "hid.dll" (ByVal HidDeviceObject As SafeFileHandle) As <MarshalAs(UnmanagedType.U1)> Boolean
    ''' <summary>
    ''' The length passed is the whole array, whose first byte is the report ID.
    ''' </summary>
    Friend Declare Function HidD_GetInputReport Lib "hid.dll" (ByVal HidDeviceObject As SafeFileHandle, ByVal ReportBuffer() As Byte, ByVal ReportBufferLength As Integer) As <MarshalAs(UnmanagedType.U1)> Boolean
    Friend Declare Function HidD_SetOutputReport Lib "hid.dll" (ByVal HidDeviceObject As SafeFileHandle, ByVal ReportBuffer() As Byte, ByVal ReportBufferLength As Integer) As <MarshalAs(UnmanagedType.U1)> Boolean
End Class

Partial Public Class HidDeviceManagement
    ''' <summary>
    ''' Unicode selects the W entry point; the returned set must be released with
    ''' SetupDiDestroyDeviceInfoList, as FindDeviceFromGuid does.
    ''' </summary>
    Friend Declare Unicode Function SetupDiGetClassDevs Lib "setupapi.dll" (ByRef ClassGuid As Guid, ByVal Enumerator As IntPtr, ByVal hwndParent As IntPtr, ByVal Flags As Integer) As IntPtr
    Friend Declare Function SetupDiEnumDeviceInterfaces Lib "setupapi.dll" (ByVal DeviceInfoSet As IntPtr, ByVal DeviceInfoData As IntPtr, ByRef InterfaceClassGuid As Guid, ByVal MemberIndex As Integer, ByRef DeviceInterfaceData As SP_DEVICE_INTERFACE_DATA) As Boolean
    ''' <summary>
    ''' An IntPtr lets the caller pass IntPtr.Zero with size 0 to learn RequiredSize, then pass a
    ''' buffer of that size.
    ''' </summary>
    Friend Declare Unicode Function SetupDiGetDeviceInterfaceDetail Lib "setupapi.dll" (ByVal DeviceInfoSet As IntPtr, ByRef DeviceInterfaceData As SP_DEVICE_INTERFACE_DATA, ByVal DeviceInterfaceDetailData As IntPtr, ByVal DeviceInterfaceDetailDataSize As Integer, ByRef RequiredSize As Integer, ByVal DeviceInfoData As IntPtr) As Boolean
    Friend Declare Function SetupDiDestroyDeviceInfoList Lib "setupapi.dll" (ByVal DeviceInfoSet As IntPtr) As Boolean
    ''' <summary>
    ''' The filter is a DEV_BROADCAST_DEVICEINTERFACE copied to unmanaged memory; IntPtr.Zero means
    ''' the registration failed.
    ''' </summary>
    Friend Declare Unicode Function RegisterDeviceNotification Lib "user32.dll" (ByVal hRecipient As IntPtr, ByVal NotificationFilter As IntPtr, ByVal Flags As Integer) As IntPtr
End Class

Partial Public Class FileIO
    ''' <summary>
    ''' A failed open yields a SafeFileHandle whose IsInvalid is True.
    ''' </summary>
    Public Declare Unicode Function CreateFile Lib "kernel32.dll" (ByVal lpFileName As String, ByVal dwDesiredAccess As Integer, ByVal dwShareMode As Integer, ByVal lpSecurityAttributes As IntPtr, ByVal dwCreationDisposition As Integer, ByVal dwFlagsAndAttributes As Integer, ByVal hTemplateFile As IntPtr) As SafeFileHandle
End Class
