'
' Description	: the values of kernel32's CreateFile, declared in HidApi.Windows.vb
'
Partial Public Class FileIO
    Public Const GENERIC_READ As Integer = &H80000000
    Public Const GENERIC_WRITE As Integer = &H40000000
    Public Const FILE_SHARE_READ As Integer = &H1
    Public Const FILE_SHARE_WRITE As Integer = &H2
    Public Const OPEN_EXISTING As Integer = 3
End Class
