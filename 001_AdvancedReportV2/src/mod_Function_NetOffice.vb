' Decides the output file format, protects the sheets, runs a workbook macro, and prints or
' exports to PDF for an Excel workbook driven through NetOffice. The format choice is left in the
' shared globals gl_sFileExtStr and gl_iFileFormatNum, and the print and PDF paths read the page
' list from gl_sPrintpage. The globals gl_bOptionOnlyPrintNotSave skip every Save and mark
' print-only output. Each function records progress in iRefForErl, logs any exception through
' clsLog, and reports failure by its return value rather than by throwing. A print request whose
' printer name contains EXCEL-PDF-FILE is handed to the private PDF export.
Imports NetOffice.ExcelApi
Imports yadvdata
Imports yadvlic
Imports System.Text

Module mod_Function_NetOffice
    ''' <summary>
    ''' Returns the chosen extension with a leading dot and leaves the matching format number in
    ''' gl_iFileFormatNum. On an exception it logs and returns whatever gl_sFileExtStr holds at that
    ''' moment, which may be a value set earlier.
    ''' </summary>
    Public Function fkt_GetExcelFileFormat_NetOffice(ByRef ExcelAppNO As NetOffice.ExcelApi.Application,
                                                     ByRef ExcelWBk As NetOffice.ExcelApi.Workbook,
                                                     ByRef ExcelWS As NetOffice.ExcelApi.Worksheet,
                                                     Optional ByVal sFile As String = "",
                                                     Optional ByVal bRunMacro As Boolean = False) As String
        ' Progress marker that is updated before each step.
        Dim iRefForErl = 10
        Dim sbLogDetails As StringBuilder
        sbLogDetails = New StringBuilder

        iRefForErl = 20 : sbLogDetails.Append("mod_convertexcelmain.fkt_GetExcelFileFormat_NetOffice").AppendLine()
        iRefForErl = 30 : sbLogDetails.Append(sFile).AppendLine()
        iRefForErl = 40
        Try
            iRefForErl = 50
            If Len(sFile) > 0 Then
                iRefForErl = 60
                ' The dot is prepended here, so "Report.XLSM" gives ".XLSM", which the lower-cased
                ' Select maps to 52 while the returned text keeps its own case.
                gl_sFileExtStr = "." & clsFU.GetFileExtension(sFile)
                iRefForErl = 70
                '***************************************************************************************
                'Add here the defined file formats from Application form
                Select Case gl_sFileExtStr.ToLower
                    Case ".xlsx"
                        gl_iFileFormatNum = 51
                        iRefForErl = 80
                    Case ".xlsm"
                        gl_iFileFormatNum = 52
                        iRefForErl = 90
                    Case ".xls"
                        gl_iFileFormatNum = 56
                        iRefForErl = 100
                    Case ".xlsb"
                        gl_iFileFormatNum = 50
                        iRefForErl = 110
                    ' Any other extension, for example ".csv", gets 52 but keeps its own extension
                    ' string.
                    Case Else
                        gl_iFileFormatNum = 52
                        iRefForErl = 120
                End Select
                iRefForErl = 130
            Else
                ' With no file name the default is .xlsx with 51.
                iRefForErl = 140
                gl_sFileExtStr = ".xlsx"
                iRefForErl = 150
                gl_iFileFormatNum = 51
                iRefForErl = 160
            End If
            iRefForErl = 170
            ' The comparison is case-sensitive, so only a lower-case ".xlsx" (including the
            ' empty-name default) is switched to .xlsm with 52 when a macro is to run.
            If bRunMacro = True And gl_sFileExtStr = ".xlsx" Then
                iRefForErl = 180
                gl_sFileExtStr = ".xlsm"
                iRefForErl = 190
                gl_iFileFormatNum = 52
                iRefForErl = 200
            End If
            iRefForErl = 210
            Try
                iRefForErl = 220
                ' Val reads the leading number of the version text, so "16.0" gives 16.
                gl_iExcelVersion = Val(ExcelAppNO.Version)
                iRefForErl = 230
            Catch ex As Exception
                iRefForErl = 240
                ' If the Version property cannot be read, a new Excel instance is created, and
                ' because the parameter is ByRef the caller's variable now points to it.
                ExcelAppNO = Nothing
                iRefForErl = 250
                ExcelAppNO = CreateObject("Excel.Application")
                iRefForErl = 260
                gl_iExcelVersion = Val(ExcelAppNO.Version)
                iRefForErl = 270
            End Try
            iRefForErl = 280 : sbLogDetails.Append(sFile).AppendLine()

            iRefForErl = 290
            ' Versions below 12 force ".xls" with -4143, overriding every earlier choice,
            ' including the macro switch.
            If gl_iExcelVersion < 12 Then
                iRefForErl = 300
                gl_sFileExtStr = ".xls"
                iRefForErl = 310
                gl_iFileFormatNum = -4143
                iRefForErl = 320
            End If
            iRefForErl = 330
        Catch ex As Exception
            ' Err.Erl is logged here, while iRefForErl itself is not written to the log.
            iRefForErl = 340 : sbLogDetails.Append("Error line: " & Err.Erl).AppendLine()
            iRefForErl = 350 : sbLogDetails.Append(ex.ToString).AppendLine()
            iRefForErl = 360 : clsLog.Eventlog(sbLogDetails, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
            iRefForErl = 370
        End Try
        iRefForErl = 380
        Return gl_sFileExtStr
    End Function

    ''' <summary>
    ''' Sets a write password and content protection on the active workbook, then saves it. Returns
    ''' 0 on success and 1 after logging an exception, in which case the sheets handled before the
    ''' failure stay protected.
    ''' </summary>
    Public Function fkt_ProcforEverySheet_NetOffice(ByRef ExcelAppNO As NetOffice.ExcelApi.Application,
                                                   ByRef ExcelWBk As NetOffice.ExcelApi.Workbook,
                                                   ByRef ExcelWS As NetOffice.ExcelApi.Worksheet,
                                                   ByVal sPassword As String) As Integer
        Dim iRefForErl As Integer = 10
        Dim sbLogDetails As StringBuilder
        sbLogDetails = New StringBuilder

        iRefForErl = 20 : sbLogDetails.Append("mod_function_EXCEL.fkt_ProcforEverySheet_NetOffice").AppendLine()

        iRefForErl = 30
        Try
            iRefForErl = 40
            Dim copytimeaxes_k As Integer = 0
            iRefForErl = 50
            ' An empty password is replaced by a fixed default, so protection is always applied
            ' with some password.
            If sPassword.Length = 0 Then sPassword = "<password>"
            iRefForErl = 60
            ' Only the first 15 characters are kept, so a 20-character password is cut to its
            ' first 15.
            If sPassword.Length > 15 Then sPassword = sPassword.Substring(0, 15)
            iRefForErl = 70
            ' The write password is set only when the workbook is not already write-reserved.
            If ExcelAppNO.ActiveWorkbook.WriteReserved = False Then
                iRefForErl = 80
                ExcelAppNO.ActiveWorkbook.WritePassword = sPassword
                iRefForErl = 90
            End If
            iRefForErl = 100
            ' The count comes from ExcelAppNO.Application.Sheets, and each sheet is reached
            ' through ExcelAppNO.Sheets, so the sheets of the active workbook are walked.
            For copytimeaxes_k = 1 To ExcelAppNO.Application.Sheets.Count
                iRefForErl = 110
                ' Only sheets whose Visible equals -1 are selected and protected, and every other
                ' sheet is skipped.
                If ExcelAppNO.Sheets(copytimeaxes_k).Visible = -1 Then
                    iRefForErl = 120
                    ' The sheet must be selected first because Protect is called on ActiveSheet.
                    ExcelAppNO.Sheets(copytimeaxes_k).Select()
                    iRefForErl = 130
                    ExcelAppNO.ActiveSheet.Protect(Password:=sPassword,
                                                   DrawingObjects:=True, Contents:=True,
                                                   Scenarios:=True)
                    iRefForErl = 140
                End If
                iRefForErl = 150
            Next
            iRefForErl = 160
            ' The save goes to ExcelWBk, not to ActiveWorkbook, and it is skipped in print-only
            ' mode.
            If gl_bOptionOnlyPrintNotSave = False Then ExcelWBk.Save()
            iRefForErl = 170
        Catch ex As Exception
            iRefForErl = 180 : sbLogDetails.Append("Error line: " & Err.Erl).AppendLine()
            iRefForErl = 190 : sbLogDetails.Append(ex.ToString).AppendLine()
            iRefForErl = 200 : clsLog.Eventlog(sbLogDetails, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
            iRefForErl = 210
            Return 1
        End Try
        iRefForErl = 230
        Return 0
    End Function

    ''' <summary>
    ''' Runs the workbook macro AdvancedReport and saves afterwards. Returns 0, or 1 after logging
    ''' when the macro is missing or raises an error.
    ''' </summary>
    Public Function fkt_RunMacro_NetOffice(ByRef ExcelAppNO As NetOffice.ExcelApi.Application,
                                           ByRef ExcelWBk As NetOffice.ExcelApi.Workbook,
                                           ByRef ExcelWS As NetOffice.ExcelApi.Worksheet,
                                           ByRef sTargetFile As String) As Integer
        Dim iRefForErl = 10
        Dim sbLogDetails As StringBuilder
        sbLogDetails = New StringBuilder

        iRefForErl = 20 : sbLogDetails.Append("mod_convertexcelmain.fkt_RunMacro_NetOffice").AppendLine()
        iRefForErl = 30
        Try
            iRefForErl = 35
            ' GetFileExtension is compared without a dot, and the test is case-sensitive, so only
            ' a lower-case "xlsx" target skips the macro and any other extension runs it.
            If clsFU.GetFileExtension(sTargetFile) <> "xlsx" Then
                iRefForErl = 40
                ExcelAppNO.Run("AdvancedReport")
                iRefForErl = 45
                If gl_bOptionOnlyPrintNotSave = False Then ExcelWBk.Save()
                iRefForErl = 46
            End If
            iRefForErl = 50

            Return 0

        Catch ex As Exception
            iRefForErl = 70 : sbLogDetails.Append("--------------------------------------------------------------------------------------").AppendLine()
            iRefForErl = 80 : sbLogDetails.Append("There is no Macro >AdvancedReport< in your active Workbook implemented!!").AppendLine()
            iRefForErl = 82 : sbLogDetails.Append("Or the Macro returned an Error!!!").AppendLine()
            iRefForErl = 90 : sbLogDetails.Append("PLEASE uncheck the >Run Macro AdvancedReport< checkbox in your project configuration!!").AppendLine()
            iRefForErl = 100 : sbLogDetails.Append("--------------------------------------------------------------------------------------").AppendLine()
            iRefForErl = 110 : sbLogDetails.Append("Error line: " & Err.Erl).AppendLine()
            iRefForErl = 120 : sbLogDetails.Append(ex.ToString).AppendLine()
            ' Unlike the other handlers, this one passes False as the last Eventlog argument.
            iRefForErl = 130 : clsLog.Eventlog(sbLogDetails, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, False)
            iRefForErl = 140
            Return 1
        End Try
    End Function

    ''' <summary>
    ''' Prints the selected sheets to a named printer by making it the system default for the
    ''' duration of the print. Returns 0 on success and 1 on an exception, while a PDF request
    ''' returns the export result, which is 0 or 10.
    ''' </summary>
    Public Function fkt_printout_NetOffice(ByRef ExcelAppNO As NetOffice.ExcelApi.Application,
                                           ByRef ExcelWBk As NetOffice.ExcelApi.Workbook,
                                           ByRef ExcelWS As NetOffice.ExcelApi.Worksheet,
                                           ByRef sPrinterName As String, ByRef sToPrintedFile As String) As Integer

        Dim iRefForErl As Integer = 10
        Dim sbLogDetails As StringBuilder
        sbLogDetails = New StringBuilder

        iRefForErl = 20 : sbLogDetails.Append("mod_function_Excel.fkt_printout_NetOffice").AppendLine()
        iRefForErl = 30 : sbLogDetails.Append("sPrinterName:" & sPrinterName).AppendLine()
        iRefForErl = 40 : sbLogDetails.Append("sToPrintedFile:" & sToPrintedFile).AppendLine()
        iRefForErl = 50
        Dim iResult As Integer
        iRefForErl = 60

        Try
            iRefForErl = 70
            ' The printer name only has to contain the marker, so the whole name is not matched.
            If sPrinterName.Contains("EXCEL-PDF-FILE") Then
                iRefForErl = 80
                iResult = fkt_SaveWorksheetAsPDF_NetOffice(ExcelAppNO, ExcelWBk, ExcelWS, sToPrintedFile)
                iRefForErl = 90
                Return iResult

            Else
                iRefForErl = 110
                ' The current default printer is remembered here so the Finally block can restore
                ' it.
                Dim sDeviceName As String = clsPrinter.GetDefaultSystemPrinter
                iRefForErl = 120

                iRefForErl = 130

                iRefForErl = 140


                iRefForErl = 150


                iRefForErl = 160
                ' Because the parameter is ByRef, the caller's file name becomes "..." in
                ' print-only mode, and that value reaches only the caller and not the print job.
                If gl_bOptionOnlyPrintNotSave Then sToPrintedFile = "..."
                iRefForErl = 170 : sbLogDetails.Append("DeviceNameactuel:" & sDeviceName).AppendLine()
                iRefForErl = 180
                Dim sPrint As String = sPrinterName
                iRefForErl = 190
                Dim sResult As String


                Try
                ' A failure to switch the default is only logged as a warning, and printing then
                ' goes to whatever printer is still the default.
                If clsPrinter.SetDefaultSystemPrinter1(sPrint) = False Then
                    iRefForErl = 200
                    sResult = sPrint & " has failed to be set as the default printer."
                    clsLog.Eventlog(sResult, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Warning)
                    iRefForErl = 210
                End If
                iRefForErl = 220
                If gl_sPrintpage.Length > 0 Then
                    iRefForErl = 230
                    ' gl_sPrintpage is a pipe-separated list, so "2|Summary" prints sheet 2 and
                    ' then the sheet named Summary, each as its own print job.
                    Dim aPrintpage As String() = gl_sPrintpage.Split("|"c)
                    iRefForErl = 240
                    Dim ipage As Integer
                    For ipage = 0 To UBound(aPrintpage)
                        iRefForErl = 250
                        ' Numeric entries select by index through a Short, so a number beyond the
                        ' Short range throws, and the Catch returns 1. The log line records the
                        ' entry's position in the list, not the sheet number.
                        If IsNumeric(aPrintpage(ipage)) Then
                            iRefForErl = 260 : sbLogDetails.Append("Print Sheet " & ipage.ToString).AppendLine()
                            iRefForErl = 270 : ExcelWBk.Sheets(CType(aPrintpage(ipage), Short)).Select()

                            iRefForErl = 280
                        Else
                            iRefForErl = 290
                            If Len(aPrintpage(ipage)) > 0 Then
                                iRefForErl = 300 : sbLogDetails.Append("Print Sheet" & aPrintpage(ipage)).AppendLine()
                                ' Non-numeric entries are used as sheet names, and a name that
                                ' matches no sheet throws into the outer Catch.
                                iRefForErl = 310 : ExcelWBk.Sheets(aPrintpage(ipage)).Select()
                                iRefForErl = 320
                            End If
                            iRefForErl = 330
                        End If
                        ' An empty entry prints nothing, so "1|" prints sheet 1 once.
                        iRefForErl = 340 : If Len(aPrintpage(ipage)) > 0 Then ExcelWBk.ActiveSheet.PrintOut()
                        iRefForErl = 350
                    Next
                    iRefForErl = 360
                Else
                    ' With no page list the whole workbook is printed in one job.
                    iRefForErl = 370 : ExcelWBk.PrintOut()
                    iRefForErl = 380
                End If
                Finally
                iRefForErl = 390
                ' A failure to restore the default printer is swallowed, so the result stays 0. An
                ' exception thrown while printing still restores the default printer first.
                Try
                    iRefForErl = 400
                    ' The default printer is restored here, and the result of that restore is not
                    ' logged.
                    If clsPrinter.SetDefaultSystemPrinter1(sDeviceName) = False Then
                        iRefForErl = 410
                        sResult = sDeviceName & " has failed to be set as the default printer."
                        iRefForErl = 420
                    End If
                    iRefForErl = 430
                Catch ex As Exception
                    iRefForErl = 440
                    'Don´t break the program skip the break makes trouble with super visor !!!!
                    'even if the program does not run through 430 continue....
                End Try
                End Try
                iRefForErl = 450
            End If
            iRefForErl = 460
            ' 0 is returned even when the requested printer could not be set as default.
            Return 0
        Catch ex As Exception
            iRefForErl = 480 : sbLogDetails.Append("Error line: " & Err.Erl).AppendLine()
            iRefForErl = 490 : sbLogDetails.Append(ex.ToString).AppendLine()
            iRefForErl = 500 : clsLog.Eventlog(sbLogDetails, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
            iRefForErl = 510
            Return 1
        End Try
    End Function


    ''' <summary>
    ''' Exports the listed sheets, or the whole workbook when gl_sPrintpage is empty, to one
    ''' fixed-format file. Returns 0 on success and 10 after logging a failure.
    ''' </summary>
    Private Function fkt_SaveWorksheetAsPDF_NetOffice(ByRef ExcelAppNO As NetOffice.ExcelApi.Application,
                                           ByRef ExcelWBk As NetOffice.ExcelApi.Workbook,
                                           ByRef ExcelWS As NetOffice.ExcelApi.Worksheet,
                                           ByRef sPathAndFilename As String) As Integer

        Dim iRefForErl As Integer = 10
        Dim sbLogDetails As StringBuilder
        sbLogDetails = New StringBuilder

        iRefForErl = 20 : sbLogDetails.Append("mod_function_Excel.fkt_SaveWorksheetAsPDF_NetOffice").AppendLine()
        iRefForErl = 30 : sbLogDetails.Append("sPathAndFilename" & sPathAndFilename).AppendLine()
        iRefForErl = 40

        Try
            iRefForErl = 50

            iRefForErl = 60
            Dim aPrintpage As String()
            Dim ipage As Integer
            Dim bFirstSheet As Boolean = True

            ' Assigning Nothing gives both enum variables their zero member, and that value is
            ' what the export calls receive as type and quality.
            Dim iType As NetOffice.ExcelApi.Enums.XlFixedFormatType = Nothing
            Dim iQuality As NetOffice.ExcelApi.Enums.XlFixedFormatQuality = Nothing

            iRefForErl = 70
            If gl_sPrintpage.Length > 0 Then
                iRefForErl = 80
                aPrintpage = gl_sPrintpage.Split("|"c)
                iRefForErl = 90
                ' If the first entry is empty, ExcelWS is still the sheet the caller passed in,
                ' and that sheet is what gets selected.
                For ipage = 0 To UBound(aPrintpage)
                    iRefForErl = 100
                    If IsNumeric(aPrintpage(ipage)) Then
                        iRefForErl = 110
                        ' ExcelWS is ByRef, so the caller's variable ends up on the last exported
                        ' sheet. An empty entry leaves ExcelWS unchanged.
                        ExcelWS = ExcelWBk.Sheets(CType(aPrintpage(ipage), Short))
                        iRefForErl = 120
                    Else
                        iRefForErl = 130
                        If Len(aPrintpage(ipage)) > 0 Then
                            iRefForErl = 140
                            ExcelWS = ExcelWBk.Sheets(aPrintpage(ipage))
                            iRefForErl = 150
                        End If
                        iRefForErl = 160
                    End If
                    iRefForErl = 170
                    ' Every listed sheet is added to the selection, and the selection is exported
                    ' once. The arguments keep document properties, honour print areas, limit
                    ' output to pages 1 to 60 and do not open the file afterwards.
                    ExcelWS.Select(bFirstSheet)
                    bFirstSheet = False
                    iRefForErl = 180
                Next
                ' ExportAsFixedFormat is called on ActiveSheet after the loop, while all listed
                ' sheets are still selected.
                DirectCast(ExcelWBk.ActiveSheet, NetOffice.ExcelApi.Worksheet).ExportAsFixedFormat(iType, sPathAndFilename, iQuality, True, False, 1, 60, False)
                iRefForErl = 190
            Else
                iRefForErl = 200
                ' Without a page list the whole workbook is exported with the same options.
                ExcelWBk.ExportAsFixedFormat(iType, sPathAndFilename, iQuality, True, False, 1, 60, False)
                iRefForErl = 210
            End If

            Return 0

        Catch ex As Exception
            iRefForErl = 230 : sbLogDetails.Append("Error line: " & Err.Erl).AppendLine()
            iRefForErl = 240 : sbLogDetails.Append(ex.ToString).AppendLine()
            iRefForErl = 250 : clsLog.Eventlog(sbLogDetails, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
            ' 10 is returned instead of 1, and fkt_printout_NetOffice passes it on unchanged to
            ' its caller.
            Return 10
        End Try
    End Function
End Module
