' Fills named cells of an EPPlus workbook with report values. fkt_ExcelFindAllCellName_EPP reads
' each workbook-level name that has a worksheet into the shared list gl_ListCellNameDefinition.
' The writer and lookup functions search only that list, so it must be filled first and filled
' again after names change. A search term matches each name whose ending equals the term, ignoring
' case. Matched cells get the value, and any comment on the named cell is removed.
' fkt_excelinsertfest_EPP writes by sheet, row and column instead of by name.
Option Strict Off
Option Explicit On

Imports OfficeOpenXml

Module mod_convertexcelmainEPPlus

#Region "excelWS"

    ''' <summary>
    ''' Writes vValue only into the first matching name, in the list's order. The cell is found by
    ''' the start row and column stored for that name. The column offset is used only when
    ''' lOffsetRow is above zero, so a column offset alone is ignored. Returns True whether or not a
    ''' name matched.
    ''' </summary>
    Public Function fkt_excelInsert_EPP(ByRef ExcelAppEpp As OfficeOpenXml.ExcelPackage, _
                                        ByRef ExcelWBk As ExcelWorkbook, _
                                        ByRef ExcelWS As ExcelWorksheet, _
                                        ByRef sCellName As String, _
                                        ByRef vValue As Object, _
                                        Optional ByRef lOffsetRow As Integer = 0, _
                                        Optional ByRef lOffsetCol As Integer = 0) As Boolean

        Dim sCellNameFind As String = sCellName
        Dim vRow As Object
        Dim vCol As Object
        Dim vCellContend As Object
        Dim tCellNameDefinition As New CellNameDefinition

        Dim lCellName As List(Of CellNameDefinition) = New List(Of CellNameDefinition)

        ' Matching by ending: for the term "Temp" (length 4), Right("CH01Temp", 4) is "Temp", so
        ' it matches. Right("Tmp", 4) returns the whole "Tmp", so a name shorter than the term
        ' never matches. Upper-casing both sides makes "TEMP" and "temp" equal.
        lCellName = gl_ListCellNameDefinition.FindAll(Function(c As CellNameDefinition) UCase(Right(c.CellName, sCellNameFind.Length)) = sCellNameFind.ToUpper)

        For Each tCellNameDefinition In lCellName
            vRow = tCellNameDefinition.Row
            vCol = tCellNameDefinition.Column
            vCellContend = tCellNameDefinition.CellName

            If lOffsetRow > 0 Then
                vRow = (vRow + lOffsetRow)
                vCol = (vCol + lOffsetCol)
            End If

            ' The value goes to the shifted cell, while the comment is removed from the named
            ' cell's own address. Example: a name at row 4, column 2 with offsets 2 and 1 writes
            ' to row 6, column 3, but clears the comment at row 4, column 2. A named cell without
            ' a comment (or one already filled) has none to remove, here and below.
            ExcelWBk.Worksheets(tCellNameDefinition.SheetName).Cells(vRow, vCol).Value() = vValue
            If ExcelWBk.Worksheets(tCellNameDefinition.SheetName).Cells(tCellNameDefinition.Address).Comment IsNot Nothing Then ExcelWBk.Worksheets(tCellNameDefinition.SheetName).Comments.Remove(ExcelWBk.Worksheets(tCellNameDefinition.SheetName).Cells(tCellNameDefinition.Address).Comment())


            ' Further names with the same ending keep their content.
            Exit For
        Next
        Return True
    End Function

    ''' <summary>
    ''' Rebuilds the shared name list from the workbook's names and returns it. Each entry keeps the
    ''' name, its full address, the sheet name and index, and the top-left cell of the range as
    ''' address, column and row. The row and column based writers therefore fill a multi-cell name
    ''' from its start cell, while fkt_excelInsertAdvanced_EPP writes to its full address.
    ''' </summary>
    Public Function fkt_ExcelFindAllCellName_EPP(ByRef ExcelAppEpp As OfficeOpenXml.ExcelPackage, _
                                        ByRef ExcelWBk As ExcelWorkbook, _
                                        ByRef ExcelWS As ExcelWorksheet) As List(Of CellNameDefinition)
        Dim tNamedCellDef As CellNameDefinition
        Dim lCellName As List(Of CellNameDefinition) = New List(Of CellNameDefinition)
        Dim sCellName As String()


        lCellName.Clear()

        With ExcelAppEpp

            For Each myNamed As ExcelNamedRange In ExcelWBk.Names
                ' A name for a value or formula (=0.5, =OFFSET(...)) has no sheet and no cell to fill.
                If myNamed.Worksheet Is Nothing Then Continue For
                tNamedCellDef = New CellNameDefinition
                tNamedCellDef.CellName = myNamed.Name
                tNamedCellDef.Address = myNamed.Address
                ' The sheet name is taken as the text before "!" in the name's address, without
                ' the quotes that Excel and EPPlus put around it ('Sheet 1'!$B$2).
                sCellName = myNamed.Address.Split("!")
                ' Example: "'Sheet 1'!$B$2" splits into "'Sheet 1'" and "$B$2", and trimming the
                ' quotes gives "Sheet 1".
                tNamedCellDef.SheetName = sCellName(0).Trim("'"c)
                ' The writers look worksheets up by SheetName. SheetNumber is read only by
                ' fkt_excelChanneldef_EPP.
                tNamedCellDef.SheetNumber = myNamed.Worksheet.Index
                tNamedCellDef.Cell = myNamed.Start.Address
                tNamedCellDef.Column = myNamed.Start.Column
                tNamedCellDef.Row = myNamed.Start.Row
                lCellName.Add(tNamedCellDef)
            Next


        End With
        ' The old list object is cleared before the global points at the new one, so a caller
        ' still holding the previous list sees it empty.
        gl_ListCellNameDefinition.Clear()
        gl_ListCellNameDefinition = lCellName
        Return lCellName
    End Function
    ''' <summary>
    ''' Writes vValue to the full address of every matching name, not only the first. The search
    ''' text may hold several terms separated by "$", and each term is searched in turn. When vValue
    ''' is Nothing it is replaced by vAlternativValue; because vValue is ByRef, the caller's
    ''' variable then holds the alternative too.
    ''' </summary>
    Public Function fkt_excelInsertAdvanced_EPP(ByRef ExcelAppEpp As OfficeOpenXml.ExcelPackage, _
                                           ByRef ExcelWBk As ExcelWorkbook, _
                                           ByRef ExcelWS As ExcelWorksheet, _
                                           ByRef sCellNamePart As String, _
                                           ByRef vValue As Object, _
                                           Optional ByRef vAlternativValue As Object = Nothing) As Boolean

        Dim bsheet As Boolean = True

        With ExcelAppEpp
            Dim vRow As Object
            Dim vCol As Object
            Dim vCellContend As Object
            Dim sCellNameFind As String = sCellNamePart
            Dim tCellNameDefinition As New CellNameDefinition

            Dim lCellName As List(Of CellNameDefinition) = New List(Of CellNameDefinition)

            'Change for Channels

            If sCellNamePart.Substring(0, 2).ToUpper = "CH" AndAlso
                IsNumeric(sCellNamePart.Substring(2, 1)) AndAlso Not IsNumeric(sCellNamePart.Substring(3, 1)) Then
                ' Example: "CH1Temp" becomes "CH1Temp$CH01Temp", so names with a one-digit channel
                ' and names with a zero-padded channel are both found. "CH12Temp" has a digit in
                ' its fourth character and stays unchanged. The "CH" part keeps its original case,
                ' which does not matter because the search ignores case.
                sCellNameFind = sCellNameFind & "$" & sCellNamePart.Substring(0, 2) + "0" + sCellNamePart.Substring(2)
            End If
            Dim sCellList As String() = sCellNameFind.Split("$")
            For Each sItem As String In sCellList
                sCellNameFind = sItem
                ' Searched again for each "$"-separated term, and each term's matches are written
                ' before the next term is searched.
                lCellName = gl_ListCellNameDefinition.FindAll(Function(c As CellNameDefinition) UCase(Right(c.CellName, sCellNameFind.Length)) = sCellNameFind.ToUpper)

                For Each tCellNameDefinition In lCellName
                    bsheet = True
                    ' A search for exactly StartTime or EndTime also hits longer names ending in
                    ' it. Of those, names containing ALSTARTTIME or ALENDTIME are skipped, so
                    ' "AlStartTime" stays empty while "CH01StartTime" is still written. The check
                    ' uses the whole search text sCellNamePart, not the split term.
                    If (sCellNamePart.ToUpper = "STARTTIME" Or sCellNamePart.ToUpper = "ENDTIME") And tCellNameDefinition.CellName.Length > sCellNamePart.Length Then
                        If tCellNameDefinition.CellName.ToUpper.Contains("ALSTARTTIME") OrElse
                            tCellNameDefinition.CellName.ToUpper.Contains("ALENDTIME") Then
                            bsheet = False
                        End If
                    End If


                    If bsheet = True Then
                        If IsNothing(vValue) Then vValue = vAlternativValue
                        ' Uses the name's Address rather than its start row and column, unlike
                        ' fkt_excelInsert_EPP.
                        ExcelWBk.Worksheets(tCellNameDefinition.SheetName).Cells(tCellNameDefinition.Address).Value() = vValue
                        If ExcelWBk.Worksheets(tCellNameDefinition.SheetName).Cells(tCellNameDefinition.Address).Comment IsNot Nothing Then ExcelWBk.Worksheets(tCellNameDefinition.SheetName).Comments.Remove(ExcelWBk.Worksheets(tCellNameDefinition.SheetName).Cells(tCellNameDefinition.Address).Comment())
                    End If
                Next
            Next
        End With

        Return True
    End Function
    ''' <summary>
    ''' String overload. The Double, Date and Integer overloads below share this body.
    ''' clsConvert.ConvArray2ListOfX turns the flat array into rows. LoadFromArrays writes each
    ''' Object() as one worksheet row, starting at the start cell of every matching name.
    ''' </summary>
    Public Function fkt_excelInsertArrayAdvanced_EPP(ByRef ExcelAppEpp As OfficeOpenXml.ExcelPackage, _
                                              ByRef ExcelWBk As ExcelWorkbook, _
                                              ByRef ExcelWS As ExcelWorksheet, _
                                              ByRef sCellNamePart As String, _
                                              ByRef vValue() As String) As Boolean

        Dim uaa As Integer
        Dim lRow As Integer
        Dim lCol As Integer
        Dim vRow As Object
        Dim vCol As Object
        Dim vCellContend As Object
        Dim iLength As Integer = vValue.Length / 2
        Dim sCellNameFind As String = sCellNamePart
        Dim tCellNameDefinition As New CellNameDefinition
        Dim lCellName As List(Of CellNameDefinition) = New List(Of CellNameDefinition)
        Dim lArray As List(Of Object())
        lArray = New List(Of Object())

        lArray = clsConvert.ConvArray2ListOfX(vValue)

        lCellName = gl_ListCellNameDefinition.FindAll(Function(c As CellNameDefinition) UCase(Right(c.CellName, sCellNameFind.Length)) = sCellNameFind.ToUpper)

        For Each tCellNameDefinition In lCellName

            lRow = CInt(tCellNameDefinition.Row)
            lCol = CInt(tCellNameDefinition.Column)
            ' The range starts from a single cell, so rows and columns are written as far as the
            ' data reaches, beyond the named range's own size if needed.
            ExcelWBk.Worksheets(tCellNameDefinition.SheetName).Cells(lRow, lCol).LoadFromArrays(lArray)
            ' Only the comment at the name's own address is removed, not comments in the other
            ' cells filled by the load.
            If ExcelWBk.Worksheets(tCellNameDefinition.SheetName).Cells(tCellNameDefinition.Address).Comment IsNot Nothing Then ExcelWBk.Worksheets(tCellNameDefinition.SheetName).Comments.Remove(ExcelWBk.Worksheets(tCellNameDefinition.SheetName).Cells(tCellNameDefinition.Address).Comment())
        Next
        Return True
    End Function
    ''' <summary>
    ''' Same steps as the String overload, for Double values.
    ''' </summary>
    Public Function fkt_excelInsertArrayAdvanced_EPP(ByRef ExcelAppEpp As OfficeOpenXml.ExcelPackage, _
                                        ByRef ExcelWBk As ExcelWorkbook, _
                                        ByRef ExcelWS As ExcelWorksheet, _
                                        ByRef sCellNamePart As String, _
                                        ByRef vValue() As Double) As Boolean

        Dim uaa As Integer
        Dim lRow As Integer
        Dim lCol As Integer
        Dim vRow As Object
        Dim vCol As Object
        Dim vCellContend As Object
        Dim iLength As Integer = vValue.Length / 2
        Dim sCellNameFind As String = sCellNamePart
        Dim tCellNameDefinition As New CellNameDefinition
        Dim lCellName As List(Of CellNameDefinition) = New List(Of CellNameDefinition)
        Dim lArray As List(Of Object())
        lArray = New List(Of Object())

        lArray = clsConvert.ConvArray2ListOfX(vValue)

        lCellName = gl_ListCellNameDefinition.FindAll(Function(c As CellNameDefinition) UCase(Right(c.CellName, sCellNameFind.Length)) = sCellNameFind.ToUpper)

        For Each tCellNameDefinition In lCellName

            lRow = CInt(tCellNameDefinition.Row)
            lCol = CInt(tCellNameDefinition.Column)
            ExcelWBk.Worksheets(tCellNameDefinition.SheetName).Cells(lRow, lCol).LoadFromArrays(lArray)
            If ExcelWBk.Worksheets(tCellNameDefinition.SheetName).Cells(tCellNameDefinition.Address).Comment IsNot Nothing Then ExcelWBk.Worksheets(tCellNameDefinition.SheetName).Comments.Remove(ExcelWBk.Worksheets(tCellNameDefinition.SheetName).Cells(tCellNameDefinition.Address).Comment())
        Next
        Return True
    End Function

    ''' <summary>
    ''' Same steps as the String overload, for Date values.
    ''' </summary>
    Public Function fkt_excelInsertArrayAdvanced_EPP(ByRef ExcelAppEpp As OfficeOpenXml.ExcelPackage, _
                                        ByRef ExcelWBk As ExcelWorkbook, _
                                        ByRef ExcelWS As ExcelWorksheet, _
                                        ByRef sCellNamePart As String, _
                                        ByRef vValue() As Date) As Boolean


        Dim uaa As Integer
        Dim lRow As Integer
        Dim lCol As Integer
        Dim vRow As Object
        Dim vCol As Object
        Dim vCellContend As Object
        Dim iLength As Integer = vValue.Length / 2
        Dim sCellNameFind As String = sCellNamePart
        Dim tCellNameDefinition As New CellNameDefinition
        Dim lCellName As List(Of CellNameDefinition) = New List(Of CellNameDefinition)
        Dim lArray As List(Of Object())
        lArray = New List(Of Object())

        lArray = clsConvert.ConvArray2ListOfX(vValue)

        lCellName = gl_ListCellNameDefinition.FindAll(Function(c As CellNameDefinition) UCase(Right(c.CellName, sCellNameFind.Length)) = sCellNameFind.ToUpper)

        For Each tCellNameDefinition In lCellName

            lRow = CInt(tCellNameDefinition.Row)
            lCol = CInt(tCellNameDefinition.Column)
            ExcelWBk.Worksheets(tCellNameDefinition.SheetName).Cells(lRow, lCol).LoadFromArrays(lArray)
            If ExcelWBk.Worksheets(tCellNameDefinition.SheetName).Cells(tCellNameDefinition.Address).Comment IsNot Nothing Then ExcelWBk.Worksheets(tCellNameDefinition.SheetName).Comments.Remove(ExcelWBk.Worksheets(tCellNameDefinition.SheetName).Cells(tCellNameDefinition.Address).Comment())
        Next

        Return True
    End Function

    ''' <summary>
    ''' Same steps as the String overload, for Integer values.
    ''' </summary>
    Public Function fkt_excelInsertArrayAdvanced_EPP(ByRef ExcelAppEpp As OfficeOpenXml.ExcelPackage, _
                                        ByRef ExcelWBk As ExcelWorkbook, _
                                        ByRef ExcelWS As ExcelWorksheet, _
                                        ByRef sCellNamePart As String, _
                                        ByRef vValue() As Integer) As Boolean


        Dim uaa As Integer
        Dim lRow As Integer
        Dim lCol As Integer
        Dim vRow As Object
        Dim vCol As Object
        Dim vCellContend As Object
        Dim iLength As Integer = vValue.Length / 2
        Dim sCellNameFind As String = sCellNamePart
        Dim tCellNameDefinition As New CellNameDefinition
        Dim lCellName As List(Of CellNameDefinition) = New List(Of CellNameDefinition)
        Dim lArray As List(Of Object())
        lArray = New List(Of Object())

        lArray = clsConvert.ConvArray2ListOfX(vValue)

        lCellName = gl_ListCellNameDefinition.FindAll(Function(c As CellNameDefinition) UCase(Right(c.CellName, sCellNameFind.Length)) = sCellNameFind.ToUpper)

        For Each tCellNameDefinition In lCellName

            lRow = CInt(tCellNameDefinition.Row)
            lCol = CInt(tCellNameDefinition.Column)
            ExcelWBk.Worksheets(tCellNameDefinition.SheetName).Cells(lRow, lCol).LoadFromArrays(lArray)
            If ExcelWBk.Worksheets(tCellNameDefinition.SheetName).Cells(tCellNameDefinition.Address).Comment IsNot Nothing Then ExcelWBk.Worksheets(tCellNameDefinition.SheetName).Comments.Remove(ExcelWBk.Worksheets(tCellNameDefinition.SheetName).Cells(tCellNameDefinition.Address).Comment())
        Next
        Return True
    End Function
    ''' <summary>
    ''' EPPlus funktioniert nicht in dieser implementation mit mehrfachdefinitionen.
    ''' </summary>
    Public Function fkt_excelChanneldef_EPP(ByRef ExcelAppEpp As OfficeOpenXml.ExcelPackage, _
                                            ByRef ExcelWBk As ExcelWorkbook, _
                                            ByRef ExcelWS As ExcelWorksheet, _
                                            ByRef sCellName As String, _
                                            ByRef lFindRow As Integer, _
                                            ByRef lFindCol As Integer, _
                                            ByRef lFindSheet As Integer) As Boolean


        ' Looks up the first name ending in sCellName and returns its sheet number, row and column
        ' through the ByRef arguments. It also overwrites sCellName with the full name found.
        ' Without a match the outputs stay sheet -1, row 1, column 1 and the result is still True,
        ' so callers detect a miss by lFindSheet being -1. The text built here is logged only when
        ' an exception occurs.
        Dim sTmp As New Text.StringBuilder
        sTmp.Append("mod_convertexcelmainEpplus.fkt_excelChanneldef_EPPLus").AppendLine()
        sTmp.Append(sCellName).AppendLine()

        ' The numbered labels inside Try let Err.Erl report the label of the failing statement,
        ' for example 100 when the search throws.
        Try
10:         Dim vRow As Object
            Dim vCol As Object
            Dim vCellContend As Object
30:         Dim bsheet As Boolean = True
40:         lFindSheet = -1
50:         lFindRow = 1
60:         lFindCol = 1
70:         Dim sCellNameFind As String = sCellName
80:         Dim tCellNameDefinition As New CellNameDefinition
90:         Dim lCellName As List(Of CellNameDefinition) = New List(Of CellNameDefinition)
100:        lCellName = gl_ListCellNameDefinition.FindAll(Function(c As CellNameDefinition) UCase(Right(c.CellName, sCellNameFind.Length)) = sCellNameFind.ToUpper)
110:        For Each tCellNameDefinition In lCellName
120:            lFindSheet = tCellNameDefinition.SheetNumber
130:            lFindRow = tCellNameDefinition.Row
140:            lFindCol = tCellNameDefinition.Column
150:            sCellName = tCellNameDefinition.CellName
170:            Exit For
            Next
190:        Return True
        Catch ex As Exception
            sTmp.Append("Error line: " & CStr(Err.Erl)).AppendLine()
            sTmp.Append(ex.ToString).AppendLine()
            ' The message holds the function name, the searched name, the label and the full
            ' exception text, and is passed on with the Error entry type. The ByRef outputs keep
            ' whatever they had been set to before the failure.
            clsLog.Eventlog(sTmp, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes vValue to a fixed row and column of the sheet given by vSheet. vSheet defaults to 1
    ''' and, with Option Strict Off, is passed to the Worksheets indexer late-bound. A row or sheet
    ''' of zero or less leaves through Exit Function without writing and returns False, the Boolean
    ''' default.
    ''' </summary>
    Public Function fkt_excelinsertfest_EPP(ByRef ExcelAppEpp As OfficeOpenXml.ExcelPackage, _
                                            ByRef ExcelWBk As ExcelWorkbook, _
                                            ByRef ExcelWS As ExcelWorksheet, _
                                            ByRef lRow As Integer, _
                                            ByRef lCol As Integer, _
                                            ByRef vValue As Object, _
                                            Optional ByRef lOffsetRow As Integer = 0, _
                                            Optional ByRef lOffsetCol As Integer = 0, _
                                            Optional ByRef vSheet As Object = 1) As Boolean


        Dim vCol As Object
        Dim vRow As Object
        If lRow <= 0 Then Exit Function
        If vSheet <= 0 Then Exit Function

        ' In demo mode, nothing is written when lRow is above 17, but True is still returned.
        If (AppStatus.bDemoVersion And lRow > 17) Then Return True

        With ExcelAppEpp.Workbook


            ' Selecting the sheet makes it the selected sheet when the workbook is saved.
            .Worksheets(vSheet).Select()

            If lOffsetRow > 0 Then
                ' Example: lRow 3 with lOffsetRow 2 gives row 4, one row less than the shift in
                ' fkt_excelInsert_EPP; lCol 2 with lOffsetCol 1 gives column 3. As there, the
                ' column offset is applied only together with a row offset above zero.
                vRow = (lRow + lOffsetRow - 1)
                vCol = (lCol + lOffsetCol)
                .Worksheets(vSheet).Cells(vRow, vCol).Value = vValue
            Else
                ' No offset: the given row and column are used as they are.
                .Worksheets(vSheet).Cells(lRow, lCol).Value = vValue
            End If


        End With

        ' True is returned after a write and also in the demo case above, so the result does not
        ' show whether a value was written.
        Return True
    End Function
#End Region

End Module
