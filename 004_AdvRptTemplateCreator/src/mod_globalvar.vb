' Program-wide state: settings filled at startup by fkt_ReadVersion and fkt_ReadRegistrySettings,
' the logging threshold, channel layout counts, and shared strings and arrays. It also holds the
' EventPriority levels that fkt_Eventlog compares with gl_iEventlogRate. The arrays are declared
' without bounds and stay Nothing until code sizes them.
Imports System.Security
Imports System.Windows.Forms

Module mod_globalvar
    ''' <summary>
    ''' Starts as True and is set to False by fkt_ReadRegistrySettings.
    ''' </summary>
    Public gl_bDemoVersion As Boolean = True
    'Global Varibles
    Public gl_iMeasurementcountStart As Integer
    Public gl_iMeasurementcount As Integer

    Public gl_iMathcountStart As Integer
    Public gl_iMathcount As Integer

    Public gl_iExtcountStart As Integer
    Public gl_iExtcount As Integer

    Public gl_iCtlcountStart As Integer
    Public gl_iCtlcount As Integer
    Public gl_sDefaultviewer As String
    Public gl_sDefaultviewerMW As String

    Public gl_sApplicationFolder As String

    Public gl_sAppExename As String
    ''' <summary>
    ''' Module fields are initialized in declaration order, so gl_sPathAllUserApplication and
    ''' gl_sExeName are still unset here. This field holds only ".ini" until
    ''' fkt_ReadRegistrySettings assigns the full path.
    ''' </summary>
    Public gl_sIniFile As String = gl_sPathAllUserApplication & gl_sExeName & ".ini"
    ''' <summary>
    ''' Set by fkt_ReadRegistrySettings to whether debug.txt exists in the shared folder.
    ''' </summary>
    Public gl_bDebug As Boolean = False
    Public gl_sPrgName As String
    Public gl_sPathAllUserApplication As String = ""
    Public gl_sExeName As String
    Public gl_sExeVersion As String

    ''' <summary>
    ''' Logging threshold for fkt_Eventlog: an entry is written only when this value is at least the
    ''' entry's priority, so 0 logs just Events0Main entries.
    ''' </summary>
    Public gl_iEventlogRate As Integer = 0
    Public gl_sLocalPCName As String

    Public gl_sHelpfile As String = ""

    Public gl_sWebsite As String = "http://www.manufacturer.example"
    Public gl_sWebsiteDownload As String = "http://www.softwarehouse.example"

    Public gl_iPopupdelaytime As Integer = 5000

    Public gl_sItemDescription As String = ""


    Public gl_bChangeSettings As Boolean

    Public gl_lMeasChannelCount As Integer = 48
    Public gl_lMathChannelCount As Integer = 160
    Public gl_lExtChannelCount As Integer = 320
    Public gl_lMathChannelStart As Integer = 101
    Public gl_lExtChannelStart As Integer = 201
    Public gl_lCtrlChannelStart As Integer = 0
    Public gl_lCtrlChannelCount As Integer = 0

    Public gl_bAdmin As Boolean

    ''' <summary>
    ''' mod_function declares private fields with these same names, and those take precedence inside
    ''' that module, so its code does not use these instances.
    ''' </summary>
    Public clsFU As New cls_FileUtilities
    Public clsTAp As New clsThisApp
    ''' <summary>
    ''' Read from the AppFolder key of the ini file. The add-in and language file names are appended
    ''' directly to this value.
    ''' </summary>
    Public gl_sPathApplication As String
    Public dy_sErrorMessage As String
    Public dy_sErrorProzedure As String

    'Time
    Public ti_O As String
    Public ti_B As String
    Public ti_C As String
    Public ti_C1 As String
    Public ti_C2 As String
    Public ti_C3 As String
    Public ti_L As String
    Public ti_LL As String
    Public ti_LLL As String
    Public ti_LLLL As String
    Public ti_F As String

    Public ti_DD As String
    Public ti_MM As String
    Public ti_YY As String
    Public ti_YYYY As String
    Public ti_HH As String
    Public ti__mm As String
    Public ti_SS As String
    Public ti_S As String

    Public ti_1 As String
    Public ti_2 As String
    Public ti_3 As String
    Public ti_4 As String
    Public ti_5 As String
    Public ti_6 As String
    Public ti_7 As String
    Public ti_8 As String
    Public ti_9 As String
    Public ti_10 As String
    Public ti_11 As String
    Public ti_12 As String
    Public ti_13 As String
    Public ti_14 As String
    Public ti_15 As String
    Public ti_16 As String
    Public ti_17 As String
    Public ti_18 As String
    Public ti_19 As String
    Public ti_20 As String
    Public ti_21 As String
    Public ti_22 As String
    Public ti_23 As String
    Public ti_24 As String
    Public ti_25 As String
    Public ti_26 As String
    Public ti_27 As String
    Public ti_28 As String
    Public ti_29 As String
    Public ti_30 As String
    Public ti_31 As String

    Public ti_32 As String
    Public ti_33 As String
    Public ti_34 As String
    Public ti_35 As String
    Public ti_36 As String
    Public dy_messdatetimearray() As String
    Public dy_messdatearray() As String
    Public dy_messtimearray() As String
    Public dy_messtimearrayeasy() As String
    Public dy_messtimearraymsec() As String

    Public dy_messdataarrayChannelmin() As Object
    Public dy_messdataarrayChannelmax() As Object

    'Informations
    Public gl_sFileInfo(,) As String
    Public dy_dateAlarmStatusarray() As String

    'Global Variables
    Public dy_ArrayLinearScaleFlag() As Integer          'Linear scale = 0
    Public dy_ArrayChannellogMin() As Integer                'Log Scale = 1
    Public dy_ArrayChannellogMax() As Integer                'Log Scale = 1
    Public dy_ArrayDisplayMin() As Double
    Public dy_ArrayDisplayMax() As Double
    Public dy_ArrayDisplayLogMin() As Integer
    Public dy_ArrayDisplayLogMax() As Integer

    Public gl_sDeviceType As String

    Public gl_sLanguageFile As String

    ''' <summary>
    ''' Compared numerically with gl_iEventlogRate, so a higher rate admits more levels. Events9All
    ''' admits every level, while the rate Events3Redundance writes only entries of exactly that
    ''' priority.
    ''' </summary>
    Public Enum EventPriority
        Events0Main = 0
        Events1Middle = 1
        Events2OPC = 2
        Events3Redundance = 3
        Events9All = 9
    End Enum
End Module
