' Stand-in for an Excel workbook with its sheet collections, defined names and document
' properties. The workbook is an EPPlus package: Workbooks.Open reads the .xlsx/.xlsm file, Save
' and SaveAs write the package as an .xlsx/.xlsm file whatever file format is asked for (EPPlus
' writes no .xls). Printing and PDF export accept the call and do nothing more.
Imports System.IO
Imports OfficeOpenXml
Imports OfficeOpenXml.Drawing.Chart

Public Class Workbook

    Friend ReadOnly App As Application
    Friend ReadOnly Package As ExcelPackage
    Friend Path As String
    Friend Title As String
    Friend ActiveSheetObj As SheetBase
    Private ReadOnly _sheets As New Dictionary(Of ExcelWorksheet, SheetBase)

    Protected Friend Sub New(app As Application, package As ExcelPackage, path As String)
        Me.App = app
        Me.Package = package
        Me.Path = path
    End Sub

    Friend Shared Sub Load(package As ExcelPackage, file As String)
        Using stream As New FileStream(file, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            package.Load(stream)
        End Using
    End Sub

    ''' <summary>The one object that stands for an EPPlus sheet of this workbook.</summary>
    Friend Function Wrap(sheet As ExcelWorksheet) As SheetBase
        Dim wrapper As SheetBase = Nothing
        If Not _sheets.TryGetValue(sheet, wrapper) Then
            If TypeOf sheet Is ExcelChartsheet Then
                wrapper = New Chart(Me, sheet)
            Else
                wrapper = App.NewWorksheet(Me, sheet)
            End If
            _sheets(sheet) = wrapper
        End If
        Return wrapper
    End Function

    Friend Function AllSheets() As List(Of SheetBase)
        Return Package.Workbook.Worksheets.Select(Function(s) Wrap(s)).ToList()
    End Function

    Friend Function FindSheet(sheetName As String) As SheetBase
        Return AllSheets().Find(Function(s) String.Equals(s.Name, sheetName, StringComparison.OrdinalIgnoreCase))
    End Function

    ''' <summary>Adds a worksheet or chart sheet named like Excel's ("Sheet4", "Chart1"), placed before or after
    ''' the given sheet or else before the active one, and makes it the active sheet.</summary>
    Friend Function AddSheet(isChart As Boolean, before As Object, after As Object) As SheetBase
        Dim prefix As String = If(isChart, "Chart", "Sheet")
        Dim number As Integer = 1
        While FindSheet(prefix & number) IsNot Nothing
            number += 1
        End While
        Dim sheetName As String = prefix & number
        Dim current As SheetBase = ActiveSheetObj
        Dim added As ExcelWorksheet
        If isChart Then
            added = Package.Workbook.Worksheets.AddChart(sheetName, eChartType.ColumnClustered)
        Else
            added = Package.Workbook.Worksheets.Add(sheetName)
        End If
        Dim sheet As SheetBase = Wrap(added)
        sheet.Place(before, after, If(current Is Nothing, Nothing, CObj(current)))
        sheet.Activate()
        Return sheet
    End Function

    ''' <summary>
    ''' Finds a range by a reference as Excel reads it: "Sheet!A1", a defined name (the current sheet's own
    ''' names first, then the workbook's) or an A1/R1C1 address on the current sheet. With sameSheetOnly a
    ''' name on another sheet is refused, as a worksheet's Range does.
    ''' </summary>
    Friend Function Resolve(reference As String, current As Worksheet, sameSheetOnly As Boolean) As Range
        Dim text As String = If(reference, "").Trim().TrimStart("="c)
        Dim bang As Integer = text.LastIndexOf("!"c)
        If bang >= 0 Then
            Dim sheetName As String = text.Substring(0, bang)
            If sheetName.StartsWith("'") AndAlso sheetName.EndsWith("'") Then sheetName = sheetName.Substring(1, sheetName.Length - 2).Replace("''", "'")
            Dim sheet As Worksheet = TryCast(FindSheet(sheetName), Worksheet)
            If sheet Is Nothing Then Throw New ArgumentException("No worksheet is named " & sheetName & ".")
            If sameSheetOnly AndAlso sheet IsNot current Then Throw New ArgumentException(reference & " is not on sheet " & current.Name & ".")
            Return If(NamedRange(text.Substring(bang + 1), sheet, False), sheet.Address(text.Substring(bang + 1)))
        End If
        Dim named As Range = NamedRange(text, current, True)
        If named IsNot Nothing Then
            If sameSheetOnly AndAlso named.Sheet IsNot current Then Throw New ArgumentException(reference & " is not on sheet " & current.Name & ".")
            Return named
        End If
        Return current.Address(text)
    End Function

    Private Function NamedRange(nameText As String, sheet As Worksheet, withWorkbookNames As Boolean) As Range
        Dim found As ExcelNamedRange = Nothing
        If sheet IsNot Nothing Then found = sheet.Ws.Names.FirstOrDefault(Function(n) String.Equals(n.Name, nameText, StringComparison.OrdinalIgnoreCase))
        If found Is Nothing AndAlso withWorkbookNames Then found = Package.Workbook.Names.FirstOrDefault(Function(n) String.Equals(n.Name, nameText, StringComparison.OrdinalIgnoreCase))
        If found Is Nothing Then Return Nothing
        Return RangeOf(found)
    End Function

    Friend Function RangeOf(definedName As ExcelNamedRange) As Range
        If definedName.Worksheet Is Nothing Then Throw New InvalidOperationException("The name " & definedName.Name & " refers to no range.")
        Return New Range(DirectCast(Wrap(definedName.Worksheet), Worksheet), definedName.Start.Row, definedName.Start.Column, definedName.End.Row, definedName.End.Column)
    End Function

    ''' <summary>Defines (or redefines) a workbook name for the range.</summary>
    Friend Function DefineName(nameText As String, target As Range) As Name
        Dim names As ExcelNamedRangeCollection = Package.Workbook.Names
        Dim existing As ExcelNamedRange = names.FirstOrDefault(Function(n) String.Equals(n.Name, nameText, StringComparison.OrdinalIgnoreCase))
        If existing IsNot Nothing Then names.Remove(existing.Name)
        Return App.NewName(Me, names.Add(nameText, target.Cells1), Nothing)
    End Function

    ''' <summary>Writes the package to the file (formulas are calculated first, as Excel keeps their results).</summary>
    Private Sub Write(file As String)
        Package.Workbook.Calculate(New FormulaParsing.ExcelCalculationOption() With {.AllowCirculareReferences = True})
        Using stream As New FileStream(file, FileMode.Create, FileAccess.Write)
            Package.SaveAs(stream)
        End Using
    End Sub

    ''' <summary>The file name, or "BookN" for a workbook that was never saved.</summary>
    Public ReadOnly Property Name As String
        Get
            If Path Is Nothing Then Return Title
            Return Path.Substring(Path.LastIndexOfAny({"/"c, "\"c}) + 1)
        End Get
    End Property

    Public ReadOnly Property Sheets As Sheets
        Get
            Return New Sheets(Me, Nothing)
        End Get
    End Property

    Public ReadOnly Property Worksheets As Sheets
        Get
            Return New Sheets(Me, GetType(Worksheet))
        End Get
    End Property

    Public ReadOnly Property Charts As Sheets
        Get
            Return New Sheets(Me, GetType(Chart))
        End Get
    End Property

    Public ReadOnly Property Names As Names
        Get
            Return New Names(Me)
        End Get
    End Property

    Public ReadOnly Property ActiveSheet As Object
        Get
            If ActiveSheetObj Is Nothing OrElse Not Package.Workbook.Worksheets.Any(Function(w) w Is ActiveSheetObj.Ws) Then
                Dim tab As Integer = Package.Workbook.View.ActiveTab
                Dim all As List(Of SheetBase) = AllSheets()
                ActiveSheetObj = If(tab >= 0 AndAlso tab < all.Count, all(tab), all.FirstOrDefault())
            End If
            Return ActiveSheetObj
        End Get
    End Property

    Public Property Author As String
        Get
            Return Package.Workbook.Properties.Author
        End Get
        Set(value As String)
            Package.Workbook.Properties.Author = value
        End Set
    End Property

    Public ReadOnly Property BuiltinDocumentProperties As Object
        Get
            Return New DocumentProperties(Me)
        End Get
    End Property

    Public Sub Activate()
        App.ActiveBook = Me
    End Sub

    Public Sub Save()
        If Path Is Nothing Then Throw New InvalidOperationException(Title & " has no file yet: use SaveAs.")
        Write(Path)
    End Sub

    ''' <summary>Writes the workbook to Filename, which becomes its file; FileFormat and the rest are not used.</summary>
    Public Sub SaveAs(Optional Filename As Object = Nothing, Optional FileFormat As Object = Nothing, Optional Password As Object = Nothing,
                      Optional WriteResPassword As Object = Nothing, Optional ReadOnlyRecommended As Object = Nothing,
                      Optional CreateBackup As Object = Nothing, Optional AccessMode As Object = Nothing,
                      Optional ConflictResolution As Object = Nothing, Optional AddToMru As Object = Nothing,
                      Optional TextCodepage As Object = Nothing, Optional TextVisualLayout As Object = Nothing, Optional Local As Object = Nothing)
        Write(CStr(Filename))
        Path = CStr(Filename)
    End Sub

    ''' <summary>Closes the workbook; it is saved first only when SaveChanges is True.</summary>
    Public Sub Close(Optional SaveChanges As Object = Nothing, Optional Filename As Object = Nothing, Optional RouteWorkbook As Object = Nothing)
        If Given(SaveChanges) AndAlso CBool(SaveChanges) Then
            If Given(Filename) Then SaveAs(Filename) Else Save()
        End If
        App.Workbooks.Remove(Me)
        Package.Dispose()
    End Sub

    Public Sub PrintOut(Optional From As Object = Nothing, Optional [To] As Object = Nothing, Optional Copies As Object = Nothing,
                        Optional Preview As Object = Nothing, Optional ActivePrinter As Object = Nothing)
    End Sub

    Public Sub ExportAsFixedFormat(Type As Object, Optional Filename As Object = Nothing, Optional Quality As Object = Nothing,
                                   Optional IncludeDocProperties As Object = Nothing, Optional IgnorePrintAreas As Object = Nothing,
                                   Optional From As Object = Nothing, Optional [To] As Object = Nothing,
                                   Optional OpenAfterPublish As Object = Nothing, Optional FixedFormatExtClassPtr As Object = Nothing)
    End Sub

    ''' <summary>False for an argument left out (Nothing or Type.Missing).</summary>
    Friend Shared Function Given(argument As Object) As Boolean
        Return argument IsNot Nothing AndAlso Not TypeOf argument Is System.Reflection.Missing
    End Function

End Class

''' <summary>The sheets of a workbook: all of them, only the worksheets or only the chart sheets, in tab order.</summary>
Public Class Sheets
    Implements IEnumerable

    Private ReadOnly _book As Workbook
    Private ReadOnly _kind As System.Type

    Friend Sub New(book As Workbook, kind As System.Type)
        _book = book
        _kind = kind
    End Sub

    Private Function Members() As List(Of SheetBase)
        Return _book.AllSheets().FindAll(Function(s) _kind Is Nothing OrElse _kind.IsInstanceOfType(s))
    End Function

    Public ReadOnly Property Count As Integer
        Get
            Return Members().Count
        End Get
    End Property

    ''' <summary>A sheet by its position (from 1) or its name.</summary>
    Default Public ReadOnly Property Item(Index As Object) As Object
        Get
            Dim list As List(Of SheetBase) = Members()
            If TypeOf Index Is String Then
                Dim found As SheetBase = list.Find(Function(s) String.Equals(s.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                If found Is Nothing Then Throw New ArgumentException("No sheet is named " & CStr(Index) & ".")
                Return found
            End If
            Return list(CInt(Index) - 1)
        End Get
    End Property

    ''' <summary>Adds one sheet (a chart sheet to Charts) before or after the given sheet, or before the active one.</summary>
    Public Function Add(Optional Before As Object = Nothing, Optional After As Object = Nothing, Optional Count As Object = Nothing, Optional Type As Object = Nothing) As Object
        Return _book.AddSheet(_kind Is GetType(Chart), Before, After)
    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Members().GetEnumerator()
    End Function

End Class

''' <summary>The defined names of a workbook: the workbook's own, then those of each sheet ("Sheet1!name").</summary>
Public Class Names
    Implements IEnumerable

    Private ReadOnly _book As Workbook

    Friend Sub New(book As Workbook)
        _book = book
    End Sub

    Private Function Members() As List(Of Name)
        Dim list As New List(Of Name)
        For Each definedName As ExcelNamedRange In _book.Package.Workbook.Names
            list.Add(_book.App.NewName(_book, definedName, Nothing))
        Next
        For Each sheet As ExcelWorksheet In _book.Package.Workbook.Worksheets
            ' A chart sheet holds no names (EPPlus refuses to be asked).
            If TypeOf sheet Is ExcelChartsheet Then Continue For
            For Each definedName As ExcelNamedRange In sheet.Names
                list.Add(_book.App.NewName(_book, definedName, sheet))
            Next
        Next
        Return list
    End Function


    ''' <summary>A name by its position (from 1) or its text.</summary>
    Default Public ReadOnly Property Item(Index As Object) As Name
        Get
            Dim list As List(Of Name) = Members()
            If TypeOf Index Is String Then
                Dim found As Name = list.Find(Function(n) String.Equals(n.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                If found Is Nothing Then Throw New ArgumentException("No name " & CStr(Index) & " is defined.")
                Return found
            End If
            Return list(CInt(Index) - 1)
        End Get
    End Property

    ''' <summary>Defines (or redefines) a workbook name for a range given as "=Sheet1!$B$2" or "=Sheet1!R2C2".</summary>
    Public Function Add(Optional Name As Object = Nothing, Optional RefersTo As Object = Nothing, Optional Visible As Object = Nothing,
                        Optional MacroType As Object = Nothing, Optional ShortcutKey As Object = Nothing, Optional Category As Object = Nothing,
                        Optional NameLocal As Object = Nothing, Optional RefersToLocal As Object = Nothing, Optional CategoryLocal As Object = Nothing,
                        Optional RefersToR1C1 As Object = Nothing, Optional RefersToR1C1Local As Object = Nothing) As Name
        Dim reference As String = CStr(If(Workbook.Given(RefersTo), RefersTo, RefersToR1C1))
        Dim target As Range = _book.Resolve(reference, TryCast(_book.ActiveSheet, Worksheet), False)
        Return _book.DefineName(CStr(Name), target)
    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Members().GetEnumerator()
    End Function

End Class

''' <summary>A defined name and the range it refers to.</summary>
Public Class Name

    Private ReadOnly _book As Workbook
    Private ReadOnly _defined As ExcelNamedRange
    Private ReadOnly _scope As ExcelWorksheet

    Protected Friend Sub New(book As Workbook, definedName As ExcelNamedRange, scope As ExcelWorksheet)
        _book = book
        _defined = definedName
        _scope = scope
    End Sub

    ''' <summary>The name; a sheet's own name comes as "Sheet1!name".</summary>
    Public ReadOnly Property Name As String
        Get
            If _scope Is Nothing Then Return _defined.Name
            Return Addressing.SheetReference(_scope.Name) & "!" & _defined.Name
        End Get
    End Property

    Public ReadOnly Property RefersToRange As Range
        Get
            Return _book.RangeOf(_defined)
        End Get
    End Property

    ''' <summary>"=Sheet1!$B$2"; a name of a formula or constant gives "=" and the name (EPPlus does not show its formula).</summary>
    Public ReadOnly Property Value As String
        Get
            If _defined.Worksheet Is Nothing Then Return "=" & _defined.Address
            Return "=" & RefersToRange.Reference(False)
        End Get
    End Property

    ''' <summary>"=Sheet1!R2C2"; a name of a formula or constant as Value.</summary>
    Public ReadOnly Property RefersToR1C1 As String
        Get
            If _defined.Worksheet Is Nothing Then Return "=" & _defined.Address
            Return "=" & RefersToRange.Reference(True)
        End Get
    End Property

End Class

''' <summary>The workbook's document properties by name; the usual ones are the file's core properties, others its custom ones.</summary>
Public Class DocumentProperties

    Private ReadOnly _book As Workbook

    Friend Sub New(book As Workbook)
        _book = book
    End Sub

    Default Public ReadOnly Property Item(Index As Object) As DocumentProperty
        Get
            Return New DocumentProperty(_book.Package.Workbook.Properties, CStr(Index))
        End Get
    End Property

End Class

Public Class DocumentProperty

    Private ReadOnly _properties As OfficeProperties
    Private ReadOnly _name As String

    Friend Sub New(properties As OfficeProperties, propertyName As String)
        _properties = properties
        _name = propertyName
    End Sub

    Public Property Value As Object
        Get
            Select Case _name.ToLowerInvariant()
                Case "title" : Return _properties.Title
                Case "subject" : Return _properties.Subject
                Case "author" : Return _properties.Author
                Case "keywords" : Return _properties.Keywords
                Case "comments" : Return _properties.Comments
                Case Else : Return _properties.GetCustomPropertyValue(_name)
            End Select
        End Get
        Set(value As Object)
            Select Case _name.ToLowerInvariant()
                Case "title" : _properties.Title = CStr(value)
                Case "subject" : _properties.Subject = CStr(value)
                Case "author" : _properties.Author = CStr(value)
                Case "keywords" : _properties.Keywords = CStr(value)
                Case "comments" : _properties.Comments = CStr(value)
                Case Else : _properties.SetCustomPropertyValue(_name, value)
            End Select
        End Set
    End Property

End Class
