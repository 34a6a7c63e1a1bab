' Builds one temperature's section of an Excel report: a hidden data sheet holding the scans of
' that temperature, and a scatter chart drawn from it. fkt_CreateChart writes a timestamp block
' and one column per channel, then draws series for the test temperature, the two uniformity
' bounds, each channel, a stabilisation marker and, optionally, a recovery marker. It reads
' settings from module-level globals (gl_*), and writes the scan count and temperature text back
' into gl_iScansProTemperatur and gl_sTemperaturen. sub_addtempvalue styles whatever shape is
' currently selected in Excel, and IfDateFormat checks whether a string converts to a date.
Imports Microsoft.Office.Interop.Excel
Imports yadvlic
Imports yadvdata

''' <summary>
''' All Excel access is late bound through the Application object, so the charting and formatting
''' below depend on which sheet, chart and selection are active at each step.
''' </summary>
Module mod_DALSATRO_createChart
    ''' <summary>
    ''' Writes the scans of one test temperature to a new sheet named after that temperature. It
    ''' then adds a chart sheet "&lt;temp&gt;_GRAPH" placed next to the existing
    ''' "&lt;temp&gt;_DATA" sheet. dy_iTestTemperaturIndex must be valid for
    ''' gl_ListTestTemperatur and gl_ListDALSATROResults and must not exceed gl_iTempCount, because
    ''' gl_iScansProTemperatur and gl_sTemperaturen are filled at that index.
    ''' </summary>
    Public Function fkt_CreateChart(ByRef ExcelApp As Microsoft.Office.Interop.Excel.Application, _
                                    ByRef ExcelWBk As Microsoft.Office.Interop.Excel.Workbook, _
                                    ByRef ExcelWS As Microsoft.Office.Interop.Excel.Worksheet, _
                                    ByRef dy_ListMeasurementValueTestTemp As List(Of cls_ListMeasurementValues), _
                                    ByRef dy_iTestTemperaturIndex As Integer) As Boolean
10:         Dim sb As New System.Text.StringBuilder
20:         sb.Append("mod_createChart.fkt_CreateChart").AppendLine()

30:         Dim Xgrenze_Wert As Double
40:         Dim Xgrenze_Max As Double
50:         Dim Xgrenze_Min As Double
60:         Dim ichartseries As Long
70:         Dim dy_strChartSeriesName As String
80:         Dim dy_myRange2 As Object
90:         Dim dy_myCell2 As Object
100:        Dim dy_myRange1 As Object
110:        Dim dy_myCell1 As Object
120:        Dim dy_iTempShowSmall1 As Double
130:        Dim i_Rounded As Double
140:        Dim dy_iCollectionIndex As Integer = 0
150:        Dim x As Integer = 0
160:        Dim dy_iTempShow As Short
170:        Dim dy_iTempShowSmall As Short
180:        Dim Red, Green, Blue As Short
190:        Dim dy_iStabPointTime As Object
200:        Dim dy_iStabPointDate As Object
210:        Dim dy_iRecTestTime As Object
220:        Dim dy_iRecTestDate As Object
230:        Dim iTestTemp As Double
240:        Dim dy_sTempShow As String
        ' The uniformity band around the test temperature, e.g. 23 with uniformity 0.5 gives iFrom
        ' 22.5 and iTo 23.5; both bounds become constant chart lines.
        Dim iFrom, iTo, iUni As Double

250:        iTestTemp = gl_ListTestTemperatur(dy_iTestTemperaturIndex).TestTemp
260:        dy_sTempShow = iTestTemp.ToString

270:        iFrom = gl_ListTestTemperatur(dy_iTestTemperaturIndex).TestTemp - gl_ListTestTemperatur(dy_iTestTemperaturIndex).Uniformity
280:        iTo = gl_ListTestTemperatur(dy_iTestTemperaturIndex).TestTemp + gl_ListTestTemperatur(dy_iTestTemperaturIndex).Uniformity
290:        iUni = gl_ListTestTemperatur(dy_iTestTemperaturIndex).Uniformity
300:
        ' Any exception, such as an unparsable date or a missing "_DATA" sheet, is logged with
        ' Err.Erl (the last VB line label reached), and the function still returns True.
        Try
310:            Dim dy_iChannelCollectionIndex As Integer = 0
320:            Dim dy_iColumnCount As Short
330:            Dim LineWeightMeasurement As Integer
340:            Dim LineStyleStab As Integer
350:            Dim LineStyleTemp1 As Integer
360:            Dim LineStyleMeasurement As Integer
370:            Dim iLastSeriesIndex As Short
380:
            ' Screen updating follows AppStatus.Debug, so debug runs show the sheet and chart
            ' being built; it is switched back on at the end of this block and again after the
            ' Try.
            With ExcelApp
390:                .Application.ScreenUpdating = AppStatus.Debug

400:                .Sheets.Add(, , , ).name = dy_sTempShow
410:                .Sheets(dy_sTempShow).Move(After:=ExcelApp.Sheets(ExcelApp.Sheets.Count))
420:                .Range("A1").Select()
430:                .ActiveCell.Offset(0, 7).Value = Translate("msgTime", "Time")
440:                .ActiveCell.Offset(0, 8).Value = Translate("msgDate", "Date")
450:                .ActiveCell.Offset(0, 9).Value = Translate("msgTime", "Time")
460:                .ActiveCell.Offset(0, 10).Value = dy_sTempShow & gl_sTempUnit & " " & Translate("msgtesttemp", "Test Temperatur")
470:                .ActiveCell.Offset(0, 11).Value = iFrom & gl_sTempUnit & " " & Translate("msguniformity", "Uniformity")    'uniformity
480:                .ActiveCell.Offset(0, 12).Value = iTo & gl_sTempUnit & " " & Translate("msguniformity", "Uniformity")   'uniformity
490:
                ' Channel headers start in column N (offset 13 from A1), matching the column where
                ' the channel loop below writes each channel's values.
                For dy_iChannelCollectionIndex = 0 To gl_sArrChannelListTagName.Count - 1
500:                    .ActiveCell.Offset(0, 13 + dy_iChannelCollectionIndex).Value = gl_sArrChannelListTagName(dy_iChannelCollectionIndex)
510:
                Next

520:                Dim dy_endrowcount As Long
530:                Dim dy_ListMeasurementValueTestTempChannel As New List(Of cls_ListMeasurementValues)
540:                Dim sRecordValueMIN() As Double
550:                Dim sRecordValueMIN_2D(,) As Double
560:                Dim dy_myDate() As String, dy_myTime() As String
570:                Dim newArrayList(,) As Object
580:                Dim dy_iFirstChannelIndex, dy_iChannel As Integer

590:                dy_iFirstChannelIndex = dy_ListMeasurementValueTestTemp(0).ChannelIndex
600:                dy_ListMeasurementValueTestTempChannel = dy_ListMeasurementValueTestTemp.FindAll(Function(y As cls_ListMeasurementValues) y.ChannelIndex = dy_iFirstChannelIndex)
610:                dy_myDate = (From Item As cls_ListMeasurementValues In dy_ListMeasurementValueTestTempChannel Select Item.sDate).ToArray
620:                dy_myTime = (From Item As cls_ListMeasurementValues In dy_ListMeasurementValueTestTempChannel Select Item.sTimeEasy).ToArray

630:                dy_endrowcount = dy_myDate.Count

640:                ReDim newArrayList(dy_endrowcount - 1, 5)

650:
                ' Rows come from the first channel only, so every channel is assumed to have the
                ' same scans in the same order. Column H gets the OLE Automation date (whole days
                ' plus time of day as a fraction, e.g. 12:00 adds 0.5) that serves as the chart's
                ' X value.
                For x = 0 To dy_endrowcount - 1
660:                    newArrayList(x, 0) = Convert.ToDateTime(dy_myDate(x) & " " & dy_myTime(x)).ToOADate
670:
                    ' Date and time are passed through as strings on both branches. The
                    ' Convert.ToDateTime call above has already thrown into the Catch for any
                    ' value it cannot parse.
                    If IfDateFormat(dy_myDate(x)) And IfDateFormat(dy_myTime(x)) Then
680:                        newArrayList(x, 1) = dy_myDate(x)
690:                        newArrayList(x, 2) = dy_myTime(x)
700:
                    Else
710:                        newArrayList(x, 1) = dy_myDate(x)
720:                        newArrayList(x, 2) = dy_myTime(x)
730:
                    End If
740:                    newArrayList(x, 3) = iTestTemp
750:                    newArrayList(x, 4) = iFrom
760:                    newArrayList(x, 5) = iTo
770:
                Next

780:                .Range(.ActiveSheet.Cells(2, 8), .ActiveSheet.Cells(2, 8)).Resize(dy_endrowcount, 6).Value = newArrayList

790:
                ' One column per channel from column N onward. dy_endrowcount is overwritten with
                ' each channel's count, so after the loop it holds the last channel's count, and
                ' that value sizes the chart ranges and the stored scans-per-temperature.
                For dy_iCollectionIndex = 0 To gl_sArrChannelList.Count - 1
800:                    dy_iChannel = gl_sArrChannelList(dy_iCollectionIndex)
810:                    dy_ListMeasurementValueTestTempChannel = dy_ListMeasurementValueTestTemp.FindAll(Function(y As cls_ListMeasurementValues) y.Channel = dy_iChannel)
820:                    sRecordValueMIN = (From Item As cls_ListMeasurementValues In dy_ListMeasurementValueTestTempChannel Select Item.ValueMin).ToArray
830:                    clsConvertDALSATRO.ConvertArray1DTo2D(sRecordValueMIN, sRecordValueMIN_2D)
840:                    dy_endrowcount = sRecordValueMIN.Count
850:                    .Range(.ActiveSheet.Cells(2, 14 + dy_iCollectionIndex), .ActiveSheet.Cells(2, 14 + dy_iCollectionIndex)).Resize(dy_endrowcount, 1).Value = sRecordValueMIN_2D
860:
                Next

870:                ReDim Preserve gl_iScansProTemperatur(gl_iTempCount)
880:                ReDim Preserve gl_sTemperaturen(gl_iTempCount)
890:                gl_iScansProTemperatur(dy_iTestTemperaturIndex) = dy_endrowcount
900:                gl_sTemperaturen(dy_iTestTemperaturIndex) = iTestTemp.ToString

910:                Dim dy_dMeasureValueCount As Double = .Sheets(dy_sTempShow).Cells(2, 11).Value
920:                i_Rounded = Math.Round((dy_dMeasureValueCount / 10), 0)
930:                dy_iTempShowSmall1 = i_Rounded * 10

940:                dy_myCell1 = .Worksheets(dy_sTempShow).Cells(1, 2)
950:                dy_myRange1 = dy_myCell1.Address
960:                dy_myCell2 = .Worksheets(dy_sTempShow).Cells(dy_endrowcount, gl_sArrChannelListTagName.Count + 1 + 4)
970:                dy_myRange2 = dy_myCell2.Address
980:                fkt_lststatus("   dy_sTestTemp: " & dy_sTempShow & "   myRange1: " & CStr(dy_myRange1) & "   myRange2: " & CStr(dy_myRange2), True)

990:
                ' Fixes the Y span of the stabilisation marker line. With zoom 5 and temperature
                ' 23, it runs from 18 to 28. Without zoom, it runs from the temperature to K2
                ' rounded to tens: 23/10 = 2.3 rounds to 2, giving 20. Math.Round uses banker's
                ' rounding, so 85 gives 8.5, then 8, then 80.
                If gl_iZoomFactor > 0 Then
1000:                   dy_iTempShow = Convert.ToInt16(CDec(dy_sTempShow) - gl_iZoomFactor)
1010:                   dy_iTempShowSmall = Convert.ToInt16(CDec(dy_sTempShow) + gl_iZoomFactor)
1020:
                Else
1030:                   dy_iTempShow = Convert.ToInt16(CDec(dy_sTempShow))
1040:                   dy_iTempShowSmall = dy_iTempShowSmall1
1050:
                End If

1060:               dy_iStabPointTime = gl_ListDALSATROResults(dy_iTestTemperaturIndex).sStabilisationPointTime
1070:               dy_iStabPointDate = gl_ListDALSATROResults(dy_iTestTemperaturIndex).sStabilisationPointDate
1080:               .Range("A1").Select()
1090:               .ActiveCell.Value = Translate("StabilisationPoint", "")
1100:               .ActiveCell.Offset(1, 0).Value = Convert.ToDateTime(dy_iStabPointDate + " " + dy_iStabPointTime).ToOADate
1110:               .ActiveCell.Offset(1, 1).Value = dy_iStabPointDate
1120:               .ActiveCell.Offset(1, 2).Value = dy_iStabPointTime
1130:               .ActiveCell.Offset(2, 0).Value = Convert.ToDateTime(dy_iStabPointDate + " " + dy_iStabPointTime).ToOADate
1140:               .ActiveCell.Offset(2, 1).Value = dy_iStabPointDate
1150:               .ActiveCell.Offset(2, 2).Value = dy_iStabPointTime
1160:               .ActiveCell.Offset(1, 3).Value = dy_iTempShow
1170:               .ActiveCell.Offset(2, 3).Value = dy_iTempShowSmall

1180:
                ' Only temperatures flagged Recoverytest get a second marker block under the
                ' stabilisation block in columns A to D. D holds the marker's Y values, and its
                ' lower end sits halfway between iFrom and dy_iTempShowSmall.
                If gl_ListTestTemperatur(dy_iTestTemperaturIndex).Recoverytest Then
1190:                   dy_iRecTestTime = gl_ListDALSATROResults(dy_iTestTemperaturIndex).sRecoveryTestTime
1200:                   dy_iRecTestDate = gl_ListDALSATROResults(dy_iTestTemperaturIndex).sRecoveryTestDate
1210:                   .Range("A1").Select()
1220:                   .ActiveCell.Offset(8, 0).Value = Translate("RecoveryTest", "")
1230:                   .ActiveCell.Offset(9, 0).Value = Convert.ToDateTime(dy_iRecTestDate + " " + dy_iRecTestTime).ToOADate
1240:                   .ActiveCell.Offset(9, 1).Value = dy_iRecTestDate
1250:                   .ActiveCell.Offset(9, 2).Value = dy_iRecTestTime
1260:                   .ActiveCell.Offset(10, 0).Value = Convert.ToDateTime(dy_iRecTestDate + " " + dy_iRecTestTime).ToOADate
1270:                   .ActiveCell.Offset(10, 1).Value = dy_iRecTestDate
1280:                   .ActiveCell.Offset(10, 2).Value = dy_iRecTestTime
1290:                   .ActiveCell.Offset(9, 3).Value = dy_iTempShow
1300:                   .ActiveCell.Offset(10, 3).Value = iFrom + (dy_iTempShowSmall - iFrom) / 2
1310:
                End If

1320:               Dim dy_first As DateTime = Convert.ToDateTime(newArrayList(0, 1) + " " + newArrayList(0, 2))
1330:               Dim dy_last As DateTime = Convert.ToDateTime(newArrayList(dy_endrowcount - 1, 1) + " " + newArrayList(dy_endrowcount - 1, 2))
1340:               .Range("A6").Select()
1350:
                ' The X-axis major unit is stored in A6 as a fraction of a day: 20 minutes
                ' (20/1440 ≈ 0.0139) when DateDiffEx reports more than 300 TotalMinutes between
                ' the first and last scan, otherwise 10 minutes. It is read back into Xgrenze_Wert
                ' further down.
                If clsConvertDALSATRO.DateDiffEx(dy_first, dy_last, cls_DALSATRO_convert.TimeSpanTotalValues.TotalMinutes) > 300 Then
1360:                   .ActiveCell.Offset(0, 0).Value = CDate("00:20:00").ToOADate
1370:
                Else
1380:                   .ActiveCell.Offset(0, 0).Value = CDate("00:10:00").ToOADate
1390:
                End If

1400:               .Application.Charts.Add(, .Sheets(dy_sTempShow & "_DATA"))
1410:               .ActiveChart.Name = dy_sTempShow & "_GRAPH"
1420:               .ActiveChart.ChartType = XlChartType.xlXYScatterLinesNoMarkers

1430:               dy_iColumnCount = 3 + gl_sArrChannelList.Count - 1
1440:               fkt_lststatus("sub_createChart dy_channelcount=" & dy_iColumnCount, True)

                'Loop Line Style erst mal löschen, wird wieder verwendet
1450:
                ' Every cell write through ActiveSheet or ActiveCell must happen before
                ' Charts.Add, because the new chart becomes the active sheet. Later reads use
                ' .Sheets(dy_sTempShow) explicitly.
                With .ActiveChart
1460:
                    ' Removes any series Excel created automatically, so that series 1 to 3 are
                    ' the temperature and band lines and channels start at index 4, as the
                    ' formatting below expects.
                    Do Until .SeriesCollection.Count = 0
1470:                       .SeriesCollection(1).Delete()
1480:
                    Loop
1490:
                End With

1510:
1520:
1530:
                ' These hold A1-style references: the first and last cell of a column range, which
                ' are joined into "='sheet'!first:last" series formulas.
                Dim dy_strChartSeriesXValue As String
                Dim dy_strGrenze_x As String
                Dim dy_strGrenze_y As String
                Dim dy_strGrenze_x2 As String
                Dim dy_strGrenze_y2 As String
                Dim dy_strChartSeriesYValue As String

1540:               dy_strGrenze_x = .Sheets(dy_sTempShow).Cells(2, 8).AddressLocal
1550:               dy_strGrenze_y = .Sheets(dy_sTempShow).Cells(dy_endrowcount + 1, 8).AddressLocal
1560:               dy_strChartSeriesXValue = "='" & dy_sTempShow & "'!" & dy_strGrenze_x & ":" & dy_strGrenze_y   '= date/time vom ersten Channel
1570:
1580:
1500:
1590:
                ' Columns K, L and M (x + 10 for x = 1 to 3) become series 1 to 3: test
                ' temperature, lower bound and upper bound. Columns N onward become one series per
                ' channel. Every series shares the column H timestamps in rows 2 to dy_endrowcount
                ' + 1, and row 1 supplies its name.
                For x = 1 To gl_sArrChannelList.Count + 3
1600:                   dy_strChartSeriesName = .Sheets(dy_sTempShow).Cells(1, x + 10).AddressLocal    'headers = TagName von Channel
1610:                   dy_strChartSeriesName = "='" & dy_sTempShow & "'!" & dy_strChartSeriesName
1620:                   dy_strGrenze_x2 = .Sheets(dy_sTempShow).Cells(2, x + 10).AddressLocal
1630:                   dy_strGrenze_y2 = .Sheets(dy_sTempShow).Cells(dy_endrowcount + 1, x + 10).AddressLocal
1640:                   dy_strChartSeriesYValue = "='" & dy_sTempShow & "'!" & dy_strGrenze_x2 & ":" & dy_strGrenze_y2
1650:
                    ' Each series is bound to sheet formulas rather than copied values, so the
                    ' chart keeps reading the data sheet even after that sheet is hidden.
                    With .ActiveChart.SeriesCollection.NewSeries
1660:                       fkt_lststatus("sub_CreateOverviewChart dy_chartname=" & dy_sTempShow, True)
1670:                       .name = dy_strChartSeriesName
1680:                       .XValues = dy_strChartSeriesXValue
1690:                       .Values = dy_strChartSeriesYValue
1700:
                    End With
1710:
                Next

1720:               LineStyleMeasurement = gl_iLineSiceCalc
1730:               LineStyleTemp1 = gl_iLineSiceCalc
1740:               LineStyleStab = gl_iLineSiceCalc
1750:               LineWeightMeasurement = gl_iLineSiceMeasurement

1760:
                ' Maps the setting 1–4 to Excel border weights hairline (1), thin (2), medium
                ' (-4138) and thick (4). Any other value falls back to thin.
                Select Case LineStyleMeasurement
                    Case 1
                        LineStyleMeasurement = 1
1770:
                    Case 2
                        LineStyleMeasurement = 2
1780:
                    Case 3
                        LineStyleMeasurement = -4138
1790:
                    Case 4
                        LineStyleMeasurement = 4
1800:
                    Case Else
                        LineStyleMeasurement = 2
1810:
                End Select

1820:
                ' Same mapping. LineStyleMeasurement, LineStyleTemp1 and LineStyleStab all start
                ' from gl_iLineSiceCalc, so they always end up equal.
                Select Case LineStyleTemp1
                    Case 1
                        LineStyleTemp1 = 1
1830:
                    Case 2
                        LineStyleTemp1 = 2
1840:
                    Case 3
                        LineStyleTemp1 = -4138
1850:
                    Case 4
                        LineStyleTemp1 = 4
1860:
                    Case Else
                        LineStyleTemp1 = 2
1870:
                End Select

1880:
                ' Same mapping again, applied to the stabilisation and recovery marker lines.
                Select Case LineStyleStab
                    Case 1
                        LineStyleStab = 1
1890:
                    Case 2
                        LineStyleStab = 2
1900:
                    Case 3
                        LineStyleStab = -4138
1910:
                    Case 4
                        LineStyleStab = 4
1920:
                    Case Else
                        LineStyleStab = 2
1930:
                End Select

1940:
                ' Same mapping for gl_iLineSiceMeasurement, which sets the weight of the
                ' test-temperature line and of every channel line.
                Select Case LineWeightMeasurement
                    Case 1
                        LineWeightMeasurement = 1
1950:
                    Case 2
                        LineWeightMeasurement = 2
1960:
                    Case 3
                        LineWeightMeasurement = -4138
1970:
                    Case 4
                        LineWeightMeasurement = 4
1980:
                    Case Else
                        LineWeightMeasurement = 2
1990:
                End Select

2000:               .ActiveChart.SeriesCollection(1).Select()
2010:
                ' Series 1, the test temperature, is drawn black: the OLE colour is split by
                ' ColorToRGB into components and rebuilt with RGB.
                With .Selection.Border
2020:                   ColorToRGB(CStr(System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.Black)), Red, Green, Blue)
2030:                   .color = RGB(Red, Green, Blue)
2040:                   .Weight = LineWeightMeasurement
2050:
                End With

2060:               .ActiveChart.SeriesCollection(2).Select()
2070:
                ' Series 2 is the lower uniformity bound, coloured with gl_iColorMin.
                With .Selection.Border
2080:                   .color = System.Drawing.Color.FromArgb(gl_iColorMin)
2090:                   .Weight = LineStyleTemp1
2100:
                End With

2110:               .ActiveChart.SeriesCollection(3).Select()
2120:
                ' Series 3 is the upper uniformity bound, coloured with gl_iColorMax but weighted
                ' with LineStyleMeasurement.
                With .Selection.Border
2130:                   .color = System.Drawing.Color.FromArgb(gl_iColorMax)
2140:                   .Weight = LineStyleMeasurement
2150:
                End With

2160:
                ' Channel series take palette entries from index 0, so gl_ArrayIColor needs at
                ' least as many entries as there are channels.
                For x = 4 To .ActiveChart.SeriesCollection.Count
2170:                   .ActiveChart.SeriesCollection(x).Select()
2180:
                    ' Border properties are set on the selection, which is why each series is
                    ' selected first.
                    With .Selection.Border
2190:                       .color = System.Drawing.Color.FromArgb(gl_ArrayIColor(x - 4))
2200:                       .Weight = LineWeightMeasurement
2210:
                    End With
2220:
                Next

                'Stabilisierungsphase Linie zwischen der Alias Farblich abheben
2230:               iLastSeriesIndex = 4 + gl_sArrChannelListTagName.Count - 1

2240:               dy_strChartSeriesName = .Sheets(dy_sTempShow).Cells(1, 1).AddressLocal  ' = "Tag_Name"
2250:               dy_strChartSeriesName = "='" & dy_sTempShow & "'!" & dy_strChartSeriesName
2260:               dy_strGrenze_x = .Sheets(dy_sTempShow).Cells(2, 1).AddressLocal    '= wenn alias dann zeigt auf key in Spalte 1
2270:               dy_strGrenze_y = .Sheets(dy_sTempShow).Cells(3, 1).AddressLocal     ' =value
2280:               dy_strChartSeriesXValue = "='" & dy_sTempShow & "'!" & dy_strGrenze_x & ":" & dy_strGrenze_y
2290:               dy_strGrenze_x2 = .Sheets(dy_sTempShow).Cells(2, 4).AddressLocal     '= wenn alias dann zeigt auf key in Spalte 4
2300:               dy_strGrenze_y2 = .Sheets(dy_sTempShow).Cells(3, 4).AddressLocal     '= value 
2310:               dy_strChartSeriesYValue = "='" & dy_sTempShow & "'!" & dy_strGrenze_x2 & ":" & dy_strGrenze_y2
                'Create a new series without any x,y values
2320:               .ActiveChart.SeriesCollection.NewSeries()
2330:
                ' The stabilisation series has two points sharing the same X (A2 and A3 both hold
                ' the stabilisation timestamp), so it draws a vertical line. Its last point is
                ' labelled with the series name, which is the text in A1.
                With .ActiveChart.SeriesCollection(.ActiveChart.SeriesCollection.Count())
2340:                   .name = dy_strChartSeriesName
2350:                   .XValues = dy_strChartSeriesXValue
2360:                   .Values = dy_strChartSeriesYValue
2370:                   ichartseries = .Points.Count
2380:                   .Points(ichartseries).ApplyDataLabels([Type]:=XlDataLabelsType.xlDataLabelsShowValue, AutoText:=True, LegendKey:=False)
2390:                   .Points(ichartseries).DataLabel.Text = .name
2400:
                End With

2410:               .ActiveChart.SeriesCollection(.ActiveChart.SeriesCollection.Count()).DataLabels.Select()

                'add texts for both labels
2420:
                ' The DataLabels collection is selected so its font, border and fill can be set
                ' through .Selection.
                With .Selection
2430:                   .Position = XlDataLabelPosition.xlLabelPositionAbove
2440:                   .AutoScaleFont = True
2450:
                    ' The stabilisation label uses 8 pt bold; the recovery label below uses 6 pt.
                    With .Font
2460:                       .name = "Arial"
2470:                       .FontStyle = "Bold"
2480:                       .size = 8
2490:
                    End With
2500:
                    ' No frame around the label.
                    With .Border
2510:                       .LineStyle = Microsoft.Office.Interop.Excel.Constants.xlNone
2520:
                    End With
2530:                   .Shadow = False
2540:
                    ' A solid fill with palette index 2 behind the label keeps its text readable
                    ' over the plotted lines.
                    With .Interior
2550:                       .ColorIndex = 2
2560:                       .PatternColorIndex = 1
2570:                       .Pattern = Microsoft.Office.Interop.Excel.Constants.xlSolid
2580:
                    End With
2590:
                End With

2600:               .ActiveChart.SeriesCollection(.ActiveChart.SeriesCollection.Count()).Select()
2610:
                ' The stabilisation marker line uses gl_iColorstabilisation and the shared
                ' calculated-line weight.
                With .Selection.Border
2620:                   .color = System.Drawing.Color.FromArgb(gl_iColorstabilisation)
2630:                   .Weight = LineStyleStab
2640:
                End With

2650:
                ' The recovery series reuses the same pattern: it reads its name from A8 and its
                ' two points from A9:A10 and D9:D10.
                If gl_ListTestTemperatur(dy_iTestTemperaturIndex).Recoverytest Then
2660:                   iLastSeriesIndex = 4 + gl_sArrChannelListTagName.Count - 1
2670:                   dy_strChartSeriesName = .Sheets(dy_sTempShow).Cells(8, 1).AddressLocal  ' = "Tag_Name"
2680:                   dy_strChartSeriesName = "='" & dy_sTempShow & "'!" & dy_strChartSeriesName
2690:                   dy_strGrenze_x = .Sheets(dy_sTempShow).Cells(9, 1).AddressLocal    '= wenn alias dann zeigt auf key in Spalte 1
2700:                   dy_strGrenze_y = .Sheets(dy_sTempShow).Cells(10, 1).AddressLocal     ' =value
2710:                   dy_strChartSeriesXValue = "='" & dy_sTempShow & "'!" & dy_strGrenze_x & ":" & dy_strGrenze_y
2720:                   dy_strGrenze_x2 = .Sheets(dy_sTempShow).Cells(9, 4).AddressLocal     '= wenn alias dann zeigt auf key in Spalte 4
2730:                   dy_strGrenze_y2 = .Sheets(dy_sTempShow).Cells(10, 4).AddressLocal     '= value 
2740:                   dy_strChartSeriesYValue = "='" & dy_sTempShow & "'!" & dy_strGrenze_x2 & ":" & dy_strGrenze_y2
                    'Create a new series without any x,y values
2750:                   .ActiveChart.SeriesCollection.NewSeries()
2760:
                    ' A new series always lands at the end of the collection, so Count() addresses
                    ' it.
                    With .ActiveChart.SeriesCollection(.ActiveChart.SeriesCollection.Count())
2770:                       .name = dy_strChartSeriesName
2780:                       .XValues = dy_strChartSeriesXValue
2790:                       .Values = dy_strChartSeriesYValue
2800:                       ichartseries = .Points.Count
2810:                       .Points(ichartseries).ApplyDataLabels([Type]:=XlDataLabelsType.xlDataLabelsShowValue, AutoText:=True, LegendKey:=False)
2820:                       .Points(ichartseries).DataLabel.Text = .name
2830:
                    End With

2840:                   .ActiveChart.SeriesCollection(.ActiveChart.SeriesCollection.Count()).DataLabels.Select()

                    'add texts for both labels
2850:
                    ' Recovery label formatting matches the stabilisation label except for font
                    ' size and weight.
                    With .Selection
2860:                       .Position = XlDataLabelPosition.xlLabelPositionAbove
2870:                       .AutoScaleFont = True
2880:
                        ' A smaller font keeps the recovery label distinct from the stabilisation
                        ' label.
                        With .Font
2890:                           .name = "Arial"
2900:                           .size = 6
2910:
                        End With
2920:
                        ' No border around the recovery label.
                        With .Border
2930:                           .LineStyle = Microsoft.Office.Interop.Excel.Constants.xlNone
2940:
                        End With
2950:                       .Shadow = False
2960:
                        ' The same white solid fill as the stabilisation label.
                        With .Interior
2970:                           .ColorIndex = 2
2980:                           .PatternColorIndex = 1
2990:                           .Pattern = Microsoft.Office.Interop.Excel.Constants.xlSolid
3000:
                        End With
3010:
                    End With

                    'mit Strich
3020:                   .ActiveChart.SeriesCollection(.ActiveChart.SeriesCollection.Count()).Select()
3030:
                    ' The recovery marker shares the stabilisation colour and weight, and its line
                    ' style is forced to solid.
                    With .Selection.Border
3040:                       .color = System.Drawing.Color.FromArgb(gl_iColorstabilisation)
3050:                       .Weight = LineStyleStab
3060:                       .LineStyle = XlLineStyle.xlContinuous
3070:
                    End With
3080:
                    ' Markers are switched off so only the vertical line shows.
                    With .Selection
3090:                       .MarkerBackgroundColorIndex = Microsoft.Office.Interop.Excel.Constants.xlAutomatic
3100:                       .MarkerForegroundColorIndex = Microsoft.Office.Interop.Excel.Constants.xlAutomatic
3110:                       .MarkerStyle = Microsoft.Office.Interop.Excel.Constants.xlNone
3120:                       .Smooth = False
3130:                       .MarkerSize = 5
3140:                       .Shadow = False
3150:
                    End With
3160:
                End If

3170:               Xgrenze_Min = .Sheets(dy_sTempShow).Range("H2").Value
3180:               Xgrenze_Max = .Sheets(dy_sTempShow).Range("H" & dy_endrowcount + 1).Value
3190:               Xgrenze_Wert = .Sheets(dy_sTempShow).Range("A6").Value
3200:
                ' The X axis runs from the first to the last timestamp in column H, with the major
                ' unit written earlier to A6. Ticks are formatted as day.month.year hours:minutes.
                With .ActiveChart.Axes(XlAxisType.xlCategory, XlAxisGroup.xlPrimary)
3210:                   .MinimumScale = Xgrenze_Min
3220:                   .MaximumScale = Xgrenze_Max
3230:                   .MajorUnit = Xgrenze_Wert
3240:                   .TickLabels.NumberFormat = "DD.MM.YYYY hh:mm;@"
3250:                   .TickLabels.Orientation = 45
3260:                   .TickLabels.Font.size = 8
3270:
                End With

3280:               .ActiveChart.HasTitle = True
3290:
                ' Demo builds mark the chart title.
                If AppStatus.bDemoVersion = True Then
3300:                   .ActiveChart.ChartTitle.Text = dy_sTempShow & " " & gl_sTempUnit & " Test DEMOVERSION"
3310:
                Else
3320:                   .ActiveChart.ChartTitle.Text = dy_sTempShow & " " & gl_sTempUnit & " Test"
3330:
                End If

3340:               .ActiveChart.Axes(XlAxisType.xlValue, XlAxisGroup.xlPrimary).HasTitle = True
3350:               .ActiveChart.Axes(XlAxisType.xlValue, XlAxisGroup.xlPrimary).AxisTitle.Characters.Text = "[" & gl_sTempUnit & "]"

3360:               .ActiveChart.Axes(XlAxisType.xlValue, XlAxisGroup.xlPrimary).AxisTitle.Select()
3370:               .Selection.Left = 10
3380:               .Selection.Top = 30

3390:               .ActiveChart.PlotArea.Interior.ColorIndex = 2

                'achtung bei green____orange____ sind immer zwei tempgrenzen
                'vergleich bei zoom immer mit der jeweiligen Grenze
3400:               fkt_lststatus("   dy_sTestTemp: " & dy_sTempShow & "   gl_iZoomFactor: " & gl_iZoomFactor, True)
3410:
                ' Zoom is symmetric around the test temperature. A zoom at or below the uniformity
                ' is widened by that uniformity: zoom 2 and uniformity 3 become 5, giving 18 to 28
                ' for 23. The new value is written back to the global gl_iZoomFactor, so it
                ' carries into later calls.
                If gl_iZoomFactor > 0 Then
                    ' Because gl_iZoomFactor is raised here and is global, a later temperature
                    ' with a smaller uniformity compares against the already raised value.
                    If gl_iZoomFactor <= gl_ListTestTemperatur(dy_iTestTemperaturIndex).Uniformity Then gl_iZoomFactor = gl_iZoomFactor + gl_ListTestTemperatur(dy_iTestTemperaturIndex).Uniformity
3420:                   dy_iTempShow = iTestTemp - gl_iZoomFactor
3430:                   dy_iTempShowSmall = iTestTemp + gl_iZoomFactor
3440:
                    ' Both ends of the value axis are fixed when zoomed.
                    With .ActiveChart.Axes(XlAxisType.xlValue, XlAxisGroup.xlPrimary)
3450:                       .MinimumScale = dy_iTempShow
3460:                       .MaximumScale = dy_iTempShowSmall
3470:
                    End With
3480:
                Else
3490:                   dy_iTempShow = dy_iTempShowSmall1
3500:
                    ' Without zoom, only the minimum is fixed, at the test temperature rounded to
                    ' tens; Excel chooses the maximum.
                    With .ActiveChart.Axes(XlAxisType.xlValue, XlAxisGroup.xlPrimary)
3510:                       .MinimumScale = dy_iTempShow
3520:
                    End With
3530:
                End If

                'bei Update auf 2013 Legende wurde nicht mehr angezeigt bei langen Diagrammen, nun HasLegend=False dann True
3540:               .ActiveChart.HasLegend = False
3550:               .ActiveChart.HasLegend = True

                ' Show the legend.
3560:               .ActiveChart.Legend.Select()
3570:               .Selection.Position = Microsoft.Office.Interop.Excel.Constants.xlRight
                ' Keeps the legend at the top edge and stretches it to the chart area's bottom
                ' edge, so long channel lists fit.
                .Selection.Top = 0.5
                ' Height is the chart area's top plus its height, i.e. the position of its lower
                ' edge.
                .Selection.Height = .ActiveChart.ChartArea.Top + .ActiveChart.ChartArea.Height

3580:               .ActiveChart.ChartArea.Select()
3590:               .ActiveWindow.Zoom = 110

3600:
                ' Printing setup for the chart sheet: landscape, one page wide and up to 50 pages
                ' tall.
                With .ActiveSheet.PageSetup
3610:                   .LeftHeader = ""
3620:                   .CenterHeader = ""
3630:                   .RightHeader = ""
3640:
                    ' Footer codes: &8 sets 8 pt text, &D inserts the print date, and vbCr starts
                    ' a second footer line for gl_sFooter.
                    If gl_bFooterDate Then
3650:                       .LeftFooter = "&8&D" & vbCr & gl_sFooter
3660:
                    Else
3670:                       .LeftFooter = "&8" & vbCr & gl_sFooter
3680:
                    End If
3690:
                    ' &F inserts the workbook file name, and &P / &N insert the page number and
                    ' page count.
                    If gl_bFooterFilename Then
3700:                       .RightFooter = "&8&F   " & Translate("msgPage", "") & " &P / &N" & vbCr & "&8© Welbetor; DALSATROReport "
3710:
                    Else
3720:                       .RightFooter = "&8" & Translate("msgPage", "") & " &P / &N" & vbCr & "&8© Welbetor; DALSATROReport "
3730:
                    End If
3740:                   .LeftMargin = .application.CentimetersToPoints(1.3)
3750:                   .RightMargin = .application.CentimetersToPoints(1.3)
3760:                   .TopMargin = .application.CentimetersToPoints(1.3)
3770:                   .BottomMargin = .application.CentimetersToPoints(2.3)
3780:                   .HeaderMargin = .application.CentimetersToPoints(1)
3790:                   .FooterMargin = .application.CentimetersToPoints(1.3)
3800:                   .CenterHorizontally = False
3810:                   .CenterVertically = False
3820:                   .Orientation = XlPageOrientation.xlLandscape
3830:                   .Draft = False
3840:                   .FirstPageNumber = Microsoft.Office.Interop.Excel.Constants.xlAutomatic
3850:                   .BlackAndWhite = False
3860:                   .FitToPagesWide = 1
3870:                   .FitToPagesTall = 50
3880:
                End With
3890:               .Sheets(dy_sTempShow).Move(After:=ExcelApp.Sheets(ExcelApp.Sheets.Count))
3900:
                ' The data sheet is moved to the end and, outside debug mode, hidden. The chart's
                ' series formulas still read from it.
                If AppStatus.Debug = False Then .Sheets(dy_sTempShow).Visible = XlPivotFieldOrientation.xlHidden 'hide created Sheets.
3910:               .Application.ScreenUpdating = True
3920:
            End With 'ExcelApp
3930:

        Catch ex As Exception
3940:           sb.Append("Error line: " & Err.Erl).AppendLine()
3950:           sb.Append(ex.ToString).AppendLine()
3960:           clsLog.Eventlog(sb, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
3970:
        End Try
3980:       ExcelApp.Application.ScreenUpdating = True
3990:       Return True
    End Function

    ''' <summary>
    ''' Formats the shape currently selected in Excel as a label: solid fill, no outline, the given
    ''' text, and the first three characters in 10.5 pt Arial. The shape is then widened by a factor
    ''' of 1.41, scaling from its bottom-right corner. It needs a shape selection; otherwise the
    ''' late-bound calls throw and the error is logged.
    ''' </summary>
    Public Sub sub_addtempvalue(ByRef ExcelApp As Microsoft.Office.Interop.Excel.Application, _
                                ByRef ExcelWBk As Microsoft.Office.Interop.Excel.Workbook, _
                                ByRef ExcelWS As Microsoft.Office.Interop.Excel.Worksheet, _
                                ByRef dy_tempvalue As String)
        ' Collects context for the event log entry written if formatting fails.
        Dim sb As New System.Text.StringBuilder
        sb.Append("mod_createChart.sub_addtempvalue").AppendLine()

10:
        ' Errors are logged rather than rethrown, so callers continue whether or not the shape was
        ' styled.
        Try
20:
30:             Dim newX As Single = 84.84
40:
            ' Every call works on .Selection, so the caller must have selected the target shape
            ' beforehand.
            With ExcelApp
60:                 .Selection.ShapeRange.Fill.Visible = .MsoTriState.msoTrue
70:                 .Selection.ShapeRange.Fill.Solid()
80:                 .Selection.ShapeRange.Fill.ForeColor.SchemeColor = 65
90:                 .Selection.ShapeRange.Fill.Transparency = 0.0
100:                .Selection.ShapeRange.Line.Weight = 0.75
110:                .Selection.ShapeRange.Line.DashStyle = .MsoLineDashStyle.msoLineSolid
120:                .Selection.ShapeRange.Line.Style = .MsoLineStyle.msoLineSingle
130:                .Selection.ShapeRange.Line.Transparency = 0.0
140:                .Selection.ShapeRange.Line.Visible = .MsoTriState.msoFalse
150:                .Selection.Characters.Text = dy_tempvalue
                '(otherwise Font Size gets changed due to shape size)
160:                .Selection.AutoScaleFont = False
170:
                ' Only characters 1 to 3 are reformatted; any longer text keeps the shape's
                ' default font after them.
                With .Selection.Characters(Start:=1, Length:=3).Font
180:                    .name = "Arial"
190:                    .FontStyle = "Regular"
200:                    .size = 10.5
210:                    .Strikethrough = False
220:                    .Superscript = False
230:                    .Subscript = False
240:                    .OutlineFont = False
250:                    .Shadow = False
260:                    .Underline = XlUnderlineStyle.xlUnderlineStyleNone
270:                    .ColorIndex = Microsoft.Office.Interop.Excel.Constants.xlAutomatic
280:
                End With
290:                .Selection.ShapeRange.ScaleWidth(1.41, .MsoTriState.msoFalse, .MsoScaleFrom.msoScaleFromBottomRight)
300:
            End With

        Catch ex As Exception
            ' Err.Erl reports the last VB line label reached, which locates the failing step in
            ' the numbered body.
            sb.Append("Error line: " & Err.Erl).AppendLine()
            sb.Append(ex.ToString).AppendLine()
            clsLog.Eventlog(sb, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when CDate can convert the string under the current culture settings, and False
    ''' on any conversion exception.
    ''' </summary>
    Public Function IfDateFormat(sDateValue As String) As Boolean
        Try
            Dim dt As DateTime = CDate(sDateValue)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Module
