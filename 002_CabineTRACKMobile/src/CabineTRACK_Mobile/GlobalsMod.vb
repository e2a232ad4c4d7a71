Namespace CabineTRACK_Mobile
''' <summary>
''' Constants and texts shared by the forms: log formats, display names and codes. The source
''' names them but does not hold their values; these are the plain values their callers imply.
''' </summary>
Module GlobalsMod
    ''' <summary>The twelve print-list positions of a label, in the order Station.Label01 to Label12.</summary>
    Public Enum ListColumns
        PRINT1 = 0
        PRINT11 = 1
        PRINT12 = 2
        PRINT14 = 3
        PRINT15 = 4
        PRINT17 = 5
        PRINT18 = 6
        PRINT20 = 7
        PRINT22 = 8
        PRINT23 = 9
        PRINT24 = 10
        PRINT25 = 11
    End Enum

    ' Log formats: {0} the form, {1} the method or message, {2} the detail.
    Public Const gErrorLogFmt As String = "{0}.{1}(): {2}"
    Public Const gcCaption_Error As String = "{0}.{1}(): {2}"
    Public Const LOG_MSG_FORMAT As String = "{0}.{1}(): {2}"
    Public Const LOG_OBJ_PRINTED As String = "Printing list {0}"

    Public Const SPACE_CHAR As String = " "
    Public Const gEmptyString As String = ""
    Public Const gNonEmptySpace As String = ChrW(&HA0)
    Public Const gControlFontName As String = "Tahoma"

    Public Const gStatusFormat As String = "Host {0}"
    Public Const gConnected As String = "Connected"
    Public Const gNotConnected As String = "Not Connected"

    ''' <summary>Name prefix of the value label that shows a display-list field.</summary>
    Public Const gcLabel_ID_Prefix As String = "txt_"

    ' Daily-record statuses (user_def5) that need the inspector's confirmation.
    Public Const gcProcessResult_INSPECTION_ACCEPT As String = "ACCEPTED"
    Public Const gcProcessResult_INSPECTION_REWORK As String = "REWORK"
    Public Const gcProcessResult_INSPECTION_FAIL As String = "FAILED"
    Public Const gcProcessResult_REJECTED As String = "REJECTED"
    ''' <summary>Prefilled in the inspector prompt; it must be replaced by a code.</summary>
    Public Const gcProcess_Result_Comfirm As String = "CODE"

    Public Const gcModuleData_Value_LaminateDoorStyle As String = "LAMINATE"

    Public Enum StationNumber
        Loading = 1
    End Enum

    Public Enum ReasonCodeTransitionRows
        DoorStyleWaslayoutSection = 1
    End Enum
End Module

Module CabineTRACK_Mobile_BAK
    Public Const cModule As String = "{0}: {1} {2}"
End Module

''' <summary>Settings of the locate screen: beeper, log file and bypass.</summary>
Module GlobalVars
    Public Const byPass As Boolean = False
    ''' <summary>The shortest beep period, in ms.</summary>
    Public Const startBeepFreq As Integer = 100
    ''' <summary>The relative distance of a tag right at the antenna, and its beep period.</summary>
    Public Const sameTargetReading As Integer = 100
    Public Const sameTargetBeepFreq As Integer = 50
    Public Const beepWaveFile As String = "beep.wav"
    Public Const LogFname As String = "CabineTRACK_Mobile.log"
End Module

''' <summary>Texts of the reason-why form.</summary>
Module prop
    Public Const ProductionModeTag As String = "Why"
    Public Const WhyText As String = "Description"
    Public Const FrmReasonWhy As String = "frmReasonWhy"
    Public Const EnterMeth As String = "{0}.{1}: {2}"
    Public Const ExcCaughtErrMeth As String = "{0}.{1}(): {2}"
    Public Const LoadString As String = "Load"
    Public Const TextChangeMeth As String = "FilterTextBox_TextChanged"
    Public Const PrepareWhyCodesList As String = "Preparing the why codes list"
    Public Const GetWhyCodesTableMsg As String = "Getting the why codes table"
    Public Const CheckingAvailableMsg As String = "Why codes available: "
    Public Const WhyCodesFoundInfo As String = "Why codes found"
    Public Const TotalWhyCodesInfo As String = "Why codes listed: "
    Public Const MustChoseWhy As String = "Choose a reason"
    Public Const WhyCodeCheck0 As String = "Please select a reason."
    Public Const WhyCodeCheck1 As String = "Please select only one reason."
End Module

Module ToolConf
    Public Const NotSelectableWhyCodeMSG0 As String = "Reason 0 can't be chosen for this action."
    Public Const NotSelectableWhyCodeTTLE As String = "Reason not selectable"
End Module

''' <summary>Constants of the Zebra printer link.</summary>
Module AppConfig
    Public Const CST_SMALL_Q_SIZE As Integer = 10
    Public Const CST_TIMEOUT200 As Integer = 200
    Public Const CST_BUF_SIZE_6 As Integer = 6
    Public Const CST_BUF_SIZE_8 As Integer = 8
    ''' <summary>Length of the prefix that marks an extended reply.</summary>
    Public Const CST_NOT_FOUND1 As Integer = 1
    Public Const CST_VER_ERR_END_CHAR_SUBSTR_LEN As Integer = 1
End Module

Module EkAsciiCodes
    Public Const ENQ As String = ChrW(5)
    Public Const ESC As String = ChrW(27)
    Public Const SOH As Byte = 1
    Public Const ETX As Byte = 3
End Module

''' <summary>Bytes that end an unframed reply.</summary>
Module EnqAsciiCodes
    Public Const EnqStatus As Byte = 13
    Public Const EnqConfig As Byte = 10
End Module

Module EkStringCodes
    ''' <summary>Field separator.</summary>
    Public Const FS As String = ChrW(28)
    ''' <summary>ZPL: return the host configuration label.</summary>
    Public Const GetConfig As String = "^XA^HH^XZ"
    Public Const EXT_ACE As String = ChrW(6)
    Public Const END_VER_ERR_PT2 As String = ChrW(21)
End Module

''' <summary>Paths and separators of the printer's RX history log.</summary>
Module PP
    Public Const CST_FID_CABINETRACK As String = "CabineTRACK"
    Public Const CST_FOLDER_LOGS As String = "\Logs"
    Public Const CST_SPACE As String = " "
    Public Const CST_SEPARATOR As String = vbCrLf
    Public Const CST_DOT As String = "."
    Public Const CST_BACKSLASH As String = "\"
End Module
End Namespace
