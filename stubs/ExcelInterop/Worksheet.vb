' Stand-in for Excel's sheets. A sheet stands for one EPPlus sheet of its workbook: its name,
' position, visibility, cells and comments are the file's own. Page setup, protection, printing
' and PDF export accept the call and do nothing more.
Imports OfficeOpenXml

''' <summary>What worksheets and chart sheets have in common.</summary>
Public MustInherit Class SheetBase

    Friend ReadOnly Book As Workbook
    Friend ReadOnly Ws As ExcelWorksheet
    Friend SelectionObj As Object
    Private ReadOnly _pageSetup As PageSetup

    Protected Friend Sub New(book As Workbook, sheet As ExcelWorksheet)
        Me.Book = book
        Ws = sheet
        _pageSetup = New PageSetup(book.App)
    End Sub

    Public Property Name As String
        Get
            Return Ws.Name
        End Get
        Set(value As String)
            Ws.Name = value
        End Set
    End Property

    ''' <summary>The position among all sheets, from 1.</summary>
    Public ReadOnly Property Index As Integer
        Get
            Return Book.AllSheets().IndexOf(Me) + 1
        End Get
    End Property

    ''' <summary>-1 visible, 0 hidden, 2 very hidden (XlSheetVisibility); True and False also do.</summary>
    Public Property Visible As Object
        Get
            Select Case Ws.Hidden
                Case eWorkSheetHidden.Hidden : Return 0
                Case eWorkSheetHidden.VeryHidden : Return 2
                Case Else : Return -1
            End Select
        End Get
        Set(value As Object)
            Select Case CInt(value)
                Case 0 : Ws.Hidden = eWorkSheetHidden.Hidden
                Case 2 : Ws.Hidden = eWorkSheetHidden.VeryHidden
                Case Else : Ws.Hidden = eWorkSheetHidden.Visible
            End Select
        End Set
    End Property

    Public ReadOnly Property PageSetup As PageSetup
        Get
            Return _pageSetup
        End Get
    End Property

    ''' <summary>Makes this the active sheet of its workbook, and its workbook the active one; the file opens on it.</summary>
    Public Sub Activate()
        Book.ActiveSheetObj = Me
        Book.Activate()
        Ws.View.TabSelected = True
    End Sub

    Public Sub [Select](Optional Replace As Object = Nothing)
        Activate()
    End Sub

    ''' <summary>Puts the sheet before or after the given sheet, or else before fallback.</summary>
    Friend Sub Place(before As Object, after As Object, fallback As Object)
        Dim target As SheetBase = TryCast(If(Workbook.Given(after), after, If(Workbook.Given(before), before, fallback)), SheetBase)
        If target Is Nothing OrElse target Is Me Then Return
        If Workbook.Given(after) Then
            Book.Package.Workbook.Worksheets.MoveAfter(Name, target.Name)
        Else
            Book.Package.Workbook.Worksheets.MoveBefore(Name, target.Name)
        End If
    End Sub

    Public Sub Move(Optional Before As Object = Nothing, Optional After As Object = Nothing)
        Place(Before, After, Nothing)
        Activate()
    End Sub

    ''' <summary>
    ''' Copies the sheet before or after the given sheet, which may lie in another workbook; the copy becomes
    ''' active. It keeps its name where that is free, else it is named like Excel's copies ("Data (2)").
    ''' </summary>
    Public Sub Copy(Optional Before As Object = Nothing, Optional After As Object = Nothing)
        Dim target As SheetBase = TryCast(If(Workbook.Given(After), After, Before), SheetBase)
        Dim toBook As Workbook = If(target Is Nothing, Book, target.Book)
        Dim copyName As String = Name
        Dim number As Integer = 2
        While toBook.FindSheet(copyName) IsNot Nothing
            copyName = Name & " (" & number & ")"
            number += 1
        End While
        Dim copied As SheetBase = toBook.Wrap(toBook.Package.Workbook.Worksheets.Add(copyName, Ws))
        copied.Place(Before, After, Nothing)
        copied.Activate()
    End Sub

    Public Sub Protect(Optional Password As Object = Nothing, Optional DrawingObjects As Object = Nothing, Optional Contents As Object = Nothing,
                       Optional Scenarios As Object = Nothing, Optional UserInterfaceOnly As Object = Nothing)
    End Sub

    Public Sub PrintOut(Optional From As Object = Nothing, Optional [To] As Object = Nothing, Optional Copies As Object = Nothing,
                        Optional Preview As Object = Nothing, Optional ActivePrinter As Object = Nothing)
    End Sub

    Public Sub ExportAsFixedFormat(Type As Object, Optional Filename As Object = Nothing, Optional Quality As Object = Nothing,
                                   Optional IncludeDocProperties As Object = Nothing, Optional IgnorePrintAreas As Object = Nothing,
                                   Optional From As Object = Nothing, Optional [To] As Object = Nothing,
                                   Optional OpenAfterPublish As Object = Nothing, Optional FixedFormatExtClassPtr As Object = Nothing)
    End Sub

End Class

''' <summary>A worksheet: cells, its active cell and its selection.</summary>
Public Class Worksheet
    Inherits SheetBase

    Friend ActiveCellRange As Range

    Protected Friend Sub New(book As Workbook, sheet As ExcelWorksheet)
        MyBase.New(book, sheet)
        ActiveCellRange = New Range(Me, 1, 1, 1, 1)
        SelectionObj = ActiveCellRange
    End Sub

    ''' <summary>Makes the range the selection and its first cell the active cell.</summary>
    Friend Sub SelectRange(selected As Range)
        Activate()
        SelectionObj = selected
        ActiveCellRange = New Range(Me, selected.Row1, selected.Col1, selected.Row1, selected.Col1)
    End Sub

    ''' <summary>An A1 or R1C1 address on this sheet: "B2", "$A$8:$A$20", "C:E", "5:5", "R2C2".</summary>
    Friend Function Address(text As String) As Range
        Dim parts As String() = text.Replace("$", "").ToUpperInvariant().Split(":"c)
        If parts.Length > 2 Then Throw New ArgumentException("Not an address: " & text)
        Dim first As Integer() = Addressing.ParseCorner(parts(0), text)
        Dim last As Integer() = If(parts.Length = 2, Addressing.ParseCorner(parts(1), text), first)
        ' A column alone runs over all rows, a row alone over all columns.
        Return New Range(Me, If(first(0) = 0, 1, first(0)), If(first(1) = 0, 1, first(1)),
                         If(last(0) = 0, Addressing.MaxRows, last(0)), If(last(1) = 0, Addressing.MaxColumns, last(1)))
    End Function

    ''' <summary>A cell, an address or a name of this sheet, or the block between two cells.</summary>
    Public ReadOnly Property Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
        Get
            Dim first As Range = If(TypeOf Cell1 Is Range, DirectCast(Cell1, Range), Book.Resolve(CStr(Cell1), Me, True))
            If Not Workbook.Given(Cell2) Then Return first
            Dim last As Range = If(TypeOf Cell2 Is Range, DirectCast(Cell2, Range), Book.Resolve(CStr(Cell2), Me, True))
            Return New Range(Me, Math.Min(first.Row1, last.Row1), Math.Min(first.Col1, last.Col1), Math.Max(first.Row2, last.Row2), Math.Max(first.Col2, last.Col2))
        End Get
    End Property

    Public ReadOnly Property Cells As Range
        Get
            Return New Range(Me, 1, 1, Addressing.MaxRows, Addressing.MaxColumns)
        End Get
    End Property

    Public ReadOnly Property Rows(Optional Index As Object = Nothing) As Range
        Get
            Return Cells.Rows(Index)
        End Get
    End Property

    Public ReadOnly Property Columns(Optional Index As Object = Nothing) As Range
        Get
            Return Cells.Columns(Index)
        End Get
    End Property

End Class

''' <summary>A cell comment; Delete removes it from the sheet.</summary>
Public Class Comment

    Private ReadOnly _sheet As ExcelWorksheet
    Friend ReadOnly Note As ExcelComment

    Friend Sub New(sheet As ExcelWorksheet, note As ExcelComment)
        _sheet = sheet
        Me.Note = note
    End Sub

    Public Sub Delete()
        _sheet.Comments.Remove(Note)
    End Sub

End Class

''' <summary>Page and print settings: kept on the object, not written to the file.</summary>
Public Class PageSetup

    Private ReadOnly _app As Application

    Friend Sub New(app As Application)
        _app = app
    End Sub

    Public ReadOnly Property Application As Application
        Get
            Return _app
        End Get
    End Property

    Public Property BlackAndWhite As Object
    Public Property BottomMargin As Object
    Public Property CenterHeader As Object
    Public Property CenterHorizontally As Object
    Public Property CenterVertically As Object
    Public Property Draft As Object
    Public Property FirstPageNumber As Object
    Public Property FitToPagesTall As Object
    Public Property FitToPagesWide As Object
    Public Property FooterMargin As Object
    Public Property HeaderMargin As Object
    Public Property LeftFooter As Object
    Public Property LeftHeader As Object
    Public Property LeftMargin As Object
    Public Property Order As Object
    Public Property Orientation As Object
    Public Property PrintArea As Object
    Public Property PrintGridlines As Object
    Public Property PrintTitleRows As Object
    Public Property RightFooter As Object
    Public Property RightHeader As Object
    Public Property RightMargin As Object
    Public Property TopMargin As Object
    Public Property Zoom As Object

End Class
