' Stand-in for Excel's charts. A chart sheet is an EPPlus chart sheet of the workbook, so it has
' its name and place among the sheets; what is drawn is not rebuilt: the chart keeps its list of
' series (names and source references, for counting and selecting them), and titles, axes,
' legends, labels and their formatting accept the call and do nothing more.
Imports OfficeOpenXml

Public Class Chart
    Inherits SheetBase

    Friend ReadOnly SeriesList As New List(Of Series)
    Private ReadOnly _axes As New Dictionary(Of String, Axis)
    Private ReadOnly _chartTitle, _legend, _chartArea, _plotArea As ChartPart

    Friend Sub New(book As Workbook, sheet As ExcelWorksheet)
        MyBase.New(book, sheet)
        _chartTitle = New ChartPart(Me)
        _legend = New ChartPart(Me)
        _chartArea = New ChartPart(Me)
        _plotArea = New ChartPart(Me)
        SelectionObj = _chartArea
    End Sub

    Public Property ChartType As Object
    Public Property HasTitle As Object
    Public Property HasLegend As Object

    Public ReadOnly Property ChartTitle As ChartPart
        Get
            Return _chartTitle
        End Get
    End Property

    Public ReadOnly Property Legend As ChartPart
        Get
            Return _legend
        End Get
    End Property

    Public ReadOnly Property ChartArea As ChartPart
        Get
            Return _chartArea
        End Get
    End Property

    Public ReadOnly Property PlotArea As ChartPart
        Get
            Return _plotArea
        End Get
    End Property

    ''' <summary>The series collection, or with an index (from 1) one series.</summary>
    Public Function SeriesCollection(Optional Index As Object = Nothing) As Object
        If Not Workbook.Given(Index) Then Return New SeriesCollection(Me)
        Return SeriesList(CInt(Index) - 1)
    End Function

    ''' <summary>The axis of a type (category, value) and group.</summary>
    Public Function Axes(Optional Type As Object = Nothing, Optional AxisGroup As Object = Nothing) As Object
        Dim key As String = CStr(Type) & "/" & CStr(AxisGroup)
        If Not _axes.ContainsKey(key) Then _axes(key) = New Axis(Me)
        Return _axes(key)
    End Function

End Class

''' <summary>A part of a chart (title, legend, areas, labels): it can be selected and takes its formatting.</summary>
Public Class ChartPart

    Friend ReadOnly Owner As Chart

    Friend Sub New(owner As Chart)
        Me.Owner = owner
    End Sub

    Public Sub [Select](Optional Replace As Object = Nothing)
        Owner.Activate()
        Owner.SelectionObj = Me
    End Sub

    Public Property Text As Object
    Public Property AutoScaleFont As Object
    Public Property Position As Object
    Public Property Shadow As Object
    Public Property Left As Object
    Public Property Top As Object = 0
    Public Property Height As Object = 0
    Public ReadOnly Property Font As New Font
    Public ReadOnly Property Border As New Border
    Public ReadOnly Property Interior As New Interior
    Public ReadOnly Property ShapeRange As New ShapeRange

    Public ReadOnly Property Characters(Optional Start As Object = Nothing, Optional Length As Object = Nothing) As Characters
        Get
            Return New Characters
        End Get
    End Property

End Class

Public Class SeriesCollection

    Private ReadOnly _chart As Chart

    Friend Sub New(chart As Chart)
        _chart = chart
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return _chart.SeriesList.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(Index As Object) As Series
        Get
            Return _chart.SeriesList(CInt(Index) - 1)
        End Get
    End Property

    ''' <summary>Adds a series without data at the end.</summary>
    Public Function NewSeries() As Series
        Dim added As New Series(_chart)
        _chart.SeriesList.Add(added)
        Return added
    End Function

End Class

''' <summary>A series: its name and its X and Y source references ("='800'!$H$2:$H$90").</summary>
Public Class Series
    Inherits ChartPart

    Friend Sub New(chart As Chart)
        MyBase.New(chart)
    End Sub

    Public Property Name As Object
    Public Property Values As Object
    Public Property XValues As Object
    Public Property MarkerBackgroundColorIndex As Object
    Public Property MarkerForegroundColorIndex As Object
    Public Property MarkerSize As Object
    Public Property MarkerStyle As Object
    Public Property Smooth As Object

    Public Sub Delete()
        Owner.SeriesList.Remove(Me)
    End Sub

    ''' <summary>The points (as many as the cells that Values refers to), or with an index one point.</summary>
    Public Function Points(Optional Index As Object = Nothing) As Object
        If Workbook.Given(Index) Then Return New Point(Owner)
        Return New Points(PointCount())
    End Function

    Private Function PointCount() As Integer
        If TypeOf Values Is Array Then Return DirectCast(Values, Array).Length
        Dim reference As String = TryCast(Values, String)
        If String.IsNullOrEmpty(reference) Then Return 0
        Dim source As Range = Owner.Book.Resolve(reference, Nothing, False)
        Return (source.Row2 - source.Row1 + 1) * (source.Col2 - source.Col1 + 1)
    End Function

    Public Function DataLabels(Optional Index As Object = Nothing) As Object
        Return New ChartPart(Owner)
    End Function

End Class

Public Class Points

    Private ReadOnly _count As Integer

    Friend Sub New(count As Integer)
        _count = count
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return _count
        End Get
    End Property

End Class

Public Class Point
    Inherits ChartPart

    Friend Sub New(chart As Chart)
        MyBase.New(chart)
        DataLabel = New ChartPart(chart)
    End Sub

    Public ReadOnly Property DataLabel As ChartPart

    Public Sub ApplyDataLabels(Optional Type As Object = Nothing, Optional LegendKey As Object = Nothing, Optional AutoText As Object = Nothing,
                               Optional HasLeaderLines As Object = Nothing)
    End Sub

End Class

Public Class Axis
    Inherits ChartPart

    Friend Sub New(chart As Chart)
        MyBase.New(chart)
        AxisTitle = New ChartPart(chart)
    End Sub

    Public Property HasTitle As Object
    Public Property MinimumScale As Object
    Public Property MaximumScale As Object
    Public Property MajorUnit As Object
    Public ReadOnly Property AxisTitle As ChartPart
    Public ReadOnly Property TickLabels As New TickLabels

End Class

Public Class TickLabels
    Public Property NumberFormat As Object
    Public Property Orientation As Object
    Public ReadOnly Property Font As New Font
End Class
