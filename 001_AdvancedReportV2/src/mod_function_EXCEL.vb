' Sets up Excel output for a report run: it picks the save format, protects the visible sheets,
' runs a workbook macro, prints or exports to PDF, and registers or removes a folder among Excel's
' trusted locations in the current user's registry. fkt_GetExcelFileFormat writes its choice into
' the globals gl_sFileExtStr and gl_iFileFormatNum, and the other routines read
' gl_bOptionOnlyPrintNotSave and gl_sPrintpage. The Excel routines share the caller's Application,
' Workbook and Worksheet objects, passed ByRef, so a routine can replace them. Each routine builds
' a log text in a StringBuilder and writes it through clsLog only when an exception is caught.
' Most return 0 on success and 1 on error, with 2 and 10 marking the special cases noted below.
Imports Microsoft.Office.Interop

Module mod_function_EXCEL

    ''' <summary>
    ''' Returns the file extension with its leading dot and leaves the matching format number in
    ''' gl_iFileFormatNum. Three inputs decide the result in order: the extension of sFile, then
    ''' bRunMacro, then the running Excel version, and each later step can override the earlier
    ''' ones.
    ''' </summary>
    Public Function fkt_GetExcelFileFormat(ByRef ExcelApp As Excel.Application, ByRef ExcelWBk As Excel.Workbook, ByRef ExcelWS As Excel.Worksheet, Optional sFile As String = "", Optional bRunMacro As Boolean = False) As String
10:
        Dim sCurrentProc As New System.Text.StringBuilder
20:
        sCurrentProc.Append("mod_convertexcelmain.fkt_GetExcelFileFormat").AppendLine

30:
        sCurrentProc.Append(sFile).AppendLine

40:
        Try
50:
            If Len(sFile) > 0 Then
60:
                ' The extension is given without a dot and one is added here. An unknown extension
                ' is kept as it is but still gets format 52. For example, "report.csv" yields
                ' ".csv" with format 52.
                gl_sFileExtStr = "." & clsFU.GetFileExtension(sFile)
70:
                Select Case gl_sFileExtStr.ToLower
                    Case ".xlsx"
                        gl_iFileFormatNum = Excel.XlFileFormat.xlOpenXMLWorkbook '51
80:
                    Case ".xlsm"
                        gl_iFileFormatNum = Excel.XlFileFormat.xlOpenXMLWorkbookMacroEnabled '52
90:
                    Case ".xls"
                        gl_iFileFormatNum = Excel.XlFileFormat.xlExcel8 '56
100:
                    Case ".xlsb"
                        gl_iFileFormatNum = Excel.XlFileFormat.xlExcel12 '50
110:
                    Case Else
                        gl_iFileFormatNum = Excel.XlFileFormat.xlOpenXMLWorkbookMacroEnabled '52
120:
                End Select
130:
            Else
140:
                ' With no file name the result defaults to a plain ".xlsx" workbook.
                gl_sFileExtStr = ".xlsx"
150:
                gl_iFileFormatNum = Excel.XlFileFormat.xlOpenXMLWorkbook '51
160:
            End If

            '------------------------------
170:
            ' A macro-enabled target is needed so the macro can run and be saved. The check
            ' ignores case, so ".XLSX" also gets format 52.
            If bRunMacro And gl_sFileExtStr.ToLower = ".xlsx" Then
180:
                gl_sFileExtStr = ".xlsm"
190:
                gl_iFileFormatNum = Excel.XlFileFormat.xlOpenXMLWorkbookMacroEnabled '52
200:
            End If
            '------------------------------

210:
            Try
220:
                ' Val reads the leading number of the version string, so a version such as "16.0"
                ' becomes 16.
                gl_iExcelVersion = Val(ExcelApp.Version)
230:
            Catch ex As Exception
240:
                ExcelApp = Nothing
250:
                ' If reading the version fails, a new Excel instance replaces the caller's
                ' ExcelApp, because the parameter is ByRef. The caller's workbook and worksheet
                ' objects are not reattached to it.
                ExcelApp = CreateObject("Excel.Application")
260:
                gl_iExcelVersion = Val(ExcelApp.Version)
270:
            End Try

280:
            sCurrentProc.Append(sFile).AppendLine

290:
            ' Versions below 12 override every earlier choice, the macro case included, and force
            ' ".xls" with -4143.
            If gl_iExcelVersion < 12 Then
