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

End Module
