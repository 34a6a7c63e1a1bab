' Converts one source data file into a report in the format chosen by gl_iTargetformat: a text
' file, or an Excel workbook filled from a template through NetOffice, through EPPlus or through
' Excel interop. fkt_convertmain wraps fkt_convertmainWorkFunction. The work function fills the
' ti_ name tags with fkt_convertfilename, builds the target and backup paths, picks a converter by
' the source file's extension and runs the macro, protection and printing steps its format has. It
' then records failures in the error file db and moves, renames, deletes or keeps the source file.
' All of these share the module fields and gl_ settings, and gl_iExcelProcID carries the Excel
' process id from format 3 to sub_ReleaseExcelObject.
Imports System.Runtime.InteropServices
Imports OfficeOpenXml

''' <summary>
''' The fields below are module-wide and shared by every caller in the process, and none of them is
''' guarded by a lock. DeleteFilesAfterXDays reads the same gl_ settings on its own background
''' thread, and that thread may still be running when the next conversion starts.
''' </summary>
Module mod_convert_main

#Region "Global Variables"
    'variable for classes
    Private clsFU As New cls_FileUtilities

    ''' <summary>
    ''' Holds the cleanup thread that fkt_convertmainWorkFunction starts; Nothing means no thread is
    ''' tracked. The started thread never clears this field, so a finished thread stays referenced
    ''' until the next qualifying call aborts it and sets the field back to Nothing.
    ''' </summary>
    Private m_DeleteFilesAfterXDaysThread As Threading.Thread

    ''' <summary>
    ''' Id of the Excel process that a format-3 conversion started, found by comparing the Excel
    ''' process lists taken before and after the start. It is 0 until then, and also 0 when no new
    ''' process was seen. The value is written to the INI key ExcelProgId and is killed by id at the
    ''' end of format 3. It is the only Excel process sub_ReleaseExcelObject will end, and it keeps
    ''' its last value between conversions.
    ''' </summary>
    Public gl_iExcelProcID As Integer = 0

    Public m_ThreadList As New ArrayList
    Public gl_sPrintListArr As New List(Of String)

    'global variable for resultfile
    Public gl_sData As String
    Public gl_endian As Integer
    Public gl_startposchanneldata As Integer
    Public gl_startposbatchdata As Integer
    Public gl_startposdata As Integer
    Public gl_startsizedatablock As Integer
    Public gl_startsizechannel As Integer
    Public gl_noofchannels As Integer
    Public gl_noofscans As Integer
    Public gl_triggerpoint As Integer

    'global excel column and row counter (letters/id)
    Public col, Row As Byte

    'global excel format
    Public dy_format As Short

    ''Global variable, functonresult
    Public dy_strfkt As String

    'globale Fehlervariable
    Public dy_errorstrfkt As String
    Public dy_lineno As Integer
    ''' <summary>
    ''' In VB.NET an As clause covers every name before it in the same declaration, so dy_row and
    ''' dy_col are both Integer, just as col and Row above are both Byte.
    ''' </summary>
    Public dy_row, dy_col As Integer

    'global pointer for read in data file
    Public dy_pos As Integer
    'global counter for cells in excelsheet
    Public dy_userdefrow As Integer
    'global variables for text replace in the excel cells
    Public strTemp As String
    Public dy_noofmesschannel As Integer
    Public dy_noofmathchannel As Integer
    Public dy_readpos As Integer
    Public dy_scanerrors As String

    'Triggervariable
    Public Dy_SampleRate As String
    Public dy_scanrate As String
    Public dy_SampleRateEinheit As String

    Public dy_TriggerDatetime As String
    Public dy_TriggerDate As String
    Public dy_TriggerTime As String
    Public dy_TriggerTimesec As String

    Public dy_Hour As String
    Public dy_Min As String
    Public dy_Sec As String
    Public dy_Day As String
    Public dy_Mon As String
    Public dy_Year As String
    ''' <summary>
    ''' With no As clause this field is declared As Object, so it takes any value and reads of it
    ''' are late-bound.
    ''' </summary>
    Public dy_Daylight

    Public dy_filetyp As Byte

    Public dy_alarmcounter As Integer
    Public dy_messagecounter As Integer
    Public dy_val As Integer

    Public dy_AlOnDate As String
    Public dy_AlOnTime As String
    Public dy_AlOnTimesec As String
    Public dy_AlOffDate As String
    Public dy_AlOffTime As String
    Public dy_AlOffTimesec As String

    Public dy_AlarmType As String
    Public dy_alrmserialoff As Integer
    Public dy_MlOnDate As String
    Public dy_MlOnTime As String
    Public dy_MlOnTimesec As String
    Public dy_MlType As String

    Public dy_batchused As String
    Public dy_data As String

    'variable for time set for convertfunction
    Public dy_negativ As Boolean
    Public dy_messtime As DateTime
    Public dy_messdate As DateTime
    Public dy_bool As Boolean
    Public dy_readpos1 As Integer
    Public dy_datamin As String
    Public dy_datamax As String

    Public xy As Byte
    Public bWriteDatatrue As Boolean
    Public bWriteData As Boolean
    Public bSetObject As Boolean

    Public dy_linenomesscanal As Integer
    Public dy_linenomathcanal As Integer
    Public dy_rowAl As Integer
    Public dy_colAl As Integer
    Public dy_rowMl As Integer
    Public dy_colMl As Integer

    Public dy_maxChannel As Integer
    Public K As Short
    Public dy_showChannel As Boolean
    Public dy_datapos As Integer

#End Region

    ''' <summary>
    ''' Entry point for converting one file. It runs fkt_convertmainWorkFunction with the same ByRef
    ''' arguments and then forces two rounds of garbage collection, each followed by a wait for
    ''' pending finalizers, so the COM wrappers for Excel objects that the conversion left
    ''' unreferenced are finalized before the next file. The second Collect reclaims objects that
    ''' became unreachable only after the first round's finalizers ran. The result is the work
    ''' function's return value unchanged. An exception here is logged with Err.Erl, the last
    ''' numeric label passed, and leaves iReturn at whatever value it already had.
    ''' </summary>
    Function fkt_convertmain(ByRef sFile As String, Optional ByRef sSubfolder As String = "", _
                             Optional ByRef sTargetPathname As String = "", _
                             Optional ByRef bManualopen As Boolean = False) As Integer

        Dim ErrorToString As String
        ' Starts at 0 and is set only from the work function's return value.
        Dim iReturn As Integer
10:     Dim sbfktErrormessage As New System.Text.StringBuilder
20:     sbfktErrormessage.Append("mod_convert_main.fkt_convertmain").AppendLine()
30:     sbfktErrormessage.Append(sFile).AppendLine()
40:     iReturn = 0
50:     ErrorToString = ""

60:     Try

            '########################
70:         iReturn = fkt_convertmainWorkFunction(sFile, sSubfolder, sTargetPathname, bManualopen)
            '########################

80:         System.GC.Collect() '' NEW-3 GARBACE COLLECTOR FORCE CODE:
90:         System.GC.WaitForPendingFinalizers() '' NEW-4 GARBACE COLLECTOR FORCE CODE:

100:        System.GC.Collect() '' NEW-3 GARBACE COLLECTOR FORCE CODE:
110:        System.GC.WaitForPendingFinalizers() '' NEW-4 GARBACE COLLECTOR FORCE CODE:

120:    Catch ex As Exception
130:        sbfktErrormessage.Append("Error line: " & Err.Erl).AppendLine()
140:        sbfktErrormessage.Append(ex.ToString).AppendLine()

150:        clsLog.Eventlog(sbfktErrormessage, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)

160:    End Try

