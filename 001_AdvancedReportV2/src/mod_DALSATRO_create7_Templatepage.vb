''' <summary>
''' Fills the named cells of an Excel report template with test data from global lists, then removes
''' the marker comments from the sheet. sub_insertTemplatedata drives the work. It first has
''' fkt_excelinsertFindFields rebuild gl_ListCellName from the workbook's defined names. It then
''' passes each value with a name part to fkt_excelinsertAdvanced_DALSATRO, which writes the value
''' to every listed name ending in that part. gl_ListCellName is the state these routines share, so
''' the scan must come before any write. Errors are logged through clsLog with Err.Erl, which
''' reports the last numeric line label reached.
''' </summary>
Module mod_DALSATRO_create7_Templatepage

    Public Sub sub_insertTemplatedata(ByRef ExcelApp As Microsoft.Office.Interop.Excel.Application, ByRef ExcelWBk As Microsoft.Office.Interop.Excel.Workbook, ByRef ExcelWS As Microsoft.Office.Interop.Excel.Worksheet, Optional ByRef bDeleteMarker As Boolean = True)
        Dim sbLog As New System.Text.StringBuilder
        sbLog.Append("mod_create7_Templatepage.sub_insertTemplatedata").AppendLine()
10:
        Try
20:
            '---------------------------------------------------
            Dim iColumn As Integer
            Dim sTempValuesString As String
30:
            iColumn = 0
            Dim iTestTemperatur As Integer
40:
            iTestTemperatur = 0
50:
            Call ShowStatus("insert template data...")
60:
            With ExcelApp
70:
                ' Screen redraw stays on only in debug mode, so a normal run fills the sheet
                ' without repainting after each write. Redraw is switched back on at the end of
                ' the With block and again after the Try.
                .Application.ScreenUpdating = AppStatus.Debug
                '-------------------------------
80:
                ' Must run before any insert: it rebuilds gl_ListCellName, which the suffix lookup
                ' in fkt_excelinsertAdvanced_DALSATRO searches; with an empty list nothing is written.
                Call fkt_excelinsertFindFields(ExcelApp, ExcelWBk, ExcelWS)
                '----------------------------
90:
                ' Item 0 is read outside the loop. With an empty gl_ListTestTemperatur this line
                ' raises, and the Catch logs it and skips every write below, including the marker
                ' cleanup.
                sTempValuesString = gl_ListTestTemperatur.Item(iTestTemperatur).TestTemp.ToString
                '--------------------------------------
100:
                ' Joins the temperatures with comma separators: for 20, 50 and 80 the "tempvalues"
                ' cell gets "20, 50, 80".
                For iTestTemperatur = 1 To gl_ListTestTemperatur.Count - 1
110:
                    sTempValuesString = sTempValuesString & ", " & gl_ListTestTemperatur.Item(iTestTemperatur).TestTemp
120:
                Next
130:
                Call fkt_excelinsertAdvanced_DALSATRO(ExcelApp, ExcelWBk, ExcelWS, "tempvalues", sTempValuesString)
140:
                Call ShowStatus("insert template data [header]...")
150:
                For Each ObjectFieldText In gl_ListFieldText
160:
                    ' The name part is "textfield" plus the field number, so FieldNo 3 fills names
                    ' ending in "textfield3".
                    Call fkt_excelinsertAdvanced_DALSATRO(ExcelApp, ExcelWBk, ExcelWS, "textfield" & ObjectFieldText.FieldNo.ToString, ObjectFieldText.Text)
170:
                Next
180:
                Call ShowStatus("insert template data [comments]...")
190:
                For Each ObjectCommentText In gl_ListCommentText
200:
                    Call fkt_excelinsertAdvanced_DALSATRO(ExcelApp, ExcelWBk, ExcelWS, "comment" & ObjectCommentText.No.ToString, ObjectCommentText.Text)
210:
                Next
                'application data
220:
                ' Cell names are 1-based: item 0 fills "temp1", "high1" and so on.
                ' gl_ListDALSATROResults is read with the same index and needs at least as many
                ' entries.
                For iTestTemperatur = 0 To gl_ListTestTemperatur.Count - 1
                    '-------------
230:
                    iColumn = iTestTemperatur + 1
240:
                    Call ShowStatus("insert template data [" & gl_ListTestTemperatur.Item(iTestTemperatur).TestTemp.ToString & "]...")
250:
                    Call fkt_excelinsertAdvanced_DALSATRO(ExcelApp _
                                                     , ExcelWBk _
                                                     , ExcelWS _
                                                     , "temp" & iColumn.ToString _
                                                     , gl_ListTestTemperatur.Item(iTestTemperatur).TestTemp)

260:
                    ' The uniformity is written as text with a "+/- " prefix, so 0.5 appears as
                    ' "+/- 0.5".
                    Call fkt_excelinsertAdvanced_DALSATRO(ExcelApp _
                                                     , ExcelWBk _
                                                     , ExcelWS _
                                                     , "uniformity" & iColumn.ToString _
                                                     , "+/- " & gl_ListTestTemperatur.Item(iTestTemperatur).Uniformity)

270:
                    ' The "result" and "passfailcomplete" names both receive sPassFailcomplete, so
                    ' the overall verdict can appear in either place in a template.
                    Call fkt_excelinsertAdvanced_DALSATRO(ExcelApp _
                                                     , ExcelWBk _
                                                     , ExcelWS _
                                                     , "result" & iColumn.ToString _
                                                     , gl_ListDALSATROResults(iTestTemperatur).sPassFailcomplete)
280:
                    Call fkt_excelinsertAdvanced_DALSATRO(ExcelApp _
                                                     , ExcelWBk _
                                                     , ExcelWS _
                                                     , "high" & iColumn.ToString _
                                                     , gl_ListDALSATROResults(iTestTemperatur).dMaxValue)

290:
                    Call fkt_excelinsertAdvanced_DALSATRO(ExcelApp _
                                                     , ExcelWBk _
                                                     , ExcelWS _
                                                     , "low" & iColumn.ToString _
                                                     , gl_ListDALSATROResults(iTestTemperatur).dMinValue)

300:
                    Call fkt_excelinsertAdvanced_DALSATRO(ExcelApp _
                                                     , ExcelWBk _
                                                     , ExcelWS _
                                                     , "over" & iColumn.ToString _
                                                     , gl_ListDALSATROResults(iTestTemperatur).dOverShotHighValue)

310:
                    Call fkt_excelinsertAdvanced_DALSATRO(ExcelApp _
                                                     , ExcelWBk _
                                                     , ExcelWS _
                                                     , "controllersetpoint" & iColumn.ToString _
                                                     , gl_ListTestTemperatur.Item(iTestTemperatur).Contrtemp)

320:
                    Call fkt_excelinsertAdvanced_DALSATRO(ExcelApp _
                                                     , ExcelWBk _
                                                     , ExcelWS _
                                                     , "passfailmin" & iColumn.ToString _
                                                     , gl_ListDALSATROResults(iTestTemperatur).sPassFailMin)
330:
                    Call fkt_excelinsertAdvanced_DALSATRO(ExcelApp _
                                                     , ExcelWBk _
                                                     , ExcelWS _
                                                     , "passfailmax" & iColumn.ToString _
                                                     , gl_ListDALSATROResults(iTestTemperatur).sPassFailMax)
340:
                    Call fkt_excelinsertAdvanced_DALSATRO(ExcelApp _
                                                     , ExcelWBk _
                                                     , ExcelWS _
                                                     , "passfailover" & iColumn.ToString _
                                                     , gl_ListDALSATROResults(iTestTemperatur).sPassFailOver)
350:
                    Call fkt_excelinsertAdvanced_DALSATRO(ExcelApp _
                                                     , ExcelWBk _
                                                     , ExcelWS _
                                                     , "passfailcomplete" & iColumn.ToString _
                                                     , gl_ListDALSATROResults(iTestTemperatur).sPassFailcomplete)
360:
                Next
370:
                ' Written once for the whole report, not once per temperature.
                Call fkt_excelinsertAdvanced_DALSATRO(ExcelApp _
                                     , ExcelWBk _
                                     , ExcelWS _
                                     , "stabilityperiod" _
                                     , gl_iStabilityperiod.ToString)
810:
                ' This loop runs over gl_ListCorretionData's own length, independent of the
                ' temperature count, and only reuses iTestTemperatur as an index. Numbering again
                ' starts at 1: "serialno1", "channelname1", "channelno1".
                For iTestTemperatur = 0 To gl_ListCorretionData.Count - 1
                    '-------------
820:
                    iColumn = iTestTemperatur + 1
830:
                    Call fkt_excelinsertAdvanced_DALSATRO(ExcelApp _
                                                     , ExcelWBk _
                                                     , ExcelWS _
                                                     , "serialno" & iColumn.ToString.Trim _
                                                     , gl_ListCorretionData.Item(iTestTemperatur).TCSerialNo)

840:
                    Call fkt_excelinsertAdvanced_DALSATRO(ExcelApp _
                                                     , ExcelWBk _
                                                     , ExcelWS _
                                                     , "channelname" & iColumn.ToString.Trim _
                                                     , gl_ListCorretionData.Item(iTestTemperatur).ChannelName)
850:
                    Call fkt_excelinsertAdvanced_DALSATRO(ExcelApp _
                                                     , ExcelWBk _
                                                     , ExcelWS _
                                                     , "channelno" & iColumn.ToString.Trim _
                                                     , gl_ListCorretionData.Item(iTestTemperatur).ChannelNo)

860:
                Next

380:
                .Application.ScreenUpdating = True
390:
                ' Leaves the first sheet of the workbook selected.
                .Sheets(1).Select()
400:
            End With
410:
            ' Each write already deletes the comment on its target cell, because the insert
            ' function's bDeleteMarker defaults to True. This sweep also removes markers on cells
            ' whose value was blank, since blank values return before touching the sheet. In debug
            ' mode every marker is kept.
            If AppStatus.Debug = False And bDeleteMarker = True Then
                Call sub_cleartemplate(ExcelApp, ExcelWBk, ExcelWS)
            End If
        Catch ex As Exception
            sbLog.Append("Error line: " & Err.Erl.ToString()).AppendLine()
            sbLog.Append(ex.ToString()).AppendLine()
            clsLog.Eventlog(sbLog, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
        End Try
460:
        ' Placed after the Try, so redraw is restored even when the Catch has run.
        ExcelApp.Application.ScreenUpdating = True
    End Sub

    ''' <summary>
    ''' Returns True unless an unexpected error is logged. It locates cells in one of two ways. With
    ''' lOffsetRow above 0, the exact name is an anchor cell. Otherwise the value goes to every name
    ''' in gl_ListCellName that ends in sCellNamePart.
    ''' </summary>
    Public Function fkt_excelinsertAdvanced_DALSATRO(ByRef ExcelApp As Microsoft.Office.Interop.Excel.Application _
                                                , ByRef ExcelWBk As Microsoft.Office.Interop.Excel.Workbook _
                                                , ByRef ExcelWS As Microsoft.Office.Interop.Excel.Worksheet _
                                                , ByRef sCellNamePart As String _
                                                , ByRef vValue As Object _
                                                , Optional ByRef lOffsetRow As Integer = 0 _
                                                , Optional ByRef lOffsetCol As Integer = 0 _
                                                , Optional ByRef bDeleteMarker As Boolean = True _
                                                ) As Boolean
