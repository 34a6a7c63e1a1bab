' Stand-in for the Excel application of Microsoft Excel's automation library. Excel is not on this
' machine and is not rebuilt: this application keeps its open workbooks, the active workbook, sheet,
' cell and selection, and hands the files on to EPPlus (see Workbook). Display, events, macros and
' window settings accept the call and do nothing more. CreateObject("Excel.Application") finds this
' class through its ProgId.
Imports System.Runtime.InteropServices
Imports OfficeOpenXml

<ProgId("Excel.Application")>
Public Class Application

    ' Office's own constants, which the report code reaches through the application object.
    Public Enum MsoTriState
        msoFalse = 0
        msoTrue = -1
    End Enum

    Public Enum MsoLineDashStyle
        msoLineSolid = 1
    End Enum

    Public Enum MsoLineStyle
        msoLineSingle = 1
    End Enum

    Public Enum MsoScaleFrom
        msoScaleFromBottomRight = 2
    End Enum

    Private ReadOnly _workbooks As Workbooks
    Private ReadOnly _window As New Window
    Friend ActiveBook As Workbook

    Public Sub New()
        _workbooks = New Workbooks(Me)
    End Sub

    ''' <summary>Makes the workbook object for an opened or new package; NetOffice's application gives its own kind.</summary>
    Protected Friend Overridable Function NewWorkbook(package As ExcelPackage, path As String) As Workbook
        Return New Workbook(Me, package, path)
    End Function

    ''' <summary>Makes the object for a worksheet of a workbook; NetOffice's application gives its own kind.</summary>
    Protected Friend Overridable Function NewWorksheet(book As Workbook, sheet As ExcelWorksheet) As Worksheet
        Return New Worksheet(book, sheet)
    End Function

    ''' <summary>Makes the object for a defined name; NetOffice's application gives its own kind.</summary>
    Protected Friend Overridable Function NewName(book As Workbook, definedName As ExcelNamedRange, scope As ExcelWorksheet) As Name
        Return New Name(book, definedName, scope)
    End Function

    Public Property Visible As Boolean
    Public Property ScreenUpdating As Boolean = True
    Public Property EnableEvents As Boolean = True
    Public Property DisplayAlerts As Boolean = True
    Public Property CutCopyMode As Object = False

    Public ReadOnly Property Version As String
        Get
            Return "16.0"
        End Get
    End Property

    Public ReadOnly Property Application As Application
        Get
            Return Me
        End Get
    End Property

    Public ReadOnly Property Workbooks As Workbooks
        Get
            Return _workbooks
        End Get
    End Property

    Public ReadOnly Property ActiveWorkbook As Workbook
        Get
            Return ActiveBook
        End Get
    End Property

    Public ReadOnly Property ActiveSheet As Object
        Get
            Return ActiveBook?.ActiveSheet
        End Get
    End Property

    Public ReadOnly Property ActiveChart As Chart
        Get
            Return TryCast(ActiveSheet, Chart)
        End Get
    End Property

    Public ReadOnly Property ActiveWindow As Window
        Get
            Return _window
        End Get
    End Property

    ''' <summary>The active cell of the active worksheet.</summary>
    Public ReadOnly Property ActiveCell As Range
        Get
            Return TryCast(ActiveSheet, Worksheet)?.ActiveCellRange
        End Get
    End Property

    ''' <summary>What is selected on the active sheet: a Range on a worksheet, a chart part on a chart.</summary>
    Public ReadOnly Property Selection As Object
        Get
            Dim sheet As SheetBase = ActiveBook?.ActiveSheet
            Return sheet?.SelectionObj
        End Get
    End Property

    Public ReadOnly Property Sheets As Sheets
        Get
            Return ActiveBook.Sheets
        End Get
    End Property

    Public ReadOnly Property Worksheets As Sheets
        Get
            Return ActiveBook.Worksheets
        End Get
    End Property

    Public ReadOnly Property Charts As Sheets
        Get
            Return ActiveBook.Charts
        End Get
    End Property

    Private ReadOnly Property ActiveWorksheet As Worksheet
        Get
            Dim sheet As Worksheet = TryCast(ActiveSheet, Worksheet)
            If sheet Is Nothing Then Throw New InvalidOperationException("No worksheet is active.")
            Return sheet
        End Get
    End Property

    ''' <summary>A cell, an A1 address or a defined name of the active workbook (a name gives the range on its own sheet).</summary>
    Public ReadOnly Property Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
        Get
            If TypeOf Cell1 Is Range Then Return DirectCast(Cell1, Range).Sheet.Range(Cell1, Cell2)
            If Not Workbook.Given(Cell2) Then Return ActiveBook.Resolve(CStr(Cell1), ActiveWorksheet, False)
            Return ActiveWorksheet.Range(Cell1, Cell2)
        End Get
    End Property

    Public ReadOnly Property Cells As Range
        Get
            Return ActiveWorksheet.Cells
        End Get
    End Property

    Public ReadOnly Property Columns(Optional Index As Object = Nothing) As Range
        Get
            Return ActiveWorksheet.Columns(Index)
        End Get
    End Property

    Public Function CentimetersToPoints(Centimeters As Double) As Double
        Return Centimeters * 72 / 2.54
    End Function

    ''' <summary>Macros are not run: there is no Excel to run them.</summary>
    Public Function Run(Macro As Object, ParamArray Args() As Object) As Object
        Return Nothing
    End Function

    ''' <summary>Closes every workbook without saving it.</summary>
    Public Sub Quit()
        For Each book As Workbook In _workbooks.ToList()
            book.Close(False)
        Next
    End Sub

