<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetUp
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.gbDisplay = New System.Windows.Forms.GroupBox
        Me.btnFreqFont = New System.Windows.Forms.Button
        Me.btnFreqColor = New System.Windows.Forms.Button
        Me.lblFreq = New System.Windows.Forms.Label
        Me.btnVoltFont = New System.Windows.Forms.Button
        Me.btnVoltColor = New System.Windows.Forms.Button
        Me.lblVolt = New System.Windows.Forms.Label
        Me.btnVoltModeFont = New System.Windows.Forms.Button
        Me.btnVoltModeColor = New System.Windows.Forms.Button
        Me.lblVoltMode = New System.Windows.Forms.Label
        Me.btnChannelFont = New System.Windows.Forms.Button
        Me.btnChannelColor = New System.Windows.Forms.Button
        Me.lblChannel = New System.Windows.Forms.Label
        Me.btnBackColor = New System.Windows.Forms.Button
        Me.gbDebug = New System.Windows.Forms.GroupBox
        Me.chkDebug = New System.Windows.Forms.CheckBox
        Me.chkEnableDebugLog = New System.Windows.Forms.CheckBox
        Me.lblDebugLogPath = New System.Windows.Forms.Label
        Me.txtDebugLogPath = New System.Windows.Forms.TextBox
        Me.lblDataCollect = New System.Windows.Forms.Label
        Me.nudDataCollect = New System.Windows.Forms.NumericUpDown
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.dlgFont = New System.Windows.Forms.FontDialog
        Me.dlgColor = New System.Windows.Forms.ColorDialog
        Me.gbDisplay.SuspendLayout()
        Me.gbDebug.SuspendLayout()
        CType(Me.nudDataCollect, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gbDisplay
        '
        Me.gbDisplay.Controls.Add(Me.btnFreqFont)
        Me.gbDisplay.Controls.Add(Me.btnFreqColor)
        Me.gbDisplay.Controls.Add(Me.lblFreq)
        Me.gbDisplay.Controls.Add(Me.btnVoltFont)
        Me.gbDisplay.Controls.Add(Me.btnVoltColor)
        Me.gbDisplay.Controls.Add(Me.lblVolt)
        Me.gbDisplay.Controls.Add(Me.btnVoltModeFont)
        Me.gbDisplay.Controls.Add(Me.btnVoltModeColor)
        Me.gbDisplay.Controls.Add(Me.lblVoltMode)
        Me.gbDisplay.Controls.Add(Me.btnChannelFont)
        Me.gbDisplay.Controls.Add(Me.btnChannelColor)
        Me.gbDisplay.Controls.Add(Me.lblChannel)
        Me.gbDisplay.Controls.Add(Me.btnBackColor)
        Me.gbDisplay.Location = New System.Drawing.Point(12, 8)
        Me.gbDisplay.Name = "gbDisplay"
        Me.gbDisplay.Size = New System.Drawing.Size(410, 180)
        Me.gbDisplay.Text = "Display"
        '
        'btnFreqFont, btnFreqColor, lblFreq
        '
        Me.btnFreqFont.Location = New System.Drawing.Point(10, 20)
        Me.btnFreqFont.Name = "btnFreqFont"
        Me.btnFreqFont.Size = New System.Drawing.Size(110, 25)
        Me.btnFreqFont.Tag = Me.lblFreq
        Me.btnFreqFont.Text = "Frequency font..."
        Me.btnFreqColor.Location = New System.Drawing.Point(125, 20)
        Me.btnFreqColor.Name = "btnFreqColor"
        Me.btnFreqColor.Size = New System.Drawing.Size(70, 25)
        Me.btnFreqColor.Tag = Me.lblFreq
        Me.btnFreqColor.Text = "Colour..."
        Me.lblFreq.Location = New System.Drawing.Point(200, 20)
        Me.lblFreq.Name = "lblFreq"
        Me.lblFreq.Size = New System.Drawing.Size(200, 25)
        Me.lblFreq.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnVoltFont, btnVoltColor, lblVolt
        '
        Me.btnVoltFont.Location = New System.Drawing.Point(10, 50)
        Me.btnVoltFont.Name = "btnVoltFont"
        Me.btnVoltFont.Size = New System.Drawing.Size(110, 25)
        Me.btnVoltFont.Tag = Me.lblVolt
        Me.btnVoltFont.Text = "Level font..."
        Me.btnVoltColor.Location = New System.Drawing.Point(125, 50)
        Me.btnVoltColor.Name = "btnVoltColor"
        Me.btnVoltColor.Size = New System.Drawing.Size(70, 25)
        Me.btnVoltColor.Tag = Me.lblVolt
        Me.btnVoltColor.Text = "Colour..."
        Me.lblVolt.Location = New System.Drawing.Point(200, 50)
        Me.lblVolt.Name = "lblVolt"
        Me.lblVolt.Size = New System.Drawing.Size(200, 25)
        Me.lblVolt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnVoltModeFont, btnVoltModeColor, lblVoltMode
        '
        Me.btnVoltModeFont.Location = New System.Drawing.Point(10, 80)
        Me.btnVoltModeFont.Name = "btnVoltModeFont"
        Me.btnVoltModeFont.Size = New System.Drawing.Size(110, 25)
        Me.btnVoltModeFont.Tag = Me.lblVoltMode
        Me.btnVoltModeFont.Text = "Level unit font..."
        Me.btnVoltModeColor.Location = New System.Drawing.Point(125, 80)
        Me.btnVoltModeColor.Name = "btnVoltModeColor"
        Me.btnVoltModeColor.Size = New System.Drawing.Size(70, 25)
        Me.btnVoltModeColor.Tag = Me.lblVoltMode
        Me.btnVoltModeColor.Text = "Colour..."
        Me.lblVoltMode.Location = New System.Drawing.Point(200, 80)
        Me.lblVoltMode.Name = "lblVoltMode"
        Me.lblVoltMode.Size = New System.Drawing.Size(200, 25)
        Me.lblVoltMode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnChannelFont, btnChannelColor, lblChannel
        '
        Me.btnChannelFont.Location = New System.Drawing.Point(10, 110)
        Me.btnChannelFont.Name = "btnChannelFont"
        Me.btnChannelFont.Size = New System.Drawing.Size(110, 25)
        Me.btnChannelFont.Tag = Me.lblChannel
        Me.btnChannelFont.Text = "Channel font..."
        Me.btnChannelColor.Location = New System.Drawing.Point(125, 110)
        Me.btnChannelColor.Name = "btnChannelColor"
        Me.btnChannelColor.Size = New System.Drawing.Size(70, 25)
        Me.btnChannelColor.Tag = Me.lblChannel
        Me.btnChannelColor.Text = "Colour..."
        Me.lblChannel.Location = New System.Drawing.Point(200, 110)
        Me.lblChannel.Name = "lblChannel"
        Me.lblChannel.Size = New System.Drawing.Size(200, 25)
        Me.lblChannel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnBackColor
        '
        Me.btnBackColor.Location = New System.Drawing.Point(10, 140)
        Me.btnBackColor.Name = "btnBackColor"
        Me.btnBackColor.Size = New System.Drawing.Size(185, 25)
        Me.btnBackColor.Text = "Background colour..."
        '
        'gbDebug
        '
        Me.gbDebug.Controls.Add(Me.chkDebug)
        Me.gbDebug.Controls.Add(Me.chkEnableDebugLog)
        Me.gbDebug.Controls.Add(Me.lblDebugLogPath)
        Me.gbDebug.Controls.Add(Me.txtDebugLogPath)
        Me.gbDebug.Controls.Add(Me.lblDataCollect)
        Me.gbDebug.Controls.Add(Me.nudDataCollect)
        Me.gbDebug.Location = New System.Drawing.Point(12, 194)
        Me.gbDebug.Name = "gbDebug"
        Me.gbDebug.Size = New System.Drawing.Size(410, 110)
        Me.gbDebug.Text = "Debug"
        '
        'chkDebug
        '
        Me.chkDebug.Location = New System.Drawing.Point(10, 20)
        Me.chkDebug.Name = "chkDebug"
        Me.chkDebug.Size = New System.Drawing.Size(110, 20)
        Me.chkDebug.Text = "Debug"
        '
        'chkEnableDebugLog
        '
        Me.chkEnableDebugLog.Location = New System.Drawing.Point(125, 20)
        Me.chkEnableDebugLog.Name = "chkEnableDebugLog"
        Me.chkEnableDebugLog.Size = New System.Drawing.Size(200, 20)
        Me.chkEnableDebugLog.Text = "Debug log window"
        '
        'lblDebugLogPath
        '
        Me.lblDebugLogPath.Location = New System.Drawing.Point(10, 50)
        Me.lblDebugLogPath.Name = "lblDebugLogPath"
        Me.lblDebugLogPath.Size = New System.Drawing.Size(110, 20)
        Me.lblDebugLogPath.Text = "Debug log folder"
        '
        'txtDebugLogPath
        '
        Me.txtDebugLogPath.Location = New System.Drawing.Point(125, 48)
        Me.txtDebugLogPath.Name = "txtDebugLogPath"
        Me.txtDebugLogPath.Size = New System.Drawing.Size(275, 20)
        '
        'lblDataCollect
        '
        Me.lblDataCollect.Location = New System.Drawing.Point(10, 80)
        Me.lblDataCollect.Name = "lblDataCollect"
        Me.lblDataCollect.Size = New System.Drawing.Size(110, 20)
        Me.lblDataCollect.Text = "Data collect (ms)"
        '
        'nudDataCollect
        '
        Me.nudDataCollect.Location = New System.Drawing.Point(125, 78)
        Me.nudDataCollect.Maximum = New Decimal(New Integer() {60000, 0, 0, 0})
        Me.nudDataCollect.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudDataCollect.Name = "nudDataCollect"
        Me.nudDataCollect.Size = New System.Drawing.Size(80, 20)
        Me.nudDataCollect.Value = New Decimal(New Integer() {500, 0, 0, 0})
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(266, 312)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 25)
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(347, 312)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 25)
        Me.btnCancel.Text = "Cancel"
        '
        'frmSetUp
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(434, 345)
        Me.Controls.Add(Me.gbDisplay)
        Me.Controls.Add(Me.gbDebug)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSetUp"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "SetUp"
        Me.gbDisplay.ResumeLayout(False)
        Me.gbDebug.ResumeLayout(False)
        Me.gbDebug.PerformLayout()
        CType(Me.nudDataCollect, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbDisplay As System.Windows.Forms.GroupBox
    Friend WithEvents btnFreqFont As System.Windows.Forms.Button
    Friend WithEvents btnFreqColor As System.Windows.Forms.Button
    Friend WithEvents lblFreq As System.Windows.Forms.Label
    Friend WithEvents btnVoltFont As System.Windows.Forms.Button
    Friend WithEvents btnVoltColor As System.Windows.Forms.Button
    Friend WithEvents lblVolt As System.Windows.Forms.Label
    Friend WithEvents btnVoltModeFont As System.Windows.Forms.Button
    Friend WithEvents btnVoltModeColor As System.Windows.Forms.Button
    Friend WithEvents lblVoltMode As System.Windows.Forms.Label
    Friend WithEvents btnChannelFont As System.Windows.Forms.Button
    Friend WithEvents btnChannelColor As System.Windows.Forms.Button
    Friend WithEvents lblChannel As System.Windows.Forms.Label
    Friend WithEvents btnBackColor As System.Windows.Forms.Button
    Friend WithEvents gbDebug As System.Windows.Forms.GroupBox
    Friend WithEvents chkDebug As System.Windows.Forms.CheckBox
    Friend WithEvents chkEnableDebugLog As System.Windows.Forms.CheckBox
    Friend WithEvents lblDebugLogPath As System.Windows.Forms.Label
    Friend WithEvents txtDebugLogPath As System.Windows.Forms.TextBox
    Friend WithEvents lblDataCollect As System.Windows.Forms.Label
    Friend WithEvents nudDataCollect As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents dlgFont As System.Windows.Forms.FontDialog
    Friend WithEvents dlgColor As System.Windows.Forms.ColorDialog
End Class
