' Writes values into named cells of an Excel workbook through NetOffice, using a cached list of
' the workbook's defined names. fkt_ExcelFindAllCellName_NetOffice must run first: it reads each
' workbook Name that refers to a range into gl_ListCellNameDefinition, recording sheet, address,
' row and column. The lookup and insert functions then match names against that shared list by
' case-insensitive suffix, and write a single value or a column of values, clearing the cell
' comment as they go. fkt_excelinsertfest_NetOffice writes by fixed row and column without the
' list. Most functions catch errors and report them through a False or Nothing return, and several
' also log them with the last numeric line label reached.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Text

Module mod_convertexcelmainNetOffice

    ''' <summary>
    ''' Writes vValue into the first cached name ending with sCellName, e.g. "Temp" matches
    ''' "CH01Temp". Both offsets are added to the name's row and column only when lOffsetRow is
    ''' positive, so a zero row offset also ignores lOffsetCol. If nothing matches, nothing is
    ''' written and True is still returned. Exceptions are not caught here and reach the caller.
    ''' </summary>
    Function fkt_excelInsert_NetOffice(ByRef ExcelAppNO As NetOffice.ExcelApi.Application, ByRef ExcelWBk As NetOffice.ExcelApi.Workbook, _
                              ByRef ExcelWS As NetOffice.ExcelApi.Worksheet, _
                              ByRef sCellName As String, _
                              ByRef vValue As Object, _
                              Optional ByRef lOffsetRow As Integer = 0, _
                              Optional ByRef lOffsetCol As Integer = 0) As Boolean

        Dim sCellNameSearch As String = sCellName
        Dim tList As New List(Of CellNameDefinition)
        Dim lEintRow As Object
        Dim lEintColum As Object
        Dim sCellname_ As Object

        ' Right returns the whole name when it is shorter than the search text, so a shorter name
        ' can never match, e.g. "Temp" does not match a search for "CH01Temp".
        tList = gl_ListCellNameDefinition.FindAll(Function(c) UCase(Microsoft.VisualBasic.Right(c.CellName, sCellNameSearch.Length)) = sCellNameSearch.ToUpper)
        For Each cellnameItem As CellNameDefinition In tList

            lEintRow = cellnameItem.Row
            lEintColum = cellnameItem.Column
            sCellname_ = cellnameItem.CellName

            If lOffsetRow > 0 Then

                lEintRow = lEintRow + lOffsetRow
                lEintColum = lEintColum + lOffsetCol

            End If

            ' The target sheet comes from the name definition, not from ExcelWS, so a name on
            ' another sheet is written on its own sheet.
            ExcelWBk.Worksheets.Item(cellnameItem.SheetName).Cells(lEintRow, lEintColum).Value = vValue

            ' The comment removed is the one at the name's own address, not at the offset cell, so
            ' with an offset the written cell keeps any comment it had.
            ExcelWBk.Worksheets.Item(cellnameItem.SheetName).Comments.Remove(ExcelWBk.Worksheets.Item(cellnameItem.SheetName).Cells(cellnameItem.Address).Comment)
            ' Only the first match is written; the order is the order in which
            ' fkt_ExcelFindAllCellName_NetOffice read the workbook's Names.
            Exit For
        Next

        Return True

    End Function
    ''' <summary>
    ''' Rebuilds gl_ListCellNameDefinition from the workbook's defined names and returns the same
    ''' list, which every suffix lookup in this module reads. A first pass maps sheet names to their
    ''' 1-based positions, and a second pass turns each name into a definition that carries that
    ''' position.
    ''' </summary>
    Function fkt_ExcelFindAllCellName_NetOffice(ByRef ExcelAppNO As NetOffice.ExcelApi.Application, ByRef ExcelWBk As NetOffice.ExcelApi.Workbook, _
                    ByRef ExcelWS As NetOffice.ExcelApi.Worksheet) As List(Of CellNameDefinition)

        Dim rangeCol As Object
        Dim Ebene As Object
        Dim ErrNumber As Double
        Dim ErrString As String
        Dim ErrSource As String
        Dim lUsedCulum As Object
        Dim lUsedRow As Object
        Dim sFilename As String
        Dim tList As List(Of CellNameDefinition)
        Dim arrayList As List(Of CellNameDefinition)
