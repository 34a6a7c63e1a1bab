' Stand-in for the enumerations of Microsoft Excel's automation library, which is not on this
' machine: only the enums and members that the programs name, with the values Excel gives them.

Public Enum Constants
    xlAutomatic = -4105
    xlNone = -4142
    xlSolid = 1
    xlRight = -4152
    xlLeft = -4131
    xlCenter = -4108
End Enum

Public Enum XlFileFormat
    xlWorkbookNormal = -4143
    xlExcel8 = 56
    xlExcel12 = 50
    xlOpenXMLWorkbook = 51
    xlOpenXMLWorkbookMacroEnabled = 52
End Enum

Public Enum XlBordersIndex
    xlDiagonalDown = 5
    xlDiagonalUp = 6
    xlEdgeLeft = 7
    xlEdgeTop = 8
    xlEdgeBottom = 9
    xlEdgeRight = 10
    xlInsideVertical = 11
    xlInsideHorizontal = 12
End Enum

Public Enum XlLineStyle
    xlContinuous = 1
End Enum

Public Enum XlBorderWeight
    xlThin = 2
    xlMedium = -4138
End Enum

Public Enum XlAxisType
    xlCategory = 1
    xlValue = 2
End Enum

Public Enum XlAxisGroup
    xlPrimary = 1
End Enum

Public Enum XlChartType
    xlXYScatterLinesNoMarkers = 75
End Enum

Public Enum XlDataLabelsType
    xlDataLabelsShowValue = 2
End Enum

Public Enum XlDataLabelPosition
    xlLabelPositionAbove = 0
End Enum

Public Enum XlPageOrientation
    xlLandscape = 2
End Enum

Public Enum XlSheetVisibility
    xlSheetVisible = -1
End Enum

Public Enum XlPivotFieldOrientation
    xlHidden = 0
End Enum

Public Enum XlUnderlineStyle
    xlUnderlineStyleNone = -4142
End Enum

Public Enum XlOrder
    xlDownThenOver = 1
End Enum

Public Enum XlWindowView
    xlPageLayoutView = 3
End Enum

Public Enum XlFixedFormatType
    xlTypePDF = 0
End Enum

Public Enum XlFixedFormatQuality
    xlQualityStandard = 0
End Enum
