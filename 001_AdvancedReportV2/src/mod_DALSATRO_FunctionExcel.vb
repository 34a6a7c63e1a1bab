' Helper routines that drive an Excel instance through COM interop to finish report workbooks.
' They protect each visible sheet and set up its printing, draw table borders, find cells by
' defined names, copy defined names to another sheet, turn column numbers into letters, and export
' to PDF. Almost every routine works on Excel's current state (ActiveWorkbook, ActiveSheet,
' Selection, Names) rather than on the Workbook and Worksheet arguments, so the caller must select
' or activate the target first. Most failures are logged through clsLog with the Err.Erl line
' label instead of being raised, but a few routines have no handler and let exceptions reach the
' caller.
Imports System.Reflection
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports ExcelApi = Microsoft.Office.Interop.Excel
Imports Microsoft.Win32
Imports Microsoft.Office.Interop.Excel.Constants
Imports Microsoft.Office.Interop.Excel.XlLineStyle
Imports Microsoft.Office.Interop.Excel.XlBorderWeight
Imports Microsoft.Office.Interop.Excel.XlBordersIndex
Imports Microsoft.Office.Interop.Excel.XlSheetVisibility

Module mod_DALSATRO_FunctionExcel
    ''' <summary>
    ''' Shared alignment values for the whole module; they are Public fields, not Const, so any code
    ''' can reassign them at run time.
    ''' </summary>
    Public xlTop As Integer = -4160
    Public xlCenter As Integer = -4108
    Public xlBottom As Integer = -4107
    Public xlLeft As Integer = -4131
    Public xlRight As Integer = -4152

    ''' <summary>
    ''' Walks the sheets by index from 1 to Sheets.Count. It selects each visible sheet so that
    ''' sub_printSheetsetup, which only touches ActiveSheet, formats that sheet, then stamps the
    ''' workbook Author once the loop ends.
    ''' </summary>
    Sub sub_ProcforEverySheet(ByRef ExcelApp As Application, ByRef ExcelWBk As Workbook, ByRef ExcelWS As Worksheet)
        'proc for every Sheet
        Dim iCntSheet As Integer = 0
        Dim sPasswort As String

        With ExcelApp
            sPasswort = "<sheet-protection-password>"
            For iCntSheet = 1 To .Application.Sheets.Count
                ' Hidden and very hidden sheets fail this test, so they are neither protected nor
                ' page-formatted.
                If .Sheets(iCntSheet).Visible = xlSheetVisible Then
                    .Sheets(iCntSheet).Select()
                    ' The positional arguments are the password, then DrawingObjects and Contents,
                    ' both set to True.
                    .ActiveSheet.Protect(sPasswort, True, True)
                    'if not graph in the END DATA and PLOT sheet, then proc and save
                    If UCase(Right(.ActiveSheet.name, 6)) <> "_GRAPH" AndAlso UCase(Right(.ActiveSheet.name, 5)) <> "_DATA" Then
                        ' Sheets ending in _CC1 also skip page setup because this branch is empty;
                        ' only the other visible sheets reach sub_printSheetsetup.
                        If UCase(Right(.ActiveSheet.name, 4)) = "_CC1" Then
                        Else
                            sub_printSheetsetup(ExcelApp, ExcelWBk, ExcelWS)
                        End If
                    End If
                End If
            Next iCntSheet
            'adding the Author properties
            .ActiveWorkbook.Author = "(c) by Welbetor Deutschland GmbH"
        End With
    End Sub

    ''' <summary>
    ''' Formats ActiveSheet.PageSetup, not ExcelWS. It clears the print area and builds footers in
    ''' 8-point font (&amp;8): the left one holds an optional date (&amp;D) and gl_sFooter, the
    ''' right one an optional file name (&amp;F) and the page "&amp;P / &amp;N". Each footer has its
    ''' own Try, so a failure is logged and the margins still get set. An integer title row wins
    ''' over the string, so 3 gives Rows(3).Address() = "$3:$3". Zoom False with FitToPagesWide 1
    ''' and FitToPagesTall 50 fits the width to one page and allows up to 50 pages down.
    ''' </summary>
    Sub sub_printSheetsetup(ByRef ExcelApp As Application, ByRef ExcelWBk As Workbook, ByRef ExcelWS As Worksheet, Optional ByRef dy_sPrintTitleRows As String = "", Optional ByRef dy_iPrintTitleRows As Integer = 0)
10:     Dim sbLog As New Text.StringBuilder
20:     sbLog.Append("mod_FunctionExcel.sub_printSheetsetup").AppendLine()
30:     Try
40:         Dim xlObj As Application = ExcelApp

50:         xlObj.Application.ScreenUpdating = False

            'turn off PrintArea
60:         xlObj.ActiveSheet.PageSetup.PrintArea = ""
70:         With xlObj.ActiveSheet.PageSetup
80:             Try
90:                 If gl_bFooterDate = True Then
100:                    .LeftFooter = "&8&D" & vbCr & gl_sFooter
110:
                    Else
120:                    .LeftFooter = "&8" & vbCr & gl_sFooter
130:
                    End If
140:
                Catch exp As Exception
150:                sbLog.Append("Error line: " & Err.Erl).AppendLine()
160:                sbLog.Append(exp.ToString).AppendLine()
170:                clsLog.Eventlog(sbLog, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, False)
180:
                End Try
190:            Try
200:                If gl_bFooterFilename = True Then
210:                    .RightFooter = "&8&F   " & Translate("msgPage", "") & " &P / &N" & vbCr & "&8© Welbetor; DALSATROReport "
220:
                    Else
230:                    .RightFooter = "&8" & Translate("msgPage", "") & " &P / &N" & vbCr & "&8© Welbetor; DALSATROReport "
240:
                    End If
250:
                Catch exp As Exception
260:                sbLog.Append("Error line: " & Err.Erl).AppendLine()
270:                sbLog.Append(exp.ToString).AppendLine()
280:                clsLog.Eventlog(sbLog, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, False)
290:
                End Try
300:            .LeftMargin = .application.CentimetersToPoints(1.3)
310:            .RightMargin = .application.CentimetersToPoints(1.3)
320:            .TopMargin = .application.CentimetersToPoints(1.3)
330:            .BottomMargin = .application.CentimetersToPoints(2.3)
340:            .HeaderMargin = .application.CentimetersToPoints(1)
350:            .FooterMargin = .application.CentimetersToPoints(1.3)
360:            .PrintGridlines = False
370:            .CenterHorizontally = False
380:            .CenterVertically = False

390:            If dy_iPrintTitleRows > 0 OrElse dy_sPrintTitleRows.Length > 0 Then
400:                If dy_iPrintTitleRows > 0 Then
410:                    .PrintTitleRows = ExcelApp.ActiveSheet.Rows(dy_iPrintTitleRows).Address()
420:
                    Else
430:                    .PrintTitleRows = dy_sPrintTitleRows
440:
                    End If
450:
                End If
470:            .FirstPageNumber = ExcelApi.Constants.xlAutomatic
480:            .Order = XlOrder.xlDownThenOver
490:            .BlackAndWhite = False
500:            .Zoom = False
510:            .FitToPagesWide = 1
520:            .FitToPagesTall = 50
530:
            End With
540:        xlObj.Application.ScreenUpdating = True
550:        xlObj = Nothing
560:
        Catch exp As Exception
570:        sbLog.Append("Error line: " & Err.Erl).AppendLine()
580:        sbLog.Append(exp.ToString).AppendLine()
590:        clsLog.Eventlog(sbLog, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, False)
600:
        End Try
    End Sub

    ''' <summary>
    ''' Exports the whole ActiveWorkbook, not just ExcelWS, as a standard-quality PDF. The
    ''' positional flags mean IncludeDocProperties True, IgnorePrintAreas False and OpenAfterPublish
    ''' True, so pages follow each sheet's page setup. The result is 0 on success; on any exception
    ''' it logs and returns 10.
    ''' </summary>
    Function fkt_SaveWorksheetAsPDF_DALSATRO(ByRef ExcelApp As Application, ByRef ExcelWBk As Workbook, ByRef ExcelWS As Worksheet, ByRef sPathAndFilename As String) As Integer
10:     Dim sbLog As New Text.StringBuilder
20:     sbLog.Append("mod_convertexcelmain.fkt_SaveWorksheetAsPDF_DALSATRO").AppendLine()
30:     sbLog.Append("sPathAndFilename" & sPathAndFilename).AppendLine()
40:     Try
70:         Dim PDFidentifier As XlFixedFormatType = XlFixedFormatType.xlTypePDF
80:         Dim QualityIdentifier As XlFixedFormatQuality = XlFixedFormatQuality.xlQualityStandard
90:         CType(ExcelApp.ActiveWorkbook, ExcelApi.Workbook).ExportAsFixedFormat(PDFidentifier, sPathAndFilename, QualityIdentifier, True, False, Missing.Value, Missing.Value, True, Missing.Value)
100:        Return 0
        Catch exp As Exception
120:        sbLog.Append("Error line: " & Err.Erl).AppendLine()
130:        sbLog.Append(exp.ToString).AppendLine()
140:        clsLog.Eventlog(sbLog, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
            'CONVERSION error, failed in Excel 
150:        Return 10
        End Try

    End Function


    ''' <summary>
    ''' Formats whatever range Excel currently has selected. It removes diagonal lines, gives the
    ''' four outer edges a medium line and the inner grid thin lines, and uses automatic colour
    ''' throughout. Any exception is logged and the sub returns normally.
    ''' </summary>
    Sub sub_format(ByRef ExcelApp As Application, ByRef ExcelWBk As Workbook, ByRef ExcelWS As Worksheet)
        'this will do a general formatting fo the tables.
10:     Dim sbLog As New Text.StringBuilder
20:     sbLog.Append("mod_FunctionExcel.sub_format").AppendLine()
30:     Try
40:         Dim xlObj As Application = ExcelApp

            'no diagonal lines needed.
50:         xlObj.Selection.Borders(XlBordersIndex.xlDiagonalDown).LineStyle = xlNone
60:         xlObj.Selection.Borders(XlBordersIndex.xlDiagonalUp).LineStyle = xlNone
70:         With xlObj.Selection.Borders(xlEdgeLeft)
80:             .LineStyle = xlContinuous
90:             .Weight = xlMedium
100:            .ColorIndex = xlAutomatic
110:
            End With
120:        With xlObj.Selection.Borders(xlEdgeTop)
130:            .LineStyle = xlContinuous
140:            .Weight = xlMedium
150:            .ColorIndex = xlAutomatic
160:
            End With
170:        With xlObj.Selection.Borders(xlEdgeBottom)
180:            .LineStyle = xlContinuous
190:            .Weight = xlMedium
200:            .ColorIndex = xlAutomatic
210:
            End With
220:        With xlObj.Selection.Borders(xlEdgeRight)
230:            .LineStyle = xlContinuous
240:            .Weight = xlMedium
250:            .ColorIndex = xlAutomatic
260:
            End With
270:        With xlObj.Selection.Borders(xlInsideVertical)
280:            .LineStyle = xlContinuous
290:            .Weight = xlThin
300:            .ColorIndex = xlAutomatic
310:
            End With
320:        With xlObj.Selection.Borders(xlInsideHorizontal)
330:            .LineStyle = xlContinuous
340:            .Weight = xlThin
350:            .ColorIndex = xlAutomatic
360:
            End With
370:        xlObj = Nothing
380:        Err.Clear()
390:
        Catch exp As Exception
400:        sbLog.Append("Error line: " & Err.Erl).AppendLine()
410:        sbLog.Append(exp.ToString).AppendLine()
420:        clsLog.Eventlog(sbLog, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
430:
        End Try
    End Sub

    ''' <summary>
    ''' The major-version test compares the first two characters of Excel's Version string, so only
    ''' a version starting "12" switches the window to page layout view. Every version gets
    ''' landscape orientation on ActiveSheet.
    ''' </summary>
    Sub chooseheader1(ByRef ExcelApp As Application, ByRef ExcelWBk As Workbook, ByRef ExcelWS As Worksheet)
        With ExcelApp
            .Application.ScreenUpdating = False
            If Left(.Version, 2) = "12" Then
                .ActiveWindow.View = Microsoft.Office.Interop.Excel.XlWindowView.xlPageLayoutView
            End If

            With .ActiveSheet.PageSetup
                .Orientation = XlPageOrientation.xlLandscape
            End With
            .Application.ScreenUpdating = True
        End With
    End Sub

    ''' <summary>
    ''' Finds the row and column of a defined name and hands them back through the ByRef arguments.
    ''' If sCellNamePart is given, it searches the workbook names whose reference points at the
    ''' active sheet, taking the sheet from between "=" and "!". For "='My Sheet'!$B$4" that gives
    ''' "'My Sheet'", then "My Sheet". The first name whose ending matches sCellNamePart, ignoring
    ''' case, replaces sCellName. With bDeleteMarker, it activates the cell and deletes its cell
    ''' comment. The inner Try swallows errors silently, so a failed lookup leaves both positions at
    ''' 1. The result is always True.
    ''' </summary>
    Function fkt_excelchanneldef_DALSATRO(ByRef ExcelApp As Application,
                                    ByRef ExcelWBk As Workbook, ByRef ExcelWS As Worksheet,
                                    ByRef sCellName As String, ByRef lFindRow As Integer,
                                    ByRef lFindCol As Integer,
                                    Optional ByRef sCellNamePart As String = "",
                                    Optional ByRef bDeleteMarker As Boolean = True) As Boolean
10:     Dim sbLog As New Text.StringBuilder
20:     sbLog.Append("mod_FunctionExcel.fkt_excelchanneldef_DALSATRO").AppendLine()
        ' Holds the position of "!" in a name's reference. A value of 1 or less leaves the sheet
        ' to check empty, so no name matches.
        Dim iW As Integer
        Dim name As Object
30:     Dim iFirstMark As Integer, sSheetname As String, sSheetnamecheck As String
        Dim xlObj As Application
        ' This outer handler only logs; errors inside the lookup never reach it because the inner
        ' Try swallows them first.
        Try
40:
50:         'A1 Weg
60:         'Find the first Cell of Q40
70:
            'Q5_C1_CC1
            '=ref(q40)
80:         xlObj = ExcelApp
90:         lFindRow = 1
100:        lFindCol = 1
110:        Try
120:            If Len(sCellNamePart) > 0 Then
130:                sSheetname = xlObj.ActiveSheet.name.ToString
140:                If Left(sSheetname, 1) = "'" Then sSheetname = Mid(sSheetname, 2, Len(sSheetname) - 2)

150:                For Each name In xlObj.ActiveWorkbook.Names
160:                    iW = InStr(1, xlObj.ActiveWorkbook.Names.Item(name.name).Value, "!")
170:                    sSheetnamecheck = If(iW > 1, Mid(xlObj.ActiveWorkbook.Names.Item(name.name).Value, 2, iW - 2), "")
180:                    If Left(sSheetnamecheck, 1) = "'" Then sSheetnamecheck = Mid(sSheetnamecheck, 2, Len(sSheetnamecheck) - 2)
190:                    If sSheetnamecheck = sSheetname Then
                            ' we need to use the name not the value, because value is not clear on same sheetname
200:                        If UCase(Right(name.name.ToString, Len(sCellNamePart))) = UCase(sCellNamePart) Then
210:                            sCellName = name.name.ToString
220:                            Exit For
                            End If
240:
                        End If
250:
                    Next
260:
                End If
270:            lFindRow = xlObj.Range(sCellName).Row
280:            lFindCol = xlObj.Range(sCellName).Column
290:            If bDeleteMarker = True Then
300:                xlObj.Cells(lFindRow, lFindCol).Activate()
310:                xlObj.Cells(lFindRow, lFindCol).Cells().comment.Delete()
320:
                End If
330:
            Catch ex As Exception
340:
            End Try
350:        xlObj = Nothing
360:
        Catch exp As Exception
370:        sbLog.Append("Error line: " & Err.Erl).AppendLine()
380:        sbLog.Append(exp.ToString).AppendLine()
390:        clsLog.Eventlog(sbLog, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
400:
        End Try
410:    Return True

    End Function
    ''' <summary>
    ''' Converts a 1-based column number into letters by recursing on the number of whole 26-blocks.
    ''' For example, 28 gives x = 1, so "A" &amp; Chr(1 + 65) = "AB"; 703 gives x = 27, which maps
    ''' to "AA", plus "A" = "AAA".
    ''' </summary>
    Function GetColumnName(ByRef ExcelApp As Application, ByRef ExcelWBk As Workbook, ByRef ExcelWS As Worksheet, ByRef intSpaltennummer As Integer) As String
        'Returns Spalternbuchstabe zuruck.
        Dim sbLog As New Text.StringBuilder
        sbLog.Append("mod_FunctionExcel.GetColumnName").AppendLine()
        Try
            Dim xlObj As Application = ExcelApp
            Dim x As Integer
            ' Integer division truncates toward zero, so 1 to 26 give x = 0, and 0 also gives x =
            ' 0.
            x = (intSpaltennummer - 1) \ 26

            If x > 0 Then
                Return GetColumnName(ExcelApp, ExcelWBk, ExcelWS, x) & Chr((intSpaltennummer - 1) Mod 26 + 65).ToString()
            Else
                ' Only reached for columns 1 to 26 (26 gives "Z"). An input of 0 returns the
                ' character just before "A".
                Return Chr(intSpaltennummer + 64).ToString()
            End If
        Catch exp As Exception
            sbLog.Append("Error line: " & Err.Erl).AppendLine()
            sbLog.Append(exp.ToString).AppendLine()
            clsLog.Eventlog(sbLog, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
            ' Used when Chr fails, for example on a negative number, after the error has been
            ' logged.
            Return "A"  'Default
        End Try
    End Function
    ''' <summary>
    ''' Builds an A1-style address without a sheet name. For Spalte 3, Columns(3).Address(False,
    ''' False) is "C:C", everything before the colon is kept, and Zeile 5 gives "C5".
    ''' </summary>
    Function Cells2Range(ByRef ExcelApp As Application, ByRef ExcelWBk As Workbook, ByRef ExcelWS As Worksheet, ByRef Zeile As Short, ByRef Spalte As Short) As String
        Dim xlObj As Application = ExcelApp
        Dim sSpalte As String = xlObj.Columns(Spalte).Address(False, False)
        sSpalte = Left(sSpalte, InStr(sSpalte, ":") - 1)
        Cells2Range = sSpalte & CStr(Zeile)
        xlObj = Nothing
    End Function
    'In Excel the user can define "Channel Names for EU SHEET". A Channel Name wit the marker "_C1_CC1" is defined for this.
    Sub sub_copiecellname(ByRef ExcelApp As Application, ByRef ExcelWBk As Workbook, ByRef ExcelWS As Worksheet, ByRef sSourceSheet As String, ByRef sDestinationSheet As String)
        ' Each workbook name is read twice: once for its own name, once for its reference value.
        Dim name As Object
        Dim iW As Integer
        Dim sCellname As String
        Dim sSheetnamecheck As String
        Dim sTargetCellname As String
        Dim sNameValue As String
        Dim sIntCellname As String
        Dim sSheetname As String = sDestinationSheet
        ' With Resume Next, a name whose reference has no "!" makes Mid fail on a negative length.
        ' That name is then skipped by the iW > 0 test.
        On Error Resume Next
        With ExcelApp
            For Each name In .ActiveWorkbook.Names
                sIntCellname = name.name.ToString
                iW = InStr(1, sIntCellname, "!")
                ' Removes a sheet prefix from scoped names, so "Sheet1!Q5_C1_CC1" becomes
                ' "Q5_C1_CC1". A workbook-level name with no "!" stays whole.
                sIntCellname = Mid(sIntCellname, iW + 1, Len(sIntCellname) - iW)

                sNameValue = .ActiveWorkbook.Names.Item(name.name).Value
                iW = InStr(1, sNameValue, "!")
                ' Skips the leading "=" of the reference. This comparison does not strip quotes
                ' around the sheet name, unlike the one in fkt_excelchanneldef_DALSATRO.
                sSheetnamecheck = Mid(sNameValue, 2, iW - 2)

                If iW > 0 AndAlso sSheetnamecheck = sSourceSheet Then
                    sCellname = Mid(sNameValue, iW + 1, Len(sNameValue) - iW)
                    ' For destination "EU1" and name "Q5_C1_CC1", the new name is "XEU1Q5_C1_CC1".
                    sTargetCellname = "X" & Trim(sDestinationSheet) & sIntCellname
                    ' Uses the same cell address as on the source sheet, but on the destination
                    ' sheet. Selecting it leaves that sheet active when the sub returns.
                    .Sheets(sSheetname).Select()
                    .Range(sCellname).Select()
                    .ActiveCell.name = sTargetCellname
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Writes Title, Subject, Keywords and Comments into the active workbook's built-in document
    ''' properties. The licence and version come from the globals gl_sLicenceName and
    ''' gl_sExeVersion. There is no handler, so a COM error goes straight to the caller; otherwise
    ''' the result is True.
    ''' </summary>
    Function fkt_AddSheetBuildInProperties(ByRef ExcelApp As Application, ByRef ExcelWBk As Workbook, ByRef ExcelWS As Worksheet) As Boolean
        Dim tmpObj As Object
        Dim xlObj As Application = ExcelApp
        tmpObj = ExcelApp.ActiveWorkbook.BuiltinDocumentProperties
        tmpObj("Title").Value = "Welbetor DALSATROReport Version 2"
        tmpObj("Subject").Value = "© Welbetor DALSATROReport Version2 /  Licence:" & gl_sLicenceName & "  Version:" & gl_sExeVersion
        tmpObj("Keywords").Value = "Welbetor; Report; DALSATROReport; NADCAP"
        ' Now.Date is turned into text with the current culture's format, so the creation date
        ' looks different on machines with different regional settings.
        tmpObj("Comments").Value = "© Welbetor DALSATROReport Version2" & vbNewLine & "Licence: " & gl_sLicenceName & vbNewLine & "Version: " & gl_sExeVersion & vbNewLine & "Report creation Date: " & Now.Date
        xlObj = Nothing
        Return True

    End Function

End Module