10:
        Dim sbError As StringBuilder = New StringBuilder

20:
        ' The numeric labels exist so that Err.Erl in the catch block can report the last step
        ' reached in the log text started here.
        sbError.Append("mod_convertexcelmainNetOffice.fkt_ExcelFindAllCellName_NetOffice").AppendLine()


30:
        Try
40:
50:
            arrayList = New List(Of CellNameDefinition)

60:
70:
80:
90:
            arrayList.Clear()

100:
            Dim nt As CellNameDefinition
            Dim ntful As NetOffice.ExcelApi.Name
            Dim i As Integer
            Dim CellNameSplitArr() As String

            Dim sheetlist_ As New List(Of CellNameDefinition)

110:
            Dim wsName As NetOffice.ExcelApi.Application = ExcelAppNO

120:
            ' Each worksheet's name with its 1-based index, used below to give each defined name a
            ' SheetNumber.
            For i = 1 To ExcelWBk.Worksheets.Count
130:
                ' nt is reset before each use so that no field carries over from the previous
                ' sheet or name.
                nt = Nothing
140:
                nt.SheetName = ExcelWBk.Worksheets.Item(i).Name
150:
                nt.SheetNumber = i
160:
                sheetlist_.Add(nt)
170:
            Next i

180:

            For Each ntful In ExcelWBk.Names

190:
                ' A name whose properties throw, such as one that does not refer to a range, is
                ' skipped silently and the loop goes on with the next name.
                Try
200:
                    nt = Nothing
210:
                    nt.CellName = ntful.Name
220:
                    nt.Address = ntful.RefersToRange.Address
230:
                    ' The sheet name is taken from the part before "!", e.g. "='My Sheet'!R2C3"
                    ' gives "My Sheet" and "=Data!R2C3" gives "Data". Doubled apostrophes inside a
                    ' quoted name are turned back into single ones.
                    CellNameSplitArr = ntful.RefersToR1C1.Split("!")
240:
                    nt.SheetName = CellNameSplitArr(0).Replace("=", "").Trim("'"c).Replace("''", "'")
250:
                    nt.Cell = ntful.RefersToRange.Address
260:
                    ' The sheet match is case-insensitive, which the suffix lookups rely on when
                    ' they select sheets by name.
                    nt.SheetNumber = sheetlist_.Find(Function(c) UCase(c.SheetName) = nt.SheetName.ToUpper).SheetNumber
270:
                    ' Row and Column are those of the top-left cell of the referred range. The
                    ' array writers start their column of values there.
                    nt.Column = ntful.RefersToRange.Column
280:
                    nt.Row = ntful.RefersToRange.Row
290:
                    arrayList.Add(nt)
300:
                Catch ex As Exception
310:
                End Try
320:
            Next

330:
            wsName = Nothing


340:
            ' The old list object is emptied before the global is pointed at the new one, so any
            ' other holder of the old reference sees it empty.
            gl_ListCellNameDefinition.Clear()

350:
            gl_ListCellNameDefinition = arrayList

360:
            Return arrayList

        Catch ex As Exception
380:
            ' On failure the error is logged and the function returns Nothing. A failure before
            ' the global is replaced leaves the previous list in place.
            sbError.Append("Error line: " & Err.Erl).AppendLine()
390:
            sbError.Append(ex.ToString).AppendLine()
