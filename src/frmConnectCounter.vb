'
' Description	: connect dialog. It tries to connect to the unit as soon as it is shown and closes
'                 itself. It is not disposed: its window receives comm's device notifications.
'
Public Class frmConnectCounter
    Public WithEvents comm As New SerialHID
    Public status As GlobalDeviceStatus = GlobalDeviceStatus.DISCONNECTED
    Public boardType As BOARD_TYPE = BOARD_TYPE.NOTYPE
    Public Event connectionLost(ByVal sender As Object, ByVal status As String)
    ' True from startContinuosRxData until the connection is lost
    Private polling As Boolean = False

    Public ReadOnly Property boardDesc As String
        Get
            Return frontEndDesc(comm.boardDetected)
        End Get
    End Property

    Private Sub frmConnectCounter_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Refresh()
        tryToConnect()
        Me.Close()
    End Sub

    Public Sub tryToConnect()
        Dim idReply() As String

        status = GlobalDeviceStatus.CONNECTING
        If comm.FindTheHid() Then
            ' The identification: "version;description;board type" and CR after the report ID
            idReply = System.Text.Encoding.ASCII.GetString(sendAndReceiveBuffer(CMD_ID, 64), 1, 63).Split(CChar(VT_CR))(0).Split(";"c)
            versionFW = idReply(0)
            descrFW = idReply(1)
            ' A type that the reply does not name gives NOTYPE.
            [Enum].TryParse(idReply(2), boardType)
            status = GlobalDeviceStatus.CONNECTED
        Else
            status = GlobalDeviceStatus.DISCONNECTED
        End If
    End Sub

    Public Sub startContinuosRxData()
        polling = True
        comm.resumeRX()
    End Sub

    Public Sub sendCMD(ByVal cmd As String)
        sendAndReceiveBuffer(cmd, 0)
    End Sub

    ''' <summary>
    ''' Sends the command and returns the first bytesNr bytes of the reply report, the report ID
    ''' first. Polling is held meanwhile (CommonFC3.eventNr, SerialHID.pauseRX and resumeRX).
    ''' </summary>
    Public Function sendAndReceiveBuffer(ByVal cmd As String, ByVal bytesNr As Integer) As Byte()
        Dim reply() As Byte = Nothing

        eventNr = 1
        comm.pauseRX()
        If comm.SendOutputReports(StrToByteArray(cmd)) Then
            reply = comm.ReadInputReports(False)
        End If
        If polling Then
            comm.resumeRX()
        End If
        ReDim Preserve reply(bytesNr - 1)
        Return reply
    End Function

    Private Sub comm_ThreadConnectionLost(ByVal sender As Object, ByVal status As String) Handles comm.ThreadConnectionLost
        Me.status = GlobalDeviceStatus.DISCONNECTED
        polling = False
        comm.ClosePort()
        SerialHID.Raise(connectionLostEvent, New Object() {Me, status})
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        If m.Msg = WM_DEVICECHANGE Then
            comm.OnDeviceChange(m)
        End If
        MyBase.WndProc(m)
    End Sub
End Class
