' Writes report values into an Excel workbook at cells found through workbook-level names, and
' creates that workbook from a template or from scratch. fkt_CreateExcelFileFromTemplate produces
' the target file, and when no template is given it defines names with the adv1 prefix.
' fkt_ExcelFindAllCellName then caches every name of the active workbook in
' gl_ListCellNameDefinition. fkt_excelinsertAdvanced, fkt_CellNameExist and the
' fkt_excelinsertArrayAdvanced overloads search only that cache, by a case-insensitive suffix
' match, so the cache must be rebuilt after names change. fkt_excelinsert and fkt_excelchanneldef
' resolve names in Excel directly, first as given and then as adv<sheet index><name>, while
' fkt_excelinsertfest writes at a fixed row and column. Most writers also delete the written
' cell's comment, and several clear the shared bSetObject flag on error numbers 462 or 424.
Imports System.Text
Imports Excel = Microsoft.Office.Interop.Excel
Imports yadvdata.cls_Nlog
Imports yadvdata.constvar

''' <summary>
''' The module declares no fields of its own; its functions share state through
''' gl_ListCellNameDefinition, bSetObject, gl_sFileExtStr, gl_iFileFormatNum and
''' AppStatus.bDemoVersion.
''' </summary>
Module mod_convertexcelmain

    ''' <summary>
    ''' Writes vValue at the named cell sCellName on ExcelWS, then at adv&lt;n&gt;sCellName on each
    ''' sheet n of the active workbook, deleting any comment there. With lOffsetRow above zero the
    ''' target moves to row+lOffsetRow-1 and column+lOffsetCol, so a name at B5 with offsets 3 and 1
    ''' writes C7; lOffsetCol alone has no effect. The first name that cannot be resolved ends the
    ''' run in the Catch and returns False, and earlier writes stay in place. Because sCellName is
    ''' ByRef, the caller's variable ends up holding the last prefixed name, such as adv2starttime.
    ''' </summary>
    Public Function fkt_excelinsert( _
        ByRef ExcelApp As Excel.Application, _
        ByRef ExcelWBk As Excel.Workbook, _
        ByRef ExcelWS As Excel.Worksheet, _
        ByRef sCellName As String, _
        ByRef vValue As Object, _
        Optional ByRef lOffsetRow As Integer = 0, _
        Optional ByRef lOffsetCol As Integer = 0) As Boolean

10:     Dim sLogText As New StringBuilder
20:     sLogText.Append("mod_convertexcelmain.fkt_excelinsert").AppendLine()
30:     sLogText.Append(sCellName).AppendLine()

50:     Dim iSheetCount As Int16
60:     Dim lFindRow As Object
80:     Dim lFindCol As Object
90:     Dim bFound As Boolean
100:    Dim sWkbName As String = ""
110:    Dim sLastCellName As String = ""
120:    Dim sPrefix As String

40:     Try
130:        bFound = True
140:        sLastCellName = sCellName
150:        sWkbName = ExcelApp.ActiveWorkbook.Name
160:        iSheetCount = ExcelApp.Workbooks(sWkbName).Sheets.Count

            '-------------------------------------------------------------------
            ' Delete comment in actual sheet
            '-------------------------------------------------------------------
170:        With ExcelWS
180:            lFindRow = .Range(sCellName).Row
190:            If bFound = True Then
200:                If lOffsetRow > 0 Then
210:                    lFindRow = .Range(sCellName).Row + lOffsetRow - 1
220:                    lFindCol = .Range(sCellName).Column + lOffsetCol
230:                    .Cells(lFindRow, lFindCol) = vValue
240:                    .Cells(lFindRow, lFindCol).Activate()
260:                    Try
250:                        .Cells(lFindRow, lFindCol).Cells.comment.Delete()
280:                    Catch ex As Exception

290:                    End Try

300:                Else
310:                    .Range(sCellName).Value = vValue
320:                    .Range(sCellName).Activate()
340:                    Try
330:                        .Range(sCellName).Cells.Comment.Delete()
360:                    Catch ex As Exception

370:                    End Try
380:                End If

390:            End If
400:        End With

            '-------------------------------------------------------------------
            ' Delete comment in other sheets
            '-------------------------------------------------------------------
410:        With ExcelApp.ActiveWorkbook
420:            For iSheet As Int16 = 1 To iSheetCount
430:                bFound = True
440:                .Sheets(iSheet).Activate()
                    '-------------------------------------------------------------------------
                    ' dies ist ohne Arraystruktur
                    '-------------------------------------------------------------------------
450:                sPrefix = "adv" & Trim(CStr(iSheet))
460:                sCellName = sPrefix + sLastCellName
470:                lFindRow = .Sheets(iSheet).Range(sCellName).Row
480:                If bFound = True Then
490:                    If lOffsetRow > 0 Then
500:                        lFindRow = .Sheets(iSheet).Range(sCellName).Row + lOffsetRow - 1
510:                        lFindCol = .Sheets(iSheet).Range(sCellName).Column + lOffsetCol
520:                        .Sheets(iSheet).Cells(lFindRow, lFindCol) = vValue
530:                        .Sheets(iSheet).Cells(lFindRow, lFindCol).Activate()
550:                        Try
540:                            .Sheets(iSheet).Cells(lFindRow, lFindCol).Cells.comment.Delete()
570:                        Catch ex As Exception

580:                        End Try

590:                    Else
600:                        .Sheets(iSheet).Range(sCellName).Value = vValue
610:                        .Sheets(iSheet).Range(sCellName).Activate()
630:                        Try
620:                            .Sheets(iSheet).Range(sCellName).Cells.Comment.Delete()
650:                        Catch ex As Exception

660:                        End Try
670:                    End If

680:                End If

690:            Next iSheet
700:        End With

710:        Return True

        Catch ex As Exception
740:        If Err.Number = 462 Or Err.Number = 424 Then
750:            bSetObject = False

760:        ElseIf Err.Number = 1004 Then
770:            If sLastCellName = sCellName Then
780:                bFound = False

800:            Else
810:                bFound = False

830:            End If

840:        Else
850:            bFound = False

870:        End If

880:        Return False
        End Try

    End Function

    ''' <summary>
    ''' Rebuilds gl_ListCellNameDefinition from scratch with one entry per name of the active
    ''' workbook. Each entry records the name's sheet name, sheet index, row, column and absolute
    ''' address, so the cache-based writers can place values without asking Excel to resolve names
    ''' again. Returns True once every name has been visited.
    ''' </summary>
    Public Function fkt_ExcelFindAllCellName( _
        ByRef ExcelApp As Excel.Application, _
        ByRef ExcelWBk As Excel.Workbook, _
        ByRef ExcelWS As Excel.Worksheet) As Boolean

10:
20:
30:
40:     On Error GoTo ErrorHandler

50:     gl_ListCellNameDefinition.Clear()

        ' Late-bound Object, so .name and the members used on it are resolved at run time rather
        ' than through the interop Name type.
        Dim ExelName As Object
        Dim oCellName As CellNameDefinition
60:     With ExcelApp
70:         For Each ExelName In .ActiveWorkbook.Names
75:             oCellName = New CellNameDefinition
80:             oCellName.CellName = ExelName.name
90:             oCellName.SheetName = .Range(ExelName.name).Worksheet.Name
100:            oCellName.SheetNumber = .Range(ExelName.name).Worksheet.Index
110:            oCellName.Row = .Range(ExelName.name).Row
120:            oCellName.Column = .Range(ExelName.name).Column
                ' fkt_excelinsertAdvanced writes to the name's cell through Cell
125:            oCellName.Cell = .Range(ExelName.name).Address
130:            gl_ListCellNameDefinition.Add(oCellName)

140:        Next

150:    End With

160:    Return True

' Resume Next continues at the statement after the failing one, so a name whose range cannot be
' resolved is still added to the cache, with the fields that failed left unset. Only error numbers
' 462 and 424 stop the loop; they clear bSetObject and return False.
ErrorHandler:
170:    If Err.Number = 462 Or Err.Number = 424 Then
180:        bSetObject = False
190:    ElseIf Err.Number = 1004 Then
200:        Resume Next
210:    Else
220:        Resume Next


230:    End If
240:    Return False

    End Function

    ''' <summary>
    ''' Writes vValue into every cached named cell whose name ends with sCellNamePart, ignoring
    ''' case, so fkt_ExcelFindAllCellName must have filled the cache first; no match writes nothing
    ''' yet returns True. A part made of CH, one digit and then a non-digit is also searched in
    ''' zero-padded form, so ch1data looks for both ch1data and ch01data. A vValue of Nothing is
    ''' replaced by vAlternativValue, and since both are ByRef the caller sees the substitute.
    ''' Exceptions, for example from a part under two characters or a bare ch1 reaching Substring,
    ''' are logged and return False by default.
    ''' </summary>
    Public Function fkt_excelinsertAdvanced( _
        ByRef ExcelApp As Excel.Application, _
        ByRef ExcelWBk As Excel.Workbook, _
        ByRef ExcelWS As Excel.Worksheet, _
        ByRef sCellNamePart As String, _
        ByRef vValue As Object, _
        Optional ByRef vAlternativValue As Object = Nothing) As Boolean

        ' Per-match switch, reset to True for each cached name. It is cleared when sCellNamePart
        ' is STARTTIME or ENDTIME (in any case) and the cached name contains ALSTARTTIME or
        ' ALENDTIME, because the suffix test alone would also hit a name like adv1alstarttime.
        ' Matches are addressed by sheet name and stored address, so the write does not depend on
        ' the active sheet. The later Activate and Comment.Delete errors are dropped, since
        ' ClearComments has already removed the comment.
        Dim bFound As Boolean

