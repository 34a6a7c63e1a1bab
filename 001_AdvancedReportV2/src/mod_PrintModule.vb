' Queues drawing commands for printed pages as rows of text in the shared PrintScript table, then
' replays them onto the page when the PrintDocument in PieceOfPaper prints. Each adder appends one
' column. Field 0 of the column holds a numeric command code, and the other fields hold the
' arguments converted to strings, with enums stored as their numbers. xPrintInitialize must run
' before a new script is built, because it empties the table and zeroes PScriptLines, which every
' adder uses to find its column. The PrintPage handler walks the columns from 1, splits pages at
' new-page rows, and turns stored numbers back into fonts and brushes through MyBrush, while
' helpers build pens, convert inches and add rotation transforms.
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
''' <summary>
''' Module members exist once per program, so the script table, its row count and the print position
''' are shared by every caller; building a second script while one is being printed would overwrite
''' the rows the PrintPage handler is still reading.
''' </summary>
Module mod_PrintModule
    ''' <summary>
    ''' Only the PrintPage handler changes this value, and it sets it back to 0 when no page
    ''' follows; any value below 1 is read as row 1.
    ''' </summary>
    Private CTR2 As Integer
    Private DDD As Integer
    Private EEE As Integer
    Private XXX As Integer

    ''' <summary>
    ''' The first index is the field number 0 to 15 and the second is the command row, so each
    ''' command is a column. Field 0 holds the command code: 1 text, 2 line, 3 image, 4 page number,
    ''' 5 new page, 6 and 17 barcodes, 7 arrow, 8 check mark, 9 chart grid, 10 rectangle, 11 circle,
    ''' 12 page rotation, 13 polygon, 14 line chart, 15 boxed text, 16 poly shape.
    ''' </summary>
    Public PrintScript(,) As String = New String(15, 1) {}              'array to hold print lines

    ''' <summary>
    ''' Because column 0 is left blank and rows start at 1, this is also the index of the last
    ''' filled column. After any adder runs, the upper bound of PrintScript's second dimension
    ''' equals this value.
    ''' </summary>
    Public PScriptLines As Integer                                      'number of lines of commands in array


    ''' <summary>
    ''' WithEvents lets the Handles clause on the PrintPage handler follow whatever PrintDocument is
    ''' assigned here. Assigning a new document moves the handler to it, and Nothing detaches it.
    ''' </summary>
    Public WithEvents PieceOfPaper As Drawing.Printing.PrintDocument

    ''' <summary>
    ''' xPrintCheckMark stores the chosen value as its number in field 4, so the member order fixes
    ''' what each stored digit means.
    ''' </summary>
    Enum MyCheckMarkStyles
        BasicLine
        BasicFilled
        FilledPointedEnds
    End Enum

    ''' <summary>
    ''' xPrintArrow stores the chosen value as its number in field 5, so reordering members changes
    ''' how already queued rows are read.
    ''' </summary>
    Enum MyArrowStyles
        BasicPointer
        BoxedTip
        FilledNarrowHouse
        FilledWideHouse
        FilledHalfTop
        FilledHalfBottom
    End Enum

    ''' <summary>
    ''' SetupThePen assigns these values to Pen.DashStyle by number, so the order must line up with
    ''' DashStyle. Solid 0, Dash 1, Dot 2 and DashDot 3 match by name, and the fifth member, 4,
    ''' becomes DashDotDot.
    ''' </summary>
    Enum MyLineStyles
        Solid
        Dash
        Dot
        DashDot
        DashDotDash
    End Enum

    ''' <summary>
    ''' The order makes each member's number equal the FontStyle bit flags: Bold 1, Italic 2,
    ''' Underline 4, Strikeout 8. The PrintPage handler can therefore cast the stored number
    ''' straight to FontStyle; for example BoldUnderline is 5, which is 1 plus 4. Inserting or
    ''' moving a member breaks that match.
    ''' </summary>
    Enum MyFontStyles
        Normal
        Bold
        Italic
        BoldItalic
        Underline
        BoldUnderline
        ItalicUnderline
        BoldItalicUnderline
        Strike
        BoldStrike
        ItalicStrike
        BolItalicStrike
        UnderlineStrike
        BoldUnderlineStrike
        ItalicUnderlineStrike
        BoldItalicUnderlineStrike
    End Enum

    ''' <summary>
    ''' Black is member 0, so a color field holding "0" draws black, and Red is 11. MyBrush and
    ''' SetupThePen match by member name, so the order only has to stay fixed while queued rows
    ''' built with it are still waiting to print.
    ''' </summary>
    Enum MyColors
        Black
        White
        LightSteelBlue
        Gray
        DarkGray
        Silver
        LightGray
        Gainsboro
        WhiteSmoke
        Maroon
        DarkRed
        Red
        Brown
        Firebrick
        IndianRed
        Snow
        LightCoral
        RosyBrown
        MistyRose
        Salmon
        Tomato
        DarkSalmon
        Coral
        OrangeRed
        LightSalmon
        Sienna
        SeaShell
        Chocolate
        SaddleBrown
        SandyBrown
        PeachPuff
        Peru
        Linen
        Bisque
        DarkOrange
        BurlyWood
        Tan
        AntiqueWhite
        NavajoWhite
        BlanchedAlmond
        PapayaWhip
        Moccasin
        Orange
        Wheat
        OldLace
        FloralWhite
        DarkGoldenrod
        Goldenrod
        Cornsilk
        Gold
        Khaki
        LemonChiffon
        PaleGoldenrod
        DarkKhaki
        Beige
        LightGoldenrodYellow
        Olive
        Yellow
        LightYellow
        Ivory
        OliveDrab
        YellowGreen
        DarkOliveGreen
        GreenYellow
        Chartreuse
        LawnGreen
        DarkSeaGreen
        LightGreen
        ForestGreen
        LimeGreen
        Honeydew
        SeaGreen
        MediumSeaGreen
        SpringGreen
        MintCream
        MediumSpringGreen
        MediumAquamarine
        Aquamarine
        Turquoise
        LightSeaGreen
        MediumTurquoise
        DarkSlateGray
        PaleTurquoise
        Teal
        DarkCyan
        Aqua
        Cyan
        LightCyan
        Azure
        DarkTurquoise
        CadetBlue
        PowderBlue
        LightBlue
        DeepSkyBlue
        SkyBlue
        LightSkyBlue
        SteelBlue
        AliceBlue
        DodgerBlue
        SlateGray
        LightSlateGray
        CornflowerBlue
        RoyalBlue
        MidnightBlue
        Lavender
        Navy
        DarkBlue
        MediumBlue
        Blue
        GhostWhite
        SlateBlue
        DarkSlateBlue
        MediumSlateBlue
        MediumPurple
        BlueViolet
        Indigo
        DarkOrchid
        DarkViolet
        Thistle
        Plum
        Violet
        Purple
        DarkMagenta
        Magenta
        Fuchsia
        Orchid
        MediumVioletRed
        DeepPink
        HotPink
        LavenderBlush
        PaleVioletRed
        Crimson
        Pink
        LightPink
        Green
        Lime
        Transparent
    End Enum

    ''' <summary>
    ''' Maps a MyColors number to the matching stock brush, one Case per member. The PrintPage
    ''' handler passes CInt of a stored field; for example "11" gives Brushes.Red. The result is a
    ''' shared stock brush, so callers must not dispose it.
    ''' </summary>
    Function MyBrush(ByRef SelectedColor As Integer) As Brush
        Select Case SelectedColor
            Case MyColors.Black
                Return Brushes.Black
            Case MyColors.White
                Return Brushes.White
            Case MyColors.LightSteelBlue
                Return Brushes.LightSteelBlue
            Case MyColors.Gray
                Return Brushes.Gray
            Case MyColors.DarkGray
                Return Brushes.DarkGray
            Case MyColors.Silver
                Return Brushes.Silver
            Case MyColors.LightGray
                Return Brushes.LightGray
            Case MyColors.Gainsboro
                Return Brushes.Gainsboro
            Case MyColors.WhiteSmoke
                Return Brushes.WhiteSmoke
            Case MyColors.Maroon
                Return Brushes.Maroon
            Case MyColors.DarkRed
                Return Brushes.DarkRed
            Case MyColors.Red
                Return Brushes.Red
            Case MyColors.Brown
                Return Brushes.Brown
            Case MyColors.Firebrick
                Return Brushes.Firebrick
            Case MyColors.IndianRed
                Return Brushes.IndianRed
            Case MyColors.Snow
                Return Brushes.Snow
            Case MyColors.LightCoral
                Return Brushes.LightCoral
            Case MyColors.RosyBrown
                Return Brushes.RosyBrown
            Case MyColors.MistyRose
                Return Brushes.MistyRose
            Case MyColors.Salmon
                Return Brushes.Salmon
            Case MyColors.Tomato
                Return Brushes.Tomato
            Case MyColors.DarkSalmon
                Return Brushes.DarkSalmon
            Case MyColors.Coral
                Return Brushes.Coral
            Case MyColors.OrangeRed
                Return Brushes.OrangeRed
            Case MyColors.LightSalmon
                Return Brushes.LightSalmon
            Case MyColors.Sienna
                Return Brushes.Sienna
            Case MyColors.SeaShell
                Return Brushes.SeaShell
            Case MyColors.Chocolate
                Return Brushes.Chocolate
            Case MyColors.SaddleBrown
                Return Brushes.SaddleBrown
            Case MyColors.SandyBrown
                Return Brushes.SandyBrown
            Case MyColors.PeachPuff
                Return Brushes.PeachPuff
            Case MyColors.Peru
                Return Brushes.Peru
            Case MyColors.Linen
                Return Brushes.Linen
            Case MyColors.Bisque
                Return Brushes.Bisque
            Case MyColors.DarkOrange
                Return Brushes.DarkOrange
            Case MyColors.BurlyWood
                Return Brushes.BurlyWood
            Case MyColors.Tan
                Return Brushes.Tan
            Case MyColors.AntiqueWhite
                Return Brushes.AntiqueWhite
            Case MyColors.NavajoWhite
                Return Brushes.NavajoWhite
            Case MyColors.BlanchedAlmond
                Return Brushes.BlanchedAlmond
            Case MyColors.PapayaWhip
                Return Brushes.PapayaWhip
            Case MyColors.Moccasin
                Return Brushes.Moccasin
            Case MyColors.Orange
                Return Brushes.Orange
            Case MyColors.Wheat
                Return Brushes.Wheat
            Case MyColors.OldLace
                Return Brushes.OldLace
            Case MyColors.FloralWhite
                Return Brushes.FloralWhite
            Case MyColors.DarkGoldenrod
                Return Brushes.DarkGoldenrod
            Case MyColors.Goldenrod
                Return Brushes.Goldenrod
            Case MyColors.Cornsilk
                Return Brushes.Cornsilk
            Case MyColors.Gold
                Return Brushes.Gold
            Case MyColors.Khaki
                Return Brushes.Khaki
            Case MyColors.LemonChiffon
                Return Brushes.LemonChiffon
            Case MyColors.PaleGoldenrod
                Return Brushes.PaleGoldenrod
            Case MyColors.DarkKhaki
                Return Brushes.DarkKhaki
            Case MyColors.Beige
                Return Brushes.Beige
            Case MyColors.LightGoldenrodYellow
                Return Brushes.LightGoldenrodYellow
            Case MyColors.Olive
                Return Brushes.Olive
            Case MyColors.Yellow
                Return Brushes.Yellow
            Case MyColors.LightYellow
                Return Brushes.LightYellow
            Case MyColors.Ivory
                Return Brushes.Ivory
            Case MyColors.OliveDrab
                Return Brushes.OliveDrab
            Case MyColors.YellowGreen
                Return Brushes.YellowGreen
            Case MyColors.DarkOliveGreen
                Return Brushes.DarkOliveGreen
            Case MyColors.GreenYellow
                Return Brushes.GreenYellow
            Case MyColors.Chartreuse
                Return Brushes.Chartreuse
            Case MyColors.LawnGreen
                Return Brushes.LawnGreen
            Case MyColors.DarkSeaGreen
                Return Brushes.DarkSeaGreen
            Case MyColors.LightGreen
                Return Brushes.LightGreen
            Case MyColors.ForestGreen
                Return Brushes.ForestGreen
            Case MyColors.LimeGreen
                Return Brushes.LimeGreen
            Case MyColors.Honeydew
                Return Brushes.Honeydew
            Case MyColors.SeaGreen
                Return Brushes.SeaGreen
            Case MyColors.MediumSeaGreen
                Return Brushes.MediumSeaGreen
            Case MyColors.SpringGreen
                Return Brushes.SpringGreen
            Case MyColors.MintCream
                Return Brushes.MintCream
            Case MyColors.MediumSpringGreen
                Return Brushes.MediumSpringGreen
            Case MyColors.MediumAquamarine
                Return Brushes.MediumAquamarine
            Case MyColors.Aquamarine
                Return Brushes.Aquamarine
            Case MyColors.Turquoise
                Return Brushes.Turquoise
            Case MyColors.LightSeaGreen
                Return Brushes.LightSeaGreen
            Case MyColors.MediumTurquoise
                Return Brushes.MediumTurquoise
            Case MyColors.DarkSlateGray
                Return Brushes.DarkSlateGray
            Case MyColors.PaleTurquoise
                Return Brushes.PaleTurquoise
            Case MyColors.Teal
                Return Brushes.Teal
            Case MyColors.DarkCyan
                Return Brushes.DarkCyan
            Case MyColors.Aqua
                Return Brushes.Aqua
            Case MyColors.Cyan
                Return Brushes.Cyan
            Case MyColors.LightCyan
                Return Brushes.LightCyan
            Case MyColors.Azure
                Return Brushes.Azure
            Case MyColors.DarkTurquoise
                Return Brushes.DarkTurquoise
            Case MyColors.CadetBlue
                Return Brushes.CadetBlue
            Case MyColors.PowderBlue
                Return Brushes.PowderBlue
            Case MyColors.LightBlue
                Return Brushes.LightBlue
            Case MyColors.DeepSkyBlue
                Return Brushes.DeepSkyBlue
            Case MyColors.SkyBlue
                Return Brushes.SkyBlue
            Case MyColors.LightSkyBlue
                Return Brushes.LightSkyBlue
            Case MyColors.SteelBlue
                Return Brushes.SteelBlue
            Case MyColors.AliceBlue
                Return Brushes.AliceBlue
            Case MyColors.DodgerBlue
                Return Brushes.DodgerBlue
            Case MyColors.SlateGray
                Return Brushes.SlateGray
            Case MyColors.LightSlateGray
                Return Brushes.LightSlateGray
            Case MyColors.CornflowerBlue
                Return Brushes.CornflowerBlue
            Case MyColors.RoyalBlue
                Return Brushes.RoyalBlue
            Case MyColors.MidnightBlue
                Return Brushes.MidnightBlue
            Case MyColors.Lavender
                Return Brushes.Lavender
            Case MyColors.Navy
                Return Brushes.Navy
            Case MyColors.DarkBlue
                Return Brushes.DarkBlue
            Case MyColors.MediumBlue
                Return Brushes.MediumBlue
            Case MyColors.Blue
                Return Brushes.Blue
            Case MyColors.GhostWhite
                Return Brushes.GhostWhite
            Case MyColors.SlateBlue
                Return Brushes.SlateBlue
            Case MyColors.DarkSlateBlue
                Return Brushes.DarkSlateBlue
            Case MyColors.MediumSlateBlue
                Return Brushes.MediumSlateBlue
            Case MyColors.MediumPurple
                Return Brushes.MediumPurple
            Case MyColors.BlueViolet
                Return Brushes.BlueViolet
            Case MyColors.Indigo
                Return Brushes.Indigo
            Case MyColors.DarkOrchid
                Return Brushes.DarkOrchid
            Case MyColors.DarkViolet
                Return Brushes.DarkViolet
            Case MyColors.Thistle
                Return Brushes.Thistle
            Case MyColors.Plum
                Return Brushes.Plum
            Case MyColors.Violet
                Return Brushes.Violet
            Case MyColors.Purple
                Return Brushes.Purple
            Case MyColors.DarkMagenta
                Return Brushes.DarkMagenta
            Case MyColors.Magenta
                Return Brushes.Magenta
            Case MyColors.Fuchsia
                Return Brushes.Fuchsia
            Case MyColors.Orchid
                Return Brushes.Orchid
            Case MyColors.MediumVioletRed
                Return Brushes.MediumVioletRed
            Case MyColors.DeepPink
                Return Brushes.DeepPink
            Case MyColors.HotPink
                Return Brushes.HotPink
            Case MyColors.LavenderBlush
                Return Brushes.LavenderBlush
            Case MyColors.PaleVioletRed
                Return Brushes.PaleVioletRed
            Case MyColors.Crimson
                Return Brushes.Crimson
            Case MyColors.Pink
                Return Brushes.Pink
            Case MyColors.LightPink
                Return Brushes.LightPink
            Case MyColors.Green
                Return Brushes.Green
            Case MyColors.Lime
                Return Brushes.Lime
            ' Numbers outside the enum, such as -1 or 500, land here, as does the Transparent
            ' member itself, so that text is drawn invisibly instead of raising an error.
            Case Else
                Return Brushes.Transparent
        End Select
    End Function
    ''' <summary>
    ''' Builds a new Pen from a MyColors number, a whole-number width and a line style. The color
    ''' table repeats MyBrush case for case, so a color added to the enum needs a Case in both. Each
    ''' call creates a fresh Pen, which the caller owns and should dispose.
    ''' </summary>
    Function SetupThePen(ByRef SelectedColor As Integer, ByRef MyThickness As Integer, ByRef MyLineStyle As MyLineStyles) As Pen
        Dim C As Color
        Select Case SelectedColor
            Case MyColors.Black
                C = Color.Black
            Case MyColors.White
                C = Color.White
            Case MyColors.LightSteelBlue
                C = Color.LightSteelBlue
            Case MyColors.Gray
                C = Color.Gray
            Case MyColors.DarkGray
                C = Color.DarkGray
            Case MyColors.Silver
                C = Color.Silver
            Case MyColors.LightGray
                C = Color.LightGray
            Case MyColors.Gainsboro
                C = Color.Gainsboro
            Case MyColors.WhiteSmoke
                C = Color.WhiteSmoke
            Case MyColors.Maroon
                C = Color.Maroon
            Case MyColors.DarkRed
                C = Color.DarkRed
            Case MyColors.Red
                C = Color.Red
            Case MyColors.Brown
                C = Color.Brown
            Case MyColors.Firebrick
                C = Color.Firebrick
            Case MyColors.IndianRed
                C = Color.IndianRed
            Case MyColors.Snow
                C = Color.Snow
            Case MyColors.LightCoral
                C = Color.LightCoral
            Case MyColors.RosyBrown
                C = Color.RosyBrown
            Case MyColors.MistyRose
                C = Color.MistyRose
            Case MyColors.Salmon
                C = Color.Salmon
            Case MyColors.Tomato
                C = Color.Tomato
            Case MyColors.DarkSalmon
                C = Color.DarkSalmon
            Case MyColors.Coral
                C = Color.Coral
            Case MyColors.OrangeRed
                C = Color.OrangeRed
            Case MyColors.LightSalmon
                C = Color.LightSalmon
            Case MyColors.Sienna
                C = Color.Sienna
            Case MyColors.SeaShell
                C = Color.SeaShell
            Case MyColors.Chocolate
                C = Color.Chocolate
            Case MyColors.SaddleBrown
                C = Color.SaddleBrown
            Case MyColors.SandyBrown
                C = Color.SandyBrown
            Case MyColors.PeachPuff
                C = Color.PeachPuff
            Case MyColors.Peru
                C = Color.Peru
            Case MyColors.Linen
                C = Color.Linen
            Case MyColors.Bisque
                C = Color.Bisque
            Case MyColors.DarkOrange
                C = Color.DarkOrange
            Case MyColors.BurlyWood
                C = Color.BurlyWood
            Case MyColors.Tan
                C = Color.Tan
            Case MyColors.AntiqueWhite
                C = Color.AntiqueWhite
            Case MyColors.NavajoWhite
                C = Color.NavajoWhite
            Case MyColors.BlanchedAlmond
                C = Color.BlanchedAlmond
            Case MyColors.PapayaWhip
                C = Color.PapayaWhip
            Case MyColors.Moccasin
                C = Color.Moccasin
            Case MyColors.Orange
                C = Color.Orange
            Case MyColors.Wheat
                C = Color.Wheat
            Case MyColors.OldLace
                C = Color.OldLace
            Case MyColors.FloralWhite
                C = Color.FloralWhite
            Case MyColors.DarkGoldenrod
                C = Color.DarkGoldenrod
            Case MyColors.Goldenrod
                C = Color.Goldenrod
            Case MyColors.Cornsilk
                C = Color.Cornsilk
            Case MyColors.Gold
                C = Color.Gold
            Case MyColors.Khaki
                C = Color.Khaki
            Case MyColors.LemonChiffon
                C = Color.LemonChiffon
            Case MyColors.PaleGoldenrod
                C = Color.PaleGoldenrod
            Case MyColors.DarkKhaki
                C = Color.DarkKhaki
            Case MyColors.Beige
                C = Color.Beige
            Case MyColors.LightGoldenrodYellow
                C = Color.LightGoldenrodYellow
            Case MyColors.Olive
                C = Color.Olive
            Case MyColors.Yellow
                C = Color.Yellow
            Case MyColors.LightYellow
                C = Color.LightYellow
            Case MyColors.Ivory
                C = Color.Ivory
            Case MyColors.OliveDrab
                C = Color.OliveDrab
            Case MyColors.YellowGreen
                C = Color.YellowGreen
            Case MyColors.DarkOliveGreen
                C = Color.DarkOliveGreen
            Case MyColors.GreenYellow
                C = Color.GreenYellow
            Case MyColors.Chartreuse
                C = Color.Chartreuse
            Case MyColors.LawnGreen
                C = Color.LawnGreen
            Case MyColors.DarkSeaGreen
                C = Color.DarkSeaGreen
            Case MyColors.LightGreen
                C = Color.LightGreen
            Case MyColors.ForestGreen
                C = Color.ForestGreen
            Case MyColors.LimeGreen
                C = Color.LimeGreen
            Case MyColors.Honeydew
                C = Color.Honeydew
            Case MyColors.SeaGreen
                C = Color.SeaGreen
            Case MyColors.MediumSeaGreen
                C = Color.MediumSeaGreen
            Case MyColors.SpringGreen
                C = Color.SpringGreen
            Case MyColors.MintCream
                C = Color.MintCream
            Case MyColors.MediumSpringGreen
                C = Color.MediumSpringGreen
            Case MyColors.MediumAquamarine
                C = Color.MediumAquamarine
            Case MyColors.Aquamarine
                C = Color.Aquamarine
            Case MyColors.Turquoise
                C = Color.Turquoise
            Case MyColors.LightSeaGreen
                C = Color.LightSeaGreen
            Case MyColors.MediumTurquoise
                C = Color.MediumTurquoise
            Case MyColors.DarkSlateGray
                C = Color.DarkSlateGray
            Case MyColors.PaleTurquoise
                C = Color.PaleTurquoise
            Case MyColors.Teal
                C = Color.Teal
            Case MyColors.DarkCyan
                C = Color.DarkCyan
            Case MyColors.Aqua
                C = Color.Aqua
            Case MyColors.Cyan
                C = Color.Cyan
            Case MyColors.LightCyan
                C = Color.LightCyan
            Case MyColors.Azure
                C = Color.Azure
            Case MyColors.DarkTurquoise
                C = Color.DarkTurquoise
            Case MyColors.CadetBlue
                C = Color.CadetBlue
            Case MyColors.PowderBlue
                C = Color.PowderBlue
            Case MyColors.LightBlue
                C = Color.LightBlue
            Case MyColors.DeepSkyBlue
                C = Color.DeepSkyBlue
            Case MyColors.SkyBlue
                C = Color.SkyBlue
            Case MyColors.LightSkyBlue
                C = Color.LightSkyBlue
            Case MyColors.SteelBlue
                C = Color.SteelBlue
            Case MyColors.AliceBlue
                C = Color.AliceBlue
            Case MyColors.DodgerBlue
                C = Color.DodgerBlue
            Case MyColors.SlateGray
                C = Color.SlateGray
            Case MyColors.LightSlateGray
                C = Color.LightSlateGray
            Case MyColors.CornflowerBlue
                C = Color.CornflowerBlue
            Case MyColors.RoyalBlue
                C = Color.RoyalBlue
            Case MyColors.MidnightBlue
                C = Color.MidnightBlue
            Case MyColors.Lavender
                C = Color.Lavender
            Case MyColors.Navy
                C = Color.Navy
            Case MyColors.DarkBlue
                C = Color.DarkBlue
            Case MyColors.MediumBlue
                C = Color.MediumBlue
            Case MyColors.Blue
                C = Color.Blue
            Case MyColors.GhostWhite
                C = Color.GhostWhite
            Case MyColors.SlateBlue
                C = Color.SlateBlue
            Case MyColors.DarkSlateBlue
                C = Color.DarkSlateBlue
            Case MyColors.MediumSlateBlue
                C = Color.MediumSlateBlue
            Case MyColors.MediumPurple
                C = Color.MediumPurple
            Case MyColors.BlueViolet
                C = Color.BlueViolet
            Case MyColors.Indigo
                C = Color.Indigo
            Case MyColors.DarkOrchid
                C = Color.DarkOrchid
            Case MyColors.DarkViolet
                C = Color.DarkViolet
            Case MyColors.Thistle
                C = Color.Thistle
            Case MyColors.Plum
                C = Color.Plum
            Case MyColors.Violet
                C = Color.Violet
            Case MyColors.Purple
                C = Color.Purple
            Case MyColors.DarkMagenta
                C = Color.DarkMagenta
            Case MyColors.Magenta
                C = Color.Magenta
            Case MyColors.Fuchsia
                C = Color.Fuchsia
            Case MyColors.Orchid
                C = Color.Orchid
            Case MyColors.MediumVioletRed
                C = Color.MediumVioletRed
            Case MyColors.DeepPink
                C = Color.DeepPink
            Case MyColors.HotPink
                C = Color.HotPink
            Case MyColors.LavenderBlush
                C = Color.LavenderBlush
            Case MyColors.PaleVioletRed
                C = Color.PaleVioletRed
            Case MyColors.Crimson
                C = Color.Crimson
            Case MyColors.Pink
                C = Color.Pink
            Case MyColors.LightPink
                C = Color.LightPink
            Case MyColors.Green
                C = Color.Green
            Case MyColors.Lime
                C = Color.Lime
            ' An unknown number gives a transparent pen, so lines drawn with it leave no mark.
            Case Else
                C = Color.Transparent
        End Select
        ' Declaring the pen as Object makes the next assignment late bound: the style's number is
        ' converted to DashStyle at run time; for example Dot, 2, becomes DashStyle.Dot.
        Dim MyCustomPen As Object = New Pen(C, MyThickness)
        MyCustomPen.DashStyle = MyLineStyle
        Return MyCustomPen
    End Function

    ''' <summary>
    ''' Returns the array with AP appended. Because the function has no As clause, the result comes
    ''' back as Object. OP is passed ByVal and ReDim makes a new array, so the caller sees the added
    ''' point only through the returned value.
    ''' </summary>
    Public Function PointPlus(ByVal OP() As Point, ByVal AP As Point)
        If OP Is Nothing Then
            ReDim OP(0)
            OP(0) = AP
        Else
            ' The new upper bound equals the old length, so the array grows by exactly one. For
            ' example, a 3-point array becomes 4 points and AP goes into index 3.
            ReDim Preserve OP(OP.Length)
            OP(OP.Length - 1) = AP
        End If
        Return OP
    End Function

    ''' <summary>
    ''' Discards every queued command and leaves an empty 16-field, 2-column table. Calling it while
    ''' a document is still printing would remove the rows that later pages read.
    ''' </summary>
    Public Sub xPrintInitialize()         'call once each page
        ' ReDim without Preserve drops all earlier contents. The fresh columns 0 and 1 are then
        ' set to empty strings instead of Nothing.
        ReDim PrintScript(15, 1)
        Dim Func As Integer
        For Func = 0 To 15
            PrintScript(Func, 0) = "" : PrintScript(Func, 1) = ""
        Next
        ' Zero makes the next adder write column 1, which is the row the PrintPage handler starts
        ' from.
        PScriptLines = 0
    End Sub

    ''' <summary>
    ''' Appends a command 1 row, the only drawing command the PrintPage handler renders. Field
    ''' layout: 1 text, 2 left, 3 top, 4 font style number, 5 font name, 6 size, 7 color number, 8
    ''' rotation, 9 drop shadow. For example, "Hi" at 100,200 in Bold, size 12, Red is stored as
    ''' "1","Hi","100","200","1",name,"12","11".
    ''' </summary>
    Sub xPrintText(ByVal xString As String, ByVal xLeft As Integer, ByVal xTop As Integer, ByVal xfontstyle As MyFontStyles, ByVal xFontName As String, ByVal xFontSize As Integer, ByVal xColor As MyColors, ByVal xTopLeftRotationAngle As Integer, ByVal xDropShadow As Boolean)
        ' Every adder follows the same two steps: count the new row first, then grow the table to
        ' exactly that many columns, so the row index and the array bound stay equal.
        PScriptLines = PScriptLines + 1
        ' Preserve can resize only the last dimension of an array, which is why commands are
        ' stored as columns and not as rows.
        ReDim Preserve PrintScript(15, PScriptLines)
        PrintScript(0, PScriptLines) = "1"          'command = text
        PrintScript(1, PScriptLines) = xString
        PrintScript(2, PScriptLines) = CType(xLeft, String)
        PrintScript(3, PScriptLines) = CType(xTop, String)
        PrintScript(4, PScriptLines) = CType(xfontstyle, String)
        PrintScript(5, PScriptLines) = xFontName
        PrintScript(6, PScriptLines) = CType(xFontSize, String)
        PrintScript(7, PScriptLines) = CType(xColor, String)
        PrintScript(8, PScriptLines) = CType(xTopLeftRotationAngle, String)
        PrintScript(9, PScriptLines) = CType(xDropShadow, String)
    End Sub

    ''' <summary>
    ''' Appends a command 15 row. Fields 1 to 9 use the same layout as plain text, and fields 10 to
    ''' 15 hold the box size, the justification number and the frame settings. The ByRef parameters
    ''' are only read, so the caller's variables are left unchanged.
    ''' </summary>
    Sub xPrintTextInABox(ByVal xString As String, ByVal xLeft As Integer, ByVal xTop As Integer, ByVal xfontstyle As MyFontStyles, ByVal xFontName As String, ByVal xFontSize As Integer, ByVal xColor As MyColors, ByVal xTopLeftRotationAngle As Integer, ByVal xDropShadow As Boolean, ByVal xBoxWidth As Integer, ByVal xBoxHeight As Integer, ByVal xJustification1TL2TC3TR4CL5CC6CR7BL8BC9BR As Integer, ByRef xFrameIt As Boolean, ByRef xFrameColor As MyColors, ByRef xFrameWidth As Integer)
        PScriptLines = PScriptLines + 1
        ReDim Preserve PrintScript(15, PScriptLines)
        PrintScript(0, PScriptLines) = "15"          'command = text in a box
        PrintScript(1, PScriptLines) = xString
        PrintScript(2, PScriptLines) = CType(xLeft, String)
        PrintScript(3, PScriptLines) = CType(xTop, String)
        PrintScript(4, PScriptLines) = CType(xfontstyle, String)
        PrintScript(5, PScriptLines) = xFontName
        PrintScript(6, PScriptLines) = CType(xFontSize, String)
        PrintScript(7, PScriptLines) = CType(xColor, String)
        PrintScript(8, PScriptLines) = CType(xTopLeftRotationAngle, String)
        PrintScript(9, PScriptLines) = CType(xDropShadow, String)
        PrintScript(10, PScriptLines) = CType(xBoxWidth, String)
        PrintScript(11, PScriptLines) = CType(xBoxHeight, String)
        PrintScript(12, PScriptLines) = CType(xJustification1TL2TC3TR4CL5CC6CR7BL8BC9BR, String)
        ' CType turns a Boolean into the text "True" or "False", so anything reading this field
        ' must convert it back with a Boolean conversion, not compare it to a digit.
        PrintScript(13, PScriptLines) = CType(xFrameIt, String)
        PrintScript(14, PScriptLines) = CType(xFrameColor, String)
        PrintScript(15, PScriptLines) = CType(xFrameWidth, String)
    End Sub

    ''' <summary>
    ''' Appends a command 2 row. Fields 1 to 4 are the two endpoints, and fields 5 to 9 are the
    ''' width, the boxed-ends flag, the color number, the line-style number and the drop-shadow
    ''' flag.
    ''' </summary>
    Sub xPrintLine(ByVal xX1 As Integer, ByVal xY1 As Integer, ByVal xX2 As Integer, ByVal xY2 As Integer, ByVal xLineWidth As Integer, ByVal xBoxedAtPoints As Boolean, ByVal xColor As MyColors, ByVal PenStyle As MyLineStyles, ByVal xDropShadow As Boolean)
        PScriptLines = PScriptLines + 1
        ReDim Preserve PrintScript(15, PScriptLines)
        PrintScript(0, PScriptLines) = "2"        'command = line
        PrintScript(1, PScriptLines) = CType(xX1, String)    'X1 
        PrintScript(2, PScriptLines) = CType(xY1, String)    'Y1
        PrintScript(3, PScriptLines) = CType(xX2, String)    'X2
        PrintScript(4, PScriptLines) = CType(xY2, String)    'Y2
        PrintScript(5, PScriptLines) = CType(xLineWidth, String)    'LineWidth
        PrintScript(6, PScriptLines) = CType(xBoxedAtPoints, String)    'BoxedAtPoints
        PrintScript(7, PScriptLines) = CType(xColor, String)    'LineColor
        PrintScript(8, PScriptLines) = CType(PenStyle, String)    'PenStyle
        PrintScript(9, PScriptLines) = CType(xDropShadow, String)    'DropShadow
    End Sub

    ''' <summary>
    ''' Appends a command 3 row without a key. Fields 1 to 4 are the Double position and size,
    ''' converted to text in the current culture's number format. Field 5 is the container name and
    ''' field 6 the rotation. Fields 7 and 9 are set to empty strings.
    ''' </summary>
    Sub xPrintImage(ByVal xLeft As Double, ByVal xTop As Double, ByVal xWidth As Double, ByVal xHeight As Double, ByVal xContainer As String, ByVal xCenterRotation As Integer, ByVal xFormName As Object)
        PScriptLines = PScriptLines + 1
        ReDim Preserve PrintScript(15, PScriptLines)
        PrintScript(0, PScriptLines) = "3"          'command = image
        PrintScript(1, PScriptLines) = CType(xLeft, String)
        PrintScript(2, PScriptLines) = CType(xTop, String)
        PrintScript(3, PScriptLines) = CType(xWidth, String)
        PrintScript(4, PScriptLines) = CType(xHeight, String)
        PrintScript(5, PScriptLines) = xContainer
        PrintScript(6, PScriptLines) = CType(xCenterRotation, String)
        PrintScript(7, PScriptLines) = ""
        ' Converting an Object to String works only if the value converts at run time, for example
        ' a String; other objects raise InvalidCastException here, before the row is complete.
        PrintScript(8, PScriptLines) = CType(xFormName, String)
        PrintScript(9, PScriptLines) = ""
    End Sub

    ''' <summary>
    ''' Same as the first overload, but field 7 receives the key name. Field 9 is not written, so in
    ''' this new column it stays Nothing, while the other overload stores an empty string. Code
    ''' reading the row has to treat both the same.
    ''' </summary>
    Sub xPrintImage(ByVal xLeft As Double, ByVal xTop As Double, ByVal xWidth As Double, ByVal xHeight As Double, ByVal xContainer As String, ByVal xCenterRotation As Integer, ByVal xFormName As Object, ByVal xKeyName As String)
        PScriptLines = PScriptLines + 1
        ReDim Preserve PrintScript(15, PScriptLines)
        PrintScript(0, PScriptLines) = "3"          'command = image
        PrintScript(1, PScriptLines) = CType(xLeft, String)
        PrintScript(2, PScriptLines) = CType(xTop, String)
        PrintScript(3, PScriptLines) = CType(xWidth, String)
        PrintScript(4, PScriptLines) = CType(xHeight, String)
        PrintScript(5, PScriptLines) = xContainer
        PrintScript(6, PScriptLines) = CType(xCenterRotation, String)
        PrintScript(7, PScriptLines) = xKeyName
        PrintScript(8, PScriptLines) = CType(xFormName, String)
    End Sub

    ''' <summary>
    ''' Appends a command 4 row. Both the position flag and the font size are taken as strings and
    ''' stored as the caller gave them, without any numeric check. Fields 3, 4, 7 and 8 are blank.
    ''' </summary>
    Sub xPrintPageNumber(ByVal xAtTop0Bottom1 As String, ByVal xUseTheWordPage1 As Integer, ByVal xFontName As String, ByVal xFontSize As String)
        PScriptLines = PScriptLines + 1
        ReDim Preserve PrintScript(15, PScriptLines)
        PrintScript(0, PScriptLines) = "4"          'command = pagenumber
        PrintScript(1, PScriptLines) = xAtTop0Bottom1
        PrintScript(2, PScriptLines) = CType(xUseTheWordPage1, String)
        PrintScript(3, PScriptLines) = ""
        PrintScript(4, PScriptLines) = ""
        PrintScript(5, PScriptLines) = xFontName
        PrintScript(6, PScriptLines) = xFontSize
        PrintScript(7, PScriptLines) = ""
        PrintScript(8, PScriptLines) = ""
    End Sub

    ''' <summary>
    ''' Appends a command 7 row. Fields 1 and 2 are the arrow tip, 3 and 4 the width and length, and
    ''' 5 the MyArrowStyles number. Field 6 is the angle, with 0 meaning pointing up as the
    ''' parameter name states. Fields 7 to 9 are the border and fill color numbers and the
    ''' drop-shadow flag.
    ''' </summary>
    Public Sub xPrintArrow(ByVal xTIPx As Integer, ByVal xTIPy As Integer, ByVal xWidth As Integer, ByVal xLength As Integer, ByVal xStyle As MyArrowStyles, ByVal xAngle_0_Up As Integer, ByVal xBorderColor As MyColors, ByVal xFillColor As MyColors, ByVal xDropShadow As Boolean)
        PScriptLines = PScriptLines + 1
        ReDim Preserve PrintScript(15, PScriptLines)
        PrintScript(0, PScriptLines) = "7"          'command = arrow
        PrintScript(1, PScriptLines) = CType(xTIPx, String)
        PrintScript(2, PScriptLines) = CType(xTIPy, String)
        PrintScript(3, PScriptLines) = CType(xWidth, String)
        PrintScript(4, PScriptLines) = CType(xLength, String)
        PrintScript(5, PScriptLines) = CType(xStyle, String)
        PrintScript(6, PScriptLines) = CType(xAngle_0_Up, String)
        PrintScript(7, PScriptLines) = CType(xBorderColor, String)
        PrintScript(8, PScriptLines) = CType(xFillColor, String)
        PrintScript(9, PScriptLines) = CType(xDropShadow, String)
    End Sub

    ''' <summary>
    ''' Appends a command 13 row with center, diameter and number of sides in fields 1 to 4. The
    ''' border thickness parameter is typed MyColors, so field 5 receives whatever number the caller
    ''' passed. Fields 6 to 10 are the colors, the fill flag, the rotation and the drop shadow.
    ''' </summary>
    Public Sub xPrintPolygon(ByVal xCenterX As Integer, ByVal xCenterY As Integer, ByVal xDiameter As Integer, ByVal xSides As Integer, ByVal xBorderThickness As MyColors, ByVal xBorderColor As MyColors, ByVal xFillColor As MyColors, ByVal xFilled As Boolean, ByVal xRotationAngle As Integer, ByVal xDropShadow As Boolean)
        PScriptLines = PScriptLines + 1
        ReDim Preserve PrintScript(15, PScriptLines)
        PrintScript(0, PScriptLines) = "13"          'command= polygon/star
        PrintScript(1, PScriptLines) = CType(xCenterX, String)
        PrintScript(2, PScriptLines) = CType(xCenterY, String)
        PrintScript(3, PScriptLines) = CType(xDiameter, String)
        PrintScript(4, PScriptLines) = CType(xSides, String)
        PrintScript(5, PScriptLines) = CType(xBorderThickness, String)
        PrintScript(6, PScriptLines) = CType(xBorderColor, String)
        PrintScript(7, PScriptLines) = CType(xFillColor, String)
        PrintScript(8, PScriptLines) = CType(xFilled, String)
        PrintScript(9, PScriptLines) = CType(xRotationAngle, String)
        PrintScript(10, PScriptLines) = CType(xDropShadow, String)
    End Sub

    ''' <summary>
    ''' Appends a command 9 row. Fields 1 to 4 are the grid rectangle and field 5 the number of
    ''' horizontal lines. Fields 6 to 8 are the border, line and background color numbers, followed
    ''' by the rotation and the drop-shadow flag.
    ''' </summary>
    Public Sub xPrintChartGrid(ByVal xLeft As Integer, ByVal xTop As Integer, ByVal xWidth As Integer, ByVal xHeight As Integer, ByVal xHorizontalLines As Integer, ByVal xBorderColor As MyColors, ByVal xLineColor As MyColors, ByVal xBackColor As MyColors, ByVal xCenterRotation As Integer, ByVal xDropShadow As Boolean)
        PScriptLines = PScriptLines + 1
        ReDim Preserve PrintScript(15, PScriptLines)
        PrintScript(0, PScriptLines) = "9"          'Command = chart grid
        PrintScript(1, PScriptLines) = CType(xLeft, String)
        PrintScript(2, PScriptLines) = CType(xTop, String)
        PrintScript(3, PScriptLines) = CType(xWidth, String)
        PrintScript(4, PScriptLines) = CType(xHeight, String)
        PrintScript(5, PScriptLines) = CType(xHorizontalLines, String)
        PrintScript(6, PScriptLines) = CType(xBorderColor, String)
        PrintScript(7, PScriptLines) = CType(xLineColor, String)
        PrintScript(8, PScriptLines) = CType(xBackColor, String)
        PrintScript(9, PScriptLines) = CType(xCenterRotation, String)
        PrintScript(10, PScriptLines) = CType(xDropShadow, String)
    End Sub

    ''' <summary>
    ''' Appends a command 14 row. The data points are kept as one comma-delimited string in field 9,
    ''' so any number of points fits in a single row of the fixed 16-field table.
    ''' </summary>
    Public Sub xPrintLineChartArray(ByVal xChartLeft As Integer, ByVal xChartTop As Integer, ByVal xChartWidth As Integer, ByVal xChartHeight As Integer, ByVal xLineWidth As Integer, ByVal xLineColor As MyColors, ByVal xShowMarkers As Boolean, ByVal xCenterRotation As Integer, ByVal xCommaDelimitedData As String, ByVal xDropShadow As Boolean)
        PScriptLines = PScriptLines + 1
        ReDim Preserve PrintScript(15, PScriptLines)
        PrintScript(0, PScriptLines) = "14"          'command = line chart
        PrintScript(1, PScriptLines) = CType(xChartLeft, String)
        PrintScript(2, PScriptLines) = CType(xChartTop, String)
        PrintScript(3, PScriptLines) = CType(xChartWidth, String)
        PrintScript(4, PScriptLines) = CType(xChartHeight, String)
        PrintScript(5, PScriptLines) = CType(xLineWidth, String)
        PrintScript(6, PScriptLines) = CType(xLineColor, String)
        PrintScript(7, PScriptLines) = CType(xShowMarkers, String)
        PrintScript(8, PScriptLines) = CType(xCenterRotation, String)
        PrintScript(9, PScriptLines) = xCommaDelimitedData
        PrintScript(10, PScriptLines) = CType(xDropShadow, String)

    End Sub

    ''' <summary>
    ''' Appends a command 16 row. The shape description goes into field 1 exactly as passed; the
    ''' other fields carry the line width, the colors, the fill flag, the rotation, the line-style
    ''' number and the drop-shadow flag.
    ''' </summary>
    Public Sub xPrintPolyShape(ByVal xShapeString As String, ByVal xLineWidth As Integer, ByVal xLineColor As MyColors, ByVal xFilled As Boolean, ByVal xFillColor As MyColors, ByVal xCenterRotation As Integer, ByVal xLineStyle As MyLineStyles, ByVal xDropShadow As Boolean)
        PScriptLines = PScriptLines + 1
        ReDim Preserve PrintScript(15, PScriptLines)
        PrintScript(0, PScriptLines) = "16"          'command = poly shape
        PrintScript(1, PScriptLines) = xShapeString
        PrintScript(2, PScriptLines) = CType(xLineWidth, String)
        PrintScript(3, PScriptLines) = CType(xLineColor, String)
        PrintScript(4, PScriptLines) = CType(xFilled, String)
        PrintScript(5, PScriptLines) = CType(xFillColor, String)
        PrintScript(6, PScriptLines) = CType(xCenterRotation, String)
        PrintScript(7, PScriptLines) = CType(xLineStyle, String)
        PrintScript(8, PScriptLines) = CType(xDropShadow, String)
    End Sub

    ''' <summary>
    ''' Appends a command 10 row. Fields 1 to 4 are left, top, width and height, and field 5 the
    ''' border thickness. Fields 6 to 10 are the border color, fill flag, fill color, rotation and
    ''' drop-shadow flag.
    ''' </summary>
    Public Sub xPrintRectangle(ByVal xLeft As Integer, ByVal xTop As Integer, ByVal xWidth As Integer, ByVal xHeight As Integer, ByVal xBorderThickness As Integer, ByVal xBorderColor As MyColors, ByVal xFilled As Boolean, ByVal xFillColor As MyColors, ByVal xCenterRotation As Integer, ByVal xDropShadow As Boolean)
        PScriptLines = PScriptLines + 1
        ReDim Preserve PrintScript(15, PScriptLines)
        PrintScript(0, PScriptLines) = "10"          'command = rectangle
        PrintScript(1, PScriptLines) = CType(xLeft, String)
        PrintScript(2, PScriptLines) = CType(xTop, String)
        PrintScript(3, PScriptLines) = CType(xWidth, String)
        PrintScript(4, PScriptLines) = CType(xHeight, String)
        PrintScript(5, PScriptLines) = CType(xBorderThickness, String)
        PrintScript(6, PScriptLines) = CType(xBorderColor, String)
        PrintScript(7, PScriptLines) = CType(xFilled, String)
        PrintScript(8, PScriptLines) = CType(xFillColor, String)
        PrintScript(9, PScriptLines) = CType(xCenterRotation, String)
        PrintScript(10, PScriptLines) = CType(xDropShadow, String)
    End Sub

    ''' <summary>
    ''' Appends a command 11 row, located by its center and diameter. This command has no rotation
    ''' field, so the drop-shadow flag sits in field 8.
    ''' </summary>
    Public Sub xPrintCircle(ByVal xCenterLeft As Integer, ByVal xCenterTop As Integer, ByVal xDiameter As Integer, ByVal xBorderThickness As Integer, ByVal xBorderColor As MyColors, ByVal xFilled As Boolean, ByVal xFillColor As MyColors, ByVal xDropShadow As Boolean)
        PScriptLines = PScriptLines + 1
        ReDim Preserve PrintScript(15, PScriptLines)
        PrintScript(0, PScriptLines) = "11"          'command = circle
        PrintScript(1, PScriptLines) = CType(xCenterLeft, String)
        PrintScript(2, PScriptLines) = CType(xCenterTop, String)
        PrintScript(3, PScriptLines) = CType(xDiameter, String)
        PrintScript(4, PScriptLines) = CType(xBorderThickness, String)
        PrintScript(5, PScriptLines) = CType(xBorderColor, String)
        PrintScript(6, PScriptLines) = CType(xFilled, String)
        PrintScript(7, PScriptLines) = CType(xFillColor, String)
        PrintScript(8, PScriptLines) = CType(xDropShadow, String)
    End Sub

    ''' <summary>
    ''' Appends a command 12 row holding only a pivot point and an angle in fields 1 to 3; the
    ''' remaining fields of the column stay Nothing.
    ''' </summary>
    Public Sub xPrintRotateEntirePage(ByVal xLeftRotationPoint As Integer, ByVal xTopRotationPoint As Integer, ByVal xAngle As Integer)
        PScriptLines = PScriptLines + 1
        ReDim Preserve PrintScript(15, PScriptLines)
        PrintScript(0, PScriptLines) = "12"          'command = rotate entire page
        PrintScript(1, PScriptLines) = CType(xLeftRotationPoint, String)
        PrintScript(2, PScriptLines) = CType(xTopRotationPoint, String)
        PrintScript(3, PScriptLines) = CType(xAngle, String)
    End Sub

    ''' <summary>
    ''' Appends a command 8 row. The check mark is placed by its bottom point in fields 1 and 2, and
    ''' the MyCheckMarkStyles number goes in field 4. Fields 5 to 9 are the colors, the pen width,
    ''' the rotation about that bottom point and the drop-shadow flag.
    ''' </summary>
    Public Sub xPrintCheckMark(ByVal xBottomPointx As Integer, ByVal xBottomPointy As Integer, ByVal xHeight As Integer, ByVal xStyle As MyCheckMarkStyles, ByVal xBorderColor As MyColors, ByVal xFillColor As MyColors, ByVal xPenWidth As Integer, ByVal xBottomPointRotate As Integer, ByVal xDropShadow As Boolean)
        PScriptLines = PScriptLines + 1
        ReDim Preserve PrintScript(15, PScriptLines)
        PrintScript(0, PScriptLines) = "8"          'command = check mark
        PrintScript(1, PScriptLines) = CType(xBottomPointx, String)
        PrintScript(2, PScriptLines) = CType(xBottomPointy, String)
        PrintScript(3, PScriptLines) = CType(xHeight, String)
        PrintScript(4, PScriptLines) = CType(xStyle, String)
        PrintScript(5, PScriptLines) = CType(xBorderColor, String)
        PrintScript(6, PScriptLines) = CType(xFillColor, String)
        PrintScript(7, PScriptLines) = CType(xPenWidth, String)
        PrintScript(8, PScriptLines) = CType(xBottomPointRotate, String)
        PrintScript(9, PScriptLines) = CType(xDropShadow, String)
    End Sub

    ''' <summary>
    ''' Code 5 is where the PrintPage handler ends a page. For example, with rows 1 text, 2 new
    ''' page, 3 text, the first page draws row 1 and the second page draws row 3.
    ''' </summary>
    Public Sub xPrintNewPage()
        PScriptLines = PScriptLines + 1
        ReDim Preserve PrintScript(15, PScriptLines)
        PrintScript(0, PScriptLines) = "5"          'command = new page
        PrintScript(1, PScriptLines) = ""
        PrintScript(2, PScriptLines) = ""
        PrintScript(3, PScriptLines) = ""
        PrintScript(4, PScriptLines) = ""
        PrintScript(5, PScriptLines) = ""
        PrintScript(6, PScriptLines) = ""
        PrintScript(7, PScriptLines) = ""
        PrintScript(8, PScriptLines) = ""
    End Sub

    ''' <summary>
    ''' Appends a command 6 row. Field 1 holds the text to encode, fields 2 to 4 the position and
    ''' height, and field 5 the rotation angle; fields 6 to 8 are blank.
    ''' </summary>
    Public Sub xPrintBarCode39(ByVal xString As String, ByVal xLeft As Integer, ByVal xTop As Integer, ByVal xHeight As Integer, ByVal xRotationAngle As Integer)
        PScriptLines = PScriptLines + 1
        ReDim Preserve PrintScript(15, PScriptLines)
        PrintScript(0, PScriptLines) = "6"          'command = barcode39
        PrintScript(1, PScriptLines) = xString
        PrintScript(2, PScriptLines) = CType(xLeft, String)
        PrintScript(3, PScriptLines) = CType(xTop, String)
        PrintScript(4, PScriptLines) = CType(xHeight, String)
        PrintScript(5, PScriptLines) = CType(xRotationAngle, String)
        PrintScript(6, PScriptLines) = ""
        PrintScript(7, PScriptLines) = ""
        PrintScript(8, PScriptLines) = ""
    End Sub

    ''' <summary>
    ''' Appends a command 17 row with the same layout as command 6, plus the whole-number scale in
    ''' field 6.
    ''' </summary>
    Public Sub xPrintBarCode128(ByVal xString As String, ByVal xLeft As Integer, ByVal xTop As Integer, ByVal xHeight As Integer, ByVal xRotationAngle As Integer, ByVal xIntegerScale As Integer)
        PScriptLines = PScriptLines + 1
        ReDim Preserve PrintScript(15, PScriptLines)
        PrintScript(0, PScriptLines) = "17"          'command = barcode128
        PrintScript(1, PScriptLines) = xString
        PrintScript(2, PScriptLines) = CType(xLeft, String)
        PrintScript(3, PScriptLines) = CType(xTop, String)
        PrintScript(4, PScriptLines) = CType(xHeight, String)
        PrintScript(5, PScriptLines) = CType(xRotationAngle, String)
        PrintScript(6, PScriptLines) = CType(xIntegerScale, String)
        PrintScript(7, PScriptLines) = ""
        PrintScript(8, PScriptLines) = ""
    End Sub

    ''' <summary>
    ''' Converts a whole number plus a fraction of an inch into hundredths of an inch, the unit all
    ''' coordinates in the script use. The default denominator of 32 leaves the fraction at zero
    ''' when only InWhole is given; for example Inches(2) is 200.
    ''' </summary>
    Public Function Inches(Optional ByVal InWhole As Integer = 0, Optional ByVal InNumerator As Integer = 0, Optional ByVal InDenominator As Integer = 32) As Single
        ' A zero denominator is replaced by 64 to avoid dividing by zero; for example Inches(2, 5,
        ' 0) gives 200 + 5/64 × 100 = 207.8125.
        If InDenominator = 0 Then InDenominator = 64
        ' The / operator divides as floating point, so fractions are not truncated; for example
        ' Inches(1, 1, 2) = 100 + 0.5 × 100 = 150, and Inches(0, 3) = 3/32 × 100 = 9.375.
        Return ((InWhole * 100) + ((InNumerator / InDenominator) * 100))
    End Function


#Region "XPrint Grid and Rotation Option"
    ''' <summary>
    ''' Appends a measuring grid to the current script as line commands: 69 vertical lines for 0 to
    ''' 8.5 inches and 89 horizontal lines for 0 to 11 inches, every eighth of an inch. It only
    ''' queues rows, so it belongs after xPrintInitialize. Coordinates are in hundredths of an inch.
    ''' </summary>
    Public Sub xPrintGrid()
        Dim FX, FY As Single, PageWidth As Single = 8.5, PageHeight As Single = 11, Y As Single
        Dim LStyle As MyLineStyles
        Dim LColor As MyColors
        '==============================vertical lines
        For FX = 0 To PageWidth Step (1 / 8)
            ' Y is the fraction past the whole inch. Steps of 1/8 are exact in binary floating
            ' point, so the running total stays exact and the equality tests below always hit one
            ' branch. A step such as 1/10 would drift and match none of them.
            Y = FX - Int(FX)
            If Y = 0 Then
                LStyle = MyLineStyles.Solid
                LColor = MyColors.Black
            ElseIf Y = 0.5 Then '.5 inch
                LStyle = MyLineStyles.Dash
                LColor = MyColors.LightGray
            ElseIf Y = 0.25 OrElse Y = 0.75 Then
                LStyle = MyLineStyles.DashDot
                LColor = MyColors.LightGray
            ElseIf Y = 0.125 OrElse Y = 0.375 OrElse Y = 0.625 OrElse Y = 0.875 Then
                LStyle = MyLineStyles.Dot
                LColor = MyColors.LightGray
            End If
            ' The Single product is converted to Integer with round-half-to-even: the 0.125-inch
            ' line becomes x 12, while 0.375 becomes 38. The lines run from y 0 to 1100, the full
            ' 11 inches.
            xPrintLine(FX * 100, 0, FX * 100, 1100, 1, False, LColor, LStyle, False)
        Next
        '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        '-----------------------Horizontal Lines
        For FY = 0 To PageHeight Step (1 / 8)
            ' Same style choice as the vertical lines: whole inches are solid black, half inches
            ' dashed, quarters dash-dot and eighths dotted, all light gray except the whole
            ' inches.
            Dim SL As Single = FY - Int(FY)
            If SL = 0 Then
                LStyle = MyLineStyles.Solid
                LColor = MyColors.Black
            ElseIf SL = 0.5 Then '.5 inch
                LStyle = MyLineStyles.Dash
                LColor = MyColors.LightGray
            ElseIf SL = 0.25 OrElse SL = 0.75 Then
                LStyle = MyLineStyles.DashDot
                LColor = MyColors.LightGray
            ElseIf SL = 0.125 OrElse SL = 0.375 OrElse SL = 0.625 OrElse SL = 0.875 Then
                LStyle = MyLineStyles.Dot
                LColor = MyColors.LightGray
            End If
            ' Horizontal lines run from x 0 to 850, the full 8.5-inch width, and y uses the same
            ' rounding as the vertical lines.
            xPrintLine(0, FY * 100, 850, FY * 100, 1, False, LColor, LStyle, False)
        Next
    End Sub

    ''' <summary>
    ''' Adds a rotation of degrees about the point X,Y to whatever transform GFX already has, so
    ''' later drawing turns around that point instead of around the origin.
    ''' </summary>
    Public Sub PivotPoint(ByVal GFX As Graphics, ByVal X As Single, ByVal Y As Single, ByVal degrees As Single)
        ' Append applies each step after the existing transform, in this order: move the pivot to
        ' the origin, rotate, then move it back. For example, with 90 degrees a point 10 units
        ' right of the pivot ends up 10 units below it; swapping the steps would rotate around
        ' 0,0.
        GFX.TranslateTransform(-X, -Y, MatrixOrder.Append)
        GFX.RotateTransform(degrees, MatrixOrder.Append)
        GFX.TranslateTransform(X, Y, MatrixOrder.Append)
    End Sub
