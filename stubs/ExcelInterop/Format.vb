' Stand-in for Excel's formatting objects (fonts, fills, borders, shapes). They take and keep what
' they are given and change nothing in the file: formatting is not rebuilt.

Public Class Font
    Public Property Bold As Object
    Public Property Color As Object
    Public Property ColorIndex As Object
    Public Property FontStyle As Object
    Public Property Name As Object
    Public Property OutlineFont As Object
    Public Property Shadow As Object
    Public Property Size As Object
    Public Property Strikethrough As Object
    Public Property Subscript As Object
    Public Property Superscript As Object
    Public Property Underline As Object
End Class

Public Class Interior
    Public Property ColorIndex As Object
    Public Property Pattern As Object
    Public Property PatternColorIndex As Object
End Class

Public Class Border
    Public Property Color As Object
    Public Property ColorIndex As Object
    Public Property LineStyle As Object
    Public Property Weight As Object
End Class

Public Class Borders
    ''' <summary>
    ''' Ignores the index and gives a new Border on each call, so settings made through it are lost;
    ''' Excel returns that edge's own border, which keeps them.
    ''' </summary>
    Default Public ReadOnly Property Item(Index As Object) As Border
        Get
            Return New Border
        End Get
    End Property
End Class

Public Class Characters
    Public Property Text As Object
    Public ReadOnly Property Font As New Font
End Class

Public Class ShapeRange
    Public ReadOnly Property Fill As New FillFormat
    Public ReadOnly Property Line As New LineFormat

    Public Sub ScaleWidth(Factor As Object, RelativeToOriginalSize As Object, Optional Scale As Object = Nothing)
    End Sub
End Class

Public Class FillFormat
    Public ReadOnly Property ForeColor As New ColorFormat
    Public Property Transparency As Object
    Public Property Visible As Object

    Public Sub Solid()
    End Sub
End Class

Public Class LineFormat
    Public Property DashStyle As Object
    Public Property Style As Object
    Public Property Transparency As Object
    Public Property Visible As Object
    Public Property Weight As Object
End Class

Public Class ColorFormat
    Public Property SchemeColor As Object
End Class