170:    Return iReturn

    End Function
    ''' <summary>
    ''' Converts one file and then handles its source file. In Binfilemodus 1 the file's name is
    ''' first looked up in the source-file db, which is created holding the project name when
    ''' missing. A name found there returns 0 at once, unless the file was opened manually and the
    ''' user answers Yes to reconverting. Otherwise the method returns 1 when the target folder
    ''' can't be created, 2 when the backup folder of Binfilemodus 0 can't be created, and 1 for any
    ''' exception. fkt_convertfilename runs before the first fkt_FormatName call, so every name
    ''' below is formatted after this file's tags are set.
    ''' </summary>
    Public Function fkt_convertmainWorkFunction(ByRef sFile As String, Optional ByRef sSubfolder As String = "", _
                                     Optional ByRef sTargetPathname As String = "", _
                                     Optional ByRef bManualopen As Boolean = False) As Integer

10:     Dim sbfktErrormessage As New System.Text.StringBuilder
20:     sbfktErrormessage.Append("AdvancedReportV2.mod_convert_main.fkt_convertmainWorkFunction").AppendLine()

30:     Try
40:
50:         Dim sBinpath As String = ""
60:         Dim sTargetFile As String = ""
70:         Dim sTargetnameonly As String = ""
80:         Dim sBinfilename As String
90:         Dim sBinfilenameonly As String = clsFU.GetFileNameOnly(sFile, True) ' its entry in ErrorFileDB.db (every mode) and the source-file db
100:        Dim strMessage As String = ""
110:        Dim iResult As Integer
120:        Dim sTargetPathnameWOext As String = ""
130:        Dim bIsFileinDB As Boolean
140:        Dim sTargetPathnameSource As String = sTargetPathname
150:        Dim iReturn As Integer

160:        sbfktErrormessage.Append(sFile).AppendLine()
170:        bIsFileinDB = False
            ' A failure of an earlier file keeps only that file where it is.
            gl_dontcopySourcefile = False

180:        If gl_iBinfilemodus = 1 Then

190:

200:            If Not clsFU.FileExists(gl_sSourcefiledb) Then
210:                clsFU.FileAppend(gl_sSourcefiledb, gl_sProjectName)
220:            End If

230:            bIsFileinDB = clsFU.SearchInFile(gl_sSourcefiledb, sBinfilenameonly)

240:            If bIsFileinDB Then

250:                If bManualopen = False Then

260:                    strMessage = Translate("allreadycompiled", "") & vbNewLine & _
                        sBinfilenameonly

270:                    clsLog.Eventlog("INFO" & vbNewLine & strMessage, cls_Nlog.EventFunction.Events3ConvertionFunction, EventLogEntryType.Information, False)

280:                Else

                        'ask if we shall overwrite the target file
290:                    strMessage = Translate("allreadycompiled", "") & vbNewLine & _
                        sBinfilenameonly

300:                    clsLog.Eventlog("INFO" & vbNewLine & strMessage, cls_Nlog.EventFunction.Events3ConvertionFunction, EventLogEntryType.Information, False)

310:                    iResult = ShowMessageDialog(strMessage, Translate("createnew", ""), "", _
                                                    cls_MessageWindowDialog.MessageWindowIcon.Information, _
                                                    cls_MessageWindowDialog.MessageWindowButton.Yes Or _
                                                    cls_MessageWindowDialog.MessageWindowButton.No, _
                                                    gl_iPopupdelaytime * 4)

320:                    If iResult = Windows.Forms.DialogResult.Yes Then
330:                        bIsFileinDB = False
340:                    End If
350:                End If

360:            End If

370:        End If

380:        If bIsFileinDB Then
390:            Return 0
400:        End If

            'convert sourcefile into new filename for target file
410:        fkt_convertfilename(sFile)

420:        Dim sTargetfolder As String = ""
430:        sTargetfolder = fkt_FormatName(gl_sTargetpath, True)
440:        sTargetfolder = clsFU.AddBackSlash(sTargetfolder) & sSubfolder

450:        sbfktErrormessage.Append(sTargetfolder).AppendLine()
460:        If Not clsFU.FolderExists(sTargetfolder) Then
470:            If Not clsFU.CreatePath(sTargetfolder) Then
480:                strMessage = Translate("Pathnotexist", "") & vbNewLine & sTargetfolder

490:                clsLog.Eventlog("INFO" & vbNewLine & strMessage, cls_Nlog.EventFunction.Events3ConvertionFunction, EventLogEntryType.Error, True)

500:                Return 1
510:            End If
520:        End If

            ' No Bin file to load, open original datafile

530:        Dim sSourcepath As String = ""

540:        If gl_iBinfilemodus = 0 Then
550:            sSourcepath = fkt_FormatName(gl_sTargetpathsourcefile, True)
560:            sSourcepath = clsFU.AddBackSlash(sSourcepath) & sSubfolder

570:            If Not clsFU.FolderExists(sSourcepath) Then
580:                If Not clsFU.CreatePath(sSourcepath) Then
590:                    strMessage = Translate("Pathnotexist", "") & vbNewLine & sSourcepath

600:                    clsLog.Eventlog("INFO" & vbNewLine & strMessage, cls_Nlog.EventFunction.Events3ConvertionFunction, EventLogEntryType.Error, True)

610:                    Return 2

620:                End If
630:            End If

640:        End If

650:        gl_sSourceFileExt = clsFU.GetFileExtension(sFile)

660:        sTargetnameonly = fkt_FormatName(gl_sTargetname, False)

670:        sTargetFile = clsFU.AddBackSlash(sTargetfolder) & sTargetnameonly
680:        If Len(sTargetPathname) > 0 Then sTargetFile = sTargetPathname

690:        sbfktErrormessage.Append(sTargetFile).AppendLine()

700:        gl_sTargetnamebinfile = fkt_FormatName(gl_sTargetnamebinfileSettings, False)

710:        sBinfilename = gl_sTargetnamebinfile

720:        sBinpath = clsFU.AddBackSlash(sSourcepath) & sBinfilename

730:        If Not sBinpath.Length > 3 Then sBinpath = clsFU.AddBackSlash(gl_sTargetpath)

740:        sbfktErrormessage.Append(sBinpath).AppendLine()

            ' dont convert multiple times, register every file in the sourcefile.db
750:        clsFU.INIWrite(gl_sIniFile, "settings", "lastdatafile", sFile)
760:        clsFU.INIWrite(gl_sIniFile, "settings", "lastdatafiletarget", sBinpath & "." & gl_sSourceFileExt)

770:        AddStatus(">>> " & Translate("filename", "") & " " & sTargetFile, True)

780:        ' convert the data file into the selected target format
790:        If gl_bBinfilemodusMOVEnoconversion = False Then

800:            Select Case gl_iTargetformat
                    ' Every format works from sTargetFile, which has no extension. It is the
                    ' target folder (the formatted gl_sTargetpath plus sSubfolder) joined with the
                    ' formatted gl_sTargetname, or sTargetPathname unchanged when that isn't
                    ' empty. sBinpath is the backup folder plus the formatted
                    ' gl_sTargetnamebinfile; when that comes to three characters or fewer it falls
                    ' back to gl_sTargetpath with a backslash. When
                    ' gl_bBinfilemodusMOVEnoconversion is set, every format is skipped, iReturn
                    ' stays 0, and only the source-file handling after this Select runs.
                    Case 0   'Format: text file

810:                    Select Case gl_sSourceFileExt.ToUpper()
                            ' These extension groups are repeated in every Select of this module
                            ' and in fkt_convertfilename. An extension added in one place only
                            ' either gets no conversion there or no tags from fkt_convertfilename.
                            Case "DEV", "DDS" ''CORRECT
                                ' In format 0 the converter is followed by a rename of sTargetFile
                                ' & ".tmp" to sTargetFile plus gl_sTargetFileExtension, after any
                                ' report already under that name is deleted. The converter's
                                ' output is therefore expected under the .tmp name. Example:
                                ' sTargetFile C:\Out\Run7 with extension csv turns C:\Out\Run7.tmp
                                ' into C:\Out\Run7.csv. The rename runs whatever value iReturn
                                ' has.
                                iReturn = fkt_DXconvertCSVXLS(sFile, sTargetFile, bManualopen)

820:                        Case "DSE", "DSD", "DAE", "DAD" ''CORRECT
                                ' A source extension with no Case here leaves iReturn at 0, so the
                                ' file counts as converted for the error db and the move step.
                                ' This includes XLS, XLSX and XLSM, which only formats 1 and 3
                                ' convert.
                                iReturn = fkt_DXADVconvertCSVXLS(sFile, sTargetFile, bManualopen)

830:                        Case "DBD", "DBE" 'CORRCT
                                ' With gl_bDelreportfile set, the report just renamed is deleted
                                ' again. That is sTargetFile plus its extension, or sTargetFile
                                ' itself when sTargetPathname was given.
                                iReturn = fkt_DXPconvertCSVXLS(sFile, sTargetFile, bManualopen)

840:                        Case "MXD", "MXS", "MXC" ''CORRECT
                                ' Every main-report converter gets bManualopen as the caller
                                ' passed it. The alarm/event converters of formats 1 to 3 always
                                ' get False.
                                iReturn = fkt_MXconvertCSVXLS(sFile, sTargetFile, bManualopen)

850:                        Case "CEV", "CDS" ''CORRECT
                                iReturn = fkt_CXconvertCSV(sFile, sTargetFile, bManualopen)

860:                        Case "GEV", "GDS", "GSE", "GSD" ''CORRECT
                                ' gl_sSourceFileExt is upper-cased only for these comparisons. The
                                ' stored value keeps its original case wherever it builds a file
                                ' name, such as the backup name sBinpath & "." &
                                ' gl_sSourceFileExt.
                                iReturn = fkt_GXconvertCSV(sFile, sTargetFile, bManualopen)

870:                        Case Else

880:                    End Select

                        'delete "old" report file
890:                    If Len(sTargetPathname) > 0 Then
900:                        sTargetPathnameWOext = sTargetFile
910:                    Else
920:                        sTargetPathnameWOext = sTargetFile & "." & gl_sTargetFileExtension
930:                    End If

940:                    If clsFU.FileExists(sTargetFile & "." & gl_sTargetFileExtension) Then clsFU.DeleteFile(sTargetFile & "." & gl_sTargetFileExtension, True)

950:                    clsFU.RenameFile(sTargetFile & ".tmp", sTargetFile & "." & gl_sTargetFileExtension)

960:                    sbfktErrormessage.Append(gl_sTargetFileExtension).AppendLine()

970:                    If gl_bDelreportfile Then clsFU.DeleteFile(sTargetPathnameWOext, True)

980:                Case 1   'Format: ExcelVorlage

                        ' Excel Control Settings
                        Dim objExcel As NetOffice.ExcelApi.Application
990:
1000:                   Dim objBook As NetOffice.ExcelApi.Workbook
1010:                   Dim objSheet As NetOffice.ExcelApi.Worksheet

                        'convert excelvorlage into  target file
                        'get windows regional settings for decimalpoint
1020:                   Dim excelculture As Globalization.CultureInfo = NetOffice.Settings.Default.ThreadCulture
1030:                   Dim sExcelDecimalFormat As String = String.Format("0{0}00", excelculture.NumberFormat.CurrencyDecimalSeparator)
1040:                   Dim sExcelCurrencyStr As String = String.Format("#{1}##0{0}00", excelculture.NumberFormat.CurrencyDecimalSeparator, excelculture.NumberFormat.CurrencyGroupSeparator)
1050:                   gl_sFileExtStr = clsFU.GetFileExtension(gl_sExcelsourcefile)

                        ' give the correct name to the target file
1060:                   Dim sTargetFileExt As String = sTargetFile & "." & gl_sFileExtStr

1070:                   Dim sExcelFile As String = sTargetFileExt
                        ' change filetyp for the target file to the filetyp for the source file
1080:                   If clsFU.FileExists(sExcelFile) Then clsFU.DeleteFile(sExcelFile, True)
1090:                   clsFU.CopyFile(gl_sExcelsourcefile, sExcelFile)

1100:                   objExcel = New NetOffice.ExcelApi.Application
1110:                   objExcel.DisplayAlerts = False
1120:                   objBook = objExcel.Workbooks.Open(sExcelFile)
1130:                   objSheet = objBook.Worksheets.Item(1)

1140:                   Select Case (gl_sSourceFileExt.ToUpper)
                            ' In format 1 the template gl_sExcelsourcefile is copied to
                            ' sTargetFile plus the template's own extension, replacing any file of
                            ' that name. The copy is opened in a new Excel instance with alerts
                            ' off, and each converter gets the application, the workbook and its
                            ' first sheet. After the converter, the first sheet is selected, the
                            ' workbook is saved and closed, and this Excel instance is quit and
                            ' disposed, whatever value iReturn has.
                            Case "DEV", "DDS" ''CORRECT
                                ' Call function to handle the special format
                                iReturn = fkt_DXconvertXLSTPL_NetOffice(objExcel, objBook, objSheet, sFile, sTargetFile, bManualopen)

1150:                       Case "DSE", "DSD", "DAE", "DAD" ''CORRECT
                                ' The finishing steps reopen the saved report in a second Excel
                                ' instance. They run only when the conversion returned 0 and at
                                ' least one of macro, protection, printer 1 or printer 2 is on.
                                ' They run in that order and each one assigns iReturn, so the
                                ' value left is the last step's. Example: a macro failing with 3
                                ' and a print returning 0 leave 0. Each failure is logged when it
                                ' occurs.
                                iReturn = fkt_DXADVconvertXLSTPL_NetOffice(objExcel, objBook, objSheet, sFile, sTargetFile, bManualopen)

1160:                       Case "DBD", "DBE" ''CORRECT
                                ' fkt_TrustedLocationAdd is given sTargetPathnameSource, the value
                                ' sTargetPathname had on entry. It is empty unless the caller
                                ' named a target.
                                iReturn = fkt_DXPconvertXLSTPL_NetOffice(objExcel, objBook, objSheet, sFile, sTargetFile, bManualopen)

1170:                       Case "MXD", "MXS", "MXC"
                                iReturn = fkt_MXconvertXLSTPL_NetOffice(objExcel, objBook, objSheet, sFile, sTargetFile, bManualopen)

1180:                       Case "CEV", "CDS" ''CORRECT
                                iReturn = fkt_CXconvertXLSTPL_NetOffice(objExcel, objBook, objSheet, sFile, sTargetFile, bManualopen)

1190:                       Case "GEV", "GDS", "GSE", "GSD" ''CORRECT
                                iReturn = fkt_GXconvertXLSTPL_NetOffice(objExcel, objBook, objSheet, sFile, sTargetFile, bManualopen)

1200:                       Case "XLSX", "XLS", "XLSM" ''CORRECT
                                ' Excel workbooks as sources (XLSX, XLS, XLSM) are converted here
                                ' and in format 3 only. fkt_convertfilename has no reader for
                                ' them, so their name tags are ti_O, ti_C and the user-defined
                                ' ones.
                                iReturn = fkt_XLSconvert_Netoffice(objExcel, objBook, objSheet, sFile, sTargetFile, bManualopen)

1210:                       Case Else

1220:                   End Select

1230:                   objBook.Sheets(1).Select()

1240:                   objBook.Save()

1250:                   objBook.Close()
1260:                   objSheet.Dispose()
1270:                   objBook.Dispose()
1280:                   objExcel.Quit()
1290:                   objExcel.Dispose()

1300:                   If iReturn = 0 Then
1310:                       If gl_bPrinter1 Or gl_bPrinter2 Or gl_bProtectSheets Or gl_bRunExcelMacro Then

1320:                           objExcel = New NetOffice.ExcelApi.Application
1330:                           objExcel.DisplayAlerts = False
1340:                           objBook = objExcel.Workbooks.Open(sTargetFileExt)
1350:                           objSheet = objBook.Worksheets.Item(1)

1360:                           If gl_bRunExcelMacro Then
1370:                               fkt_TrustedLocationAdd(sTargetPathnameSource, "AdvancedReportV2 Project")

1380:                               AddStatus(">>> Start Makro: AdvancedReport...", True)

1390:                               dy_sErrorMessage = "Excel Macro will be start: AdvancedReport"
1400:                               clsLog.Eventlog("Info" & vbNewLine & dy_sErrorMessage, cls_Nlog.EventFunction.Events1Middle, EventLogEntryType.Information, False)

1410:                               iReturn = fkt_RunMacro_NetOffice(objExcel, objBook, objSheet, sTargetFileExt)

1420:                               If iReturn <> 0 Then
1430:                                   sbfktErrormessage.Append("Excel Macro will be stopped with error code " & iReturn.ToString).AppendLine()
1440:                                   clsLog.Eventlog(sbfktErrormessage, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
1450:                               End If

1460:                           End If

1470:                           If gl_bProtectSheets Then

1480:                               AddStatus(">>> Protect the Sheet...", True)
1490:                               dy_sErrorMessage = "Excelsheet Protection will be start"
1500:                               clsLog.Eventlog("Info" & vbNewLine & dy_sErrorMessage, cls_Nlog.EventFunction.Events1Middle, EventLogEntryType.Information, False)

1510:                               iReturn = fkt_ProcforEverySheet_NetOffice(objExcel, objBook, objSheet, gl_sProtectSheetsPassword)
1520:                               If iReturn <> 0 Then
1530:                                   sbfktErrormessage.Append("Excelsheet Protection will be stopped with error code " & iReturn.ToString).AppendLine()
1540:                                   clsLog.Eventlog(sbfktErrormessage, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
1550:                               End If

1560:                           End If

1570:                           If gl_bPrinter1 Then

1580:                               AddStatus(">>> Print to " & gl_sPrinter1 & "...", True)
1590:                               dy_sErrorMessage = "Print out to Printer 1: " & gl_sPrinter1
1600:                               clsLog.Eventlog("Info" & vbNewLine & dy_sErrorMessage, cls_Nlog.EventFunction.Events1Middle, EventLogEntryType.Information, False)

1610:                               iReturn = fkt_printout_NetOffice(objExcel, objBook, objSheet, gl_sPrinter1, sTargetFileExt)
1620:                               If iReturn <> 0 Then
1630:                                   sbfktErrormessage.Append(Translate("printfile", "") & sTargetFileExt & " [" & gl_sPrinter1 & "] ends with error code " & iReturn.ToString).AppendLine()
1640:                                   clsLog.Eventlog(sbfktErrormessage, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
1650:                               End If

1660:                           End If

1670:                           If gl_bPrinter2 Then

1680:                               AddStatus(">>> Print to " & gl_sPrinter2 & "...", True)

1690:                               dy_sErrorMessage = "Print out to Printer 2: " & gl_sPrinter2
1700:                               clsLog.Eventlog("Info" & vbNewLine & dy_sErrorMessage, cls_Nlog.EventFunction.Events1Middle, EventLogEntryType.Information, False)

1710:                               iReturn = fkt_printout_NetOffice(objExcel, objBook, objSheet, gl_sPrinter2, sTargetFileExt)
1720:                               If iReturn <> 0 Then
1730:                                   sbfktErrormessage.Append(Translate("printfile", "") & sTargetFileExt & " [" & gl_sPrinter2 & "] ends with error code " & iReturn.ToString).AppendLine()
1740:                                   clsLog.Eventlog(sbfktErrormessage, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
1750:                               End If

1760:                           End If

                                'Excel Off
1770:                           objBook.Close()
1780:                           objExcel.Quit()
1790:                           objExcel.Dispose()

1800:                           If iReturn <> 0 Then
1810:                               sbfktErrormessage.Append(Translate("printfile", "") & sTargetFileExt & " [" & gl_sPrinter1 & "] ends with error code " & iReturn.ToString).AppendLine()
1820:                               clsLog.Eventlog(sbfktErrormessage, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
1830:                           End If

1840:                       End If
                            ' delete source file after moving it
                            ' the report's own name: gl_sFileExtStr has no dot in this format
1850:                       If gl_bDelreportfile Then clsFU.DeleteFile(sTargetFileExt, True)

1860:                   End If

                        ' clean report to be printed to have only relevant sheets
1870:                   If gl_bExcelsourcefileAlEvSeparate And (gl_bInsertEvents Or gl_bInsertAlarm) Then
                            ' creating target file name

                            Dim sTargetname_org As String
                            ' The separate alarm/event workbook is made whenever
                            ' gl_bExcelsourcefileAlEvSeparate is on and events or alarms are
                            ' inserted, whatever the main report's iReturn was. A matched
                            ' converter's result then replaces iReturn, so the error db sees this
                            ' workbook's outcome. Its name is the formatted gl_sTargetnameAlEv, or
                            ' "_AL_ML" when that formats to an empty string, passed through
                            ' CleanFilename.
                            Dim sFileAlarms As String
                            ' The name is appended to sTargetFile with no separator. Example:
                            ' C:\Out\Run7 with _AL_ML and template extension xlsx gives
                            ' C:\Out\Run7_AL_ML.xlsx.
                            Dim sFileAlarmsFull As String

1880:                       sTargetname_org = fkt_FormatName(gl_sTargetnameAlEv, False)

1890:                       If sTargetname_org = "" Then
1900:                           sTargetname_org = "_AL_ML"
1910:                       End If

1920:                       sTargetname_org = clsFU.CleanFilename(sTargetname_org, "", False, False)

1930:                       sFileAlarms = sTargetname_org & "." & gl_sFileExtStr
                            ' beside the report, under the name the converters and format 3 give it
1940:                       sFileAlarmsFull = sTargetFile & sFileAlarms

1950:                       AddStatus(">>> Create separate Alarm Sheet " & sFileAlarms & "...", True)

1960:                       If clsFU.FileExists(sFileAlarmsFull) Then clsFU.DeleteFile(sFileAlarmsFull, True)
1970:                       clsFU.CopyFile(gl_sExcelsourcefile, sFileAlarmsFull)

                            ' change filetyp for the target file to the filetyp for the source file
1980:                       objExcel = New NetOffice.ExcelApi.Application
1990:                       objExcel.DisplayAlerts = False
2000:                       objBook = objExcel.Workbooks.Open(sFileAlarmsFull)
2010:                       objSheet = objBook.Worksheets.Item(1)

2020:                       Select Case (UCase(gl_sSourceFileExt))
                                ' The alarm/event converters get sTargetFile & sTargetname_org
                                ' without an extension, the same base as the workbook opened here,
                                ' and False for manual open. That workbook is a fresh copy of
                                ' gl_sExcelsourcefile, and any existing file of that name is
                                ' deleted first.
                                Case "DEV", "DDS" ''CORRECT
                                    iReturn = fkt_DXconvertXLSTPLALML_NetOffice(objExcel, objBook, objSheet, sFile, sTargetFile & sTargetname_org, False)

2030:                           Case "DSE", "DSD", "DAE", "DAD" ''CORRECT
                                    iReturn = fkt_DXADVconvertXLSTPLALML_NetOffice(objExcel, objBook, objSheet, sFile, sTargetFile & sTargetname_org, False)

2040:                           Case "DBD", "DBE"
                                    ' The finishing steps reopen sFileAlarmsFull in another
                                    ' instance under the same flags and order as the main report.
                                    ' They run only when this workbook's converter returned 0, and
                                    ' gl_bDelreportfile then deletes sFileAlarmsFull.
                                    iReturn = fkt_DXPconvertXLSTPLALML_NetOffice(objExcel, objBook, objSheet, sFile, sTargetFile & sTargetname_org, False)

2050:                           Case "MXD", "MXS", "MXC"
                                    iReturn = fkt_MXconvertXLSTPLALML_NetOffice(objExcel, objBook, objSheet, sFile, sTargetFile & sTargetname_org, False)

2060:                           Case "CEV", "CDS" ''CORRECT
                                    iReturn = fkt_CXconvertXLSTPLALML_NetOffice(objExcel, objBook, objSheet, sFile, sTargetFile & sTargetname_org, False)

2070:                           Case "GEV", "GDS", "GSE", "GSD" ''CORRECT
                                    iReturn = fkt_GXconvertXLSTPLALML_NetOffice(objExcel, objBook, objSheet, sFile, sTargetFile & sTargetname_org, False)

2080:                           Case Else

2090:                       End Select

2100:                       objBook.Sheets(1).Select()

2110:                       objBook.Save()
2120:                       objBook.Close()

2130:                       objExcel.Quit()
2140:                       objExcel.Dispose()

2150:                       If iReturn = 0 Then
2160:                           If gl_bPrinter1 Or gl_bPrinter2 Or gl_bProtectSheets Or gl_bRunExcelMacro Then

2170:                               objExcel = New NetOffice.ExcelApi.Application
2180:                               objExcel.DisplayAlerts = False
                                    ' the alarm/event workbook, not the main report
2190:                               objBook = objExcel.Workbooks.Open(sFileAlarmsFull)
2200:                               objSheet = objBook.Worksheets.Item(1)

2210:                               If gl_bRunExcelMacro Then
2220:                                   AddStatus(">>> Start Makro: AdvancedReport...", True)
2230:                                   fkt_TrustedLocationAdd(sTargetPathnameSource, "AdvancedReportV2 Project")

2240:                                   dy_sErrorMessage = "Excel Macro will be start: AdvancedReport"
2250:                                   clsLog.Eventlog("Info" & vbNewLine & dy_sErrorMessage, cls_Nlog.EventFunction.Events1Middle, EventLogEntryType.Information, False)

2260:                                   iReturn = fkt_RunMacro_NetOffice(objExcel, objBook, objSheet, sFileAlarmsFull)

2270:                                   If iReturn <> 0 Then
2280:                                       sbfktErrormessage.Append("Excel Macro will be stopped with error code " & iReturn.ToString).AppendLine()
2290:                                       clsLog.Eventlog(sbfktErrormessage, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
2300:                                   End If

2310:                               End If

2320:                               If gl_bProtectSheets Then
2330:                                   AddStatus(">>> Protect Sheet...", True)
2340:                                   dy_sErrorMessage = "Excelsheet Protection will be start"
2350:                                   clsLog.Eventlog("Info" & vbNewLine & dy_sErrorMessage, cls_Nlog.EventFunction.Events1Middle, EventLogEntryType.Information, False)

2360:                                   iReturn = fkt_ProcforEverySheet_NetOffice(objExcel, objBook, objSheet, gl_sProtectSheetsPassword)
2370:                                   If iReturn <> 0 Then
2380:                                       sbfktErrormessage.Append("Excelsheet Protection will be stopped with error code " & iReturn.ToString).AppendLine()
2390:                                       clsLog.Eventlog(sbfktErrormessage, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
2400:                                   End If
2410:                               End If

2420:                               If gl_bPrinter1 Then

2430:                                   AddStatus(">>> Print to " & gl_sPrinter1 & "...", True)
2440:                                   dy_sErrorMessage = "Print out to Printer 1: " & gl_sPrinter1
2450:                                   clsLog.Eventlog("Info" & vbNewLine & dy_sErrorMessage, cls_Nlog.EventFunction.Events1Middle, EventLogEntryType.Information, False)

2460:                                   iReturn = fkt_printout_NetOffice(objExcel, objBook, objSheet, gl_sPrinter1, sFileAlarmsFull)
2470:                                   If iReturn <> 0 Then
2480:                                       sbfktErrormessage.Append(Translate("printfile", "") & sFileAlarmsFull & " [" & gl_sPrinter1 & "] ends with error code " & iReturn.ToString).AppendLine()
2490:                                       clsLog.Eventlog(sbfktErrormessage, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
2500:                                   End If

2510:                               End If

2520:                               If gl_bPrinter2 Then

2530:                                   AddStatus(">>> Print to " & gl_sPrinter2 & "...", True)

2540:                                   dy_sErrorMessage = "Print out to Printer 2: " & gl_sPrinter2
2550:                                   clsLog.Eventlog("Info" & vbNewLine & dy_sErrorMessage, cls_Nlog.EventFunction.Events1Middle, EventLogEntryType.Information, False)

2560:                                   iReturn = fkt_printout_NetOffice(objExcel, objBook, objSheet, gl_sPrinter2, sFileAlarmsFull)
2570:                                   If iReturn <> 0 Then
2580:                                       sbfktErrormessage.Append(Translate("printfile", "") & sFileAlarmsFull & " [" & gl_sPrinter2 & "] ends with error code " & iReturn.ToString).AppendLine()
2590:                                       clsLog.Eventlog(sbfktErrormessage, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
2600:                                   End If

2610:                               End If

                                    'Excel Off
2620:                               objBook.Close()
2630:                               objExcel.Quit()
2640:                               objExcel.Dispose()

2650:                               If iReturn <> 0 Then
2660:                                   sbfktErrormessage.Append(Translate("printfile", "") & sFileAlarmsFull & " [" & gl_sPrinter1 & "] ends with error code " & iReturn.ToString).AppendLine()
2670:                                   clsLog.Eventlog(sbfktErrormessage, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
2680:                               End If

2690:                           End If
                                ' delete source file after moving it
2700:                           If gl_bDelreportfile Then clsFU.DeleteFile(sFileAlarmsFull, True)

2710:                       End If

2720:                   End If

2730:               Case 2   'Format: Excel template with EPPlus

2740:                   gl_sFileExtStr = clsFU.GetFileExtension(gl_sExcelsourcefile)

2750:                   If clsFU.GetFileExtension(gl_sExcelsourcefile).ToUpper() <> "XLSX" Then
2760:                       iReturn = 1
2770:                       Return iReturn
2780:                   End If

2790:                   Dim sExcelFileEPP As String = sTargetFile & "." & gl_sFileExtStr
2800:                   Dim sExcelFileTemp As String = sTargetFile & "_TEMP." & gl_sFileExtStr

2810:                   If clsFU.FileExists(sExcelFileTemp) Then clsFU.DeleteFile(sExcelFileTemp, True)
2820:                   clsFU.CopyFile(gl_sExcelsourcefile, sExcelFileTemp)

2830:                   Using fsTemplate As New System.IO.FileStream(sExcelFileTemp, System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.ReadWrite, System.IO.FileShare.ReadWrite)
2840:                       Using objPackage As New OfficeOpenXml.ExcelPackage(fsTemplate)
2850:                           Dim objWorkbookEPP As OfficeOpenXml.ExcelWorkbook = objPackage.Workbook
2860:                           Dim objSheetEPP As OfficeOpenXml.ExcelWorksheet = objWorkbookEPP.Worksheets(1)

2870:                           Select Case gl_sSourceFileExt.ToUpper()
                                    ' Format 2 needs no running Excel. A template whose extension
                                    ' isn't XLSX returns 1 at once, before any report exists and
                                    ' without the error db, source-file or cleanup-thread steps.
                                    ' EPPlus reads a _TEMP copy of the template beside the report,
                                    ' opened ReadWrite, so the template file itself is not held
                                    ' open. Example: C:\Out\Run7 with xlsx uses
                                    ' C:\Out\Run7_TEMP.xlsx, saves C:\Out\Run7.xlsx and then
                                    ' deletes the copy.
                                    Case "DEV", "DDS"
                                        ' Workbook.Calculate runs after the converter, so formula
                                        ' cells hold computed values in the file SaveAs writes.
                                        iReturn = fkt_DXconvertXLSTPL_EPP(objPackage, objWorkbookEPP, objSheetEPP, sFile, sTargetFile, bManualopen)

2880:                               Case "DSE", "DSD", "DAE", "DAD"
                                        ' The converter writes into the package in memory. Nothing
                                        ' reaches disk until SaveAs, after the first worksheet is
                                        ' selected.
                                        iReturn = fkt_DXADVconvertXLSTPL_EPP(objPackage, objWorkbookEPP, objSheetEPP, sFile, sTargetFile, bManualopen)

2890:                               Case "DBD", "DBE"
                                        ' In this format the printer branch only writes a log
                                        ' entry and makes no print call, so iReturn stays at the
                                        ' converter's value.
                                        iReturn = fkt_DXPconvertXLSTPL_EPP(objPackage, objWorkbookEPP, objSheetEPP, sFile, sTargetFile, bManualopen)

2900:                               Case "MXD", "MXS", "MXC"
                                        iReturn = fkt_MXconvertXLSTPL_EPP(objPackage, objWorkbookEPP, objSheetEPP, sFile, sTargetFile, bManualopen)

2910:                               Case "CEV", "CDS"
                                        iReturn = fkt_CXconvertXLSTPL_EPP(objPackage, objWorkbookEPP, objSheetEPP, sFile, sTargetFile, bManualopen)

2920:                               Case "GEV", "GDS", "GSE", "GSD"
                                        iReturn = fkt_GXconvertXLSTPL_EPP(objPackage, objWorkbookEPP, objSheetEPP, sFile, sTargetFile, bManualopen)

2930:                               Case Else

2940:                           End Select

2950:                           objPackage.Workbook.Calculate()
2960:                           objPackage.Workbook.Worksheets(1).Select()
2970:                           objPackage.SaveAs(New System.IO.FileInfo(sExcelFileEPP))
2980:                       End Using
2990:                   End Using

3000:                   clsFU.DeleteFile(sExcelFileTemp, True)

3010:                   If iReturn = 0 Then
3020:                       If gl_bPrinter1 Then
3030:                           dy_sErrorMessage = "Print out to Printer 1: " & gl_sPrinter1
3040:                           clsLog.Eventlog("Info" & vbNewLine & dy_sErrorMessage, cls_Nlog.EventFunction.Events1Middle, EventLogEntryType.Information, False)

3050:                           If iReturn <> 0 Then
3060:                               sbfktErrormessage.Append(Translate("printfile", "") & sTargetFile & gl_sFileExtStr & " [" & gl_sPrinter1 & "] ends with error code " & iReturn.ToString).AppendLine()
3070:                               clsLog.Eventlog(sbfktErrormessage, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
3080:                           End If
3090:                       End If

                            ' delete source file after moving it
3100:                       If gl_bDelreportfile Then clsFU.DeleteFile(sTargetFile & gl_sFileExtStr, True)
3110:                   End If

3120:                   If gl_bExcelsourcefileAlEvSeparate And (gl_bInsertEvents Or gl_bInsertAlarm) Then

                            ' Here the package is read straight from the alarm/event template, not
                            ' from a copy. The result is written beside the report by SaveAs.
                            Dim sTargetname_org As String
3130:                       sTargetname_org = fkt_FormatName(gl_sTargetnameAlEv, False)

3140:                       If sTargetname_org = "" Then
3150:                           sTargetname_org = "_AL_ML"
3160:                       End If

3170:                       sTargetname_org = clsFU.CleanFilename(sTargetname_org, "", False, False)

3180:                       Using fsAlEv As New System.IO.FileStream(If(gl_sExcelsourcefileAlEv = "", gl_sExcelsourcefile, gl_sExcelsourcefileAlEv), System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.ReadWrite, System.IO.FileShare.ReadWrite)
3190:                           Using objPackageAlEv As New OfficeOpenXml.ExcelPackage(fsAlEv)
3200:                               Dim objWorkbookAlEv As OfficeOpenXml.ExcelWorkbook = objPackageAlEv.Workbook
3210:                               Dim objSheetAlEv As OfficeOpenXml.ExcelWorksheet = objWorkbookAlEv.Worksheets(1)
                                    ' The converters below write to the names of this workbook, not the report's.
                                    fkt_ExcelFindAllCellName_EPP(objPackageAlEv, objWorkbookAlEv, objSheetAlEv)

3220:                               Select Case UCase(gl_sSourceFileExt)
                                        ' The alarm/event package reads gl_sExcelsourcefileAlEv,
                                        ' or gl_sExcelsourcefile when that setting is empty. It
                                        ' saves to sTargetFile, the cleaned name and the main
                                        ' template's extension. Example: C:\Out\Run7 with _AL_ML
                                        ' and xlsx saves C:\Out\Run7_AL_ML.xlsx. No Calculate runs
                                        ' before this SaveAs, and the XLSX check above covers only
                                        ' the main template.
                                        Case "DEV", "DDS"
                                            iReturn = fkt_DXconvertXLSTPLALML_EPP(objPackageAlEv, objWorkbookAlEv, objSheetAlEv, sFile, sTargetFile & sTargetname_org, False)

3230:                                   Case "DSE", "DSD", "DAE", "DAD"
                                            ' The Using blocks dispose the package and then the
                                            ' stream, also when a converter throws. The exception
                                            ' still reaches the method's Catch, which logs it and
                                            ' returns 1.
                                            iReturn = fkt_DXADVconvertXLSTPLALML_EPP(objPackageAlEv, objWorkbookAlEv, objSheetAlEv, sFile, sTargetFile & sTargetname_org, False)

3240:                                   Case "DBD", "DBE"
                                            iReturn = fkt_DXPconvertXLSTPLALML_EPP(objPackageAlEv, objWorkbookAlEv, objSheetAlEv, sFile, sTargetFile & sTargetname_org, False)

3250:                                   Case "MXD", "MXS", "MXC"
                                            iReturn = fkt_MXconvertXLSTPLALML_EPP(objPackageAlEv, objWorkbookAlEv, objSheetAlEv, sFile, sTargetFile & sTargetname_org, False)

3260:                                   Case "CEV", "CDS"
                                            iReturn = fkt_CXconvertXLSTPLALML_EPP(objPackageAlEv, objWorkbookAlEv, objSheetAlEv, sFile, sTargetFile & sTargetname_org, False)

3270:                                   Case "GEV", "GDS", "GSE", "GSD"
                                            iReturn = fkt_GXconvertXLSTPLALML_EPP(objPackageAlEv, objWorkbookAlEv, objSheetAlEv, sFile, sTargetFile & sTargetname_org, False)

3280:                                   Case Else

3290:                               End Select

3300:                               objPackageAlEv.Workbook.Worksheets(1).Select()
3310:                               objPackageAlEv.SaveAs(New System.IO.FileInfo(sTargetFile & sTargetname_org & "." & gl_sFileExtStr))
3320:                           End Using
3330:                       End Using

3340:                       If iReturn = 0 Then
3350:                           If gl_bPrinter1 Then
3360:                               dy_sErrorMessage = "Print out to Printer 1: " & gl_sPrinter1
3370:                               clsLog.Eventlog("Info" & vbNewLine & dy_sErrorMessage, cls_Nlog.EventFunction.Events1Middle, EventLogEntryType.Information, False)

3380:                               If iReturn <> 0 Then
3390:                                   sbfktErrormessage.Append(Translate("printfile", "") & sTargetFile & sTargetname_org & gl_sFileExtStr & " [" & gl_sPrinter1 & "] ends with error code " & iReturn.ToString).AppendLine()
3400:                                   clsLog.Eventlog(sbfktErrormessage, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
3410:                               End If
3420:                           End If

                                ' delete source file after moving it
3430:                           If gl_bDelreportfile Then clsFU.DeleteFile(sTargetFile & sTargetname_org & gl_sFileExtStr, True)
3440:                       End If

3450:                   End If

3460:               Case 3   'use EXCEL for conversion

3470:                   Dim iEXCELPIDS As New List(Of Integer)
3480:                   Dim iEXCELPIDS2 As Integer = 0
                        ' The Excel instance started below is the Excel process found after the
                        ' start whose id was not there before it, whatever other Excel processes
                        ' end in between. Example: ids 1200 and 3400 before, then 3400 and 5120
                        ' after; 5120 is the new id.
                        Dim iExcelPID As Integer

3490:                   For Each p As Process In Process.GetProcessesByName("Excel")
3500:                       iEXCELPIDS.Add(p.Id)
3510:                   Next

3520:                   Dim objExcel As New Microsoft.Office.Interop.Excel.Application
3530:                   Dim objWorkbook As Microsoft.Office.Interop.Excel.Workbook
3540:                   Dim objSheet As Microsoft.Office.Interop.Excel.Worksheet

                        'search for excel file extension
3550:                   gl_sFileExtStr = fkt_GetExcelFileFormat(objExcel, objWorkbook, objSheet, gl_sExcelsourcefile, gl_bRunExcelMacro)

                        'Copy the template and give it the new name
3560:                   fkt_CreateExcelFileFromTemplate(objExcel, objWorkbook, objSheet, gl_sExcelsourcefile, sTargetFile & gl_sFileExtStr)

3570:                   For Each p As Process In Process.GetProcessesByName("Excel")
3580:                       If Not iEXCELPIDS.Contains(p.Id) Then iEXCELPIDS2 = p.Id
3590:                   Next

3600:                   iExcelPID = iEXCELPIDS2

3610:                   gl_iExcelProcID = iExcelPID
3620:                   sbfktErrormessage.Append("Excel started with ProgID: " & gl_iExcelProcID.ToString).AppendLine()

3630:                   clsFU.INIWrite(gl_sIniFile, "settings", "ExcelProgId", gl_iExcelProcID.ToString)

3640:                   Select Case (gl_sSourceFileExt.ToUpper)
                            ' Format 3 drives Excel through interop, using one instance for both
                            ' the main report and the alarm/event workbook. The Excel process ids
                            ' are collected before the Application is created and again after the
                            ' template is copied. If several new ids appear, the last one seen
                            ' goes to gl_iExcelProcID and ExcelProgId. In this format
                            ' gl_sFileExtStr is appended to sTargetFile with no separator, so the
                            ' report is sTargetFile & gl_sFileExtStr.
                            Case "DEV", "DDS" ''CORRECT
                                iReturn = fkt_DXconvertXLSTPL(objExcel, objWorkbook, objSheet, sFile, sTargetFile, bManualopen)

3650:                       Case "DSE", "DSD", "DAE", "DAD" ''CORRECT
                                ' Macro, protection, printer 1 and printer 2 run in the same
                                ' instance, each only when its flag is on and only when the
                                ' converter returned 0. As in format 1, each step overwrites
                                ' iReturn, so the value that reaches the error db is the last
                                ' step's.
                                iReturn = fkt_DXADVconvertXLSTPL(objExcel, objWorkbook, objSheet, sFile, sTargetFile, bManualopen)

3660:                       Case "DBD", "DBE" ''CORRECT
                                ' With gl_bDelreportfile set, sTargetFile & gl_sFileExtStr is
                                ' deleted once the finishing steps are done.
                                iReturn = fkt_DXPconvertXLSTPL(objExcel, objWorkbook, objSheet, sFile, sTargetFile, bManualopen)

3670:                       Case "MXD", "MXS", "MXC"  ''CORRECT
                                ' The order is macro, then protection, then the printers. A macro
                                ' therefore runs on unprotected sheets, and the printers see what
                                ' both steps left.
                                iReturn = fkt_MXconvertXLSTPL(objExcel, objWorkbook, objSheet, sFile, sTargetFile, bManualopen)

3680:                       Case "CEV", "CDS" ''CORRECT
                                iReturn = fkt_CXconvertXLSTPL(objExcel, objWorkbook, objSheet, sFile, sTargetFile, bManualopen)

3690:                       Case "GEV", "GDS", "GSE", "GSD" ''CORRECT
                                iReturn = fkt_GXconvertXLSTPL(objExcel, objWorkbook, objSheet, sFile, sTargetFile, bManualopen)

3700:                       Case "XLSX", "XLS", "XLSM" ''CORRECT
                                iReturn = fkt_XLSconvert_EXCEL(objExcel, objWorkbook, objSheet, sFile, sTargetFile, bManualopen)

3710:                       Case Else '' nothing - nichts

3720:                   End Select

                        ' convertion into template - end loop for each channel and each measurment cycle

3730:                   If iReturn = 0 Then

3740:                       If gl_bRunExcelMacro Then
3750:                           fkt_TrustedLocationAdd(sTargetPathnameSource, "AdvancedReportV2 Project")
3760:                           dy_sErrorMessage = "Excel Macro will be start: AdvancedReport"
3770:                           clsLog.Eventlog("Info" & vbNewLine & dy_sErrorMessage, cls_Nlog.EventFunction.Events1Middle, EventLogEntryType.Information, False)
3780:                           iReturn = fkt_RunMacro(objExcel, objWorkbook, objSheet, sTargetFile & gl_sFileExtStr)
3790:                           If iReturn <> 0 Then
3800:                               sbfktErrormessage.Append("Excel Macro will be stopped with error code " & iReturn.ToString).AppendLine()
3810:                               clsLog.Eventlog(sbfktErrormessage, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
3820:                           End If
3830:                       End If

3840:                       If gl_bProtectSheets Then
3850:                           dy_sErrorMessage = "Excelsheet Protection will be start"
3860:                           clsLog.Eventlog("Info" & vbNewLine & dy_sErrorMessage, cls_Nlog.EventFunction.Events1Middle, EventLogEntryType.Information, False)

3870:                           iReturn = fkt_ProcforEverySheet(objExcel, objWorkbook, objSheet, gl_sProtectSheetsPassword)
3880:                           If iReturn <> 0 Then
3890:                               sbfktErrormessage.Append("Excelsheet Protection will be stopped with error code " & iReturn.ToString).AppendLine()
3900:                               clsLog.Eventlog(sbfktErrormessage, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
3910:                           End If
3920:                       End If

3930:                       If gl_bPrinter1 Then
3940:                           dy_sErrorMessage = "Print out to Printer 1: " & gl_sPrinter1
3950:                           clsLog.Eventlog("Info" & vbNewLine & dy_sErrorMessage, cls_Nlog.EventFunction.Events1Middle, EventLogEntryType.Information, False)

3960:                           iReturn = fkt_printout(objExcel, objWorkbook, objSheet, gl_sPrinter1, sTargetFile & gl_sFileExtStr)
3970:                           If iReturn <> 0 Then
3980:                               sbfktErrormessage.Append(Translate("printfile", "") & sTargetFile & gl_sFileExtStr & " [" & gl_sPrinter1 & "] ends with error code " & iReturn.ToString).AppendLine()
3990:                               clsLog.Eventlog(sbfktErrormessage, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
4000:                           End If
4010:                       End If

4020:                       If gl_bPrinter2 Then
4030:                           dy_sErrorMessage = "Print out to Printer 2: " & gl_sPrinter2
4040:                           clsLog.Eventlog("Info" & vbNewLine & dy_sErrorMessage, cls_Nlog.EventFunction.Events1Middle, EventLogEntryType.Information, False)

4050:                           iReturn = fkt_printout(objExcel, objWorkbook, objSheet, gl_sPrinter2, sTargetFile & gl_sFileExtStr)
4060:                           If iReturn <> 0 Then
4070:                               sbfktErrormessage.Append(Translate("printfile", "") & sTargetFile & gl_sFileExtStr & " [" & gl_sPrinter2 & "] ends with error code " & iReturn.ToString).AppendLine()
4080:                               clsLog.Eventlog(sbfktErrormessage, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
4090:                           End If
4100:                       End If

                            ' delete source file after moving it
4110:                       If gl_bDelreportfile Then clsFU.DeleteFile(sTargetFile & gl_sFileExtStr, True)

4120:                   End If

                        ' clean report to be printed to have only relevant sheets

4130:                   If gl_bExcelsourcefileAlEvSeparate And (gl_bInsertEvents Or gl_bInsertAlarm) Then

                            ' Format 1 copies gl_sExcelsourcefile for the alarm/event workbook and
                            ' format 2 reads gl_sExcelsourcefileAlEv. Here it is created from its own template,
                            ' gl_sExcelsourcefileAlEv, and filled in the same Excel instance as
                            ' the main report.
                            Dim sTargetname_org As String
4140:                       sTargetname_org = fkt_FormatName(gl_sTargetnameAlEv, False)

4150:                       If sTargetname_org = "" Then
4160:                           sTargetname_org = "_AL_ML"
4170:                       End If

4180:                       sTargetname_org = clsFU.CleanFilename(sTargetname_org, "", False, False)

                            ' beside the report, where the converters below open it
4190:                       fkt_CreateExcelFileFromTemplate(objExcel, objWorkbook, objSheet, gl_sExcelsourcefileAlEv, sTargetFile & sTargetname_org & gl_sFileExtStr)  'copy template

4200:                       Select Case (UCase(gl_sSourceFileExt))
                                ' The alarm/event workbook is named sTargetFile & the cleaned name
                                ' & gl_sFileExtStr. Its finishing steps are the macro, printer 1
                                ' and printer 2; sheet protection is not applied to it in this
                                ' format.
                                Case "DEV", "DDS" ''CORRECT
                                    ' After both workbooks, Excel is quit with events re-enabled.
                                    ' The recorded process is killed if it hasn't exited, and the
                                    ' sheet, workbook and application wrappers are released; each
                                    ' release tries once more to end gl_iExcelProcID. An exception
                                    ' on the way lands in the Catch, which still releases the
                                    ' three wrappers. Example: GetProcessById throws when no
                                    ' process has that id, such as after Quit ended it.
                                    iReturn = fkt_DXconvertXLSTPLALML(objExcel, objWorkbook, objSheet, sFile, sTargetFile & sTargetname_org, False)

4210:                           Case "DSE", "DSD", "DAE", "DAD" ''CORRECT
                                    iReturn = fkt_DXADVconvertXLSTPLALML(objExcel, objWorkbook, objSheet, sFile, sTargetFile & sTargetname_org, False)

4220:                           Case "DBD", "DBE" ''CORRECT
                                    iReturn = fkt_DXPconvertXLSTPLALML(objExcel, objWorkbook, objSheet, sFile, sTargetFile & sTargetname_org, False)

4230:                           Case "MXD", "MXS", "MXC"  ''CORRECT
                                    iReturn = fkt_MXconvertXLSTPLALML(objExcel, objWorkbook, objSheet, sFile, sTargetFile & sTargetname_org, False)

4240:                           Case "CEV", "CDS" ''CORRECT
                                    iReturn = fkt_CXconvertXLSTPLALML(objExcel, objWorkbook, objSheet, sFile, sTargetFile & sTargetname_org, False)

4250:                           Case "GEV", "GDS", "GSE", "GSD" ''CORRECT
                                    iReturn = fkt_GXconvertXLSTPLALML(objExcel, objWorkbook, objSheet, sFile, sTargetFile & sTargetname_org, False)

4260:                           Case Else '' nichts

4270:                       End Select

4280:                       If iReturn = 0 Then

4290:                           If gl_bRunExcelMacro Then
4300:                               fkt_TrustedLocationAdd(sTargetPathnameSource, "AdvancedReportV2 Project")
4310:                               dy_sErrorMessage = "Excel Macro will be start: AdvancedReport"
4320:                               clsLog.Eventlog("Info" & vbNewLine & dy_sErrorMessage, cls_Nlog.EventFunction.Events1Middle, EventLogEntryType.Information, False)

4330:                               iReturn = fkt_RunMacro(objExcel, objWorkbook, objSheet, sTargetFile & sTargetname_org & gl_sFileExtStr)

4340:                               If iReturn <> 0 Then
4350:                                   sbfktErrormessage.Append("Excel Macro will be stopped with error code " & iReturn.ToString).AppendLine()
4360:                                   clsLog.Eventlog(sbfktErrormessage, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
4370:                               End If
4380:                           End If

4390:                           If gl_bPrinter1 Then
4400:                               dy_sErrorMessage = "Print out to Printer 1: " & gl_sPrinter1
4410:                               clsLog.Eventlog("Info" & vbNewLine & dy_sErrorMessage, cls_Nlog.EventFunction.Events1Middle, EventLogEntryType.Information, False)

4420:                               iReturn = fkt_printout(objExcel, objWorkbook, objSheet, gl_sPrinter1, sTargetFile & sTargetname_org & gl_sFileExtStr)
4430:                               If iReturn <> 0 Then
4440:                                   sbfktErrormessage.Append(Translate("printfile", "") & sTargetFile & sTargetname_org & gl_sFileExtStr & " [" & gl_sPrinter1 & "] ends with error code " & iReturn.ToString).AppendLine()
4450:                                   clsLog.Eventlog(sbfktErrormessage, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
4460:                               End If

4470:                           End If

4480:                           If gl_bPrinter2 Then
4490:                               dy_sErrorMessage = "Print out to Printer 2: " & gl_sPrinter2
4500:                               clsLog.Eventlog("Info" & vbNewLine & dy_sErrorMessage, cls_Nlog.EventFunction.Events1Middle, EventLogEntryType.Information, False)

4510:                               iReturn = fkt_printout(objExcel, objWorkbook, objSheet, gl_sPrinter2, sTargetFile & sTargetname_org & gl_sFileExtStr)
4520:                               If iReturn <> 0 Then
4530:                                   sbfktErrormessage.Append(Translate("printfile", "") & sTargetFile & sTargetname_org & gl_sFileExtStr & " [" & gl_sPrinter2 & "] ends with error code " & iReturn.ToString).AppendLine()
4540:                                   clsLog.Eventlog(sbfktErrormessage, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
4550:                               End If
4560:                           End If

                                ' delete source file after moving it
4570:                           If gl_bDelreportfile Then clsFU.DeleteFile(sTargetFile & sTargetname_org & gl_sFileExtStr, True)

4580:                       End If

4590:                   End If

4600:                   Try
4610:                       If Not IsNothing(objExcel) Then
4620:                           objExcel.EnableEvents = True
4630:                           objExcel.Quit()
4640:                       End If

4650:                       Dim ExcelProc = Process.GetProcessById(gl_iExcelProcID)

4660:                       If Not IsNothing(ExcelProc) Then
4670:                           If Not ExcelProc.HasExited Then
4680:                               ExcelProc.Kill()
4690:                           End If
4700:                       End If

4710:                       sub_ReleaseExcelObject(objSheet)
4720:                       sub_ReleaseExcelObject(objWorkbook)
4730:                       sub_ReleaseExcelObject(objExcel)

4740:                   Catch ex As Exception
                            ' do nothing
4750:                       sub_ReleaseExcelObject(objSheet)
4760:                       sub_ReleaseExcelObject(objWorkbook)
4770:                       sub_ReleaseExcelObject(objExcel)
4780:                   End Try

4790:               Case Else
4800:           End Select

            End If

4810:       Dim cSourceDBEntry As String = ""
4820:       Dim cSourceFilecountindb As Integer = 0
4830:       Dim sMoveSubfolderString As Integer = gl_iBinfilemodus

4840:       If Not gl_dontcopySourcefile And Not mod_main.AppStatus.Debug Then

4850:           If iReturn > 0 Then
4860:               clsFU.FileAppend(gl_sErrorfiledb, sBinfilenameonly & vbNewLine)
4870:               cSourceFilecountindb = clsFU.SearchInFileCount(gl_sErrorfiledb, sBinfilenameonly)

4880:               If Not cSourceFilecountindb < 5 Then
4890:                   clsFU.DeleteLineFromFile(gl_sErrorfiledb, sBinfilenameonly)
4900:                   cSourceDBEntry = ".Error"
4910:                   sBinpath = clsFU.ChangeExt(sBinpath, cSourceDBEntry)
4920:               Else
4930:                   sMoveSubfolderString = 3
                    End If

4940:           Else ' everthing worked well
4950:               cSourceFilecountindb = clsFU.SearchInFileCount(gl_sErrorfiledb, sBinfilenameonly)

4960:               If cSourceFilecountindb > 0 Then
4970:                   clsFU.DeleteLineFromFile(gl_sErrorfiledb, sBinfilenameonly)
4980:               End If
4990:           End If

5000:           Select Case sMoveSubfolderString

                    ' This source-file handling is skipped when gl_dontcopySourcefile is True at
                    ' this point or the program runs in debug status. A positive iReturn appends
                    ' the file name to the error db and counts its entries there. Below five, the
                    ' file stays in place (mode 3) for another try. At five, its entries are
                    ' removed, the backup name gets the .Error change and the file goes the
                    ' configured way. Example: four earlier failures plus this one give 5. A
                    ' return of 0 or below counts as success and clears the name from the error
                    ' db.
                    Case 0 'if backup isn't checked only the failed files are backup

5010:                   If Not sFile = sBinpath & "." & gl_sSourceFileExt Then
5020:                       If Not clsFU.MoveOneFile(sFile, sBinpath & "." & gl_sSourceFileExt) Then

5030:                           dy_sErrorMessage = "Error in moving file:" & vbNewLine _
                                & sFile & vbNewLine & sBinpath & "." & gl_sSourceFileExt

5040:                           clsLog.Eventlog(dy_sErrorMessage, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, False)

5050:                       Else
5070:                           dy_sErrorMessage = "File moved function ends without error, but file isn't in new folder???" & vbNewLine & _
                                "file:" & vbNewLine & sFile & vbNewLine & sBinpath & "." & gl_sSourceFileExt

5080:                           clsLog.Eventlog(dy_sErrorMessage, cls_Nlog.EventFunction.Events3ConvertionFunction, EventLogEntryType.Error, False)

5100:                       End If
5110:                   End If

5120:               Case 1 'if backup is checked every converted file was moved, with error first, delete file db counter at 0
5130:                   clsFU.RenameFile(sFile, clsFU.GetFileNameOnly(sBinpath & "." & gl_sSourceFileExt, True))

5140:                   If bIsFileinDB = False Then clsFU.FileAppend(gl_sSourcefiledb, sBinfilenameonly & cSourceDBEntry & "    " & sTargetnameonly & "." & gl_sSourceFileExt & cSourceDBEntry & vbNewLine)

5150:               Case 2 'if m is checked delete every converted file
5160:                   clsFU.DeleteFile(sFile, True)

5170:               Case 3 'keep the file every converted file in the source, because the file isn't converted

5180:           End Select

            End If

5190:       If gl_bDelfilesafterxdays And Not bManualopen = True Then
5200:           If m_DeleteFilesAfterXDaysThread Is Nothing Then
5210:               m_DeleteFilesAfterXDaysThread = New Threading.Thread(AddressOf DeleteFilesAfterXDays)
5220:               m_DeleteFilesAfterXDaysThread.Priority = Threading.ThreadPriority.BelowNormal
5230:               m_DeleteFilesAfterXDaysThread.IsBackground = True
5240:               m_DeleteFilesAfterXDaysThread.Start()
5250:           Else
5260:               m_DeleteFilesAfterXDaysThread.Abort()
5270:               Wait(500)
5280:               m_DeleteFilesAfterXDaysThread = Nothing
5290:           End If
5300:       End If

5310:       Return iReturn

5320:   Catch ex As Exception
5330:       sbfktErrormessage.Append("Error line: " & Err.Erl).AppendLine()
5340:       sbfktErrormessage.Append(ex.ToString).AppendLine()
5350:       clsLog.Eventlog(sbfktErrormessage, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
5360:       Return 1
5370:   End Try

    End Function

    ''' <summary>
    ''' Runs on the below-normal-priority background thread that fkt_convertmainWorkFunction starts
    ''' when gl_bDelfilesafterxdays is on and the file wasn't opened manually. That method starts
    ''' the thread only when none is tracked. Otherwise it aborts the tracked thread, calls
    ''' Wait(500) and clears the field without starting a new one, so successive qualifying
    ''' conversions alternate between starting and aborting it. As a background thread it doesn't
    ''' keep the process alive at exit.
    ''' </summary>
    Public Sub DeleteFilesAfterXDays()

        ' Created once and passed to every DeleteFileAfterXDays call. Nothing here empties it
        ' between entries of gl_arFormatfile, so each inner loop walks the whole list filled so
        ' far.
        Dim ListArr As New List(Of String) '' NEW DEFINE VARIABLE
        ' Holds only the latest entry's count; each pass overwrites it rather than adding to it.
        Dim FileDeletedCTR As Integer = 0
        For Each val As String In gl_arFormatfile

            ' Each entry of gl_arFormatfile is passed with the day count, gl_sTargetpath as stored
            ' (not through fkt_FormatName) and the subfolder flag. The returned count is shown
            ' once per entry.
            FileDeletedCTR = clsFU.DeleteFileAfterXDays(gl_iDelfilesafterxdays, gl_sTargetpath, val, gl_bDelfilesafterxdaysinclsubfolder, ListArr)

            AddStatus("Deleted file counter: " & FileDeletedCTR, False)

            'BETTER PUT THIS UNDER STATUS-TAB, SINCE THE WHOLE LIST, WILL BE PRINTED ON LOGGING FILE IF YOU SET DEBUG ON
            For Each s As String In ListArr
                ' Each listed name goes both to the status display and to the event log at
                ' Information level.
                AddStatus(s, False)
                clsLog.Eventlog("Delete file: " & s, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Information, False)
            Next
        Next

    End Sub


    ''' <summary>
    ''' Fills the ti_ tag values used to build target file names from the source file. Returns False
    ''' and logs when reading fails; a tag value not read keeps its placeholder.
    ''' </summary>
    Function fkt_convertfilename(ByVal sOrgFileNamePath As String) As Boolean

        ' Runs before any target name is formatted in fkt_convertmainWorkFunction, which doesn't
        ' check the result, so conversion goes on with whatever tags are set. After the reset, the
        ' reader for the file's extension supplies tag/value pairs. Then ti_O becomes the file
        ' name without extension and ti_C its last character, overriding any values read for those
        ' two, and ti_U1 to ti_U4 take the four user-defined settings.
        Dim sbfktErrormessage As New System.Text.StringBuilder

        sbfktErrormessage.Append("mod_convert_main.fkt_convertfilename").AppendLine()
        sbfktErrormessage.Append(sOrgFileNamePath).AppendLine()

10:     Try
20:         Dim iLCID As Long
30:         Dim arelements(,) As String
40:         Dim p As Integer

            ' Einen Dateinamen ohne Extention aus einem Dateinamen extrahieren (ohne Extension)
50:         Dim sOrgFileName As String = clsFU.GetFileNameOnly(sOrgFileNamePath, False)

60:         Dim FileExtention As String = clsFU.GetFileExtension(sOrgFileNamePath)

            ' A tag the file doesn't give keeps its placeholder, as at the program's start, not
            ' the value of the file before.
            ti_O = "O" : ti_B = "B" : ti_C = "C" : ti_C1 = "C1" : ti_C2 = "C2" : ti_C3 = "C3" : ti_L = "L" : ti_LL = "LL" : ti_LLL = "LLL" : ti_LLLL = "LLLL" : ti_F = "F" : ti_R = "R"
            ti_DD = "DD" : ti_MM = "MM" : ti_YY = "YY" : ti_YYYY = "YYYY" : ti_HH = "HH" : ti__mm = "mm" : ti_SS = "SS" : ti_S = "S"
            ti_1 = "1" : ti_2 = "2" : ti_3 = "3" : ti_4 = "4" : ti_5 = "5" : ti_6 = "6" : ti_7 = "7" : ti_8 = "8" : ti_9 = "9" : ti_10 = "10" : ti_11 = "11" : ti_12 = "12"
            ti_13 = "13" : ti_14 = "14" : ti_15 = "15" : ti_16 = "16" : ti_17 = "17" : ti_18 = "18" : ti_19 = "19" : ti_20 = "20" : ti_21 = "21" : ti_22 = "22" : ti_23 = "23" : ti_24 = "24"
            ti_25 = "25" : ti_26 = "26" : ti_27 = "27" : ti_28 = "28" : ti_29 = "29" : ti_30 = "30" : ti_31 = "31" : ti_32 = "32" : ti_33 = "33" : ti_34 = "34" : ti_35 = "35" : ti_36 = "36"

            ' Defineing the TAGS
            Select Case (UCase(FileExtention))
                Case "DEV", "DDS"
                    ' Each reader result must be a two-dimensional String array; DirectCast throws
                    ' for any other type and the error is logged. An extension without a Case (an
                    ' Excel file as source) has no tags; its name still gives ti_O and ti_C.
                    arelements = DirectCast(yAdvData.cDXGetFileElements(iLCID, sOrgFileNamePath), String(,))
80:             Case "DSE", "DSD", "DAE", "DAD"
                    ' iLCID is declared but not assigned in this method, so each reader gets 0 as
                    ' its first argument.
                    arelements = DirectCast(yAdvData.cDXADVGetFileElements(iLCID, sOrgFileNamePath), String(,))
90:             Case "DBD", "DBE"
                    arelements = DirectCast(yAdvData.cDXPGetFileElements(iLCID, sOrgFileNamePath), String(,))
100:            Case "MXD", "MXS", "MXC"
                    arelements = DirectCast(yAdvData.cMXGetFileElements(iLCID, sOrgFileNamePath), String(,))
110:            Case "CEV", "CDS"
                    arelements = DirectCast(yAdvData.cCXGetFileElements(iLCID, sOrgFileNamePath), String(,))
112:            Case "GEV", "GDS", "GSE", "GSD"
                    arelements = DirectCast(yAdvData.cGXGetFileElements(iLCID, sOrgFileNamePath), String(,))
120:            Case Else
                    ' The empty array has Length 0, so the tag loop is skipped and only the tags
                    ' set after it change.
                    arelements = New String(,) {}

130:        End Select

160:        If arelements.Length > 1 Then

                ' Edit and write all cases to lines
170:            For p = 0 To arelements.Length / 2 - 1

180:                Select Case arelements(p, 0)
                        ' The loop bound is Length, the count of all cells, divided by two, which
                        ' equals the row count only for a two-column array. Example: 3 rows by 2
                        ' columns give Length 6 and p from 0 to 2. Column 0 holds the tag name and
                        ' column 1 its value. An unknown name is ignored, and a name given twice
                        ' keeps its last value. An array of another shape can index past its rows,
                        ' which throws and returns False.
                        Case "ti_O" : ti_O = arelements(p, 1)
190:                    Case "ti_B" : ti_B = arelements(p, 1)
200:                    Case "ti_C" : ti_C = arelements(p, 1)
210:                    Case "ti_C1" : ti_C1 = arelements(p, 1)
220:                    Case "ti_C2" : ti_C2 = arelements(p, 1)
230:                    Case "ti_C3" : ti_C3 = arelements(p, 1)
240:                    Case "ti_L" : ti_L = arelements(p, 1)
250:                    Case "ti_LL" : ti_LL = arelements(p, 1)
260:                    Case "ti_LLL" : ti_LLL = arelements(p, 1)
270:                    Case "ti_LLLL" : ti_LLLL = arelements(p, 1)
280:                    Case "ti_F" : ti_F = arelements(p, 1)
290:                    Case "ti_DD" : ti_DD = arelements(p, 1)
300:                    Case "ti_MM" : ti_MM = arelements(p, 1)
310:                    Case "ti_YY" : ti_YY = arelements(p, 1)
320:                    Case "ti_YYYY" : ti_YYYY = arelements(p, 1)
330:                    Case "ti_HH" : ti_HH = arelements(p, 1)
340:                    Case "ti__mm" : ti__mm = arelements(p, 1)
350:                    Case "ti_SS" : ti_SS = arelements(p, 1)
360:                    Case "ti_S" : ti_S = arelements(p, 1)
370:                    Case "ti_1" : ti_1 = arelements(p, 1)
380:                    Case "ti_2" : ti_2 = arelements(p, 1)
390:                    Case "ti_3" : ti_3 = arelements(p, 1)
400:                    Case "ti_4" : ti_4 = arelements(p, 1)
410:                    Case "ti_5" : ti_5 = arelements(p, 1)
420:                    Case "ti_6" : ti_6 = arelements(p, 1)
430:                    Case "ti_7" : ti_7 = arelements(p, 1)
440:                    Case "ti_8" : ti_8 = arelements(p, 1)
450:                    Case "ti_9" : ti_9 = arelements(p, 1)
460:                    Case "ti_10" : ti_10 = arelements(p, 1)
470:                    Case "ti_11" : ti_11 = arelements(p, 1)
480:                    Case "ti_12" : ti_12 = arelements(p, 1)
490:                    Case "ti_13" : ti_13 = arelements(p, 1)
500:                    Case "ti_14" : ti_14 = arelements(p, 1)
510:                    Case "ti_15" : ti_15 = arelements(p, 1)
520:                    Case "ti_16" : ti_16 = arelements(p, 1)
530:                    Case "ti_17" : ti_17 = arelements(p, 1)
540:                    Case "ti_18" : ti_18 = arelements(p, 1)
550:                    Case "ti_19" : ti_19 = arelements(p, 1)
560:                    Case "ti_20" : ti_20 = arelements(p, 1)
570:                    Case "ti_21" : ti_21 = arelements(p, 1)
580:                    Case "ti_22" : ti_22 = arelements(p, 1)
590:                    Case "ti_23" : ti_23 = arelements(p, 1)
600:                    Case "ti_24" : ti_24 = arelements(p, 1)
610:                    Case "ti_25" : ti_25 = arelements(p, 1)
620:                    Case "ti_26" : ti_26 = arelements(p, 1)
630:                    Case "ti_27" : ti_27 = arelements(p, 1)
640:                    Case "ti_28" : ti_28 = arelements(p, 1)
650:                    Case "ti_29" : ti_29 = arelements(p, 1)
660:                    Case "ti_30" : ti_30 = arelements(p, 1)
670:                    Case "ti_31" : ti_31 = arelements(p, 1)
680:                    Case "ti_32" : ti_32 = arelements(p, 1)
690:                    Case "ti_33" : ti_33 = arelements(p, 1)
700:                    Case "ti_34" : ti_34 = arelements(p, 1)
710:                    Case "ti_35" : ti_35 = arelements(p, 1)
720:                    Case "ti_36" : ti_36 = arelements(p, 1)
721:                    Case "ti_R" : ti_R = arelements(p, 1)

730:                End Select

740:            Next

            End If

140:        ti_O = sOrgFileName

            ''@@ not sure whether ti_C is used or greped from The fname
150:        ti_C = sOrgFileName.Substring(sOrgFileName.Length - 1)

            'finish changing target filename
741:        ti_U1 = gl_sUserdef1
742:        ti_U2 = gl_sUserdef2
743:        ti_U3 = gl_sUserdef3
744:        ti_U4 = gl_sUserdef4

            ' quit the procedure
750:        Return True

        Catch ex As Exception
            ' Err.Erl gives the last numeric label passed before the exception. Tags already
            ' assigned keep their new values, and those not reached keep their placeholders. ti_O,
            ' ti_C and ti_U1 to ti_U4 are set only after the loop, so an earlier error leaves ti_O
            ' and ti_C at their placeholders and the ti_U values from before. An empty file name
            ' makes Substring(-1) throw after ti_O is set.
            sbfktErrormessage.Append("Error line: " & Err.Erl).AppendLine()
            sbfktErrormessage.Append(ex.ToString).AppendLine()
            clsLog.Eventlog(sbfktErrormessage, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
790:        Return False
        End Try

    End Function

    ''' <summary>
    ''' Releases one COM wrapper and then tries to end the program's own Excel process,
    ''' gl_iExcelProcID. Setting obj to Nothing
    ''' clears only this ByVal copy; the caller's variable still refers to the released wrapper. No
    ''' exception leaves this method.
    ''' </summary>
    Sub sub_ReleaseExcelObject(ByVal obj As Object)

        ' Marshal.ReleaseComObject lowers the wrapper's reference count. Passing Nothing or a
        ' non-COM object throws, and the Catch absorbs that. Format 3 calls this for its sheet,
        ' workbook and application, so the kill attempt in Finally runs three times, and an Excel
        ' process that is already gone simply isn't found.
        Try
            Marshal.ReleaseComObject(obj)
            obj = Nothing
        Catch ex As Exception
            obj = Nothing
        Finally

            ' Runs even when the release failed. Unlike fkt_convertmain, it doesn't wait for
            ' pending finalizers.
            GC.Collect()

            Try
                Dim ProcListBefore() As Diagnostics.Process
                Dim ProcNewId As Integer
                Dim p As Diagnostics.Process
                Dim ProcNewTime As DateTime

                ProcListBefore = New Process(10) {}
                ProcListBefore = Diagnostics.Process.GetProcessesByName("EXCEL")

                ' The first process in the list is the reference. The loop picks the process
                ' gl_iExcelProcID if it started later; an Excel process the user started is never
                ' picked. With no Excel process, index 0 throws and the empty Catch ends the
                ' attempt. Otherwise ProcNewId stays 0 and nothing is killed.
                ProcNewTime = ProcListBefore(0).StartTime

                ' Example: Excel processes 1200, started at 9:00 and listed first, and 5120,
                ' started at 9:05, with gl_iExcelProcID 5120. 9:05 is later than the reference
                ' 9:00, so 5120 is chosen. If 5120 were listed first, its start time couldn't be
                ' later than itself and nothing would be chosen.
                For Each p In ProcListBefore
                    If ProcNewTime < p.StartTime AndAlso p.Id = gl_iExcelProcID Then
                        ProcNewId = p.Id
                        Exit For
                    End If
                Next

                For Each p In ProcListBefore
                    If p.Id = ProcNewId Then
                        ' Kill can throw if the process exits between the scan and this call; the
                        ' surrounding Catch absorbs it, as it does an access error reading
                        ' StartTime.
                        p.Kill()
                        Exit For
                    End If
                Next

            Catch ex As Exception

            End Try

        End Try

    End Sub

End Module