#End Region

#Region "PrintPage: draws the queued commands"
    ''' <summary>
    ''' Draws the text rows (command 1) of PrintScript, from the row after the last new-page command
    ''' drawn, up to the next new-page command (command 5), which asks for another page, or to
    ''' PScriptLines; the program queues no other command. CTR2 keeps the next row to draw and starts
    ''' again once the last page is done. Units are those of the page, 1/100 inch.
    ''' </summary>
    Private Sub PieceOfPaper_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs) Handles PieceOfPaper.PrintPage
        Dim iRow As Integer
        ' Column 0 is the blank column left by xPrintInitialize, so drawing starts at row 1 on the
        ' first page of a job.
        If CTR2 < 1 Then CTR2 = 1
        ' Starting from False means only a new-page row can ask for another page; running past
        ' PScriptLines ends the document.
        e.HasMorePages = False
        Try
            Do While CTR2 <= PScriptLines
                iRow = CTR2
                ' The position advances before the command is examined, so a new-page row is used
                ' up and the next page starts on the row after it.
                CTR2 = CTR2 + 1
                ' Only codes 5 and 1 have a Case; rows with any other code fall through the Select
                ' without drawing anything.
                Select Case PrintScript(0, iRow)
                    Case "5" 'new page
                        e.HasMorePages = True
                        Exit Do
                    Case "1" 'text
                        ' Builds the font from field 5 (name), field 6 (size in points, as Single)
                        ' and field 4 (the MyFontStyles number cast directly to FontStyle flags);
                        ' for example "3" gives bold italic. The Using block disposes each font
                        ' after its single DrawString call.
                        Using fnt As New Font(PrintScript(5, iRow), CSng(PrintScript(6, iRow)), CType(CInt(PrintScript(4, iRow)), FontStyle))
                            ' The brush comes from MyBrush, which returns shared stock brushes, so
                            ' it is kept out of the Using block. Fields 2 and 3 give the top-left
                            ' corner of the text.
                            e.Graphics.DrawString(PrintScript(1, iRow), fnt, MyBrush(CInt(PrintScript(7, iRow))), CSng(PrintScript(2, iRow)), CSng(PrintScript(3, iRow)))
                        End Using
                End Select
            Loop
        Finally
            ' Reset only when the document is ending, so the next print job starts again at row 1.
            ' An exception inside the loop also passes through here with HasMorePages still False,
            ' so the position resets before the error propagates. A new-page row as the final row
            ' yields one more page with nothing drawn.
            If Not e.HasMorePages Then CTR2 = 0
        End Try
    End Sub
#End Region
End Module
