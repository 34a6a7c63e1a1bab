' Holds the program-wide state that the other modules read and write. This covers Win32 mutex
' declarations, application mode flags, per-project settings filled by fkt_ReadConversionElement,
' culture separators, command-line options and channel layout defaults. It also covers derived
' file paths, the shared file and log helper instances, and the translation text tokens. Field
' initializers run once, in textual order, when the module is first used, so every value derived
' from another field takes that field's value at that moment and does not follow later changes.
' Defaults here apply only until the INI reader overwrites them, and several differ from that
' reader's own defaults.
Option Strict Off
Option Explicit On
Module mod_globalvariable
    Public gl_lMutexHandle As Long

#Region "Declares"
    ''' <summary>
    ''' CreateMutexA takes a SECURITY_ATTRIBUTES record by reference, a nonzero bInitialOwner to own
    ''' the mutex on creation, and an ANSI name. It returns a handle that CloseHandle releases.
    ''' </summary>
    Declare Function CreateMutex Lib "kernel32" Alias "CreateMutexA" (ByRef lpMutexAttributes As SECURITY_ATTRIBUTES, ByVal bInitialOwner As Integer, ByVal lpName As String) As Integer
    ''' <summary>
    ''' Mirrors the three-field Win32 SECURITY_ATTRIBUTES layout, with each field as a 32-bit
    ''' Integer. nLength is meant to hold the size of the record.
    ''' </summary>
    Structure SECURITY_ATTRIBUTES
        Dim nLength As Integer
        Dim lpSecurityDescriptor As Integer
        Dim bInheritHandle As Integer
    End Structure
    Declare Function CloseHandle Lib "kernel32" (ByVal hObject As Integer) As Integer

#End Region

#Region "gl_ApplicationMode"
    ''' <summary>
    ''' Each value after Normal is a single bit (1, 2, 4, 8), so states can be combined with Or and
    ''' tested with And. For example, Fehler Or Warnung gives 6, and Normal (0) means no bit is set.
    ''' </summary>
    Public Enum ApplicationModeStatus
        Normal = 0
        Init = 1
        Fehler = 2
        Warnung = 4
        MultiThread = 8

    End Enum
    ''' <summary>
    ''' Starts as Normal, the enum's zero value, because no initializer is given.
    ''' </summary>
    Public gl_ApplicationMode As ApplicationModeStatus
#End Region

    Public gl_iMeasurementcountStart As Integer
    Public gl_iMeasurementcount As Integer
    Public gl_iMathcountStart As Integer
    Public gl_iMathcount As Integer
    Public gl_iExtcountStart As Integer
    Public gl_iExtcount As Integer

    ''' <summary>
    ''' Character classes for checking text. cLetters adds the German umlauts and ß to A–Z,
    ''' cNumbersSigns covers both signs and both decimal marks, and cWhiteSpaces holds space, CR, LF
    ''' and tab.
    ''' </summary>
    Public Const cLetters As String = "abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZÄÖÜöäüß"
    Public Const cNumbers As String = "0123456789"
    Public Const cNumbersSigns As String = "-+.,"
    Public Const cSigns As String = "° _%()/*-+.@ "
    Public Const cWhiteSpaces As String = " " & vbCr & vbLf & vbTab


