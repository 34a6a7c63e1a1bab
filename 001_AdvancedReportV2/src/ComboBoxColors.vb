''' <summary>
''' A drop-down list of colours, each drawn as a swatch with its name: the named colours, plus any
''' other colour once it is selected by SelectColorRGB. Colours are read and set as ARGB Integers
''' (Color.ToArgb), the form in which the settings store them.
''' </summary>
Public Class ComboBoxColors
    Inherits ComboBox

    Private m_DefaultColor As Color = Color.Black

    Public Sub New()
        MyBase.New()
        Me.DrawMode = DrawMode.OwnerDrawFixed
        Me.DropDownStyle = ComboBoxStyle.DropDownList

        Dim lColors As New List(Of Object)
        For Each kc As KnownColor In [Enum].GetValues(GetType(KnownColor))
            Dim c As Color = Color.FromKnownColor(kc)
            If Not c.IsSystemColor AndAlso c.A = 255 Then lColors.Add(c)
        Next
        Me.Items.AddRange(lColors.ToArray)
    End Sub

    ''' <summary>
    ''' The colour shown until another is selected; setting it selects it.
    ''' </summary>
    Public Property DefaultColor As Color
        Get
            Return m_DefaultColor
        End Get
        Set(ByVal value As Color)
            m_DefaultColor = value
            SelectColorRGB(value.ToArgb)
        End Set
    End Property

    ''' <summary>
    ''' ARGB value of the selected colour, or of DefaultColor while none is selected.
    ''' </summary>
    Public ReadOnly Property SelectedColorRGB As Integer
        Get
            If Me.SelectedIndex < 0 Then Return m_DefaultColor.ToArgb
            Return CType(Me.SelectedItem, Color).ToArgb
        End Get
    End Property

    ''' <summary>
    ''' Selects the colour with this ARGB value; a colour not in the list is added to it first.
    ''' </summary>
    Public Sub SelectColorRGB(ByVal argb As Integer)
        For i As Integer = 0 To Me.Items.Count - 1
            If CType(Me.Items(i), Color).ToArgb = argb Then
                Me.SelectedIndex = i
                Exit Sub
            End If
        Next
        Me.SelectedIndex = Me.Items.Add(Color.FromArgb(argb))
    End Sub

    Protected Overrides Sub OnDrawItem(ByVal e As System.Windows.Forms.DrawItemEventArgs)
        e.DrawBackground()
        If e.Index >= 0 AndAlso e.Index < Me.Items.Count Then
            Dim c As Color = CType(Me.Items(e.Index), Color)
            Dim rSwatch As New Rectangle(e.Bounds.Left + 2, e.Bounds.Top + 2, 24, e.Bounds.Height - 5)
            Using br As New SolidBrush(c)
                e.Graphics.FillRectangle(br, rSwatch)
            End Using
            e.Graphics.DrawRectangle(Pens.Black, rSwatch)
            Dim sName As String = If(c.IsNamedColor, c.Name, "#" & (c.ToArgb And &HFFFFFF).ToString("X6"))
            Dim rText As New Rectangle(rSwatch.Right + 4, e.Bounds.Top, e.Bounds.Right - rSwatch.Right - 4, e.Bounds.Height)
            TextRenderer.DrawText(e.Graphics, sName, e.Font, rText, e.ForeColor, TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
        End If
        e.DrawFocusRectangle()
        MyBase.OnDrawItem(e)
    End Sub

End Class
