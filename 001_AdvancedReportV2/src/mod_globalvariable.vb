' Holds the program-wide state that the rest of the application reads and writes directly: native
' mutex calls, character-set constants, licence and path settings, culture separators, report
' project and print options, scan schedule values, and shared arrays and lists for measurement
' data. Module fields are initialized in declaration order on first access to the module, so a
' field computed from another field sees that field's value at that moment, not a later
' assignment. Helper objects for files, printing, registry, OS, logging and conversion are created
' once here and shared by every caller.
Imports yadvdata
Imports yadvlic

Module mod_globalvariable
    Friend gl_sCryKey As String = "<encryption-key>"


    ''' <summary>
    ''' ANSI entry point of the kernel32 mutex call, so lpName is marshalled as an ANSI string; the
    ''' security attributes go by reference, and the returned handle is the value CloseHandle below
    ''' must receive to release the mutex.
    ''' </summary>
    Public Declare Function CreateMutex Lib "kernel32" Alias "CreateMutexA" (ByRef lpMutexAttributes As SECURITY_ATTRIBUTES, ByVal bInitialOwner As Integer, ByVal lpName As String) As Integer
    Public Declare Function CloseHandle Lib "kernel32" (ByVal hObject As Integer) As Integer
    Public gl_lMutexHandle As Long
    ''' <summary>
    ''' Main sets this to Init just before it runs the main window.
    ''' </summary>
    Public gl_ApplicationMode As ApplicationModeStatus
    Public gl_iMeasurementcountStart As Integer
    Public gl_iMeasurementcount As Integer
    Public gl_iMathcountStart As Integer
    Public gl_iMathcount As Integer
    Public gl_iExtcountStart As Integer
    Public gl_iExtcount As Integer
    ''' <summary>
    ''' Besides ASCII a–z and A–Z, the set includes German umlauts and ß, so a character test
    ''' against this string accepts them as letters.
    ''' </summary>
    Public Const cLetters As String = "abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZÄÖÜöäüß"
    Public Const cNumbers As String = "0123456789"
    ''' <summary>
    ''' Characters allowed in a number besides digits: both signs, and both dot and comma, so either
    ''' decimal convention passes a per-character check.
    ''' </summary>
    Public Const cNumbersSigns As String = "-+.,"
    Public Const cSigns As String = "° _%()/*-+.@ "
    ''' <summary>
    ''' Holds space, carriage return, line feed and tab; a per-character membership test therefore
    ''' matches CR and LF separately.
    ''' </summary>
    Public Const cWhiteSpaces As String = " " & vbCrLf & vbTab
    '############ global.ini values ##############
    Public yAdvData As New cls_data
    Public gl_sLicenceName As String = ""
    Public gl_sLicenceSerialno As String = ""
    Public gl_sLicenceSerialnoCry As String = ""
    Public gl_sLicenceDate As String = ""
    Public gl_sLicenceProgID() As String = {"R"}   '// R - Advanced Report V2
    Public gl_iLicenceOptionen As Integer '1-Demolicence, 2-Advancedlicence, 3- X advanced licence, etc
    Public gl_bAdmin As Boolean
    Public gl_bChangeSettings As Boolean
    Public gl_bOptionOnlyPrintNotSave As Boolean = False
    Public gl_bStartFromSystray As Boolean = False
    Public gl_sExeName As String = ""
    Public gl_sExeVersion As String = ""
    Public gl_sLocalPCName As String = ""
    Public gl_sPathApplication As String = ""
    Public gl_sPathAllUserApplication As String = ""
    Public gl_sLang As String = "de"    '// selected language
    Public gl_iEventlogRate As Integer = 0
    ''' <summary>
    ''' Converted implicitly from the integer during module initialization, so it starts as "0" and
    ''' does not follow later changes to gl_iEventlogRate.
    ''' </summary>
    Public gl_sEventlogRate As String = gl_iEventlogRate
    ''' <summary>
    ''' Computed once during initialization, when gl_sPathAllUserApplication above is still empty,
    ''' so until it is assigned again it holds only gl_sPrgName plus ".ini", a path relative to the
    ''' working directory.
    ''' </summary>
    Public gl_sIniFile As String = gl_sPathAllUserApplication & gl_sPrgName & ".ini" '//all use hint in end.stand_alone
    ''' <summary>
    ''' Same initialization order as gl_sIniFile: at module start this is just the program name plus
    ''' ".crc".
    ''' </summary>
    Public gl_sCrcFile As String = gl_sPathAllUserApplication & gl_sPrgName & ".crc" '//all use hint in end.stand_alone
    ''' <summary>
    ''' Same initialization order as gl_sIniFile: at module start this is just the bare file name.
    ''' </summary>
    Public gl_sErrorfiledb As String = gl_sPathAllUserApplication & "ErrorFileDB.db" '//all use hint in end.stand_alone
    Public dy_sErrorMessage As String = ""
    Public dy_sErrorProzedure As String = ""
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
    ''' <summary>
    ''' Each culture value below is read once from the thread's current culture when the module
    ''' initializes; later culture changes do not update these fields.
    ''' </summary>
    Public gl_sCulture As String = System.Globalization.CultureInfo.CurrentCulture.ToString
    Public gl_sSystemListSeparator As String = System.Globalization.CultureInfo.CurrentCulture.TextInfo.ListSeparator
    ''' <summary>
    ''' The gl_sSystem decimal and group separators come from the currency format, while
    ''' gl_sDecSeparator and gl_sThousSeparator below come from the number format; in cultures where
    ''' these formats differ, the two sets hold different characters.
    ''' </summary>
    Public gl_sSystemDecSeparator As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalSeparator
    Public gl_sSystemThousSeparator As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyGroupSeparator
    Public gl_sSystemDateSeparator As String = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.DateSeparator
    Public gl_sSystemTimeSeparator As String = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.TimeSeparator
    Public gl_sListSeparator As String = System.Globalization.CultureInfo.CurrentCulture.TextInfo.ListSeparator
    Public gl_sDecSeparator As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
    Public gl_sThousSeparator As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberGroupSeparator
    Public gl_sDateSeparator As String = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.DateSeparator
    Public gl_sTimeSeparator As String = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.TimeSeparator
    Public gl_sHelpfile As String = ""
    Public gl_sWebsite As String = "http://www.vendor.example"
    Public gl_iPopupdelaytime As Integer = 10
    Public gl_sItemDescription As String = ""
    Public gl_sDeviceType As String = ""
    ''' <summary>
    ''' Channel layout: 48 measurement channels, 160 math channels numbered from 101, and 320
    ''' external channels numbered from 201.
    ''' </summary>
    Public gl_lMeasChannelCount As Integer = 48
    Public gl_lMathChannelCount As Integer = 160
    Public gl_lExtChannelCount As Integer = 320
    Public gl_lMathChannelStart As Integer = 101
    Public gl_lExtChannelStart As Integer = 201
    Public gl_lCtrChannelStart As Integer = 0 ' ctr channels are not available
    Public gl_lCtrChannelCount As Integer = 0  ' ctr channels are not available
    Public gl_sSampleRate As String = ""
    Public gl_sStartDate As String = ""
    Public gl_sStartTimeMsec As String = ""
    Public gl_iFileFormatNum As Integer
    Public gl_sFileExtStr As String
    Public gl_iExcelVersion As Integer
    Public gl_dontcopySourcefile As Boolean = False
    ''' <summary>
    ''' Shared helper instances created at module initialization; every caller uses the same object,
    ''' so any state an object keeps is shared too.
    ''' </summary>
    Public clsFU As New cls_FileUtilities
    Public clsPrinter As New cls_Printer
    Public clsReg As New cls_NGSRegistry
    Public clsOS As New cls_os
    '------------------------------------------------
    '// used with threading
    Public dy_messdatetimearray() As String
    Public dy_messdatearray() As String
    Public dy_messtimearray() As String
    Public dy_messtimearrayeasy() As String
    Public dy_messtimearraymsec() As String
    Public dy_messdataarrayChannelmin(,) As Double
    Public dy_messdataarrayChannelmax(,) As Double
    Public gl_sFileInfo(,) As String
    Public dy_ArrayChNo() As String
    Public dy_dateAlarmStatusarray(,) As String
    Public dy_ArrayLinearScaleFlag() As Integer
    Public dy_ArrayChannellogMin() As Integer
    Public dy_ArrayChannellogMax() As Integer
    Public dy_ArrayDisplayMin() As Double
    Public dy_ArrayDisplayMax() As Double
    Public dy_ArrayDisplayLogMin() As Integer
    Public dy_ArrayDisplayLogMax() As Integer
    ''' <summary>
    ''' Main assigns a fresh instance only to ask whether the service is installed, then sets this
    ''' back to Nothing.
    ''' </summary>
    Public cScan As ClsServiceCheck  '// run scanroutine cls
    Public gl_sProjectName As String = ""
    Public gl_bProjectActive As Boolean = True
    Public gl_sSourcepath As String
    Public gl_sTargetpath As String
    Public gl_sTargetpathsourcefile As String
    Public gl_iBinfilemodus As Integer
    Public gl_bBinfilemodusMOVEnoconversion As Boolean = False
    Public gl_arFormatfile() As String
    ''' <summary>
    ''' The default pattern matches every file name.
    ''' </summary>
    Public gl_sFormatfile As String = "*.*"
    Public gl_sTargetname As String
    Public gl_sTargetnamebinfile As String
    Public gl_sTargetnamebinfileSettings As String
    Public gl_sSourceFileExt As String
    Public gl_iTargetformat As Integer
    Public gl_sTargetFileExtension As String
    Public gl_bRunExcelMacro As Boolean = False
    Public gl_bEachGroupAFile As Boolean = False
    '----   Datafile variable  -------------------------------
    Public gl_sExcelsourcefile As String
    Public gl_sChannelcsv As String
    Public gl_sArrayChannelcsv() As String
    Public gl_bMesurementdata As Boolean = True
    Public gl_bMsectimestamp As Boolean = True
    Public gl_btimeselection As Boolean = False
    Public gl_sTimestart As String
    Public gl_sTimestop As String
    Public gl_bScaleInfoInclusive As Boolean = False
    '----   event variable     -------------------------------
    Public gl_bInsertAlarm As Boolean = False
    Public gl_bInsertEvents As Boolean = False
    Public gl_bInsertAudittrail As Boolean = False
    Public gl_bInsertSignature As Boolean = False
    Public gl_bInsertControlevents As Boolean = False
    Public gl_bInsertControlPV As Boolean = False
    '//used to store the data
    Public gl_ListMeasurementValueFile As New List(Of yadvdata.cls_ListMeasurementValues)
    '//used with definition list
    Public gl_ListCellNameDefinition As New List(Of CellNameDefinition)
    ''' <summary>
    ''' Each entry holds one project's paths and schedule in the ScanRoutineData layout defined
    ''' below.
    ''' </summary>
    Public gl_ListScanRoutineData As New List(Of ScanRoutineData)
    '----   print variable   ------------------------------------------------------
    Public gl_sPrinter1 As String
    Public gl_sPrinter2 As String
    Public gl_sPrintpage As String
    Public gl_bPrinter1 As Boolean = False
    Public gl_bPrinter2 As Boolean = False
    Public gl_bDelreportfile As Boolean = False
    Public gl_bPrinterorientationLand As Boolean = False
    '----------------------------------------------------------------------
    Public gl_sTargetnameAlEv As String
    Public gl_sExcelsourcefileAlEv As String
    Public gl_bExcelsourcefileAlEvSeparate As Boolean = False
    Public gl_bDelfilesafterxdays As Boolean = False
    Public gl_bDelfilesafterxdaysinclsubfolder As Boolean = False
    ''' <summary>
    ''' Default day count of 365 that goes with the two deletion flags above.
    ''' </summary>
    Public gl_iDelfilesafterxdays As Integer = 365
    '#------------- user selection parameter
    Public gl_sUserdef1 As String
    Public gl_sUserdef2 As String
    Public gl_sUserdef3 As String
    Public gl_sUserdef4 As String
    Public gl_sProtectSheetsPassword As String = ""
    Public gl_bProtectSheets As Boolean
    '#--------------- scan parameter  ---------------
    Public gl_iMinute As Integer = 1
    Public gl_iHour As Integer = 12
    Public gl_iWeekday As Integer = 1  '// default monday
    Public gl_iInterval As Integer = 1
    Public gl_bTimeSettingsChange As Boolean = False
    Public gl_bSettingsChange As Boolean = False
    '#---------------- temporary files -----------
    Public gl_sSourcefiledb As String
    Public gl_sDyTargetFile As String
    Public gl_iStartRow As Integer = 1
    Public gl_iStartCol As Integer = 1
    ''' <summary>
    ''' One buffer for the whole program, so text appended by one caller stays in it until something
    ''' clears it.
    ''' </summary>
    Public gl_sbCSVFileData As New System.Text.StringBuilder
    '#----------------- used for logfile data -----------
    Public clsLog As New cls_Nlog("AdvancedReportV2", "")
    '#-------------- convert classes ------------
    Public clsConvert As New cls_convert
    '#-------------------------------------
    Public Property gl_iExitCode As Integer
    '#-----     new variables------
    Public gl_sCommandSourceFile As String = ""
    Public gl_sCommandSubfolder As String = ""
    Public gl_sCommandTargetFile As String = ""
    Public gl_sCommandProject As String = ""
    Public gl_sCommandIniFile As String = ""
    Public gl_bCommandNoSplash As Boolean = False
    Public gl_sLanguageFile As String
    Public gl_sLanguageCode As String = ""
    Public gl_sFileStatus As String = gl_sPathAllUserApplication & "Status.ini"
    Public gl_bProgressbarEnable As Boolean
    Public gl_bstatusdetails As Boolean
    ''' <summary>
    ''' Untyped list, so any object can be added and items must be cast when read.
    ''' </summary>
    Public StickWindows As New ArrayList

    ''' <summary>
    ''' The values are distinct powers of two, so modes can be combined with Or and tested with And;
    ''' for example, Warnung Or MultiThread gives 12.
    ''' </summary>
    Public Enum ApplicationModeStatus As Integer
        Normal = 0
        Init = 1
        Fehler = 2
        Warnung = 4
        MultiThread = 8
    End Enum
    Friend Enum EventFunction As Integer
        Events0Main = 0
        Events1Middle = 1
        Events2ScanFunction = 2
        Events3ConvertionFunction = 3
        Events4ProgramFunction = 4
    End Enum
    ''' <summary>
    ''' Layout passed by reference to CreateMutex; by the Win32 convention nLength holds the
    ''' structure size in bytes, and a zero descriptor selects default security.
    ''' </summary>
    Public Structure SECURITY_ATTRIBUTES
        Public nLength As Integer
        Public lpSecurityDescriptor As Integer
        Public bInheritHandle As Integer
    End Structure
    ''' <summary>
    ''' One named cell: its sheet by name and number, its row and column, and its address and cell
    ''' text; entries are kept in gl_ListCellNameDefinition.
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
    ''' <summary>
    ''' One project's scan entry: source, target and bin-file paths plus an interval index and a
    ''' weekday, hour and minute; entries are kept in gl_ListScanRoutineData.
    ''' </summary>
    Public Structure ScanRoutineData
        Public sProjectName As String
        Public sSourcepath As String
        Public sTargetpath As String
        Public sTargetpathBinFiles As String
        Public iIntervalIndex As Integer
        Public iWeekday As Integer
        Public iHour As Integer
        Public iMinute As Integer
    End Structure
End Module