10:
        Dim sbLog As New System.Text.StringBuilder
20:
        sbLog.Append("mod_create7_Templatepage.fkt_excelinsertAdvanced_DALSATRO").AppendLine()
30:
        Try
40:
50:
60:
            ' A Nothing or blank value, or a Nothing or blank name part, returns True without
            ' touching the sheet, so the cell's old content and its marker comment remain.
            If IsNothing(vValue) Then Return True
70:
            If vValue.ToString.Trim.Length = 0 Then Return True

80:
            If IsNothing(sCellNamePart) Then Return True
90:
            If sCellNamePart.Trim.Length = 0 Then Return True
            Dim iRow As Object
            Dim iColumn As Object
            Dim i As Integer

100:
            With ExcelApp
110:
                ' Example: a name anchored at row 5, column 3, with lOffsetRow 2 and lOffsetCol 1,
                ' writes to row 6, column 4. An lOffsetRow of 1 stays on the anchor row.
                If lOffsetRow > 0 Then
120:
                    iRow = .Range(sCellNamePart).Row + lOffsetRow - 1
130:
                    iColumn = .Range(sCellNamePart).Column + lOffsetCol
140:
                    .Cells(iRow, iColumn) = vValue
150:
                    If bDeleteMarker Then
160:
                        ' Only this branch moves the active cell to the written cell.
                        .Cells(iRow, iColumn).Activate()
