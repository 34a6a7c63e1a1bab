''' <summary>
''' Colour helpers of the DALSATRO settings and charts.
''' </summary>
Module mod_colors

    Private rndColor As New Random

    ''' <summary>
    ''' A random opaque colour as an ARGB Integer (Color.ToArgb), e.g. the start colour of a channel
    ''' line that has none stored.
    ''' </summary>
    Public Function RandomRGBColor() As Integer
        Return Color.FromArgb(255, rndColor.Next(256), rndColor.Next(256), rndColor.Next(256)).ToArgb
    End Function

    ''' <summary>
    ''' Splits an OLE colour (ColorTranslator.ToOle, given as text: red in the low byte, then green,
    ''' then blue) into its red, green and blue parts, e.g. for RGB() of a chart line.
    ''' </summary>
    Public Sub ColorToRGB(ByVal sOleColor As String, ByRef Red As Short, ByRef Green As Short, ByRef Blue As Short)
        Dim iOle As Integer = CInt(sOleColor)
        Red = CShort(iOle And &HFF)
        Green = CShort((iOle >> 8) And &HFF)
        Blue = CShort((iOle >> 16) And &HFF)
    End Sub

End Module
