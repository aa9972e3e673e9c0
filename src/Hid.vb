'
' Description	: the program's layer over the Windows HID API (hid.dll). The API's declarations
'                 are in HidApi.Windows.vb.
'
Partial Public Class Hid
    <StructLayout(LayoutKind.Sequential)> _
    Public Structure HIDD_ATTRIBUTES
        Public Size As Integer
        Public VendorID As UInt16
        Public ProductID As UInt16
        Public VersionNumber As UInt16
    End Structure

    ''' <summary>
    ''' HIDP_CAPS: the fields that the program reads; Size covers the rest of the structure (the
    ''' reserved words and the counts of the link collection nodes, buttons and values).
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Size:=64)> _
    Public Structure HIDP_CAPS
        Public Usage As UInt16
        Public UsagePage As UInt16
        Public InputReportByteLength As UInt16
        Public OutputReportByteLength As UInt16
    End Structure

    Public DeviceAttributes As HIDD_ATTRIBUTES
    Public Capabilities As HIDP_CAPS

    Public Function GetDeviceCapabilities(ByVal hidHandle As SafeFileHandle) As HIDP_CAPS
        Dim preparsedData As IntPtr
        Dim caps As New HIDP_CAPS

        If HidD_GetPreparsedData(hidHandle, preparsedData) Then
            HidP_GetCaps(preparsedData, caps)
            HidD_FreePreparsedData(preparsedData)
        End If
        Return caps
    End Function

    ''' <summary>
    ''' The top-level usage: a system mouse or keyboard, else the usage page and usage in hex.
    ''' </summary>
    Public Function GetHidUsage(ByVal caps As HIDP_CAPS) As String
        Dim usage As Integer = caps.UsagePage * 256 + caps.Usage

        Select Case usage
            Case &H102
                Return "mouse"
            Case &H106
                Return "keyboard"
            Case Else
                Return Hex(usage)
        End Select
    End Function

    Public Function GetNumberOfInputBuffers(ByVal hidHandle As SafeFileHandle, ByRef numberOfInputBuffers As Integer) As Boolean
        Return HidD_GetNumInputBuffers(hidHandle, numberOfInputBuffers)
    End Function

    Public Function FlushQueue(ByVal hidHandle As SafeFileHandle) As Boolean
        Return HidD_FlushQueue(hidHandle)
    End Function

    Public Function GetInputReportViaControlTransfer(ByVal hidHandle As SafeFileHandle, ByRef inputReportBuffer() As Byte) As Boolean
        Return HidD_GetInputReport(hidHandle, inputReportBuffer, inputReportBuffer.Length)
    End Function

    Public Function SendOutputReportViaControlTransfer(ByVal hidHandle As SafeFileHandle, ByVal outputReportBuffer() As Byte) As Boolean
        Return HidD_SetOutputReport(hidHandle, outputReportBuffer, outputReportBuffer.Length)
    End Function
End Class