End Class

Public Class Workbooks

    Private ReadOnly _app As Application
    Private ReadOnly _books As New List(Of Workbook)
    Private _newCount As Integer

    Friend Sub New(app As Application)
        _app = app
    End Sub

    Friend Function ToList() As List(Of Workbook)
        Return New List(Of Workbook)(_books)
    End Function

    Friend Sub Remove(book As Workbook)
        _books.Remove(book)
        If _app.ActiveBook Is book Then _app.ActiveBook = _books.LastOrDefault()
    End Sub

    Private Function Adopt(package As ExcelPackage, path As String) As Workbook
        Dim book As Workbook = _app.NewWorkbook(package, path)
        If path Is Nothing Then
            _newCount += 1
            book.Title = "Book" & _newCount
        End If
        _books.Add(book)
        _app.ActiveBook = book
        Return book
    End Function

    ''' <summary>A workbook by its position (from 1) or its file name.</summary>
    Default Public ReadOnly Property Item(Index As Object) As Workbook
        Get
            If TypeOf Index Is String Then
                Dim found As Workbook = _books.Find(Function(b) String.Equals(b.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                If found Is Nothing Then Throw New ArgumentException("No open workbook is named " & CStr(Index) & ".")
                Return found
            End If
            Return _books(CInt(Index) - 1)
        End Get
    End Property

    ''' <summary>A new workbook: blank with one sheet, or a copy of the given template file that is not yet saved anywhere.</summary>
    Public Function Add(Optional Template As Object = Nothing) As Workbook
        Dim package As New ExcelPackage()
        If TypeOf Template Is String Then
            Workbook.Load(package, CStr(Template))
        Else
            package.Workbook.Worksheets.Add("Sheet1")
        End If
        Return Adopt(package, Nothing)
    End Function

    ''' <summary>Opens an .xlsx/.xlsm file; the other arguments are accepted and not used.</summary>
    Public Function Open(Filename As String, Optional UpdateLinks As Object = Nothing, Optional [ReadOnly] As Object = Nothing,
                         Optional Format As Object = Nothing, Optional Password As Object = Nothing,
                         Optional WriteResPassword As Object = Nothing, Optional IgnoreReadOnlyRecommended As Object = Nothing,
                         Optional Origin As Object = Nothing, Optional Delimiter As Object = Nothing, Optional Editable As Object = Nothing,
                         Optional Notify As Object = Nothing, Optional Converter As Object = Nothing, Optional AddToMru As Object = Nothing,
                         Optional Local As Object = Nothing, Optional CorruptLoad As Object = Nothing) As Workbook
        Dim package As New ExcelPackage()
        Workbook.Load(package, Filename)
        Return Adopt(package, Filename)
    End Function

End Class

''' <summary>The application window: its view and zoom are accepted and kept, nothing is shown.</summary>
Public Class Window
    Public Property View As Object
    Public Property Zoom As Object = 100
End Class
