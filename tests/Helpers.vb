' The program as the tests start it: the stand-in unit's file, the main form as the application
' framework shows it, and a pump that answers the message boxes and dialogs it opens.
<SetUpFixture>
Public Class Helpers
    Public Shared ReadOnly unitFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "fc3-unit-" & Process.GetCurrentProcess.Id & ".txt")
    ' The texts of the dialogs that the pump answered, a message box's message or a form's labels
    Public Shared answered As New List(Of String)
    Private Shared WithEvents closer As Timer

    <OneTimeSetUp>
    Public Sub startUnit()
        Environment.SetEnvironmentVariable("FC3_UNIT_FILE", unitFile)
        writeUnit()
    End Sub

    ''' <summary>
    ''' Writes the unit's file whole, then waits until the unit has seen its plug state.
    ''' </summary>
    Public Shared Sub writeUnit(Optional ByVal plugged As Integer = 1, Optional ByVal product As String = "FE03", Optional ByVal type As String = "")
        IO.File.WriteAllText(unitFile & ".new", "plugged=" & plugged & vbLf & "product=" & product & vbLf & "version=01.07" & vbLf & _
            "description=test unit" & vbLf & "type=" & type & vbLf & "frequency=14074000" & vbLf & "level=-12345" & vbLf & "offset0=100" & vbLf & "offset1=250" & vbLf)
        If IO.File.Exists(unitFile) Then IO.File.Delete(unitFile)
        IO.File.Move(unitFile & ".new", unitFile)
        waitFor(Function() (EmulatedUnit.DevicePath IsNot Nothing) = (plugged = 1), 5)
    End Sub

    ''' <summary>
    ''' Pumps this thread's messages until the condition holds or the time is up.
    ''' </summary>
    Public Shared Function waitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Double = 10) As Boolean
        Dim deadline As Date = Date.Now.AddSeconds(seconds)

        Do Until condition() OrElse Date.Now > deadline
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return condition()
    End Function

    Public Shared ReadOnly Property main As frmMain
        Get
            Return FC3.My.MyProject.Forms.frmMain
        End Get
    End Property

    Public Shared ReadOnly Property connect As frmConnectCounter
        Get
            Return FC3.My.MyProject.Forms.frmConnectCounter
        End Get
    End Property

    ''' <summary>
    ''' Shows the main form, which connects in its Load, and waits for the first reading if online.
    ''' </summary>
    Public Shared Function startMain() As frmMain
        answered.Clear()
        closer = New Timer
        closer.Interval = 100
        closer.Start()
        main.Show()
        waitFor(Function() main.lblFrequency.Text <> "0" Or connect.status = GlobalDeviceStatus.DISCONNECTED)
        Return main
    End Function

    ''' <summary>
    ''' Ends what startMain began: polling, the unit's port, the forms.
    ''' </summary>
    Public Shared Sub closeMain()
        connect.comm.pauseRX()
        waitFor(Function() False, 0.3)
        connect.comm.ClosePort()
        connect.Dispose()
        main.Dispose()
        FC3.My.MyProject.Forms.frmLog.Dispose()
        closer.Stop()
    End Sub

    Private Shared Sub closer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles closer.Tick
        Dim message As Reflection.FieldInfo

        For Each dialog As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If dialog.Modal AndAlso Not TypeOf dialog Is frmConnectCounter Then
                message = dialog.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                answered.Add(If(message IsNot Nothing, message.GetValue(dialog), _
                                String.Join("|", dialog.Controls.OfType(Of Label).Select(Function(l) l.Text))))
                dialog.Close()
            End If
        Next
    End Sub
End Class

' Each test starts from an empty registry and a plugged-in HF unit, and ends what it started.
Public MustInherit Class ProgramTest

    <SetUp>
    Public Sub startClean()
        reg.registryDelete(Nothing, Nothing)
        Helpers.writeUnit()
    End Sub

    <TearDown>
    Public Sub stopProgram()
        Helpers.closeMain()
    End Sub
End Class
