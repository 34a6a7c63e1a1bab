' Builds an Excel chart sheet that overlays every measurement channel from every temperature test
' as time-based scatter lines, then formats its axis, title and print layout. Each temperature has
' its own worksheet, named by the entry in gl_sTemperaturen. On that sheet, column H holds the
' time stamps, each channel has a column from N onward, and row 1 holds the channel headers.
' Values are read from the global arrays for temperatures, scan counts per temperature, channel
' tags and channel colors. All chart work goes through ExcelApp's ActiveChart, so the steps must
' run in the order written. Any exception is logged with the last breadcrumb value rather than
' passed to the caller.
Imports Microsoft.Office.Interop

Module mod_DALSATRO_createoverviewchart
    ''' <summary>
    ''' Needs dy_iTestCount of at least 1, global arrays with at least that many entries, and an
    ''' existing sheet named dy_sFirstTestTemp &amp; "_DATA". If dy_iTestCount is 0, the series loop
    ''' is skipped and the scale lookup at gl_sTemperaturen(-1) throws, which ends in the catch
    ''' block.
    ''' </summary>
    Public Sub sub_CreateOverviewChart(ByRef ExcelApp As Microsoft.Office.Interop.Excel.Application, _
                                       ByRef ExcelWBk As Microsoft.Office.Interop.Excel.Workbook, _
                                       ByRef ExcelWS As Microsoft.Office.Interop.Excel.Worksheet, _
                                       ByRef dy_iTestCount As Short, _
                                       ByRef dy_sFirstTestTemp As String)

        ' iErl is a breadcrumb that is updated before each step, so the catch block can report how
        ' far execution got. Renumbering these values changes what the log shows.
        Dim iErl As Integer = 10
        Dim sBuilder As New Text.StringBuilder
        iErl = 20
        sBuilder.Append("mod_createoverviewchart.sub_CreateOverviewChart").AppendLine()
        iErl = 30

        Dim i As Integer
        Dim dy_Temperatur As String
        Dim _XValue As String
        Dim _YValue As String
        Dim _XBeg As String
        Dim _YBeg As String
        Dim _XEnd As String
        Dim _YEnd As String
        Dim _YTmp As String

        Dim _MinimumScale As Double
        Dim _MaximumScale As Double

        Dim _DateDiff As Double

        Dim _ActualScale As Double

        Dim dy_YColumn As Integer
        Dim dy_XColumn As Integer
        Dim dy_iCol As Integer
        Dim dy_Length As Integer
        Dim dy_ChartSerieCount As Integer
        Dim dy_Sample As Short
        Dim dy_SheetName As String
        Dim dy_chartname As String
        Dim _LineWidth As Integer

        Try
            iErl = 40
            iErl = 50
            iErl = 60
            iErl = 70
            iErl = 80
            iErl = 90
            iErl = 100
            iErl = 110
            iErl = 120
            iErl = 130
            iErl = 140
            iErl = 150
            With ExcelApp
                iErl = 160
                ' The new chart sheet is placed in front of the data sheet of the first
                ' temperature.
                dy_SheetName = dy_sFirstTestTemp & "_DATA"

                iErl = 170
                fkt_lststatus("sub_CreateOverviewChart :" & dy_SheetName, True)
                iErl = 180
                'add new chart
                .Application.Charts.Add(.Sheets(dy_SheetName))
                iErl = 190
                .ActiveChart.Name = "OVERVIEW_GRAPH"

                iErl = 200
                .ActiveChart.ChartType = Excel.XlChartType.xlXYScatterLinesNoMarkers

                iErl = 210
                'hide screenupdating
                .Application.ScreenUpdating = False
                '---------------------------------------------------------
                'different scale
                iErl = 220
                _LineWidth = gl_iLineSiceMeasurement
                iErl = 230
                ' Maps the configured line-size setting to a border weight: 0 gives 1, 1 gives 2,
                ' 2 gives xlMedium, 3 gives 4, and any other value falls back to 2.
                Select Case _LineWidth
                    Case 0
                        _LineWidth = 1
                        iErl = 240
                    Case 1
                        _LineWidth = 2
                        iErl = 250
                    Case 2
                        _LineWidth = Excel.XlBorderWeight.xlMedium
                        iErl = 260
                    Case 3
                        _LineWidth = 4
                        iErl = 270
                    Case Else
                        _LineWidth = 2
                        iErl = 280
                End Select

                iErl = 290
                dy_ChartSerieCount = gl_iChannelCount

                iErl = 300
                With .ActiveChart
                    iErl = 310
                    ' Removes every series the new chart starts with. The chart must begin empty
                    ' because dy_iCol later selects series by their running index.
                    Do Until .SeriesCollection.Count = 0
                        iErl = 320
                        .SeriesCollection(1).Delete()
                        iErl = 330
                    Loop
                    iErl = 340
                End With

                iErl = 350
                _XValue = ""
                iErl = 360
                _YValue = ""

                iErl = 370
                _XBeg = ""
                iErl = 380
                _XEnd = ""

                iErl = 390
                _YBeg = ""
                iErl = 400
                _YEnd = ""

                iErl = 410
                _YTmp = ""

                iErl = 420
                dy_iCol = 0

                iErl = 430
                ' The global arrays are zero-based, so test i reads entry i - 1. For example, test
                ' 1 uses gl_sTemperaturen(0) and gl_iScansProTemperatur(0).
                For i = 1 To dy_iTestCount
                    'Test
                    iErl = 440
                    dy_Temperatur = gl_sTemperaturen(i - 1)
                    iErl = 450
                    dy_Sample = CShort(gl_iScansProTemperatur(i - 1))

                    iErl = 460
                    ' Screen updating is switched on around the status call and off again, so each
                    ' status message can show while drawing stays suppressed.
                    .Application.ScreenUpdating = True
                    iErl = 470
                    fkt_lststatus("sub_CreateOverviewChart gl_sTemperaturen(" & i - 1 & ")=" & gl_sTemperaturen(i - 1), True)
                    iErl = 480
                    .Application.ScreenUpdating = False

                    iErl = 490
                    ' Channel k lives in column k + 13, so channel 1 is column N (14) and channel
                    ' 3 is column P (16).
                    For dy_Length = 1 To gl_sArrChannelListTagName.Count
                        iErl = 500
                        ' The series name becomes a formula that points to the header cell in row
                        ' 1, not fixed text, so the chart shows whatever header the sheet holds.
                        _XValue = .Sheets(dy_Temperatur).Cells(1, dy_Length + 13).AddressLocal
                        iErl = 510
                        _XValue = "='" & dy_Temperatur & "'!" & _XValue

                        iErl = 520
                        _XBeg = .Sheets(dy_Temperatur).Cells(2, 8).AddressLocal
                        iErl = 530
                        ' With dy_Sample = 100, the time stamps run from H2 to H101. The data rows
                        ' start at row 2, so the last row is dy_Sample + 1.
                        _XEnd = .Sheets(dy_Temperatur).Cells(dy_Sample + 1, 8).AddressLocal
                        'Datum Werte
                        iErl = 540
                        ' _YValue holds the time stamps from column H and becomes the X values.
                        ' _YTmp holds the channel column. Both cover rows 2 through dy_Sample + 1,
                        ' so row 1 is left out. The sheet name is quoted so names with spaces or
                        ' signs still resolve.
                        _YValue = "='" & dy_Temperatur & "'!" & _XBeg & ":" & _XEnd

                        iErl = 550
                        _YBeg = .Sheets(dy_Temperatur).Cells(2, dy_Length + 13).AddressLocal
                        iErl = 560
                        _YEnd = .Sheets(dy_Temperatur).Cells(dy_Sample + 1, dy_Length + 13).AddressLocal
                        'Test Daten
                        iErl = 570
                        _YTmp = "='" & dy_Temperatur & "'!" & _YBeg & ":" & _YEnd
                        iErl = 580
                        ' dy_iCol counts series across all temperatures. With 2 tests of 4
                        ' channels each, it runs from 1 to 8, which matches the index of each new
                        ' series because the chart started empty.
                        dy_iCol = dy_iCol + 1
                        dy_chartname = _XValue
                        iErl = 590
                        With .ActiveChart.SeriesCollection.NewSeries
                            iErl = 600
                            fkt_lststatus("sub_CreateOverviewChart dy_chartname=" & dy_chartname, True)
                            iErl = 610
                            .name = dy_chartname
                            iErl = 620
                            .XValues = _YValue
                            iErl = 630
                            .Values = _YTmp
                            iErl = 640
                        End With

                        iErl = 650
                        ' The series is selected because the formatting below goes through
                        ' ExcelApp.Selection, not through the series object.
                        .ActiveChart.SeriesCollection(dy_iCol).Select()
                        iErl = 660
                        With .Selection.Border
                            iErl = 670
                            ' The color is picked by channel position, not by series count, so the
                            ' same channel has the same color at every temperature.
                            .color = Drawing.Color.FromArgb(gl_ArrayIColor(dy_Length - 1))
                            iErl = 680
                            .Weight = _LineWidth
                            iErl = 690
                            .LineStyle = Excel.XlLineStyle.xlContinuous
                            iErl = 700
                        End With

                        iErl = 710
                        With .Selection
                            iErl = 720
                            .MarkerBackgroundColorIndex = Excel.Constants.xlAutomatic
                            iErl = 730
                            .MarkerForegroundColorIndex = Excel.Constants.xlAutomatic
                            iErl = 740
                            .MarkerStyle = Excel.Constants.xlNone
                            iErl = 750
                            .Smooth = False
                            iErl = 760
                            .MarkerSize = 5
                            iErl = 770
                            .Shadow = False
                            iErl = 780
                        End With
                        iErl = 790
                    Next
                    iErl = 800
                Next

                iErl = 810
                ' The axis runs from the first time stamp of the first temperature sheet to the
                ' last time stamp of the last one. The cell values are read as OLE Automation date
                ' numbers.
                _MinimumScale = .Sheets(gl_sTemperaturen(0)).Range("H2")._Default
                iErl = 820
                ' For example, with 120 scans in the last test, the last time stamp is in H121.
                _MaximumScale = .Sheets(gl_sTemperaturen(dy_iTestCount - 1)).Range("H" & CStr(gl_iScansProTemperatur(dy_iTestCount - 1) + 1))._Default
                iErl = 830

                'Automatische Skalierung bei der X-Achse
                iErl = 840
                Dim vDtmBeg As DateTime = Date.FromOADate(_MinimumScale)
                iErl = 850
                Dim vDtmEnd As DateTime = Date.FromOADate(_MaximumScale)
                iErl = 860
                ' The total span in minutes chooses the tick spacing. For example, 600 minutes is
                ' under 720, which gives 30 minutes. 1200 minutes gives 1 hour. 2400 minutes is
                ' under 3000, which gives 2 hours. Anything from 3000 minutes upward gives 4
                ' hours.
                If clsConvertDALSATRO.DateDiffEx(vDtmBeg, vDtmEnd, cls_DALSATRO_convert.TimeSpanTotalValues.TotalMinutes) < (60 * 12) Then '12 Stunden
                    iErl = 870
                    ' A time with no date converts to a fraction of a day. For example, 30 minutes
                    ' is 1/48, about 0.0208, which matches the date-number units of the axis.
                    _DateDiff = CDate("00:30:00").ToOADate
                    iErl = 880
                ElseIf clsConvertDALSATRO.DateDiffEx(vDtmBeg, vDtmEnd, cls_DALSATRO_convert.TimeSpanTotalValues.TotalMinutes) < (60 * 24) Then
                    iErl = 890
                    _DateDiff = CDate("01:00:00").ToOADate
                    iErl = 900
                ElseIf clsConvertDALSATRO.DateDiffEx(vDtmBeg, vDtmEnd, cls_DALSATRO_convert.TimeSpanTotalValues.TotalMinutes) < (60 * 50) Then
                    iErl = 910
                    _DateDiff = CDate("02:00:00").ToOADate
                    iErl = 920
                Else
                    iErl = 930
                    _DateDiff = CDate("04:00:00").ToOADate
                    iErl = 940
                End If
                iErl = 950
                With .ActiveChart.Axes(Excel.XlAxisType.xlCategory, Excel.XlAxisGroup.xlPrimary)
                    iErl = 960
                    .MinimumScale = _MinimumScale
                    iErl = 970
                    .MaximumScale = _MaximumScale
                    iErl = 980
                    .MajorUnit = _DateDiff

                    iErl = 990
                    ' The format shows the date and the time on each label. The 45-degree angle
                    ' and the small font keep long labels from overlapping.
                    .TickLabels.NumberFormat = "DD.MM.YYYY hh:mm;@"
                    iErl = 1000
                    .TickLabels.Orientation = 45
                    iErl = 1010
                    .TickLabels.Font.size = 8
                    iErl = 1020
                End With
                '---------------------------------------------------------
                iErl = 1030
                .ActiveChart.HasTitle = True
                iErl = 1040
                If AppStatus.bDemoVersion Then
                    iErl = 1050
                    .ActiveChart.ChartTitle.Text = Translate("msg1", "") & " DEMOVERSION"
                    iErl = 1060
                Else
                    iErl = 1070
                    .ActiveChart.ChartTitle.Text = Translate("msg1", "")
                    iErl = 1080
                End If

                ' The legend is hidden here and then set again further down.
                .ActiveChart.HasLegend = False
                iErl = 1090
                .ActiveChart.PlotArea.Interior.ColorIndex = 2
                iErl = 1100
                .ActiveChart.ChartArea.Select()

                iErl = 1110
                With .ActiveSheet.PageSetup
                    iErl = 1120
                    .LeftHeader = ""
                    iErl = 1130
                    .CenterHeader = ""
                    iErl = 1140
                    .RightHeader = ""
                    iErl = 1150
                    If gl_bFooterDate Then
                        iErl = 1160
                        ' In the header and footer codes, &8 sets font size 8, &D inserts the
                        ' print date and Chr(13) starts a new line, so gl_sFooter prints below the
                        ' date.
                        .LeftFooter = "&8&D" & Chr(13) & gl_sFooter
                        iErl = 1170
                    Else
                        iErl = 1180
                        .LeftFooter = "&8" & Chr(13) & gl_sFooter
                        iErl = 1190
                    End If

                    iErl = 1200
                    If gl_bFooterFilename Then
                        iErl = 1210
                        ' &F inserts the workbook file name, and &P / &N print the current page
                        ' and the page count. The second branch is the same without the file name.
                        .RightFooter = "&8&F   " & Translate("msgPage", "") & " &P / &N" & Chr(13) & "&8© Welbetor; DALSATROReport "
                        iErl = 1220
                    Else
                        iErl = 1230
                        .RightFooter = "&8" & Translate("msgPage", "") & " &P / &N" & Chr(13) & "&8© Welbetor; DALSATROReport "
                        iErl = 1240
                    End If
                    'Seitenrand links
                    iErl = 1250
                    ' The side and top margins are 1.3 cm. The bottom margin is larger to leave
                    ' room for the two-line footer.
                    .LeftMargin = .application.CentimetersToPoints(1.3)
                    'Seitenrand rechts
                    iErl = 1260
                    .RightMargin = .application.CentimetersToPoints(1.3)
                    'Seitenrand oben
                    iErl = 1270
                    .TopMargin = .application.CentimetersToPoints(1.3)
                    'Seitenrand unten
                    iErl = 1280
                    .BottomMargin = .application.CentimetersToPoints(2.3)

                    iErl = 1290
                    .HeaderMargin = .application.CentimetersToPoints(1)
                    iErl = 1300
                    .FooterMargin = .application.CentimetersToPoints(1.3)
                    iErl = 1310
                    .CenterHorizontally = False
                    iErl = 1320
                    .CenterVertically = False
                    iErl = 1330
                    .Orientation = Excel.XlPageOrientation.xlLandscape
                    iErl = 1340
                    .Draft = False
                    iErl = 1350
                    .FirstPageNumber = Excel.Constants.xlAutomatic
                    iErl = 1360
                    .BlackAndWhite = False
                    iErl = 1370
                    ' The printout is limited to one page wide and at most 50 pages tall.
                    .FitToPagesWide = 1
                    iErl = 1380
                    .FitToPagesTall = 50
                    iErl = 1390
                End With
                'Legende anzeigen
                iErl = 1400
                ' The legend is shown only when AppStatus.Debug is set, which overrides the
                ' earlier hiding.
                .ActiveChart.HasLegend = AppStatus.Debug
                iErl = 1410
                .ActiveChart.ChartArea.Select()
                'zoom
                iErl = 1420
                .ActiveWindow.Zoom = 110
                iErl = 1430
                .Application.ScreenUpdating = True
                iErl = 1440


            End With
            iErl = 1450


        Catch ex As Exception
            ' The log entry holds the routine name, the last breadcrumb value and the full
            ' exception text. The exception is not rethrown, so the caller goes on as if the call
            ' had succeeded.
            sBuilder.Append("Error line: " & CStr(iErl)).AppendLine()
            iErl = 1460
            iErl = 1470
            sBuilder.Append(ex.ToString).AppendLine()
            iErl = 1480
            clsLog.Eventlog(sBuilder, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
            iErl = 1490
        End Try
        iErl = 1500
        ' Screen updating is restored on both the success path and the error path, because a
        ' failure can leave it switched off.
        With ExcelApp
            .Application.ScreenUpdating = True
        End With
    End Sub
End Module
