' Stand-in for an Excel range: a block of cells on one worksheet, whose values, formulas and
' comments are those of the EPPlus worksheet behind it. Values are stored as they are given (a
' text that starts with "=" becomes a formula); a block reads and writes 2-D arrays. Formatting
' (Font, Borders, Interior, NumberFormat, alignment, merging, AutoFit) accepts the call and
' changes nothing in the file.
Imports System.Text.RegularExpressions
Imports OfficeOpenXml

Public Class Range

    Friend ReadOnly Sheet As Worksheet
    Friend ReadOnly Row1, Col1, Row2, Col2 As Integer

    Friend Sub New(sheet As Worksheet, row1 As Integer, col1 As Integer, row2 As Integer, col2 As Integer)
        If row1 < 1 OrElse col1 < 1 OrElse row2 > Addressing.MaxRows OrElse col2 > Addressing.MaxColumns OrElse row2 < row1 OrElse col2 < col1 Then
            Throw New ArgumentException("The range lies outside the sheet.")
        End If
        Me.Sheet = sheet
        Me.Row1 = row1
        Me.Col1 = col1
        Me.Row2 = row2
        Me.Col2 = col2
    End Sub

    Friend ReadOnly Property Cells1 As ExcelRange
        Get
            Return Sheet.Ws.Cells(Row1, Col1, Row2, Col2)
        End Get
    End Property

    Private Function CellValue(row As Integer, column As Integer) As Object
        Dim cell As ExcelRange = Sheet.Ws.Cells(row, column)
        If Not String.IsNullOrEmpty(cell.Formula) Then cell.Calculate()
        Return cell.Value
    End Function

    Private Sub SetCell(row As Integer, column As Integer, item As Object)
        Dim cell As ExcelRange = Sheet.Ws.Cells(row, column)
        Dim text As String = TryCast(item, String)
        If text IsNot Nothing AndAlso text.Length > 1 AndAlso text.StartsWith("=") Then
            cell.Formula = text.Substring(1)
        Else
            If Not String.IsNullOrEmpty(cell.Formula) Then cell.Formula = ""
            cell.Value = If(TypeOf item Is System.Reflection.Missing OrElse TypeOf item Is DBNull, Nothing, item)
            ' As in Excel, a date gets a date format (Excel's built-in ones), so that it stays a date in the file.
            If TypeOf item Is Date AndAlso cell.Style.Numberformat.NumFmtID = 0 Then
                cell.Style.Numberformat.Format = If(CDate(item).TimeOfDay = TimeSpan.Zero, "mm-dd-yy", "m/d/yy h:mm")
            End If
        End If
    End Sub

    ''' <summary>
    ''' One cell gives its value; a block gives a 2-D array counted from 1. Writing a 2-D array fills the
    ''' block from the array's first element (a 1-D array is one row); an array of one row or column repeats
    ''' over the block, and cells beyond a larger array are left as they are. Any other value fills every cell.
    ''' </summary>
    Public Property Value As Object
        Get
            If Row1 = Row2 AndAlso Col1 = Col2 Then Return CellValue(Row1, Col1)
            Dim result As Array = Array.CreateInstance(GetType(Object), {Row2 - Row1 + 1, Col2 - Col1 + 1}, {1, 1})
            For row As Integer = Row1 To Row2
                For column As Integer = Col1 To Col2
                    result.SetValue(CellValue(row, column), row - Row1 + 1, column - Col1 + 1)
                Next
            Next
            Return result
        End Get
        Set(value As Object)
            Dim data As Array = TryCast(value, Array)
            For row As Integer = Row1 To Row2
                For column As Integer = Col1 To Col2
                    If data Is Nothing Then
                        SetCell(row, column, value)
                    ElseIf data.Rank = 1 Then
                        Dim j As Integer = If(data.Length = 1, 0, column - Col1)
                        If j < data.Length Then SetCell(row, column, data.GetValue(data.GetLowerBound(0) + j))
                    Else
                        Dim i As Integer = If(data.GetLength(0) = 1, 0, row - Row1)
                        Dim j As Integer = If(data.GetLength(1) = 1, 0, column - Col1)
                        If i < data.GetLength(0) AndAlso j < data.GetLength(1) Then
                            SetCell(row, column, data.GetValue(data.GetLowerBound(0) + i, data.GetLowerBound(1) + j))
                        End If
                    End If
                Next
            Next
        End Set
    End Property

    ''' <summary>The value, or with arguments the cell they point at (as Item).</summary>
    Public Property _Default(Optional RowIndex As Object = Nothing, Optional ColumnIndex As Object = Nothing) As Object
        Get
            If Not Workbook.Given(RowIndex) Then Return Value
            Return Item(RowIndex, ColumnIndex)
        End Get
        Set(value As Object)
            If Workbook.Given(RowIndex) Then Item(RowIndex, ColumnIndex) = value Else Me.Value = value
        End Set
    End Property

    ''' <summary>The formula in R1C1 form with its "=", or the value; a text without "=" is written as a value.</summary>
    Public Property FormulaR1C1 As Object
        Get
            Dim cell As ExcelRange = Sheet.Ws.Cells(Row1, Col1)
            If String.IsNullOrEmpty(cell.Formula) Then Return cell.Value
            Return "=" & cell.FormulaR1C1
        End Get
        Set(value As Object)
            Dim text As String = TryCast(value, String)
            If text IsNot Nothing AndAlso text.Length > 1 AndAlso text.StartsWith("=") Then
                Cells1.FormulaR1C1 = text.Substring(1)
            Else
                Me.Value = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The cell at row and column counted from this range's first cell (1, 1); with one number, the n-th cell
    ''' row by row; with one text, an address counted from the first cell. Setting it sets that cell's value.
    ''' </summary>
    Default Public Property Item(RowIndex As Object, Optional ColumnIndex As Object = Nothing) As Object
        Get
            If Workbook.Given(ColumnIndex) Then
                Dim column As Integer = If(TypeOf ColumnIndex Is String, Addressing.ColumnNumber(CStr(ColumnIndex)), CInt(ColumnIndex))
                Return New Range(Sheet, Row1 + CInt(RowIndex) - 1, Col1 + column - 1, Row1 + CInt(RowIndex) - 1, Col1 + column - 1)
            End If
            If TypeOf RowIndex Is String Then
                Dim target As Range = Sheet.Address(CStr(RowIndex))
                Return New Range(Sheet, Row1 + target.Row1 - 1, Col1 + target.Col1 - 1, Row1 + target.Row2 - 1, Col1 + target.Col2 - 1)
            End If
            Dim width As Integer = Col2 - Col1 + 1
            Dim n As Integer = CInt(RowIndex) - 1
            Return New Range(Sheet, Row1 + n \ width, Col1 + n Mod width, Row1 + n \ width, Col1 + n Mod width)
        End Get
        Set(value As Object)
            DirectCast(Item(RowIndex, ColumnIndex), Range).Value = value
        End Set
    End Property

    ''' <summary>The block of the same size moved by rows and columns; setting it sets that block's value.</summary>
    Public Property Offset(Optional RowOffset As Object = Nothing, Optional ColumnOffset As Object = Nothing) As Object
        Get
            Dim rows As Integer = If(Workbook.Given(RowOffset), CInt(RowOffset), 0)
            Dim columns As Integer = If(Workbook.Given(ColumnOffset), CInt(ColumnOffset), 0)
            Return New Range(Sheet, Row1 + rows, Col1 + columns, Row2 + rows, Col2 + columns)
        End Get
        Set(value As Object)
            DirectCast(Offset(RowOffset, ColumnOffset), Range).Value = value
        End Set
    End Property

    Public ReadOnly Property Resize(Optional RowSize As Object = Nothing, Optional ColumnSize As Object = Nothing) As Range
        Get
            Dim rows As Integer = If(Workbook.Given(RowSize), CInt(RowSize), Row2 - Row1 + 1)
            Dim columns As Integer = If(Workbook.Given(ColumnSize), CInt(ColumnSize), Col2 - Col1 + 1)
            Return New Range(Sheet, Row1, Col1, Row1 + rows - 1, Col1 + columns - 1)
        End Get
    End Property

    Public ReadOnly Property Cells As Range
        Get
            Return Me
        End Get
    End Property

    ''' <summary>All rows of the block, or the n-th row of it, or rows given as "5:7".</summary>
    Public ReadOnly Property Rows(Optional Index As Object = Nothing) As Range
        Get
            If Not Workbook.Given(Index) Then Return Me
            Dim parts As String() = CStr(Index).Replace("$", "").Split(":"c)
            Return New Range(Sheet, Row1 + CInt(parts(0)) - 1, Col1, Row1 + CInt(parts(parts.Length - 1)) - 1, Col2)
        End Get
    End Property

    ''' <summary>All columns of the block, or the n-th column of it, or columns given as "A:S".</summary>
    Public ReadOnly Property Columns(Optional Index As Object = Nothing) As Range
        Get
            If Not Workbook.Given(Index) Then Return Me
            Dim first, last As Integer
            If TypeOf Index Is String Then
                Dim parts As String() = CStr(Index).Replace("$", "").Split(":"c)
                first = Addressing.ColumnNumber(parts(0))
                last = Addressing.ColumnNumber(parts(parts.Length - 1))
            Else
                first = CInt(Index)
                last = first
            End If
            Return New Range(Sheet, Row1, Col1 + first - 1, Row2, Col1 + last - 1)
        End Get
    End Property

    Public ReadOnly Property EntireColumn As Range
        Get
            Return New Range(Sheet, 1, Col1, Addressing.MaxRows, Col2)
        End Get
    End Property

    ''' <summary>The block of filled cells around this one, bounded by empty rows and columns.</summary>
    Public ReadOnly Property CurrentRegion As Range
        Get
            Dim used As ExcelAddressBase = Sheet.Ws.Dimension
            Dim top As Integer = Row1, left As Integer = Col1, bottom As Integer = Row2, right As Integer = Col2
            If used Is Nothing Then Return Me
            Dim grown As Boolean = True
            While grown
                grown = False
                Dim l As Integer = Math.Max(1, left - 1), r As Integer = Math.Min(Addressing.MaxColumns, right + 1)
                If top > 1 AndAlso AnyFilled(top - 1, l, top - 1, r, used) Then top -= 1 : grown = True
                If bottom < Addressing.MaxRows AndAlso AnyFilled(bottom + 1, l, bottom + 1, r, used) Then bottom += 1 : grown = True
                Dim t As Integer = Math.Max(1, top - 1), b As Integer = Math.Min(Addressing.MaxRows, bottom + 1)
                If left > 1 AndAlso AnyFilled(t, left - 1, b, left - 1, used) Then left -= 1 : grown = True
                If right < Addressing.MaxColumns AndAlso AnyFilled(t, right + 1, b, right + 1, used) Then right += 1 : grown = True
            End While
            Return New Range(Sheet, top, left, bottom, right)
        End Get
    End Property

    Private Function AnyFilled(top As Integer, left As Integer, bottom As Integer, right As Integer, used As ExcelAddressBase) As Boolean
        For row As Integer = Math.Max(top, used.Start.Row) To Math.Min(bottom, used.End.Row)
            For column As Integer = Math.Max(left, used.Start.Column) To Math.Min(right, used.End.Column)
                Dim cell As ExcelRange = Sheet.Ws.Cells(row, column)
                If Not String.IsNullOrEmpty(cell.Formula) OrElse Not String.IsNullOrEmpty(CStr(cell.Value)) Then Return True
            Next
        Next
        Return False
    End Function

    Public ReadOnly Property Row As Integer
        Get
            Return Row1
        End Get
    End Property

    Public ReadOnly Property Column As Integer
        Get
            Return Col1
        End Get
    End Property

    ''' <summary>"$A$1", "$A$1:$B$2", "$C:$C", "$5:$5"; with ReferenceStyle -4150 (R1C1) "R1C1".</summary>
    Public ReadOnly Property Address(Optional RowAbsolute As Object = True, Optional ColumnAbsolute As Object = True,
                                     Optional ReferenceStyle As Object = 1, Optional External As Object = False,
                                     Optional RelativeTo As Object = Nothing) As String
        Get
            Dim rowMark As String = If(Not Workbook.Given(RowAbsolute) OrElse CBool(RowAbsolute), "$", "")
            Dim columnMark As String = If(Not Workbook.Given(ColumnAbsolute) OrElse CBool(ColumnAbsolute), "$", "")
            Dim r1c1 As Boolean = Workbook.Given(ReferenceStyle) AndAlso CInt(ReferenceStyle) = -4150
            Dim wholeColumns As Boolean = Row1 = 1 AndAlso Row2 = Addressing.MaxRows
            Dim wholeRows As Boolean = Col1 = 1 AndAlso Col2 = Addressing.MaxColumns AndAlso Not wholeColumns
            Dim first, last As String
            If r1c1 Then
                first = If(wholeColumns, "", "R" & Row1) & If(wholeRows, "", "C" & Col1)
                last = If(wholeColumns, "", "R" & Row2) & If(wholeRows, "", "C" & Col2)
            Else
                first = If(wholeRows, "", columnMark & Addressing.ColumnLetters(Col1)) & If(wholeColumns, "", rowMark & Row1)
                last = If(wholeRows, "", columnMark & Addressing.ColumnLetters(Col2)) & If(wholeColumns, "", rowMark & Row2)
            End If
            If first = last AndAlso Not wholeColumns AndAlso Not wholeRows Then Return first
            Return first & ":" & last
        End Get
    End Property

    Public ReadOnly Property AddressLocal(Optional RowAbsolute As Object = True, Optional ColumnAbsolute As Object = True,
                                          Optional ReferenceStyle As Object = 1, Optional External As Object = False,
                                          Optional RelativeTo As Object = Nothing) As String
        Get
            Return Address(RowAbsolute, ColumnAbsolute, ReferenceStyle)
        End Get
    End Property

    ''' <summary>"Sheet1!$B$2" (or "Sheet1!R2C2"), as a defined name refers to the range.</summary>
    Friend Function Reference(r1c1 As Boolean) As String
        Return Addressing.SheetReference(Sheet.Name) & "!" & Address(ReferenceStyle:=If(r1c1, -4150, 1))
    End Function

    Public ReadOnly Property Worksheet As Worksheet
        Get
            Return Sheet
        End Get
    End Property

    ''' <summary>The defined name that refers to exactly this range (Nothing if none); setting it defines one.</summary>
    Public Property Name As Object
        Get
            For Each defined As Name In Sheet.Book.Names
                Dim target As Range = Nothing
                Try
                    target = defined.RefersToRange
                Catch ex As InvalidOperationException
                End Try
                If target IsNot Nothing AndAlso target.Sheet Is Sheet AndAlso target.Row1 = Row1 AndAlso target.Col1 = Col1 AndAlso target.Row2 = Row2 AndAlso target.Col2 = Col2 Then Return defined
            Next
            Return Nothing
        End Get
        Set(value As Object)
            Sheet.Book.DefineName(CStr(value), Me)
        End Set
    End Property

    ''' <summary>The comment of the first cell, or Nothing.</summary>
    Public ReadOnly Property Comment As Comment
        Get
            Dim note As ExcelComment = Sheet.Ws.Cells(Row1, Col1).Comment
            If note Is Nothing Then Return Nothing
            Return New Comment(Sheet.Ws, note)
        End Get
    End Property

    Public Sub ClearComments()
        For Each note As ExcelComment In Sheet.Ws.Comments.Cast(Of ExcelComment)().ToList()
            Dim cell As New ExcelCellAddress(note.Address)
            If cell.Row >= Row1 AndAlso cell.Row <= Row2 AndAlso cell.Column >= Col1 AndAlso cell.Column <= Col2 Then Sheet.Ws.Comments.Remove(note)
        Next
    End Sub

    Public Sub Activate()
        Sheet.SelectRange(Me)
    End Sub

    Public Sub [Select]()
        Sheet.SelectRange(Me)
    End Sub

    Public ReadOnly Property Font As Font
        Get
            Return New Font
        End Get
    End Property

    Public ReadOnly Property Interior As Interior
        Get
            Return New Interior
        End Get
    End Property

    Public ReadOnly Property Borders As Borders
        Get
            Return New Borders
        End Get
    End Property

    Public Property HorizontalAlignment As Object
    Public Property NumberFormat As Object
    Public Property MergeCells As Object

    Public Sub AutoFit()
    End Sub

End Class

''' <summary>A1 and R1C1 addresses, and how a sheet name stands in a reference.</summary>
Friend Module Addressing

    Friend Const MaxRows As Integer = 1048576
    Friend Const MaxColumns As Integer = 16384

    Friend Function ColumnLetters(column As Integer) As String
        Dim letters As String = ""
        While column > 0
            letters = ChrW(AscW("A"c) + (column - 1) Mod 26) & letters
            column = (column - 1) \ 26
        End While
        Return letters
    End Function

    Friend Function ColumnNumber(letters As String) As Integer
        Dim column As Integer = 0
        For Each letter As Char In letters.ToUpperInvariant()
            column = column * 26 + (AscW(letter) - AscW("A"c) + 1)
        Next
        Return column
    End Function

    ''' <summary>One end of an address ("B2", "B", "2" or "R2C2") as {row, column}; 0 where the address leaves it open.</summary>
    Friend Function ParseCorner(part As String, text As String) As Integer()
        Dim r1c1 As Match = Regex.Match(part, "^R([0-9]+)C([0-9]+)$")
        If r1c1.Success Then Return Checked({CInt(r1c1.Groups(1).Value), CInt(r1c1.Groups(2).Value)}, text)
        Dim a1 As Match = Regex.Match(part, "^([A-Z]{1,3})?([0-9]{1,7})?$")
        If Not a1.Success OrElse part.Length = 0 Then Throw New ArgumentException("Not an address or defined name: " & text)
        Return Checked({If(a1.Groups(2).Success, CInt(a1.Groups(2).Value), 0), If(a1.Groups(1).Success, ColumnNumber(a1.Groups(1).Value), 0)}, text)
    End Function

    Private Function Checked(corner As Integer(), text As String) As Integer()
        If corner(0) > MaxRows OrElse corner(1) > MaxColumns Then Throw New ArgumentException("Not an address or defined name: " & text)
        Return corner
    End Function

    ''' <summary>The sheet name as a reference writes it: quoted when it is not a plain word ("'800'", "'My data'").</summary>
    Friend Function SheetReference(sheetName As String) As String
        If Regex.IsMatch(sheetName, "^[A-Za-z_][A-Za-z0-9_.]*$") AndAlso Not Regex.IsMatch(sheetName, "^[A-Za-z]{1,3}[0-9]+$") Then Return sheetName
        Return "'" & sheetName.Replace("'", "''") & "'"
    End Function

End Module
