'
' Stand-in for the FC3 unit on USB, for the HID API stand-in of HidApi.vb. The unit lives behind
' a pseudo-terminal, whose path the HID API lists while the unit is plugged in; a thread of its
' own answers each 65-byte output report (report ID 0 first) with one 65-byte input report.
' Its inputs come from the text file that the environment variable FC3_UNIT_FILE names (unit.txt
' shows them), read on every command; without the variable no unit is present. The plug state is
' checked about once a second: a change closes the terminal, as a pulled cable would, or opens a
' new one, and sends WM_DEVICECHANGE to the program's windows as Windows would.
'
Friend NotInheritable Class EmulatedUnit
    Public Const VENDOR As UInt16 = &H4D8US
    Public Const REPORT_LENGTH As Integer = 65
    Public Const INPUT_BUFFERS As Integer = 32
    Private Const DBT_DEVNODES_CHANGED As Integer = 7
    Private Const O_RDWR As Integer = &H2
    Private Const O_NOCTTY As Integer = &H100
    Private Const O_NONBLOCK As Integer = &H800
    Private Const TCSANOW As Integer = 0
    Private Const TCIFLUSH As Integer = 0

    ''' <summary>
    ''' The terminal's path while the unit is plugged in, else Nothing.
    ''' </summary>
    Public Shared DevicePath As String
    Public Shared notificationWindow As Control
    Public Shared controlReply() As Byte
    Private Shared master As Integer = -1
    ' The mode (0-4, the cases of frmMain.updateFrequency) and the level's unit (0-5)
    Private Shared mode As Integer = 0
    Private Shared levelUnit As Integer = 0
    Private Shared ReadOnly unitLock As New Object
    Private Shared ReadOnly wndProc As Reflection.MethodInfo = _
        GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)

    <DllImport("libc")> Private Shared Function posix_openpt(ByVal flags As Integer) As Integer
    End Function
    <DllImport("libc")> Private Shared Function grantpt(ByVal fd As Integer) As Integer
    End Function
    <DllImport("libc")> Private Shared Function unlockpt(ByVal fd As Integer) As Integer
    End Function
    <DllImport("libc")> Private Shared Function ptsname(ByVal fd As Integer) As IntPtr
    End Function
    <DllImport("libc")> Private Shared Function tcgetattr(ByVal fd As Integer, ByVal termios() As Byte) As Integer
    End Function
    <DllImport("libc")> Private Shared Sub cfmakeraw(ByVal termios() As Byte)
    End Sub
    <DllImport("libc")> Private Shared Function tcsetattr(ByVal fd As Integer, ByVal actions As Integer, ByVal termios() As Byte) As Integer
    End Function
    <DllImport("libc")> Private Shared Function tcflush(ByVal fd As Integer, ByVal queue As Integer) As Integer
    End Function
    <DllImport("libc", EntryPoint:="read")> Private Shared Function readTerminal(ByVal fd As Integer, ByVal buffer() As Byte, ByVal count As IntPtr) As IntPtr
    End Function
    <DllImport("libc", EntryPoint:="write")> Private Shared Function writeTerminal(ByVal fd As Integer, ByVal buffer() As Byte, ByVal count As IntPtr) As IntPtr
    End Function
    <DllImport("libc", EntryPoint:="close")> Private Shared Function closeTerminal(ByVal fd As Integer) As Integer
    End Function

    Shared Sub New()
        If ReadSettings()("plugged") = "1" Then
            openTerminal()
        End If
        Dim unitThread As New Threading.Thread(AddressOf run)
        unitThread.IsBackground = True
        unitThread.Start()
    End Sub

    ''' <summary>
    ''' The file's "name=value" lines; "plugged" is "0" when the file or the variable is missing.
    ''' </summary>
    Public Shared Function ReadSettings() As Dictionary(Of String, String)
        Dim settings As New Dictionary(Of String, String)
        Dim fileName As String = Environment.GetEnvironmentVariable("FC3_UNIT_FILE")
        Dim pair() As String

        settings("plugged") = "0"
        If fileName <> "" AndAlso IO.File.Exists(fileName) Then
            For Each line As String In IO.File.ReadAllLines(fileName)
                pair = line.Split(New Char() {"="c}, 2)
                If pair.Length = 2 AndAlso Not line.StartsWith("#") Then
                    settings(pair(0).Trim) = pair(1).Trim
                End If
            Next
        End If
        Return settings
    End Function

    ''' <summary>
    ''' Opens the terminal if it is the unit's; any other path gives an invalid handle.
    ''' </summary>
    Public Shared Function Open(ByVal path As String) As SafeFileHandle
        Dim terminal As IO.FileStream

        If path Is Nothing OrElse path <> DevicePath Then
            Return New SafeFileHandle(New IntPtr(-1), True)
        End If
        terminal = New IO.FileStream(path, IO.FileMode.Open, IO.FileAccess.ReadWrite, IO.FileShare.ReadWrite)
        ' The handle belongs to the caller from now on, who closes it.
        GC.SuppressFinalize(terminal)
        Return terminal.SafeFileHandle
    End Function

    Public Shared Function Flush(ByVal handle As SafeFileHandle) As Boolean
        Return Not handle.IsInvalid AndAlso tcflush(handle.DangerousGetHandle.ToInt32, TCIFLUSH) = 0
    End Function

    Private Shared Sub openTerminal()
        Dim termios(255) As Byte

        master = posix_openpt(O_RDWR Or O_NOCTTY Or O_NONBLOCK)
        grantpt(master)
        unlockpt(master)
        ' Raw mode passes the reports whole and unchanged, CR included.
        tcgetattr(master, termios)
        cfmakeraw(termios)
        tcsetattr(master, TCSANOW, termios)
        DevicePath = Marshal.PtrToStringAnsi(ptsname(master))
    End Sub

    Private Shared Sub run()
        Dim report(REPORT_LENGTH - 1) As Byte
        Dim chunk(REPORT_LENGTH - 1) As Byte
        Dim received As Integer = 0
        Dim count As Integer
        Dim nextCheck As Date = Date.Now.AddSeconds(1)

        Do
            If Date.Now >= nextCheck Then
                nextCheck = Date.Now.AddSeconds(1)
                If (ReadSettings()("plugged") = "1") <> (master >= 0) Then
                    replug()
                    received = 0
                End If
            End If
            count = If(master < 0, 0, readTerminal(master, chunk, New IntPtr(REPORT_LENGTH - received)).ToInt32)
            If count > 0 Then
                Array.Copy(chunk, 0, report, received, count)
                received += count
                If received = REPORT_LENGTH Then
                    writeTerminal(master, Answer(report), New IntPtr(REPORT_LENGTH))
                    received = 0
                End If
            Else
                Threading.Thread.Sleep(5)
            End If
        Loop
    End Sub

    Private Shared Sub replug()
        Dim path As String = DevicePath

        If master >= 0 Then
            ' Once the master is closed, the next read or write on the terminal fails.
            DevicePath = Nothing
            closeTerminal(master)
            master = -1
        Else
            openTerminal()
            path = DevicePath
        End If
        Try
            notify(notificationWindow, If(DevicePath Is Nothing, DBT_DEVICEREMOVECOMPLETE, DBT_DEVICEARRIVAL), path)
            For Each window As Form In Application.OpenForms.Cast(Of Form).ToArray()
                notify(window, DBT_DEVNODES_CHANGED, Nothing)
            Next
        Catch ex As InvalidOperationException
            ' A window of the program's UI threads opened or closed meanwhile.
        End Try
    End Sub

    ''' <summary>
    ''' Hands WM_DEVICECHANGE to the window's WndProc on its own UI thread, with a
    ''' DEV_BROADCAST_DEVICEINTERFACE naming the device when a name is given.
    ''' </summary>
    Private Shared Sub notify(ByVal window As Control, ByVal wParam As Integer, ByVal name As String)
        If window Is Nothing OrElse window.IsDisposed OrElse Not window.IsHandleCreated Then
            Return
        End If
        window.BeginInvoke(New MethodInvoker( _
            Sub()
                Dim header As New HidDeviceManagement.DEV_BROADCAST_DEVICEINTERFACE
                Dim broadcast As IntPtr = IntPtr.Zero

                If name IsNot Nothing Then
                    header.dbcc_size = HidDeviceManagement.DBCC_NAME_OFFSET + (name.Length + 1) * 2
                    header.dbcc_devicetype = DBT_DEVTYP_DEVICEINTERFACE
                    broadcast = Marshal.AllocHGlobal(header.dbcc_size)
                    Marshal.StructureToPtr(header, broadcast, False)
                    Marshal.Copy((name & vbNullChar).ToCharArray, 0, IntPtr.Add(broadcast, HidDeviceManagement.DBCC_NAME_OFFSET), name.Length + 1)
                End If
                wndProc.Invoke(window, New Object() {Message.Create(window.Handle, WM_DEVICECHANGE, New IntPtr(wParam), broadcast)})
                Marshal.FreeHGlobal(broadcast)
            End Sub))
    End Sub

    ''' <summary>
    ''' The unit's reply to one output report; the command follows the report ID.
    ''' </summary>
    Public Shared Function Answer(ByVal request() As Byte) As Byte()
        Dim settings As Dictionary(Of String, String) = ReadSettings()
        Dim reply(REPORT_LENGTH - 1) As Byte
        Dim text As String = Chr(6)                 ' ACK, the acknowledgement of a command

        SyncLock unitLock
            Select Case System.Text.Encoding.ASCII.GetString(request, 1, 3)
                Case ":12"
                    ' A data frame as SerialHID.OnDataCollect and frmMain.updateFrequency read it:
                    ' ':', record type 1, the length in words (7, low byte first), the frequency,
                    ' the level in thousandths, the mode, the level's unit, the prescaler and CR.
                    reply(1) = Asc(":")
                    reply(2) = 1
                    reply(3) = 7
                    BitConverter.GetBytes(CInt(settings("frequency"))).CopyTo(reply, 5)
                    BitConverter.GetBytes(CInt(settings("level"))).CopyTo(reply, 9)
                    reply(13) = mode
                    reply(14) = levelUnit
                    reply(17) = If(mode = 2 Or mode = 4, 10, 1)
                    reply(19) = 13
                    text = Nothing
                Case ":22"
                    mode = (mode + 1) Mod 5
                Case ":23"
                    levelUnit = (levelUnit + 1) Mod 6
                Case ":32"
                    BitConverter.GetBytes(CInt(settings("offset0"))).CopyTo(reply, 1)
                    BitConverter.GetBytes(CInt(settings("offset1"))).CopyTo(reply, 5)
                    text = Nothing
                Case ":99"
                    text = settings("version") & ";" & settings("description") & ";" & settings("type")
            End Select
        End SyncLock
        If text IsNot Nothing Then
            System.Text.Encoding.ASCII.GetBytes(text & vbCr).CopyTo(reply, 1)
        End If
        Return reply
    End Function
End Class