#Region "gl_Licence"
    Public gl_sLicenceName As String = ""
    Public gl_sLicenceSerialno As String = ""
    Public gl_sLicenceSerialnoCry As String = ""
    Public gl_sLicenceDate As String = ""
    ''' <summary>
    ''' Defaults to a one-element array holding 'R'.
    ''' </summary>
    Public gl_sLicenceProgID As String() = {"R"}
    Public gl_iLicenceOptionen As Integer
#End Region

#Region "Administrator"
    Public gl_bAdmin As Boolean
    Public gl_bChangeSettings As Boolean

#End Region

#Region "Array"
    ''' <summary>
    ''' The arrays in this region are declared without bounds, so they start as Nothing and must be
    ''' sized with ReDim before any element is used.
    ''' </summary>
    Public dy_messdatetimearray() As String  '[YYYY/MM/DD HH:NN:SS:####]
    Public dy_messdatearray() As String      '[YYYY/MM/DD]
    Public dy_messtimearray() As String      '[HH:NN:SSS:1]
    Public dy_messtimearrayeasy() As String     '[HH:NN:SS] or [HH:NN]
    Public dy_messtimearraymsec() As String     '[HH:NN:SSS:1]
    Public dy_messdataarrayChannelmin(,) As Double
    Public dy_messdataarrayChannelmax(,) As Double
    Public gl_sFileInfo(,) As String
    'Array to write the channel numbers
    Public dy_ArrayChNo() As String
    Public dy_dateAlarmStatusarray(,) As String
    'Channel range
    Public dy_ArrayLinearScaleFlag() As Integer
    Public dy_ArrayChannellogMin() As Integer
    Public dy_ArrayChannellogMax() As Integer
    Public dy_ArrayDisplayMin() As Double
    Public dy_ArrayDisplayMax() As Double
    Public dy_ArrayDisplayLogMin() As Integer
    Public dy_ArrayDisplayLogMax() As Integer

#End Region

#Region "Scan routine"

    ''' <summary>
    ''' Starts as Nothing until an instance is assigned.
    ''' </summary>
    Public cScan As ClsServiceCheck

#End Region

#Region "INIFile"
    ''' <summary>
    ''' Filled by fkt_ReadConversionElement from the project's INI section. String fields here have
    ''' no initializer, so they are Nothing, not empty, until that runs.
    ''' </summary>
    Public gl_sSourcepath As String
    Public gl_sTargetpath As String
    Public gl_sTargetpathsourcefile As String
    Public gl_iBinfilemodus As Integer
    ''' <summary>
    ''' Receives the formatfile value split on ';'.
    ''' </summary>
    Public gl_arFormatfile() As String
    Public gl_sTargetname As String
    Public gl_sTargetnamebinfile As String
    Public gl_sTargetnamebinfileSettings As String
    Public gl_sSourceFileExt As String
    Public gl_iTargetformat As Integer
    Public gl_sTargetFileExtension As String
    Public gl_sExcelsourcefile As String
    Public gl_sChannelcsv As String
    ''' <summary>
    ''' Receives channelcsv split on '|'. It holds {'0'} when the key is empty or contains ALL.
    ''' </summary>
    Public gl_sArrayChannelcsv() As String
    Public gl_sTimestart As String
    Public gl_sTimestop As String
    Public gl_sPrinter1 As String
    Public gl_sPrinter2 As String
    Public gl_sPrintpage As String
    Public gl_sTargetnameAlEv As String
    Public gl_sExcelsourcefileAlEv As String
    Public gl_sUserdef1 As String
    Public gl_sUserdef2 As String
    Public gl_sUserdef3 As String
    Public gl_sUserdef4 As String

    ''' <summary>
    ''' Set by fkt_ReadConversionElement to the all-users folder plus the project name and
    ''' '_Sourcefile.db'.
    ''' </summary>
    Public gl_sSourcefiledb As String
#End Region