10:     Dim sLogText As New StringBuilder

20:     sLogText.Append("mod_convertexcelmain.fkt_excelinsertAdvanced").AppendLine()
30:     sLogText.Append(sCellNamePart).AppendLine()

40:     bFound = True

50:     Try

60:         With ExcelApp
70:             Dim name As String = sCellNamePart
80:             Dim oCellName As New CellNameDefinition
90:             Dim listCellNames As New List(Of CellNameDefinition)

                '-------------------------------------------------------------------
                ' This little Hack is for SensorTime-Definitions
                '-------------------------------------------------------------------
100:
110:            If sCellNamePart.Substring(0, 2).ToUpper = "CH" AndAlso IsNumeric(sCellNamePart.Substring(2, 1)) AndAlso Not IsNumeric(sCellNamePart.Substring(3, 1)) Then
120:                name = name & "$" & sCellNamePart.Substring(0, 2) & "0" & sCellNamePart.Substring(2)
130:            End If

140:            Dim at() As String = name.Split("$")
150:            For Each name In at

160:                listCellNames = gl_ListCellNameDefinition.FindAll(Function(c) UCase(Right(c.CellName, name.Length)) = name.ToUpper)

170:                For Each oCellName In listCellNames
180:                    bFound = True
190:                    If (sCellNamePart.ToUpper = "STARTTIME" Or sCellNamePart.ToUpper = "ENDTIME") And sCellNamePart.Length < oCellName.CellName.Length Then
200:                        If (oCellName.CellName.ToUpper.Contains("ALSTARTTIME") OrElse oCellName.CellName.ToUpper.Contains("ALENDTIME")) Then
210:                            bFound = False
220:                        End If
230:                    End If