170:
                        Try                             'Delete current remark 
180:
                            ' Any failure here, such as a cell that has no comment, is ignored so
                            ' the written value still counts as a success.
                            .Cells(iRow, iColumn).Cells.comment.Delete()
190:
                        Catch ex2 As Exception
200:
                        End Try
                        'Marker removed
210:
                    End If
220:
                Else
230:
                    ' Case-insensitive suffix comparison with no early exit, so each match is
                    ' written. The part "temp1" fills both "TEMP1" and "xtemp1". lOffsetCol has no
                    ' effect in this branch.
                    For i = 0 To gl_ListCellName.Count - 1
240:
                        ' The list comes from fkt_excelinsertFindFields; if it has not run, the
                        ' list may be empty and nothing is written.
                        If UCase(Right$(gl_ListCellName.Item(i).CellName, Len(sCellNamePart))) = UCase(sCellNamePart) Then
250:
                            .Range(gl_ListCellName.Item(i).CellName).Value = vValue
260:
                            If bDeleteMarker Then
270:
                                Try                              'Delete current remark
280:
                                    .Range(gl_ListCellName.Item(i).CellName).Cells.Comment.Delete()
290:
                                Catch ex2 As Exception
300:
                                End Try
                                'Marker removed
310:
                            End If
320:
                        End If