#Region "Menu 2.gl_iFileFormatNum & Errorhandling"
    Public gl_iFileFormatNum As Integer
    Public gl_sFileExtStr As String
    Public gl_iExcelVersion As Integer

    ''' <summary>
    ''' An auto-implemented property inside a module is shared program-wide. It starts at 0.
    ''' </summary>
    Public Property gl_iExitCode As Integer

    Public gl_sDyTargetFile As String
    Public gl_sLanguageFile As String


    'ERRORHANDLING
    Public gl_bProgressbarEnable As Boolean
    Public gl_bProtectSheets As Boolean

#End Region

#Region "SystemInfo"

    ''' <summary>
    ''' These values are captured from CurrentCulture once, at module initialization, so a culture
    ''' change later in the run is not reflected.
    ''' </summary>
    Public gl_sCulture As String = System.Globalization.CultureInfo.CurrentCulture.ToString()
    Public gl_sSystemListSeparator As String = System.Globalization.CultureInfo.CurrentCulture.TextInfo.ListSeparator
    ''' <summary>
    ''' The gl_sSystem* decimal and thousands separators come from the currency format.
    ''' gl_sDecSeparator and gl_sThousSeparator below come from the number format, and the two can
    ''' differ by culture.
    ''' </summary>
    Public gl_sSystemDecSeparator As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
    Public gl_sSystemThousSeparator As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyGroupSeparator
    Public gl_sSystemDateSeparator As String = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.DateSeparator
    Public gl_sSystemTimeSeparator As String = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.TimeSeparator

    ''' <summary>
    ''' This group starts from the same culture but is held apart from the gl_sSystem* group, so
    ''' either can change without affecting the other.
    ''' </summary>
    Public gl_sListSeparator As String = System.Globalization.CultureInfo.CurrentCulture.TextInfo.ListSeparator
    Public gl_sDecSeparator As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
    Public gl_sThousSeparator As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberGroupSeparator
    Public gl_sDateSeparator As String = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.DateSeparator
    Public gl_sTimeSeparator As String = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.TimeSeparator

    Public gl_sExeName As String = ""
    Public gl_sExeVersion As String = ""
    Public gl_sLocalPCName As String = ""
    Public gl_sPathApplication As String = ""
    Public gl_sPathAllUserApplication As String = ""

    Public gl_sHelpfile As String = ""
    Public gl_sWebsite As String = "http://www.welbetor.com"
    Public gl_sLang As String = "de"
    Public gl_iEventlogRate As Integer = 0
    Public dy_sErrorMessage As String = ""
    Public dy_sErrorProzedure As String = ""
    Public gl_iPopupdelaytime As Integer = 10

    Public gl_sItemDescription As String = ""
    Public gl_sDeviceType As String = ""

    ''' <summary>
    ''' Default channel layout, giving counts and first channel numbers for the measurement, math
    ''' and external groups. The Ctr group starts with a zero start and count.
    ''' </summary>
    Public gl_lMeasChannelCount As Integer = 48
    Public gl_lMathChannelCount As Integer = 160
    Public gl_lExtChannelCount As Integer = 320

    Public gl_lMathChannelStart As Integer = 101
    Public gl_lExtChannelStart As Integer = 201
    Public gl_lCtrChannelStart As Integer = 0
    Public gl_lCtrChannelCount As Integer = 0


    Public gl_sSampleRate As String = ""
    Public gl_sStartDate As String = ""
    Public gl_sStartTimeMsec As String = ""

#End Region