300:
                gl_sFileExtStr = ".xls"
310:
                gl_iFileFormatNum = -4143
320:
            End If
330:
        Catch ex As Exception
340:
            ' After an error the function still returns whatever gl_sFileExtStr held at that
            ' moment, which may be a value from an earlier call.
            sCurrentProc.Append("Error line: " & Err.Erl).AppendLine
350:
            sCurrentProc.Append(ex.ToString()).AppendLine
360:
            clsLog.Eventlog(sCurrentProc, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
370:
        End Try
380:
        fkt_GetExcelFileFormat = gl_sFileExtStr
    End Function

    ''' <summary>
    ''' Protects every visible sheet of the active workbook, then saves ExcelWBk unless the run only
    ''' prints. Returns 0, or 1 after a logged error.
    ''' </summary>
    Public Function fkt_ProcforEverySheet(ByRef ExcelApp As Excel.Application, _
                                          ByRef ExcelWBk As Excel.Workbook, _
                                          ByRef ExcelWS As Excel.Worksheet, _
                                          ByVal sPassword As String) As Integer

10:
        Dim sCurrentProc As New System.Text.StringBuilder

20:
        sCurrentProc.Append("mod_function_EXCEL.sub_ProcforEverySheet").AppendLine

30:
        Try
40:
            Dim iSheet As Integer = 0

50:
            With ExcelApp

60:
                ' sPassword is ByVal, so putting the fixed default in place of an empty password
                ' does not change the caller's string.
                If sPassword.Length = 0 Then sPassword = "<sheet-protection-password>"

70:
                ' The sheets are counted and addressed through the application, which means the
                ' active workbook, while the save further down goes to ExcelWBk. The two must be
                ' the same workbook for the protection to be saved.
                For iSheet = 1 To .Application.Sheets.Count

80:
                    ' Only sheets whose Visible property equals -1 are protected. Any other value
                    ' leaves the sheet unprotected.
                    If .Sheets(iSheet).Visible = -1 Then

90:
                        ' Protect is called on ActiveSheet, so each sheet must be selected first,
                        ' or the previous sheet would be protected again.
                        .Sheets(iSheet).Select

100:
                        .ActiveSheet.Protect(Password:=sPassword, DrawingObjects:=True, Contents:=True, Scenarios:=True)

110:
                    End If

120:
                Next

45:
                ' In print-only mode nothing is saved, and the protection exists only in the open
                ' workbook.
                If gl_bOptionOnlyPrintNotSave = False Then
                    ExcelWBk.Save()
                End If
140:
            End With
150:
        Catch ex As Exception
160:
            sCurrentProc.Append("Error line: " & Err.Erl).AppendLine
170:
            sCurrentProc.Append(ex.ToString()).AppendLine
180:
            clsLog.Eventlog(sCurrentProc, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
190:
            ' An error stops the loop. Sheets protected before the failing one stay protected but
            ' are not saved.
            fkt_ProcforEverySheet = 1
            Exit Function
        End Try

210:
        fkt_ProcforEverySheet = 0

    End Function

    ''' <summary>
    ''' Runs the workbook macro "AdvancedReport" and saves, unless the target is a plain xlsx file.
    ''' Returns 0 when the macro runs or is skipped, and 1 when the call fails.
    ''' </summary>
    Public Function fkt_RunMacro(ByRef ExcelApp As Excel.Application, _
                                 ByRef ExcelWBk As Excel.Workbook, _
                                 ByRef ExcelWS As Excel.Worksheet, _
                                 ByRef sTargetFile As String) As Integer


10:
        Dim sCurrentProc As New System.Text.StringBuilder

20:
        sCurrentProc.Append("mod_convertexcelmain.fkt_RunMacro").AppendLine

30:
        Try

35:
            ' GetFileExtension returns the extension without its dot, so any other extension,
            ' ".xls" and ".xlsb" included, runs the macro. This depends on fkt_GetExcelFileFormat
            ' having turned ".xlsx" into ".xlsm" when a macro run was requested.
            If clsFU.GetFileExtension(sTargetFile) <> "xlsx" Then
40:
                ' Run looks the macro up by name in the open workbooks. If it is missing or raises
                ' an error, control goes to the Catch below.
                ExcelApp.Run("AdvancedReport")

45:
                If gl_bOptionOnlyPrintNotSave = False Then
                    ExcelWBk.Save()
                End If
46:
            End If

50:
            fkt_RunMacro = 0
        Catch ex As Exception
70:
            sCurrentProc.Append("--------------------------------------------------------------------------------------").AppendLine
80:
            sCurrentProc.Append("There is no Macro >AdvancedReport< in your active Workbook implemented!!").AppendLine
82:
            sCurrentProc.Append("Or the Macro returned an Error!!!").AppendLine
90:
            sCurrentProc.Append("PLEASE uncheck the >Run Macro AdvancedReport< checkbox in your project configuration!!").AppendLine
100:
            sCurrentProc.Append("--------------------------------------------------------------------------------------").AppendLine
110:
            sCurrentProc.Append("Error line: " & Err.Erl).AppendLine


120:
            sCurrentProc.Append(ex.ToString()).AppendLine
130:
            clsLog.Eventlog(sCurrentProc, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, False)
140:
            ' A missing macro and a failing macro both give 1, and the log text asks the user to
            ' switch the macro option off.
            fkt_RunMacro = 1
        End Try

    End Function

    ''' <summary>
    ''' Adds sPath to Excel's trusted locations under HKEY_CURRENT_USER. Returns 2 when no Office
    ''' version in the probed range has a Trusted Locations key, 1 on error, and 0 both when the
    ''' entry is added and when it already exists.
    ''' </summary>
    Public Function fkt_TrustedLocationAdd(ByVal sPath As String, Optional ByVal sDescription As String = "") As Integer
10:
        Dim sCurrentProc As New System.Text.StringBuilder

20:
        sCurrentProc.Append("mod_function_EXCEL.fkt_TrustedLocationAdd").AppendLine

30:
        sCurrentProc.Append(sPath).AppendLine

40:
        sCurrentProc.Append(sDescription).AppendLine

50:
        Try

60:
            Dim sBaseKey As String = ""

70:
            Dim sTrustedFunctionsKey As String = ""

80:


90:


100:
            Dim i As Integer
            Dim j As Integer
            Dim sTrustedLocation As String
            Dim bAlreadyExist As Boolean = False
110:
            Dim bOfficeFound As Boolean = False


            'Search for the correct Excel key.
120:
            ' Office versions 11 through 18 are probed in ascending order. The first one that has
            ' the key wins, and sBaseKey keeps that path for the scan below.
            For i = 11 To 18

130:
                sBaseKey = "Software\Microsoft\Office\" & i.ToString & ".0\Excel\Security\Trusted Locations"

140:
                If clsReg.DoesKeyExist(cls_NGSRegistry.ERegistryPossibleRoots.HKEY_CURRENT_USER, sBaseKey) Then
150:
                    bOfficeFound = True
160:
                    Exit For
                End If
180:

            Next

190:
            If Not bOfficeFound Then

200:
                ' 2 tells the caller that no matching Excel installation was found in the
                ' registry.
                fkt_TrustedLocationAdd = 2
                Exit Function

            End If
220:

            'The Path to add ends with a backslash.
            sPath = clsFU.AddBackSlash(sPath)

230:
            ' The scan walks Location0, Location1, and so on. It stops at the first missing number
            ' or at an entry whose Path already equals sPath. For example, if Location0 and
            ' Location1 exist and Location2 does not, the loop ends with sTrustedFunctionsKey
            ' naming Location2.
            j = 0
240:
            Do

250:
                sTrustedFunctionsKey = sBaseKey & "\Location" & j.ToString

260:
                If clsReg.DoesKeyExist(cls_NGSRegistry.ERegistryPossibleRoots.HKEY_CURRENT_USER, sTrustedFunctionsKey) Then

270:
                    sTrustedLocation = clsReg.QueryValue(cls_NGSRegistry.ERegistryPossibleRoots.HKEY_CURRENT_USER, sTrustedFunctionsKey, "Path", "")
280:
                    If sTrustedLocation = sPath Then
290:
                        bAlreadyExist = True
300:
                        Exit Do
                    End If
320:

                End If

330:
                ' j moves on, but sTrustedFunctionsKey still names the key just tested, so the
                ' Until test checks that key and not the next one.
                j = j + 1

340:
            Loop Until Not clsReg.DoesKeyExist(cls_NGSRegistry.ERegistryPossibleRoots.HKEY_CURRENT_USER, sTrustedFunctionsKey)
350:
            ' A new entry takes the first free number, the key where the scan stopped. When a
            ' match was found, nothing is written.
            If False = bAlreadyExist Then
360:
                clsReg.CreateKey(cls_NGSRegistry.ERegistryPossibleRoots.HKEY_CURRENT_USER, sTrustedFunctionsKey)
370:
                clsReg.CreateValue(cls_NGSRegistry.ERegistryPossibleRoots.HKEY_CURRENT_USER, sTrustedFunctionsKey, "Description", "AdvancedReport Project: " & sDescription)
380:
                ' AllowSubFolders set to 1 also trusts the folders below sPath.
                clsReg.CreateValue(cls_NGSRegistry.ERegistryPossibleRoots.HKEY_CURRENT_USER, sTrustedFunctionsKey, "AllowSubFolders", 1)
390:
                clsReg.CreateValue(cls_NGSRegistry.ERegistryPossibleRoots.HKEY_CURRENT_USER, sTrustedFunctionsKey, "Path", sPath)
400:
            End If

410:
        Catch ex As Exception
420:
            sCurrentProc.Append("Error line: " & Err.Erl).AppendLine
430:
            sCurrentProc.Append(ex.ToString()).AppendLine
440:
            clsLog.Eventlog(sCurrentProc, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, False)
450:
            fkt_TrustedLocationAdd = 1
            Exit Function
        End Try

470:
        fkt_TrustedLocationAdd = 0

    End Function

    ''' <summary>
    ''' Removes the trusted-location entries whose Path equals sPath with a trailing backslash.
    ''' Return codes match fkt_TrustedLocationAdd: 2 when no version key is found, 1 on error, and 0
    ''' otherwise, including when nothing matched.
    ''' </summary>
    Public Function fkt_TrustedLocationDelete(ByVal sPath As String) As Integer
10:
        Dim sCurrentProc As New System.Text.StringBuilder

20:
        sCurrentProc.Append("mod_function_EXCEL.fkt_TrustedLocationDelete").AppendLine

30:
        sCurrentProc.Append(sPath).AppendLine

40:
        Try

50:
            Dim sBaseKey As String = ""

60:
            Dim sTrustedFunctionsKey As String = ""

70:


80:


90:
            Dim bAlreadyExist As Boolean = False
100:
            Dim bOfficeFound As Boolean = False


            'Search for the correct Excel key.
110:
            ' Same version probe as fkt_TrustedLocationAdd, so both routines work on the same
            ' Office version's key.
            For i = 11 To 18

120:
                sBaseKey = "Software\Microsoft\Office\" & i.ToString & ".0\Excel\Security\Trusted Locations"

130:
                If clsReg.DoesKeyExist(cls_NGSRegistry.ERegistryPossibleRoots.HKEY_CURRENT_USER, sBaseKey) Then
140:
                    bOfficeFound = True
150:
                    Exit For
                End If

170:
            Next

180:
            If Not bOfficeFound Then
190:
                fkt_TrustedLocationDelete = 2
                Exit Function
            End If

210:
            ' bKeyExist holds the result for the current j. Loop While stops after the first
            ' missing number.
            Dim j As Integer = 0
            Dim bKeyExist As Boolean

220:
            Do

230:
                sTrustedFunctionsKey = sBaseKey & "\Location" & j.ToString

240:
                bKeyExist = clsReg.DoesKeyExist(cls_NGSRegistry.ERegistryPossibleRoots.HKEY_CURRENT_USER, sTrustedFunctionsKey)
                If bKeyExist Then
250:
                    ' This deletes each LocationN key from Location0 up to the first missing
                    ' number whose Path matches sPath. Entries after a gap in the numbering are kept.
                    If clsReg.QueryValue(cls_NGSRegistry.ERegistryPossibleRoots.HKEY_CURRENT_USER, sTrustedFunctionsKey, "Path", "") = clsFU.AddBackSlash(sPath) Then
                        clsReg.DeleteKey(cls_NGSRegistry.ERegistryPossibleRoots.HKEY_CURRENT_USER, sTrustedFunctionsKey, True)
                    End If
260:
                End If

270:
                ' Deleted keys are not renumbered. A later call that reaches a deleted number
                ' stops there and does not see the entries above it.
                j = j + 1

280:
            Loop While bKeyExist

290:
        Catch ex As Exception
300:
            sCurrentProc.Append("Error line: " & Err.Erl).AppendLine
310:
            sCurrentProc.Append(ex.ToString()).AppendLine
320:
            clsLog.Eventlog(sCurrentProc, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
330:
            fkt_TrustedLocationDelete = 1
            Exit Function
        End Try
350:
        fkt_TrustedLocationDelete = 0

    End Function

    ''' <summary>
    ''' Prints the workbook, or the sheets listed in gl_sPrintpage, on sPrinterName by making it the
    ''' system default printer for the duration of the print. Returns 0 or 1, or the PDF export's
    ''' result.
    ''' </summary>
    Public Function fkt_printout(ByRef ExcelApp As Excel.Application, _
                                 ByRef ExcelWBk As Excel.Workbook, _
                                 ByRef ExcelWS As Excel.Worksheet, _
                                 ByRef sPrinterName As String, _
                                 ByRef sToPrintedFile As String) As Integer

        ' Please let's use the clsPrinter for handling the
        ' Printer Device.

10:
        Dim sCurrentProc As New System.Text.StringBuilder

20:
        sCurrentProc.Append("mod_function_Excel.fkt_printout").AppendLine

30:
        sCurrentProc.Append("sPrinterName:" & sPrinterName).AppendLine

40:
        sCurrentProc.Append("sToPrintedFile:" & sToPrintedFile).AppendLine

50:

60:
        Try
70:
            ' This printer name is a marker that routes to the PDF export. Its result, 0 or 10, is
            ' returned unchanged. The project editor offers it as "EXCEL-PDF-FILE"; the NetOffice
            ' print tests it the same way.
            If sPrinterName.Contains("EXCEL-PDF-FILE") Then
                '----------------------------
80:
                Dim iResult As Integer
                iResult = SaveWorksheetAsPDF(ExcelApp, _
                                             ExcelWBk, _
                                             ExcelWS, _
                                             sToPrintedFile)

90:
                fkt_printout = iResult
                Exit Function
            End If

110:
            Dim sOrgPrinter As String
            ' The current default is kept so the Finally block can restore it after printing.
            sOrgPrinter = clsPrinter.GetDefaultSystemPrinter

120:

130:

140:

150:

160:
            ' sToPrintedFile is ByRef, so in print-only mode the caller's variable becomes "...".
            If gl_bOptionOnlyPrintNotSave Then sToPrintedFile = "..."

170:
            sCurrentProc.Append("DeviceNameactuel:" & sOrgPrinter).AppendLine

180:
            Dim sPrinter As String = sPrinterName

            Try
190:
            ' If switching the printer fails, only a warning is logged, and printing goes to
            ' whatever printer is still the default.
            If clsPrinter.SetDefaultSystemPrinter1(sPrinter) = False Then
200:
                Dim sMsg As String = sPrinter & " has failed to be set as the default printer."
                clsLog.Eventlog(sMsg, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Warning)
210:
            End If

220:
            If gl_sPrintpage.Length > 0 Then
230:
                ' gl_sPrintpage is a list separated by "|". A numeric entry is a sheet index and
                ' anything else a sheet name. An empty entry is skipped. For example,
                ' "1|Summary|" prints sheet 1, then Summary.
                Dim svPrintpage() As String = gl_sPrintpage.Split("|")
240:
                For i = 0 To UBound(svPrintpage)

250:
                    If IsNumeric(svPrintpage(i)) Then
260:
                        sCurrentProc.Append("Print Sheet " & i.ToString).AppendLine
270:
                        ' A numeric entry is converted with CShort and used as a sheet index.
                        ' Selecting the sheet makes it ActiveSheet, so the PrintOut further down
                        ' prints just that sheet.
                        ExcelWBk.Sheets(CShort(svPrintpage(i))).Select
280:
                    Else
290:
                        If Len(svPrintpage(i)) > 0 Then
300:
                            sCurrentProc.Append("Print Sheet" & svPrintpage(i)).AppendLine
310:
                            ExcelWBk.Sheets(svPrintpage(i)).Select
320:
                        End If
330:
                    End If

340:
                    If Len(svPrintpage(i)) > 0 Then ExcelWBk.ActiveSheet.PrintOut()
350:
                Next
360:
            Else
370:

                ' With no page list, the whole workbook is printed.
                ExcelWBk.PrintOut()

380:
            End If

            Finally
390:
            ' The restore always runs, and its own errors are swallowed. An exception from
            ' printing therefore still reaches the outer Catch after the original printer is back.
            Try
400:
                If clsPrinter.SetDefaultSystemPrinter1(sOrgPrinter) = False Then
410:
                    Dim sMsg As String = sOrgPrinter & " has failed to be set as the default printer."
420:
                End If
430:
            Catch ex As Exception
440:
            End Try
            End Try
450:
460:
            ' 0 is set only after printing has finished and the default printer has been restored.
            fkt_printout = 0


        Catch ex As Exception
480:
            sCurrentProc.Append("Error line: " & Err.Erl).AppendLine
490:
            sCurrentProc.Append(ex.ToString()).AppendLine
500:
            clsLog.Eventlog(sCurrentProc, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
510:
            ' 1 covers every printing error. PDF export errors come back through the early return
            ' instead.
            fkt_printout = 1
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' Exports the listed sheets, or the whole workbook, as a single PDF at sPathAndFilename.
    ''' Returns 0, or 10 after a logged error.
    ''' </summary>
    Private Function SaveWorksheetAsPDF(ByRef ExcelApp As Excel.Application, _
                                        ByRef ExcelWBk As Excel.Workbook, _
                                        ByRef ExcelWS As Excel.Worksheet, _
                                        ByRef sPathAndFilename As String) As Integer

10:
        Dim sCurrentProc As New System.Text.StringBuilder

20:
        sCurrentProc.Append("mod_function_Excel.SaveWorksheetAsPDF").AppendLine

30:
        sCurrentProc.Append("sPathAndFilename" & sPathAndFilename).AppendLine
40:
        Try

50:
60:
            Dim arrPrintPage() As String
            Dim i As Integer
            Dim bFirstSheet As Boolean = True
            Dim typ As Excel.XlFixedFormatType = Excel.XlFixedFormatType.xlTypePDF
            Dim Qual As Excel.XlFixedFormatQuality = Excel.XlFixedFormatQuality.xlQualityStandard

70:
            If gl_sPrintpage.Length > 0 Then
80:
                arrPrintPage = gl_sPrintpage.Split("|")
90:
                For i = 0 To UBound(arrPrintPage)

100:
                    If IsNumeric(arrPrintPage(i)) Then
110:

                        ' ExcelWS is ByRef, so the caller's worksheet variable ends up holding the
                        ' last sheet in the list.
                        ExcelWS = DirectCast(ExcelWBk.Sheets(CShort(arrPrintPage(i))), Excel.Worksheet)
120:
                    Else
130:
                        If Len(arrPrintPage(i)) > 0 Then
140:
                            ExcelWS = DirectCast(ExcelWBk.Sheets(arrPrintPage(i)), Excel.Worksheet)
150:
                        End If
160:
                    End If

170:
                    ' Every listed sheet is added to the selection, and the selection is exported
                    ' once to sPathAndFilename. Arguments: standard quality, document properties
                    ' included, print areas honoured, starting at page 1, no viewer opened.
                    ExcelWS.Select(bFirstSheet)
                    ' The first Select replaces the current selection and later ones extend it.
                    ' With "2|3", sheet 2 is selected alone and then sheet 3 is added. An empty
                    ' entry selects the sheet ExcelWS already holds again.
                    bFirstSheet = False
180:
                Next
                DirectCast(ExcelWBk.ActiveSheet, Excel.Worksheet).ExportAsFixedFormat(typ, sPathAndFilename, Qual, True, False, 1, , False)
190:
            Else
200:
                ' Without a page list the whole workbook is exported, with the same settings as
                ' the sheet export above.
                ExcelWBk.ExportAsFixedFormat(typ, sPathAndFilename, Qual, True, False, 1, , False)
210:
            End If
            SaveWorksheetAsPDF = 0

        Catch ex As Exception
230:
            sCurrentProc.Append("Error line: " & Err.Erl).AppendLine
240:
            sCurrentProc.Append(ex.ToString()).AppendLine
250:
            clsLog.Eventlog(sCurrentProc, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
            ' 10 is distinct from the 1 used elsewhere, so fkt_printout's caller can tell a failed
            ' PDF export from a failed print.
            SaveWorksheetAsPDF = 10
            Exit Function
        End Try
    End Function

End Module