400:
            clsLog.Eventlog(sbError, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
410:
        End Try

    End Function
    ''' <summary>
    ''' Writes one value to every cached name ending with sCellNamePart, not only to the first.
    ''' Short channel names are widened to a second search form, and STARTTIME or ENDTIME searches
    ''' skip alarm names. It returns True on success, and on an exception it logs and returns False.
    ''' </summary>
    Function fkt_excelInsertAdvanced_NetOffice(ByRef ExcelAppNO As NetOffice.ExcelApi.Application, ByRef ExcelWBk As NetOffice.ExcelApi.Workbook, _
                             ByRef ExcelWS As NetOffice.ExcelApi.Worksheet, _
                              ByRef sCellNamePart As String, _
                              ByRef vValue As Object, _
                              Optional ByRef vAlternativValue As Object = Nothing) As Boolean


        Dim Ebene As Object
        Dim ErrNumber As Double
        Dim ErrString As String
        Dim ErrSource As String
        Dim lUsedCulum As Object
        Dim lUsedRow As Object
        Dim sFilename As String
        Dim arrayList As List(Of CellNameDefinition)
10:
        Dim sbError As StringBuilder = New StringBuilder

20:
        sbError.Append("mod_convertexcelmainNetOffice.fkt_excelInsertAdvanced_NetOffice").AppendLine()
30:
        sbError.Append(sCellNamePart).AppendLine()
40:
        Try
50:
            Dim blWriteToExcel As Boolean = True

60:
            Dim wsName As NetOffice.ExcelApi.Application = ExcelAppNO



70:
            Dim sCellNamePartSearch As String = sCellNamePart
80:
            Dim tful2 As CellNameDefinition
            tful2 = Nothing
90:
            Dim tList As New List(Of CellNameDefinition)
100:
110:
            ' A name of "CH", one digit and then a non-digit, e.g. "CH1Temp", becomes
            ' "CH1Temp$CH01Temp", so names ending in either form are written. "CH12Temp" is left
            ' as is because its fourth character is a digit. A name shorter than four characters
            ' makes Substring throw, which is logged and gives False.
            If sCellNamePart.Substring(0, 2).ToUpper = "CH" _
                        AndAlso IsNumeric(sCellNamePart.Substring(2, 1)) AndAlso Not IsNumeric(sCellNamePart.Substring(3, 1)) Then
120:
                sCellNamePartSearch = sCellNamePartSearch & "$" & sCellNamePart.Substring(0, 2) & "0" & sCellNamePart.Substring(2)
130:
            End If
140:
            ' The split gives one or two search keys. sCellNamePartSearch is reassigned for each
            ' key, and the FindAll lambda reads its current value.
            Dim SheetArray() As String = sCellNamePartSearch.Split("$")
150:
            For Each sStr As String In SheetArray
                sCellNamePartSearch = sStr

160:
                tList = gl_ListCellNameDefinition.FindAll(Function(c) UCase(Microsoft.VisualBasic.Right(c.CellName, sCellNamePartSearch.Length)) = sCellNamePartSearch.ToUpper)

170:
                For Each tful2 In tList

180:
                    blWriteToExcel = True
190:

                    ' A suffix search for "STARTTIME" also hits names such as "XALSTARTTIME",
                    ' which are skipped here. Only names longer than the original argument are
                    ' tested, so an exact "STARTTIME" name is always written.
                    If (sCellNamePart.ToUpper = "STARTTIME" _
                        Or sCellNamePart.ToUpper = "ENDTIME") _
                        And tful2.CellName.Length > sCellNamePart.Length Then
200:

                        If tful2.CellName.ToUpper.Contains("ALSTARTTIME") _
                            OrElse (tful2.CellName.ToUpper.Contains("ALENDTIME")) Then
210:
                            blWriteToExcel = False
220:
                        End If
230:
                    End If
240:
                    If blWriteToExcel Then
250:
                        ' vValue is ByRef, so a Nothing value is replaced by the alternative for
                        ' the caller as well, and it stays replaced for the remaining matches.
                        If IsNothing(vValue) Then
260:
                            vValue = vAlternativValue
270:
                        End If
280:
                        ' The value goes to the stored address, so a named range of several cells
                        ' receives it in every cell.
                        ExcelWBk.Worksheets.Item(tful2.SheetName).Range(tful2.Cell).Value = vValue


290:
                        ' Comments are cleared over the whole named range, not only its first
                        ' cell.
                        ExcelWBk.Worksheets.Item(tful2.SheetName).Range(tful2.Cell).ClearComments()


300:
                    End If
310:
                Next

320:
            Next
330:
            wsName = Nothing
            fkt_excelInsertAdvanced_NetOffice = True


        Catch ex As Exception
350:
            sbError.Append("Error line: " & Err.Erl).AppendLine()
360:
            sbError.Append(ex.ToString).AppendLine()
370:
            clsLog.Eventlog(sbError, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
380:
        End Try

    End Function

    ''' <summary>
    ''' Writes the strings down a column that starts at each matching name's top-left cell, e.g. 4
    ''' values for a name at row 10, column 3 fill C10:C13. Every match is written; there is no CH
    ''' or STARTTIME handling as in fkt_excelInsertAdvanced_NetOffice.
    ''' </summary>
    Function fkt_excelInsertArrayAdvanced_NetOffice(ByRef ExcelAppNO As NetOffice.ExcelApi.Application, ByRef ExcelWBk As NetOffice.ExcelApi.Workbook, _
                        ByRef ExcelWS As NetOffice.ExcelApi.Worksheet, _
                        ByRef sCellNamePart As String, _
                        ByRef vValue As String()) As Boolean

        Dim Maxi As Integer
        Dim Ebene As Object
        Dim ErrNumber As Double
        Dim ErrString As String
        Dim ErrSource As String
        Dim lUsedCulum As Object
        Dim lUsedRow As Object
        Dim sFilename As String
        Dim arrayList As List(Of CellNameDefinition)
10:
        Dim sbError As StringBuilder = New StringBuilder

20:
        sbError.Append("mod_convertexcelmainNetOffice.fkt_excelInsertArrayAdvanced_NetOffice").AppendLine()
30:
        sbError.Append(sCellNamePart).AppendLine()
40:
        Try
50:
            Dim xValue(,) As String
60:
            Maxi = vValue.Length
70:
            Dim sCellNamePartSearch As String = sCellNamePart
80:
            Dim tful2 As CellNameDefinition
            tful2 = Nothing
90:
            Dim tList As New List(Of CellNameDefinition)
100:
            Dim iRow As Integer
            Dim ICulum As Integer

110:

            ' A two-dimensional array is needed to assign many cells in one call; the target range
            ' is Maxi rows by one column.
            clsConvert.ConvertArray1DTo2D(vValue, xValue)

120:
            tList = gl_ListCellNameDefinition.FindAll(Function(c) UCase(Microsoft.VisualBasic.Right(c.CellName, Microsoft.VisualBasic.Len(sCellNamePartSearch))) = UCase(sCellNamePartSearch))

130:
            For Each tful2 In tList
140:
                iRow = tful2.Row
150:
                ICulum = tful2.Column
160:
                With ExcelAppNO

170:
                    ' The sheet must be selected first because .Cells on the application resolves
                    ' against the active sheet. Without it, the values would land on whichever
                    ' sheet happens to be active.
                    .Sheets(tful2.SheetName).Select()
180:
                    .Range(tful2.CellName).Activate()
190:
                    ' A cell without a comment makes Comment.Delete throw, and that error is
                    ' swallowed so that the write still happens. Only the comment on the named
                    ' range is removed, not those on the cells below.
                    Try
200:
                        .Range(tful2.CellName).Cells.Comment.Delete()
210:
                    Catch ex As Exception
220:
                    End Try
230:
                    ' The rows run from iRow to iRow + Maxi - 1, so the range height equals the
                    ' array length.
                    .Range(.Cells(iRow, ICulum), .Cells(iRow + Maxi - 1, ICulum)).Cells.Value = xValue
240:
                End With
            Next
250:
            Return True

        Catch ex As Exception
270:
            sbError.Append("Error line: " & Err.Erl).AppendLine()
280:
            sbError.Append(ex.ToString).AppendLine()
290:
            clsLog.Eventlog(sbError, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
300:
        End Try

    End Function
    ''' <summary>
    ''' Double version of the column writer, with the same lookup, selection, comment removal and
    ''' logging as the string version.
    ''' </summary>
    Function fkt_excelInsertArrayAdvanced_NetOffice(ByRef ExcelAppNO As NetOffice.ExcelApi.Application, ByRef ExcelWBk As NetOffice.ExcelApi.Workbook, _
                                  ByRef ExcelWS As NetOffice.ExcelApi.Worksheet, _
                                  ByRef sCellNamePart As String, _
                                  ByRef vValue As Double()) As Boolean

        Dim Maxi As Integer
        Dim Ebene As Object
        Dim ErrNumber As Double
        Dim ErrString As String
        Dim ErrSource As String
        Dim lUsedCulum As Object
        Dim lUsedRow As Object
        Dim sFilename As String
        Dim arrayList As List(Of CellNameDefinition)
10:
        Dim sbError As StringBuilder = New StringBuilder

20:
        sbError.Append("mod_convertexcelmainNetOffice.fkt_excelInsertArrayAdvanced_NetOffice").AppendLine()
30:
        sbError.Append(sCellNamePart).AppendLine()
40:
        Try
50:
            Dim xValue(,) As Double
60:
            Maxi = vValue.Length
70:
            Dim sCellNamePartSearch As String = sCellNamePart
80:
            Dim tful2 As CellNameDefinition
            tful2 = Nothing
90:
            Dim tList As New List(Of CellNameDefinition)
100:
            Dim iRow As Integer
            Dim ICulum As Integer

110:

            clsConvert.ConvertArray1DTo2D(vValue, xValue)

120:
            tList = gl_ListCellNameDefinition.FindAll(Function(c) UCase(Microsoft.VisualBasic.Right(c.CellName, Microsoft.VisualBasic.Len(sCellNamePartSearch))) = UCase(sCellNamePartSearch))

130:
            For Each tful2 In tList
140:
                iRow = tful2.Row
150:
                ICulum = tful2.Column
160:
                With ExcelAppNO

170:
                    .Sheets(tful2.SheetName).Select()
180:
                    .Range(tful2.CellName).Activate()
190:
                    Try
200:
                        .Range(tful2.CellName).Cells.Comment.Delete()
210:
                    Catch ex As Exception
220:
                    End Try
230:
                    .Range(.Cells(iRow, ICulum), .Cells(iRow + Maxi - 1, ICulum)).Cells.Value = xValue
240:
                End With
250:
            Next
260:
            Return True

        Catch ex As Exception
280:
            sbError.Append("Error line: " & Err.Erl).AppendLine()
290:
            sbError.Append(ex.ToString).AppendLine()
300:
            clsLog.Eventlog(sbError, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
310:
        End Try

    End Function
    ''' <summary>
    ''' Date version of the column writer. Its log text labels the searched name with
    ''' "sCellNamePart:".
    ''' </summary>
    Function fkt_excelInsertArrayAdvanced_NetOffice(ByRef ExcelAppNO As NetOffice.ExcelApi.Application, ByRef ExcelWBk As NetOffice.ExcelApi.Workbook, _
                         ByRef ExcelWS As NetOffice.ExcelApi.Worksheet, _
                         ByRef sCellNamePart As String, _
                         ByRef vValue As Date()) As Boolean

        Dim Maxi As Integer
        Dim Ebene As Object
        Dim ErrNumber As Double
        Dim ErrString As String
        Dim ErrSource As String
        Dim lUsedCulum As Object
        Dim lUsedRow As Object
        Dim sFilename As String
        Dim arrayList As List(Of CellNameDefinition)
10:
        Dim sbError As StringBuilder = New StringBuilder

20:
        sbError.Append("mod_convertexcelmainNetOffice.fkt_excelInsertArrayAdvanced_NetOffice").AppendLine()
        sbError.Append("sCellNamePart: " & sCellNamePart).AppendLine()
30:
        Try
40:
            Dim xValue(,) As DateTime
50:
            Maxi = vValue.Length
60:
            Dim sCellNamePartSearch As String = sCellNamePart
70:
            Dim tful2 As CellNameDefinition
            tful2 = Nothing
80:
            Dim tList As New List(Of CellNameDefinition)
90:
            Dim iRow As Integer
            Dim ICulum As Integer

100:

            clsConvert.ConvertArray1DTo2D(vValue, xValue)

110:
            tList = gl_ListCellNameDefinition.FindAll(Function(c) UCase(Microsoft.VisualBasic.Right(c.CellName, Microsoft.VisualBasic.Len(sCellNamePartSearch))) = UCase(sCellNamePartSearch))

120:
            For Each tful2 In tList
130:
                iRow = tful2.Row
140:
                ICulum = tful2.Column
150:
                With ExcelAppNO

160:
                    .Sheets(tful2.SheetName).Select()
170:
                    .Range(tful2.CellName).Activate()
                    Try
180:
                        .Range(tful2.CellName).Cells.Comment.Delete()
                    Catch ex As Exception
                    End Try
190:
                    .Range(.Cells(iRow, ICulum), .Cells(iRow + Maxi - 1, ICulum)).Cells.Value = xValue
200:
                End With
            Next
210:
            Return True

        Catch ex As Exception
230:
            sbError.Append("Error line: " & Err.Erl).AppendLine()
240:
            sbError.Append(ex.ToString).AppendLine()
250:
            clsLog.Eventlog(sbError, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
260:
        End Try

    End Function
    ''' <summary>
    ''' Integer version of the column writer, without a try block. Exceptions reach the caller, and
    ''' True is returned only when every write succeeded.
    ''' </summary>
    Function fkt_excelInsertArrayAdvanced_NetOffice(ByRef ExcelAppNO As NetOffice.ExcelApi.Application, ByRef ExcelWBk As NetOffice.ExcelApi.Workbook, _
                           ByRef ExcelWS As NetOffice.ExcelApi.Worksheet, _
                           ByRef sCellNamePart As String, _
                           ByRef vValue As Integer()) As Boolean

        Dim Maxi As Integer
        Dim iRow As Integer
        Dim ICulum As Integer

20:


30:
        Maxi = vValue.Length
80:
        Dim sCellNamePartSearch As String = sCellNamePart
90:
        Dim tful2 As CellNameDefinition
        tful2 = Nothing
100:
        Dim tList As New List(Of CellNameDefinition)
        Dim xValue(,) As Integer

        clsConvert.ConvertArray1DTo2D(vValue, xValue)

        tList = gl_ListCellNameDefinition.FindAll(Function(c) UCase(Microsoft.VisualBasic.Right(c.CellName, Microsoft.VisualBasic.Len(sCellNamePartSearch))) = UCase(sCellNamePartSearch))

        For Each tful2 In tList
            iRow = tful2.Row
            ICulum = tful2.Column
            With ExcelAppNO
                .Sheets(tful2.SheetName).Select()
                .Range(tful2.CellName).Activate()
                Try
180:
                    .Range(tful2.CellName).Cells.Comment.Delete()
                Catch ex As Exception
                End Try
                .Range(.Cells(iRow, ICulum), .Cells(iRow + Maxi - 1, ICulum)).Cells.Value = xValue
            End With
        Next

        Return True

    End Function

    ''' <summary>
    ''' Finds the first cached name ending with sCellName and returns its sheet number, row and
    ''' column through the ByRef arguments. sCellName is replaced by the full name found. Returns
    ''' False only on an exception.
    ''' </summary>
    Function fkt_excelChanneldef_NetOffice(ByRef ExcelAppNO As NetOffice.ExcelApi.Application, ByRef ExcelWBk As NetOffice.ExcelApi.Workbook, _
     ByRef ExcelWS As NetOffice.ExcelApi.Worksheet, _
     ByRef sCellName As String, _
     ByRef lFindRow As Integer, _
     ByRef lFindCol As Integer, _
     ByRef lFindSheet As Integer) As Boolean

        Dim ErrNumber As Double
        Dim ErrString As String
        Dim ErrSource As String
        Dim lrow As Integer
        Dim ecrow As Integer

        Dim sbError As StringBuilder = New StringBuilder
        sbError.Append("mod_convertexcelmainNetOffice.fkt_excelChanneldef_NetOffice").AppendLine()
        sbError.Append(sCellName).AppendLine()

        Try
10:

30:
            fkt_excelChanneldef_NetOffice = True

40:
            ' These defaults are what the caller gets when no name matches, while the function
            ' still returns True: sheet -1, row 1, column 1.
            lFindSheet = -1
50:
            lFindRow = 1
60:
            lFindCol = 1
70:
            Dim sCellNameSearch As String = sCellName
80:
            Dim tful2 As CellNameDefinition = Nothing
90:
            Dim tList As New List(Of CellNameDefinition)
100:
            tList = gl_ListCellNameDefinition.FindAll(Function(c) UCase(Microsoft.VisualBasic.Right(c.CellName, sCellNameSearch.Length)) = sCellNameSearch.ToUpper)

110:
            For Each tful2 In tList

120:
                ' SheetNumber is the 1-based worksheet position assigned by
                ' fkt_ExcelFindAllCellName_NetOffice.
                lFindSheet = tful2.SheetNumber
130:
                lFindRow = tful2.Row
140:
                lFindCol = tful2.Column
150:
                sCellName = tful2.CellName

170:
                Exit For
            Next

190:
            fkt_excelChanneldef_NetOffice = True

        Catch ex As Exception
            sbError.Append("Error line: " & Err.Erl).AppendLine()
            sbError.Append(ex.ToString).AppendLine()
            fkt_excelChanneldef_NetOffice = False
        End Try

    End Function
    ''' <summary>
    ''' Eintragung in eine Zelle mit fester Cell
    ''' </summary>
    ''' <param name="ExcelAppNO"></param>
    ''' <param name="ExcelWBk"></param>
    ''' <param name="ExcelWS"></param>
    ''' <param name="lRow"></param>
    ''' <param name="lCol"></param>
    ''' <param name="vValue"></param>
    ''' <param name="lOffsetRow"></param>
    ''' <param name="lOffsetCol"></param>
    ''' <param name="vSheet"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function fkt_excelinsertfest_NetOffice(ByRef ExcelAppNO As NetOffice.ExcelApi.Application, ByRef ExcelWBk As NetOffice.ExcelApi.Workbook, _
                   ByRef ExcelWS As NetOffice.ExcelApi.Worksheet, _
                   ByRef lRow As Integer, _
                   ByRef lCol As Integer, _
                   ByRef vValue As Object, _
                   Optional ByRef lOffsetRow As Integer = 0, _
                   Optional ByRef lOffsetCol As Integer = 0, _
                   Optional ByRef vSheet As Object = 1) As Boolean

        ' Writes vValue at a fixed row and column of sheet vSheet, which is passed to
        ' Worksheets.Item. A row of zero or less, or a vSheet of zero or less, returns False
        ' without writing.
        If lRow > 0 Then
            If vSheet <= 0 Then Exit Function

            ' In the demo version, rows beyond 17 are not written, yet the call still reports
            ' success.
            If AppStatus.bDemoVersion Then
                If lRow > 17 Then
                    Return True
                End If
            End If

            With ExcelWBk
                .Worksheets.Item(vSheet).Activate()
                ' With a positive row offset the cell is row lRow + lOffsetRow - 1 and column lCol
                ' + lOffsetCol, e.g. lRow 5, lOffsetRow 3, lCol 2 and lOffsetCol 1 give row 7,
                ' column 3. Unlike fkt_excelInsert_NetOffice, the row offset counts from 1, and
                ' lOffsetCol is ignored when lOffsetRow is 0.
                If lOffsetRow > 0 Then
                    .Worksheets.Item(vSheet).Cells(lRow + lOffsetRow - 1, lCol + lOffsetCol) = vValue
                Else
                    .Worksheets.Item(vSheet).Cells(lRow, lCol) = vValue
                End If
            End With
            Return True
        End If
    End Function

End Module