330:
                    Next
340:
                End If
350:
            End With
360:
        Catch ex As Exception
370:
            ' Error 91 is not logged, and execution falls through to the final True. Other errors
            ' are logged with the name part and value, and the function returns False.
            If Err.Number <> 91 Then                'Ausnahme: Object variable or With-block variable not set 
380:
                sbLog.Append("Error line: " & Err.Erl.ToString()).AppendLine()
390:
                sbLog.Append("Error Number: " & Err.Number.ToString()).AppendLine()
400:
                sbLog.Append("Error CellNamePart: >" & sCellNamePart & "<").AppendLine()
410:
                sbLog.Append("Error Value: >" & vValue.ToString & "<").AppendLine()
420:
                sbLog.Append(ex.ToString()).AppendLine()
430:
                clsLog.Eventlog(sbLog, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
440:
                fkt_excelinsertAdvanced_DALSATRO = False
                Exit Function
            End If
460:
        End Try
470:
        fkt_excelinsertAdvanced_DALSATRO = True
    End Function


    ''' <summary>
    ''' Rebuilds gl_ListCellName from ActiveWorkbook.Names, not from the ExcelWBk argument, storing
    ''' each name with the row and column of its range. It returns False only when the outer block
    ''' fails. A failure on a single name is logged, and the loop moves on.
    ''' </summary>
    Public Function fkt_excelinsertFindFields(ByRef ExcelApp As Microsoft.Office.Interop.Excel.Application _
                                              , ByRef ExcelWBk As Microsoft.Office.Interop.Excel.Workbook _
                                              , ByRef ExcelWS As Microsoft.Office.Interop.Excel.Worksheet) As Boolean

        Dim sCellNamePart As String
10:
        Dim sbLog As New System.Text.StringBuilder
20:
        sbLog.Append("mod_create7_Templatepage.fkt_excelinsertFindFields").AppendLine()
30:
        Dim ListCellNameSaver As ListCellName
40:
        Dim r As Microsoft.Office.Interop.Excel.Range  'Representer Range
        Dim ListCellNameFound As ListCellName
        Try
50:
60:
70:
            ' Emptied first, so names from a previously processed workbook cannot match the later
            ' suffix searches.
            gl_ListCellName.Clear()

80:
            With ExcelApp
90:

100:
110:
                For Each objName In .ActiveWorkbook.Names
120:
                    Try
130:
                        sCellNamePart = objName.name.ToString
140:
                        ' The duplicate test relies on Find returning an entry whose CellName is
                        ' Nothing when no stored name matches. Only the first occurrence of a name
                        ' is added.
                        ListCellNameFound = gl_ListCellName.Find(Function(y) y.CellName = sCellNamePart)
150:
                        If IsNothing(ListCellNameFound.CellName) Then                 'search back mark in Excel
160:
                            ' Reset so no row or column carries over from the previous name.
                            ListCellNameSaver = Nothing
170:
                            ListCellNameSaver.CellName = sCellNamePart
180:
                            ' A name whose reference is not a plain range raises here. The inner
                            ' Catch logs it, and that name is skipped.
                            r = .Range(sCellNamePart)
190:
                            ListCellNameSaver.Row = r.Row
200:
                            ListCellNameSaver.Column = r.Column
210:
                            gl_ListCellName.Add(ListCellNameSaver)
220:
                        End If
230:
                    Catch ex2 As Exception
240:
                        sbLog.Append("Error line: " & Err.Erl.ToString()).AppendLine()
250:
                        sbLog.Append("Error CellNamePart: >" & sCellNamePart & "<").AppendLine()
260:
                        sbLog.Append(ex2.ToString()).AppendLine()
270:
                        clsLog.Eventlog(sbLog, cls_Nlog.EventFunction.Events4ProgramFunction, EventLogEntryType.Error, False)
                        ' Cleared after each logged failure, so every entry holds one name. Later
                        ' entries also lose the header line added before the loop.
                        sbLog.Clear()
290:
                    End Try
300:
                Next
310:
            End With
320:
            fkt_excelinsertFindFields = True
        Catch ex As Exception
340:
            sbLog.Append("Error line: " & Err.Erl.ToString()).AppendLine()
350:
            sbLog.Append("Error CellNamePart: >" & sCellNamePart & "<").AppendLine()
360:
            sbLog.Append(ex.ToString()).AppendLine()
370:
            clsLog.Eventlog(sbLog, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, False)
380:
            fkt_excelinsertFindFields = False
        End Try

    End Function

    ''' <summary>
    ''' Works on ExcelApp's active sheet rather than on the ExcelWS argument, removing every comment
    ''' on it.
    ''' </summary>
    Public Sub sub_cleartemplate(ByRef ExcelApp As Microsoft.Office.Interop.Excel.Application, ByRef ExcelWBk As Microsoft.Office.Interop.Excel.Workbook, ByRef ExcelWS As Microsoft.Office.Interop.Excel.Worksheet)
        Dim sbLog As New System.Text.StringBuilder
        sbLog.Append("mod_create7_Templatepage.sub_cleartemplate").AppendLine()
        Try
            'Clear remarks on all cells
            ExcelApp.Cells.Select()
            ExcelApp.Selection.ClearComments()
            ' Reselects A1 so the sheet is left with a single selected cell instead of the whole
            ' grid.
            ExcelApp.Range("A1").Select()
        Catch ex As Exception
            sbLog.Append("Error line: " & Err.Erl.ToString()).AppendLine()
            sbLog.Append(ex.ToString()).AppendLine()
            clsLog.Eventlog(sbLog, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
        End Try

    End Sub

End Module
