Imports System.IO.Ports
Imports System.Threading

''' <summary>
''' The identification reply (CMD_ID) names BOARD_TYPE's MINI or STANDARD, or no type.
''' </summary>
Public Enum BOARD_TYPE
    NOTYPE = 0
    MINI = 1
    STANDARD = 2
End Enum
Public Enum GlobalDeviceStatus
    DISCONNECTED = 0
    CONNECTING = 1
    CONNECTED = 2
    ON_LINE = 2
    COLLECTING_DATA = 3
    ON_HOLD = 4
    WAIT = 5
End Enum

Module CommonFC3
    Public Const DEBUG_LOG_FILENAME As String = "FC3Debug.log"
    Public Const DATA_LOG_FILENAME As String = "FC3.csv"


    '#################################################################
    '############## FC3 unit board IDentification ##################
    Public Enum frontEndType
        NoBoard = 0
        HF = 1
        VHF = 2
        TWO_CH = 3
    End Enum
    Public Const VENDOR_ID As UInt16 = 1240              'hex 04D8
    Public Const PRODUCT_ID_HF As UInt16 = 65027         'hex FE03
    Public Const PRODUCT_ID_VHF As UInt16 = 65028        'hex FE04
    Public Const PRODUCT_ID_2CH As UInt16 = 65030        'hex FE06
    ''' <summary>
    ''' This order is unrelated to frontEndType (index 0 is HF, while HF=1); it is only searched by
    ''' checkProductID.
    ''' </summary>
    Public ProductID As Object = New Integer() {PRODUCT_ID_HF, PRODUCT_ID_VHF, PRODUCT_ID_2CH}
    Public frontEndDesc As Object = New String() {"NoBoard", "HF", "VHF", "2CH"}
    Public Const STR_ID As String = "teltatix FC3"                ' Microcontroller devices "string"
    Public Const DESC_ID As String = "teltatix FC3 Frequency Counter"                ' Microcontroller devices "string"
    Public versionFW As String = "--.--"                         ' Microcontroller device software version
    Public descrFW As String = ""      ' short string to identify the device
    Public Const CURRENT_SW As String = "02.04"
    ''' <summary>
    ''' OnDataCollect waits before each new poll while this is 1 or more.
    ''' </summary>
    Public eventNr As Int16
    '#################################################################
    '
    ' Description	: command string 
    '         
    Public Const VT_CR As String = vbCr                           ' command terminator
    Public Const CMD_SYNC As String = ":" & VT_CR                 ' SYNC 
    Public Const CMD_ReadData As String = ":12" & VT_CR           ' Read Data
    Public Const CMD_Debug As String = ":20" & VT_CR             ' Current message DEBUG
    ''' <summary>
    ''' Codes without VT_CR are prefixes; the caller appends the rest of the command.
    ''' </summary>
    Public Const CMD_SendBacklight As String = ":21"             ' Backlight
    Public Const CMD_ChangeChannel As String = ":22" & VT_CR      ' Change current channel
    Public Const CMD_ChangeVolt As String = ":23" & VT_CR         ' Change the volt
    Public Const CMD_ReadGateTimeAdj As String = ":30" & VT_CR    ' Current gate time adjustement
    Public Const CMD_SendGateTimeAdj As String = ":31"            ' Send gate time adjustement
    Public Const CMD_ReadFreqOffset As String = ":32" & VT_CR     ' Current frequency offset
    Public Const CMD_SendFreqOffset As String = ":33"             'Send Frequency offset
    Public Const CMD_ReadFreqAutorange As String = ":34" & VT_CR  ' Current autoframng
    Public Const CMD_SendFreqAutorange As String = ":35"          ' Send Frequency autoframng
    Public Const CMD_ReadOffsetTable As String = ":36"            ' Read offset table
    Public Const CMD_SendOffsetTable As String = ":37"            ' Send offset table
    Public Const CMD_TAKECONTROL As String = ":95" & VT_CR        ' Take control
    Public Const CMD_EXITCONTROL As String = ":96" & VT_CR         ' Exit control
    Public Const CMD_ALIVE As String = ":98" & VT_CR         ' Alive
    Public Const CMD_ID As String = ":99" & VT_CR             ' Identification
    Public Const CMD_RESETPIC As String = ":*" & VT_CR              '  Clear the buffer  
    Public Function StrToByteArray(ByVal str As String) As Byte()
        Return System.Text.Encoding.ASCII.GetBytes(str)
    End Function

    Public Sub DisplayException(ByVal moduleName As String, ByVal methodName As String, ByVal e As Exception)
        MessageBox.Show("Exception: " & e.Message & vbCrLf & "Module: " & moduleName & vbCrLf & "Method: " & methodName, _
                        "Unexpected Exception", MessageBoxButtons.OK)
    End Sub

    '
    ' Description	: the program's data folder (debug log), created when missing
    '
    Public Function getdataDir() As String
        Return IO.Directory.CreateDirectory(IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "FC3")).FullName
    End Function

    Public Function GetCMDTable() As Hashtable

        ' The keys are command codes without the terminator, except CMD_RESETPIC, whose key
        ' includes VT_CR. Hashtable.Add throws on a duplicate key, so every code must be unique.
        Dim hsTable As New System.Collections.Hashtable

        hsTable.Add(":12", "CMD_READDATA")
        hsTable.Add(":20", "CMD_DEBUG")
        hsTable.Add(CMD_SendBacklight, "CMD_BACKLIGHT")
        hsTable.Add(":22", "CMD_CHANGECH")
        hsTable.Add(":23", "CMD_CHANGEVOLT")

        hsTable.Add(":30", "CMD_READ_GATETIMEADJ")
        hsTable.Add(CMD_SendGateTimeAdj, "CMD_SEND_GATETIMEADJ")
        hsTable.Add(":32", "CMD_READ_FREQOFFSET")
        hsTable.Add(CMD_SendFreqOffset, "CMD_SEND_FREQOFFSET")
        hsTable.Add(":34", "CMD_READ_FREQAUTORANGE")
        hsTable.Add(CMD_SendFreqAutorange, "CMD_SEND_FREQAUTORANGE")
        hsTable.Add(CMD_ReadOffsetTable, "CMD_READ_OFFSETTABLE")
        hsTable.Add(CMD_SendOffsetTable, "CMD_SEND_OFFSETTABLE")

        hsTable.Add(":95", "CMD_TAKECONTROL")
        hsTable.Add(":96", "CMD_EXITCONTROL")
        hsTable.Add(":98", "CMD_ALIVE")
        hsTable.Add(":99", "CMD_ID")
        hsTable.Add(CMD_RESETPIC, "CMD_RESETPIC")

        Return hsTable
    End Function

    '
    ' Description	: restart the application
    '
    Public Sub restartApplication()
        Dim exeName As String = IO.Path.GetFileName(Application.ExecutablePath)

        MsgBox(exeName + " now restarts.", MsgBoxStyle.Information, STR_ID)
        ' The main form is closed before restarting. The loop below gives its closing messages
        ' about 51 pumps of 1 ms each.
        frmMain.Close()

        For l As Integer = 0 To 50
            Application.DoEvents()
            Thread.Sleep(1)
        Next

        ' Application.Restart starts a new instance, and End then ends this one immediately.
        Application.Restart()
        Beep()
        End
    End Sub
End Module