240:                    If bFound = True Then

250:                        If IsNothing(vValue) Then
260:                            vValue = vAlternativValue
270:                        End If
280:                        ExcelWBk.Worksheets(oCellName.SheetName).Range(oCellName.Cell).Value = vValue
290:                        ExcelWBk.Worksheets(oCellName.SheetName).Range(oCellName.Cell).ClearComments()
                            ' Delete comment 
300:                        Try
310:                            ExcelWBk.Worksheets(oCellName.SheetName).Range(oCellName.Cell).Activate()
320:                            ExcelWBk.Worksheets(oCellName.SheetName).Range(oCellName.CellName).Cells.Comment.Delete()
330:                        Catch ex As Exception

340:                        End Try

350:                    End If

360:                Next
370:            Next
380:        End With

390:        Return True

        Catch ex As Exception
410:        sLogText.AppendFormat("Error line: {0}", Err.Erl.ToString()).AppendLine()
420:        sLogText.Append(ex.ToString).AppendLine()

430:        clsLog.Eventlog(sLogText, EventFunction.Events0Main, EventLogEntryType.Error, True)
440:    End Try

    End Function

    ''' <summary>
    ''' Answers whether any cached name ends with sCellNamePart, ignoring case, using the same
    ''' suffix rule as the writers; starttime is found when only adv2starttime exists. It reads only
    ''' gl_ListCellNameDefinition, so an empty or stale cache gives False.
    ''' </summary>
    Public Function fkt_CellNameExist( _
             ByRef sCellNamePart As String) As Boolean

        ' Copied into a local because Visual Basic lambdas cannot capture ByRef parameters such as
        ' sCellNamePart.
        Dim sSearchName As String = sCellNamePart
        Dim oCellName As New CellNameDefinition
        Dim listCellNames As New List(Of CellNameDefinition)

        ' diese Methode sucht in einer Liste nach meinem CellName 
        listCellNames = gl_ListCellNameDefinition.FindAll(Function(c) UCase(Right(c.CellName, Len(sSearchName))) = UCase(sSearchName))

        If listCellNames.Count = 0 Then
            Return False
        Else
            Return True
        End If

    End Function

#Region "diese Strings werden mit Arrays gefuellt"

    ''' <summary>
    ''' Writes a column of values from vValue, starting at each cached named cell whose name ends
    ''' with sCellNamePart, ignoring case. The height is half the array's element count: a 10-by-2
    ''' array has 20 elements and gives 10 rows. Because the target is one column wide, only the
    ''' array's first column reaches the sheet. This overload writes before deleting the named
    ''' cell's comment. Errors are logged and return False by default, and no match writes nothing
    ''' yet returns True.
    ''' </summary>
    Public Function fkt_excelinsertArrayAdvanced( _
        ByRef ExcelApp As Excel.Application, _
        ByRef ExcelWBk As Excel.Workbook, _
        ByRef ExcelWS As Excel.Worksheet, _
        ByRef sCellNamePart As String, _
        ByRef vValue(,) As String) As Boolean

        ' Top-left row of the target, taken from the cache entry rather than from Excel.
        Dim lRow As Integer
        Dim lCol As Integer

        ' Length counts every element of the two-dimensional array, and the division result is
        ' rounded when stored in this Integer.
        Dim lSize As Integer

        Dim sLogText As New StringBuilder

        ' The header names the function and the searched part, so a logged failure shows which
        ' write it came from.
        sLogText.Append("mod_convertexcelmain.fkt_excelinsertArrayAdvanced").AppendLine()
        sLogText.Append(sCellNamePart).AppendLine()

        ' Any failure, such as a cached sheet index that no longer exists, ends all remaining
        ' writes for this part.
        Try
            '-------------------------------------------------------------------
            ' Done: change sCellNamePart to real listCellNames meistens ist nur eine CellName in der Liste
20:
            ' Aufteilen des Bereichs in Zeilen und Spalten
30:         lSize = vValue.Length / 2
            ' ----------------------------------------------------------------------------------------------------------
            ' hier muss aufgenommen werden in welcher Repertoire der wert vorkommt
            ' ----------------------------------------------------------------------------------------------------------
40:         Dim sSearchName As String = sCellNamePart
50:         Dim oCellNameDefinition As New CellNameDefinition
60:         Dim listCellNames As New List(Of CellNameDefinition)
70:         listCellNames = gl_ListCellNameDefinition.FindAll(Function(c) UCase(Right(c.CellName, Len(sSearchName))) = UCase(sSearchName))
80:         For Each oCellNameDefinition In listCellNames
90:             lRow = oCellNameDefinition.Row
100:            lCol = oCellNameDefinition.Column

110:            With ExcelApp
120:                .Sheets(oCellNameDefinition.SheetNumber).Select()
130:                .Range(.Cells(lRow, lCol), .Cells(lRow, lCol)).Resize(lSize, 1).Value = vValue
140:                .Range(oCellNameDefinition.CellName).Activate()
                    ' The earlier Select matters because unqualified Range and Cells on the
                    ' application act on the active sheet. Comment is Nothing on an uncommented
                    ' cell, so Delete throws and this Try drops it.
                    Try
150:                    .Range(oCellNameDefinition.CellName).Cells.Comment.Delete()
                    Catch ex As Exception

                    End Try

160:            End With
170:        Next

180:        Return True

        Catch ex As Exception
            ' Err.Erl reports the last numeric line label passed, pointing the log at the failing
            ' statement.
            sLogText.AppendFormat("Error line: {0}", Err.Erl.ToString()).AppendLine()
            sLogText.Append(ex.ToString).AppendLine()

            ' Logged as an error event. The Catch has no Return, so the Boolean result falls back
            ' to False.
            clsLog.Eventlog(sLogText, EventFunction.Events0Main, EventLogEntryType.Error, True)
        End Try

    End Function

    ''' <summary>
    ''' Double variant with the same placement: one column of Length/2 rows from each cached named
    ''' cell matching the suffix. Here the comment is deleted before the values are written.
    ''' </summary>
    Public Function fkt_excelinsertArrayAdvanced( _
        ByRef ExcelApp As Excel.Application, _
        ByRef ExcelWBk As Excel.Workbook, _
        ByRef ExcelWS As Excel.Worksheet, _
        ByRef sCellNamePart As String, _
        ByRef vValue(,) As Double) As Boolean

        Dim lRow As Integer
        Dim lCol As Integer

        ' For a 50-by-2 array, Length is 100, so 50 rows are written.
        Dim lSize As Integer

10:     Dim sLogText As New StringBuilder

20:     sLogText.Append("mod_convertexcelmain.fkt_excelinsertArrayAdvanced").AppendLine()
30:     sLogText.Append(sCellNamePart).AppendLine()

40:     Try
            '-------------------------------------------------------------------
            ' Done: change sCellNamePart to real listCellNames meistens ist nur eine CellName in der Liste
50:
            ' Aufteilen des Bereichs in Zeilen und Spalten
60:         lSize = vValue.Length / 2
            ' ----------------------------------------------------------------------------------------------------------
            ' hier muss aufgenommen werden in welcher Repertoire der wert vorkommt
            ' ----------------------------------------------------------------------------------------------------------
70:         Dim sSearchName As String = sCellNamePart
80:         Dim oCellNameDefinition As New CellNameDefinition
90:         Dim listCellNames As New List(Of CellNameDefinition)
100:        listCellNames = gl_ListCellNameDefinition.FindAll(Function(c) UCase(Right(c.CellName, Len(sSearchName))) = UCase(sSearchName))
110:        For Each oCellNameDefinition In listCellNames
120:            lRow = oCellNameDefinition.Row
130:            lCol = oCellNameDefinition.Column

140:            With ExcelApp
150:                .Sheets(oCellNameDefinition.SheetNumber).Select()
160:                .Range(oCellNameDefinition.CellName).Activate()
170:                Try
180:                    .Range(oCellNameDefinition.CellName).Cells.Comment.Delete()
190:                Catch ex As Exception

200:                End Try
210:                .Range(.Cells(lRow, lCol), .Cells(lRow, lCol)).Resize(lSize, 1).Value = vValue

220:            End With
230:        Next

240:        Return True

        Catch ex As Exception
260:        sLogText.AppendFormat("Error line: {0}", Err.Erl.ToString()).AppendLine()
270:        sLogText.Append(ex.ToString).AppendLine()

280:        clsLog.Eventlog(sLogText, EventFunction.Events0Main, EventLogEntryType.Error, True)
290:    End Try

    End Function

    ''' <summary>
    ''' DateTime variant with the same suffix matching, comment deletion before writing, and logging
    ''' of errors.
    ''' </summary>
    Public Function fkt_excelinsertArrayAdvanced( _
        ByRef ExcelApp As Excel.Application, _
        ByRef ExcelWBk As Excel.Workbook, _
        ByRef ExcelWS As Excel.Worksheet, _
        ByRef sCellNamePart As String, _
        ByRef vValue(,) As DateTime) As Boolean

        Dim lRow As Integer
        Dim lCol As Integer

        ' A 3-by-2 array has Length 6, giving 3 rows.
        Dim lSize As Integer

10:     Dim sLogText As New StringBuilder

20:     sLogText.Append("mod_convertexcelmain.fkt_excelinsertArrayAdvanced").AppendLine()
30:     sLogText.Append(sCellNamePart).AppendLine()

40:     Try
            '-------------------------------------------------------------------
            ' Done: change sCellNamePart to real listCellNames meistens ist nur eine CellName in der Liste
50:
            ' Aufteilen des Bereichs in Zeilen und Spalten
60:         lSize = vValue.Length / 2
            ' ----------------------------------------------------------------------------------------------------------
            ' hier muss aufgenommen werden in welcher Repertoire der wert vorkommt
            ' ----------------------------------------------------------------------------------------------------------
70:         Dim sSearchName As String = sCellNamePart
80:         Dim oCellNameDefinition As New CellNameDefinition
90:         Dim listCellNames As New List(Of CellNameDefinition)
100:        listCellNames = gl_ListCellNameDefinition.FindAll(Function(c) UCase(Right(c.CellName, Len(sSearchName))) = UCase(sSearchName))
110:        For Each oCellNameDefinition In listCellNames
120:            lRow = oCellNameDefinition.Row
130:            lCol = oCellNameDefinition.Column

140:            With ExcelApp
150:                .Sheets(oCellNameDefinition.SheetNumber).Select()
160:                .Range(oCellNameDefinition.CellName).Activate()
                    ' A named cell without a comment throws on Delete; the error is dropped so the
                    ' values below are still written.
                    Try
170:                    .Range(oCellNameDefinition.CellName).Cells.Comment.Delete()
                    Catch ex As Exception

                    End Try
180:                .Range(.Cells(lRow, lCol), .Cells(lRow, lCol)).Resize(lSize, 1).Value = vValue

190:            End With
200:        Next

210:        Return True

        Catch ex As Exception
230:        sLogText.AppendFormat("Error line: {0}", Err.Erl.ToString()).AppendLine()
240:        sLogText.Append(ex.ToString).AppendLine()

250:        clsLog.Eventlog(sLogText, EventFunction.Events0Main, EventLogEntryType.Error, True)
260:    End Try

    End Function

#End Region

    ''' <summary>
    ''' Integer variant with the same placement but no Try around the body. An Excel error here goes
    ''' to the caller instead of being logged, and the result is True only when the loop completes.
    ''' </summary>
    Public Function fkt_excelinsertArrayAdvanced( _
        ByRef ExcelApp As Excel.Application, _
        ByRef ExcelWBk As Excel.Workbook, _
        ByRef ExcelWS As Excel.Worksheet, _
        ByRef sCellNamePart As String, _
        ByRef vValue(,) As Integer) As Boolean

        Dim lRow As Integer
        Dim lCol As Integer

        Dim listCellNames As New List(Of CellNameDefinition)

        ' With an odd element count, such as a 3-by-1 array with Length 3, the quotient 1.5 rounds
        ' to 2 rows.
        Dim lSize As Integer


        '-------------------------------------------------------------------
        ' Done: change sCellNamePart to real listCellNames meistens ist nur eine CellName in der Liste

        ' Aufteilen des Bereichs in Zeilen und Spalten
        lSize = vValue.Length / 2
        ' ----------------------------------------------------------------------------------------------------------
        ' hier muss aufgenommen werden in welcher Repertoire der wert vorkommt
        ' ----------------------------------------------------------------------------------------------------------
        Dim sSearchName As String = sCellNamePart
        Dim oCellNameDefinition As New CellNameDefinition
        ' For the search text ch1data, Right takes the last 7 characters of each cached name, so
        ' adv1ch1data and adv3ch1data both match.
        listCellNames = gl_ListCellNameDefinition.FindAll(Function(c) UCase(Right(c.CellName, Len(sSearchName))) = UCase(sSearchName))
        ' Each match is written separately, so a suffix shared by names on several sheets fills
        ' all of them.
        For Each oCellNameDefinition In listCellNames
            lRow = oCellNameDefinition.Row
            lCol = oCellNameDefinition.Column

            With ExcelApp
                ' Selecting the sheet makes it active, which the unqualified Range and Cells below
                ' rely on.
                .Sheets(oCellNameDefinition.SheetNumber).Select()
                .Range(oCellNameDefinition.CellName).Activate()
                ' A missing comment makes Delete throw; that error alone is swallowed.
                Try
180:                .Range(oCellNameDefinition.CellName).Cells.Comment.Delete()
                Catch ex As Exception

                End Try

                ' Range(Cells, Cells) is the single cell at the cached position. Resize extends it
                ' to lSize rows by one column before the array is assigned.
                .Range(.Cells(lRow, lCol), .Cells(lRow, lCol)).Resize(lSize, 1).Value = vValue

            End With
        Next

190:    Return True

    End Function

    ''' <summary>
    ''' Locates sCellName and reports its row, column and sheet through the ByRef parameters,
    ''' deleting the comment at each hit. lFindSheet starts at -1 and becomes 1 when the name
    ''' resolves on ExcelWS. It then becomes n when adv&lt;n&gt;sCellName resolves, which ends the
    ''' search with True. A prefixed name that does not resolve goes to the Catch, which returns
    ''' False with the parameters holding their last values. sCellName is left holding the prefixed
    ''' name.
    ''' </summary>
    Public Function fkt_excelchanneldef( _
        ByRef ExcelApp As Excel.Application, _
        ByRef ExcelWBk As Excel.Workbook, _
        ByRef ExcelWS As Excel.Worksheet, _
        ByRef sCellName As String, _
        ByRef lFindRow As Integer, _
        ByRef lFindCol As Integer, _
        ByRef lFindSheet As Integer) As Boolean

        Dim iSheetCount As Int16
        ' Keeps the unprefixed name, since the loop overwrites the ByRef sCellName with each
        ' prefixed form.
        Dim sLastCellName As String = ""
        Dim sPrefix As String = ""
        Dim sWkbName As String = ""
        ' Cleared when the plain name does not resolve on ExcelWS; lFindSheet then stays -1 and no
        ' comment is deleted on that sheet.
        Dim bFound As Boolean

        Try
20:         bFound = True
30:         lFindSheet = -1
40:         sLastCellName = sCellName
            sWkbName = ExcelApp.ActiveWorkbook.Name
            iSheetCount = ExcelApp.Workbooks(sWkbName).Sheets.Count

            '-------------------------------------------------------------------
            ' Delete comment in actual sheet
            '-------------------------------------------------------------------
70:         With ExcelWS
                ' a name that the sheet does not hold is looked for with its adv<n> prefix below
                Try
                    lFindRow = .Range(sCellName).Row
                Catch ex As Exception
                    bFound = False
                End Try
90:             If bFound = True Then
                    lFindCol = .Range(sCellName).Column
110:                lFindSheet = 1
                    .Cells(lFindRow, lFindCol).Activate()
                    ' Comment is Nothing for an uncommented cell, so Delete throws and the error
                    ' is ignored.
                    Try
                        .Cells(lFindRow, lFindCol).Cells.comment.Delete()
                    Catch ex As Exception

                    End Try

140:            End If
150:        End With

            '-------------------------------------------------------------------
            ' Delete comment in other sheets
            '-------------------------------------------------------------------
            With ExcelApp.ActiveWorkbook
170:            For iSheet As Int16 = 1 To iSheetCount
180:                bFound = True
                    ' Each candidate sheet is activated before its prefixed name is looked up, so
                    ' the sheet left active is the last one visited.
                    .Sheets(iSheet).Activate()
200:                sPrefix = "adv" & Trim(CStr(iSheet))
210:                sCellName = sPrefix + sLastCellName
                    ' A missing adv<n> name raises here and leaves through the Catch, while a
                    ' found one hits Exit For below. Either way the outcome is decided on sheet 1
                    ' with adv1 plus the name.
                    lFindRow = .Sheets(iSheet).Range(sCellName).Row
230:                If bFound = True Then
                        lFindCol = .Sheets(iSheet).Range(sCellName).Column
250:                    lFindSheet = iSheet
                        .Sheets(iSheet).Cells(lFindRow, lFindCol).Activate()
                        Try
                            .Sheets(iSheet).Cells(lFindRow, lFindCol).Cells.comment.Delete()
                        Catch ex As Exception

                        End Try

280:                    If lFindRow > 0 Then Exit For

290:                End If

300:            Next iSheet
310:        End With

320:        Return True

        Catch ex As Exception
340:        If Err.Number = 462 Or Err.Number = 424 Then
350:            bSetObject = False

370:        ElseIf Err.Number = 1004 Then
380:            If sLastCellName = sCellName Then
390:                Err.Clear()
400:                bFound = False
420:            Else
430:                Err.Clear()
440:                bFound = False

460:            End If

470:        Else

490:        End If

500:        Return False
        End Try

    End Function

    ''' <summary>
    ''' Writes vValue at a fixed row and column on sheet vSheet (default 1) of the active workbook,
    ''' with no name lookup and no comment deletion. Offsets work as in fkt_excelinsert: lRow 10,
    ''' lCol 2, lOffsetRow 4 and lOffsetCol 1 write row 13, column 3. Any error returns False, and
    ''' error numbers 462 or 424 also clear bSetObject.
    ''' </summary>
    Public Function fkt_excelinsertfest( _
        ByRef ExcelApp As Excel.Application, _
        ByRef ExcelWBk As Excel.Workbook, _
        ByRef ExcelWS As Excel.Worksheet, _
        ByRef lRow As Integer, _
        ByRef lCol As Integer, _
        ByRef vValue As Object, _
        Optional ByRef lOffsetRow As Integer = 0, _
        Optional ByRef lOffsetCol As Integer = 0, _
        Optional ByRef vSheet As Object = 1) As Boolean

10:     On Error GoTo ErrorHandler
        Dim lNewRow As Object
        Dim lNewCol As Object

20:     If lRow <= 0 Then Exit Function
        ' Exit Function without assigning the result returns False, the Boolean default. The demo
        ' check after this skips rows above 17 but still returns True, so callers see success
        ' either way.
        If vSheet <= 0 Then Exit Function

40:     If AppStatus.bDemoVersion = True And lRow > 17 Then

50:         fkt_excelinsertfest = True
60:         Exit Function
        End If

        ' Targets ExcelApp.ActiveWorkbook, and the chosen sheet is activated before writing.
        With ExcelApp.ActiveWorkbook

            .Sheets(vSheet).Activate()
            '-------------------------------------------------------------------
            ' Add Value
            '-------------------------------------------------------------------
100:        If lOffsetRow > 0 Then
                ' The row offset counts from 1, hence the -1: lOffsetRow 1 keeps lRow.
                lNewRow = lRow + lOffsetRow - 1
                ' The column offset counts from 0 and, like the row offset, is applied only when
                ' lOffsetRow is above zero.
                lNewCol = lCol + lOffsetCol
                ' Assigning to the cell object sets its default Value through late binding.
                .Sheets(vSheet).Cells(lNewRow, lNewCol) = vValue

140:        Else
                .Sheets(vSheet).Cells(lRow, lCol) = vValue

160:        End If

170:    End With

180:    fkt_excelinsertfest = True
190:    Exit Function

' Every runtime error lands here and returns False; only 462 and 424 also clear bSetObject.
ErrorHandler:
200:    If Err.Number = 462 Or Err.Number = 424 Then
210:        bSetObject = False

230:    End If
240:    Return False

    End Function

    ''' <summary>
    ''' Produces the output workbook at sPathName and returns True on success. An empty
    ''' sPathTemplate builds a new workbook with adv1 names and saves it. An .xlt, .xltm or .xltx
    ''' template is used to create a workbook that is then saved. Any other existing file is copied;
    ''' for an .xls file whose extension differs from gl_sFileExtStr, gl_sFileExtStr and
    ''' gl_iFileFormatNum are switched to the .xls values. A missing template returns False. A
    ''' failure is logged, any workbook this call opened is closed unsaved, and False is returned.
    ''' </summary>
    Public Function fkt_CreateExcelFileFromTemplate( _
        ByRef ExcelApp As Excel.Application, _
        ByRef ExcelWBk As Excel.Workbook, _
        ByRef ExcelWS As Excel.Worksheet, _
        ByRef sPathTemplate As String, _
        ByRef sPathName As String) As Boolean

        Dim sLogText As New StringBuilder

        ' The log text carries both paths, so a failed creation can be traced to its files.
        sLogText.Append("mod_convertexcelmain.fkt_CreateExcelFileFromTemplate").AppendLine()
        sLogText.Append("sPathTemplate:" & sPathTemplate).AppendLine()
        sLogText.Append("sPathName:" & sPathName).AppendLine()

10:     Dim sFileName As String
20:     Dim sPathOnly As String
30:     Dim sExt As String
40:     Dim lFindSheet As Int16
60:     Dim sSheetName As String
70:     Dim iCh As Int16
        ' Tracks the workbook opened here so the Catch can close it unsaved. It is reset to
        ' Nothing right after each normal close, so the Catch never closes it a second time.
        Dim oAddedWBk As Excel.Workbook = Nothing

        Try
90:         If sPathTemplate = "" Then
100:            If clsFU.FileExists(sPathName) Then Kill(sPathName)
110:            bSetObject = True
120:            ExcelApp.Visible = False
                ' Events stay off while the workbook is created and saved, so no event handler
                ' runs meanwhile; they are switched back on after the close and in the Catch.
                ExcelApp.EnableEvents = False
130:            ExcelWBk = ExcelApp.Workbooks.Add()
                ' The names added next follow the adv<sheet index><field> pattern expected by
                ' fkt_excelinsert and the suffix search. adv1serialno to adv1validdatacount occupy
                ' B1 to B5, adv1measdate is at A8 and adv1meastime at B8. With lFindSheet 1 the
                ' channel loop adds only adv1ch1name at D7 and adv1ch1data at D8, since the column
                ' is iCh+3.
                oAddedWBk = ExcelWBk
140:            lFindSheet = 1
150:            ExcelApp.ActiveWorkbook.Sheets(1).Activate()
160:            sSheetName = "=" & ExcelApp.ActiveWorkbook.Sheets(1).name & "!"
170:            ExcelApp.ActiveWorkbook.Names.Add(Name:="adv1serialno", RefersToR1C1:=sSheetName & "R1C2")
180:            ExcelApp.ActiveWorkbook.Names.Add(Name:="adv1filename", RefersToR1C1:=sSheetName & "R2C2")
190:            ExcelApp.ActiveWorkbook.Names.Add(Name:="adv1starttime", RefersToR1C1:=sSheetName & "R3C2")
200:            ExcelApp.ActiveWorkbook.Names.Add(Name:="adv1endtime", RefersToR1C1:=sSheetName & "R4C2")
210:            ExcelApp.ActiveWorkbook.Names.Add(Name:="adv1validdatacount", RefersToR1C1:=sSheetName & "R5C2")
220:            ExcelApp.ActiveWorkbook.Names.Add(Name:="adv1measdate", RefersToR1C1:=sSheetName & "R8C1")
230:            ExcelApp.ActiveWorkbook.Names.Add(Name:="adv1meastime", RefersToR1C1:=sSheetName & "R8C2")
240:            ExcelApp.Range("A8:A20000").Select()
250:            ExcelApp.Selection.NumberFormat = "@"
260:            ExcelApp.Range("B8:B20000").Select()
270:            ExcelApp.Selection.NumberFormat = "[$-F400]h:mm:ss AM/PM"
280:            For iCh = 1 To lFindSheet
290:                ExcelApp.ActiveWorkbook.Names.Add(Name:="adv1ch" & CStr(iCh) & "name", RefersToR1C1:=sSheetName & "R7C" & CStr(iCh + 3))
300:                ExcelApp.ActiveWorkbook.Names.Add(Name:="adv1ch" & CStr(iCh) & "data", RefersToR1C1:=sSheetName & "R8C" & CStr(iCh + 3))
310:            Next iCh
320:            ExcelApp.ActiveWorkbook.SaveAs(Filename:=sPathName, FileFormat:=-4143)
                ' Closed without saving because SaveAs has already written the file, and
                ' Wait(5000) runs before True is returned. The caller's ByRef ExcelWBk is left
                ' referring to this closed workbook.
                ExcelWBk.Close(SaveChanges:=False)
                oAddedWBk = Nothing
                ExcelApp.EnableEvents = True
350:            Wait(5000)
360:            Return True
            End If

390:        If clsFU.FileExists(sPathTemplate) = False Then
400:            Return False
            End If

420:
430:        If clsFU.FileExists(sPathName) = True Then
                ' An existing target is deleted first, so neither SaveAs nor CopyFile below has to
                ' overwrite it.
                clsFU.DeleteFile(sPathName, True)
            End If
440:        sExt = clsFU.GetFileExtension(sPathTemplate)
450:        If UCase(sExt) = "XLT" Or UCase(sExt) = "XLTM" Or UCase(sExt) = "XLTX" Then
460:            bSetObject = True
470:            ExcelApp.Visible = False
                ExcelApp.EnableEvents = False
480:            ExcelWBk = ExcelApp.Workbooks.Add(sPathTemplate)
                oAddedWBk = ExcelWBk
490:            ExcelApp.ActiveWorkbook.SaveAs(Filename:=sPathName, FileFormat:=-4143)
                ' Workbooks.Add from a template yields an unsaved workbook; after SaveAs it is
                ' closed unsaved, since the file already holds its content.
                ExcelWBk.Close(SaveChanges:=False)
                oAddedWBk = Nothing
                ExcelApp.EnableEvents = True
520:            Wait(5000)

530:        Else
540:            If UCase("." & sExt) <> UCase(gl_sFileExtStr) And UCase(sExt) = "XLS" Then
550:                gl_sFileExtStr = ".xls"
560:                gl_iFileFormatNum = 56
570:            End If
580:            sFileName = clsFU.GetFileNameOnly(sPathTemplate, False)
590:            sPathOnly = clsFU.GetPathOnly(sPathName, True)
                ' Other files are copied as they are, so the copy keeps whatever names the source
                ' file already defines.
                clsFU.CopyFile(sPathTemplate, sPathName)

620:        End If

        Catch ex As Exception
            ' Err.Erl gives the last numeric label passed, identifying the step that failed.
            sLogText.AppendFormat("Error line: {0}", Err.Erl.ToString()).AppendLine()
            sLogText.Append(ex.ToString).AppendLine()

            clsLog.Eventlog(sLogText, EventFunction.Events0Main, EventLogEntryType.Error, True)
            ' Cleanup has its own Try, so an error while closing the workbook or re-enabling
            ' events cannot escape the Catch.
            Try
                If oAddedWBk IsNot Nothing Then oAddedWBk.Close(SaveChanges:=False)
                If ExcelApp IsNot Nothing Then ExcelApp.EnableEvents = True
            Catch exClose As Exception

            End Try
            Return False
        End Try

        ' Reached after the template or copy branch; the blank-workbook branch has already
        ' returned.
        Return True

    End Function

End Module