#Region "Coommand line"

    ''' <summary>
    ''' Command-line switches and values, all starting as False or empty.
    ''' </summary>
    Public gl_dontcopySourcefile As Boolean = False
    Public gl_bCommandNoSplash As Boolean = False
    Public gl_bOptionOnlyPrintNotSave As Boolean = False
    Public gl_bStartFromSystray As Boolean = False
    Public gl_sCommandSourceFile As String = ""
    Public gl_sCommandSubfolder As String = ""
    Public gl_sCommandTargetFile As String = ""
    Public gl_sCommandProject As String = ""
    Public gl_sCommandIniFile As String = ""
#End Region
    ''' <summary>
    ''' A single shared file helper; every INI read and write in mod_function_INI goes through this
    ''' instance.
    ''' </summary>
    Public clsFU As New cls_FileUtilities
    Public gl_sProjectName As String = ""
    ''' <summary>
    ''' Starts True, and the INI reader's default for ProjectActive is also '1'.
    ''' </summary>
    Public gl_bProjectActive As Boolean = True

    ''' <summary>
    ''' These defaults hold only until fkt_ReadConversionElement runs, and some differ from its INI
    ''' defaults. gl_bBinfilemodusMOVEnoconversion is False here but '1' there, gl_sFormatfile is
    ''' '*.*' here but empty there, and gl_bMesurementdata is True here but '0' there.
    ''' </summary>
    Public gl_bBinfilemodusMOVEnoconversion As Boolean = False
    Public gl_sFormatfile As String = "*.*"
    Public gl_bRunExcelMacro As Boolean = False

    Public gl_bEachGroupAFile As Boolean = False   ' add option if user want every measurement group in a new file  22.02.2012
    Public gl_bMesurementdata As Boolean = True
    Public gl_bMsectimestamp As Boolean = True
    Public gl_btimeselection As Boolean = False

    Public gl_bScaleInfoInclusive As Boolean = False

    Public gl_bInsertAlarm As Boolean = False
    Public gl_bInsertEvents As Boolean = False
    Public gl_bInsertAudittrail As Boolean = False
    Public gl_bInsertSignature As Boolean = False
    Public gl_bInsertControlevents As Boolean = False
    Public gl_bInsertControlPV As Boolean = False

    Public gl_bPrinter1 As Boolean = False 'EnablePrinter
    Public gl_bPrinter2 As Boolean = False 'EnablePrinter
    Public gl_bDelreportfile As Boolean = False
    Public gl_bPrinterorientationLand As Boolean = False
    Public gl_bExcelsourcefileAlEvSeparate As Boolean = False

    Public gl_bDelfilesafterxdays As Boolean = False
    Public gl_bDelfilesafterxdaysinclsubfolder As Boolean = False
    Public gl_iDelfilesafterxdays As Integer = 365
    Public gl_iMinute As Integer = 1
    Public gl_iHour As Integer = 12
    Public gl_iWeekday As Integer = 1
    ''' <summary>
    ''' Starts as 1 here, while a missing intervalindex key sets it to 0.
    ''' </summary>
    Public gl_iInterval As Integer = 1
    Public gl_bTimeSettingsChange As Boolean = False

    ''' <summary>
    ''' Describes one named cell: its name, its sheet by name and by number, its row and column, and
    ''' address and cell text. gl_ListCellNameDefinition collects these records.
    ''' </summary>
    Public Structure CellNameDefinition
        Public CellName As String
        Public SheetName As String
        Public SheetNumber As Long
        Public Row As Long
        Public Column As Long
        Public Address As String
        Public Cell As String
    End Structure
    Public gl_ListCellNameDefinition As New List(Of CellNameDefinition)
    Public gl_bSettingsChange As Boolean = False

    ''' <summary>
    ''' A scheduling record that bundles a project's paths with the same interval, weekday, hour and
    ''' minute fields that the INI reader stores in single globals. gl_ListScanRoutineData holds a
    ''' list of these records.
    ''' </summary>
    Structure ScanRoutineData
        Dim sProjectName As String
        Dim sSourcepath As String
        Dim sTargetpath As String
        Dim sTargetpathBinFiles As String
        Dim iIntervalIndex As Integer
        Dim iWeekday As Integer
        Dim iHour As Integer
        Dim iMinute As Integer
    End Structure
    ''' <summary>
    ''' Start row and column both default to 1.
    ''' </summary>
    Public gl_iStartRow As Integer = 1
    Public gl_iStartCol As Integer = 1
    Public gl_ListScanRoutineData As New List(Of ScanRoutineData)
    ''' <summary>
    ''' Concatenated once at initialization from gl_sPathAllUserApplication and gl_sPrgName.
    ''' mod_function_INI then copies gl_sIniFile into its own field when that module initializes.
    ''' </summary>
    Public gl_sIniFile As String = gl_sPathAllUserApplication & gl_sPrgName & ".ini"
    Public gl_sCrcFile As String = gl_sPathAllUserApplication & gl_sPrgName & ".crc"
    Public gl_sErrorfiledb As String = gl_sPathAllUserApplication & "ErrorFileDB" & ".db"
    ''' <summary>
    ''' After fkt_ReadConversionElement runs, holds the Delic result for the protectsheetspassword
    ''' key.
    ''' </summary>
    Public gl_sProtectSheetsPassword As String = ""
    ''' <summary>
    ''' Passed to cls_mainLic.Delic together with the stored sheet password.
    ''' </summary>
    Public gl_sCryKey As String = "WelbetorRecoderAre001"

    ''' <summary>
    ''' Shared logger; both error handlers in mod_function_INI send their collected text through
    ''' clsLog.Eventlog.
    ''' </summary>
    Public clsLog As New cls_Nlog("AdvRptEnable", "AdvancedReportV2")

    'Status.ini
    Public gl_sFileStatus As String = gl_sPathAllUserApplication & "Status.ini"

    'Timersvariable
    Public StickWindows As ArrayList = New ArrayList

#Region "Translation Code section RERspekt"
    ''' <summary>
    ''' Each token's text equals the part of its name after ti_. VB identifiers ignore case, so the
    ''' lowercase minutes token needs the distinct name ti__mm to coexist with ti_MM.
    ''' </summary>
    Public ti_O As String = "O"
    Public ti_B As String = "B"
    Public ti_C As String = "C"
    Public ti_C1 As String = "C1"
    Public ti_C2 As String = "C2"
    Public ti_C3 As String = "C3"
    Public ti_L As String = "L"
    Public ti_LL As String = "LL"
    Public ti_LLL As String = "LLL"
    Public ti_LLLL As String = "LLLL"
    Public ti_F As String = "F"
    Public ti_DD As String = "DD"
    Public ti_MM As String = "MM"
    Public ti_YY As String = "YY"
    Public ti_YYYY As String = "YYYY"
    Public ti_HH As String = "HH"
    Public ti__mm As String = "mm"
    Public ti_SS As String = "SS"
    Public ti_S As String = "S"
    ''' <summary>
    ''' The numbered tokens 1 to 36 and U1 to U4 hold their own names as text.
    ''' </summary>
    Public ti_1 As String = "1"
    Public ti_2 As String = "2"
    Public ti_3 As String = "3"
    Public ti_4 As String = "4"
    Public ti_5 As String = "5"
    Public ti_6 As String = "6"
    Public ti_7 As String = "7"
    Public ti_8 As String = "8"
    Public ti_9 As String = "9"
    Public ti_10 As String = "10"
    Public ti_11 As String = "11"
    Public ti_12 As String = "12"
    Public ti_13 As String = "13"
    Public ti_14 As String = "14"
    Public ti_15 As String = "15"
    Public ti_16 As String = "16"
    Public ti_17 As String = "17"
    Public ti_18 As String = "18"
    Public ti_19 As String = "19"
    Public ti_20 As String = "20"
    Public ti_21 As String = "21"
    Public ti_22 As String = "22"
    Public ti_23 As String = "23"
    Public ti_24 As String = "24"
    Public ti_25 As String = "25"
    Public ti_26 As String = "26"
    Public ti_27 As String = "27"
    Public ti_28 As String = "28"
    Public ti_29 As String = "29"
    Public ti_30 As String = "30"
    Public ti_31 As String = "31"
    Public ti_32 As String = "32"
    Public ti_33 As String = "33"
    Public ti_34 As String = "34"
    Public ti_35 As String = "35"
    Public ti_36 As String = "36"
    Public ti_U1 As String = "U1"
    Public ti_U2 As String = "U2"
    Public ti_U3 As String = "U3"
    Public ti_U4 As String = "U4"
    Public ti_R As String = "R"

#End Region

End Module
