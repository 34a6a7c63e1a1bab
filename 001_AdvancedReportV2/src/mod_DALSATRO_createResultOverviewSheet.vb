' Builds the Overview worksheet of an Excel temperature report and works out the per-temperature
' results behind it. fkt_createResultOverviewDetail writes the title, one three-column group
' (minimum, maximum, overshoot) per test temperature, one row per channel and the summary labels.
' It then calls fkt_CheckResultData once per temperature index. That function finds when the
' channels reach the band TestTemp ± Uniformity and takes a stabilisation point from
' fkt_GetStabilisationPoint or a time dialog. It grades each channel's minimum, maximum and
' overshoot after that point, writes them into its group and appends a record to
' gl_ListDALSATROResults. Both writers offset from the cell five rows below the same anchor and
' share module-level counters.
#Region "Imports"

Imports System.Text
Imports yadvdata
Imports yadvdata.Constants
Imports Microsoft.Office.Interop
#End Region

Module mod_DALSATRO_createResultOverviewSheet

    Dim gl_iTimeDiffSec As Int16 ' Dieser Wert wird im Rahmen der erweiterten Auswertung sowie der Berechnung des Overshoot-Wertes ermittelt.
    Dim gl_iValueDiff As Int16 ' Dieser Wert wird im Rahmen der Overshoot-Wertes ermittelt und muss als Module-Variable verfügbar sein.
    ''' <summary>
    ''' Reset to False at the start of each overview build and set True as soon as any entry of
    ''' gl_ListTestTemperatur has Recoverytest. It only decides whether the recovery row of the
    ''' label column gets its translated text or a single space.
    ''' </summary>
    Private dy_bActivateRecoveryTest As Boolean

#Region "Helper"

    ''' <summary>
    ''' These counters live at module level, so every method here shares them. i drives the
    ''' per-temperature loop that calls fkt_CheckResultData, so that function must not assign i. x
    ''' is reused by fkt_CheckResultData and by fkt_GetStabilisationPoint. This works because the
    ''' second is called only after the first has finished its own x loop. T numbers the channel
    ''' label rows.
    ''' </summary>
    Dim i As Integer
    Dim T As Integer
    ''' <summary>
    ''' Holds the first column offset of a temperature's three-column group, i * 3 + 1. As an Int16
    ''' it can hold offsets up to 32767.
    ''' </summary>
    Dim j As Int16
    Dim x As Integer = 0
#End Region


    ''' <summary>
    ''' Entry point for the overview sheet. Both branches of the Select make the same call with
    ''' iTest left at its default of -1, so the value of gl_iOverviewDiplay does not change what is
    ''' written here.
    ''' </summary>
    Public Sub sub_createResultOverview(ByRef ExcelApp As Microsoft.Office.Interop.Excel.Application, ByRef ExcelWBk As Microsoft.Office.Interop.Excel.Workbook, ByRef ExcelWS As Microsoft.Office.Interop.Excel.Worksheet)

        Select Case gl_iOverviewDiplay

            Case 0 ' Overview based on Test-Temperature
                fkt_createResultOverviewDetail(ExcelApp, ExcelWBk, ExcelWS)

            Case Else ' Overview based on Test-Temperature  >> only over all Tests!
                fkt_createResultOverviewDetail(ExcelApp, ExcelWBk, ExcelWS)

        End Select

    End Sub

    Dim dy_dTestTemp As Double
    ''' <summary>
    ''' Channel number read by the FindAll and Find lambdas in this module. Each lambda reads the
    ''' field while its search runs, which is right after the field is assigned in the loop, so each
    ''' search filters on the channel of the current loop pass.
    ''' </summary>
    Dim dy_ChannelNo As Integer


    ''' <summary>
    ''' Creates the Overview page from the template, then writes the title, the description lines,
    ''' the header rows, the channel rows and the summary row labels at fixed offsets below the
    ''' advpagestart anchor. fkt_CheckResultData fills each temperature's values, and the method
    ''' finally autofits, centres and sets up printing. Errors are appended to a log text and
    ''' written to the event log; nothing is rethrown to the caller.
    ''' </summary>
    Public Function fkt_createResultOverviewDetail(ByRef ExcelApp As Microsoft.Office.Interop.Excel.Application, ByRef ExcelWBk As Microsoft.Office.Interop.Excel.Workbook, ByRef ExcelWS As Microsoft.Office.Interop.Excel.Worksheet, Optional ByVal iTest As Integer = -1) As Boolean

        Dim dbStdLog As New StringBuilder
        dbStdLog.Append("mod_create3_ResultOverviewSheet.fkt_createResultOverviewDetail").AppendLine()

        Dim lErrLine As Integer = 10

        Try

            ' Used for Proz
            Dim lProgressmax As Integer

            lProgressmax = 0


#Region "Columns and headers"


#Region "Preparation"


            lErrLine = 40
            ' Does only report REcoveryTest if Value is selected

            lErrLine = 50
            ' Cleared before the scan further down so that a value set during an earlier build
            ' cannot leave the recovery label switched on.
            dy_bActivateRecoveryTest = False

            lErrLine = 60
            With ExcelApp

                lErrLine = 70
                ' All writes below go through ExcelApp.Cells and ActiveCell, which address the
                ' active sheet. The overview therefore lands on whichever sheet is active after
                ' this call.
                Call mod_DALSATRO_create1_1_FirstSheet.sub_AddTemplatePage2(ExcelApp, ExcelWBk, ExcelWS,
                                                                      "Overview", "", "")

                lErrLine = 80
                Dim dy_icolchannelstart, dy_irowchannelstart As Integer

                ' Finds the position of the advpagestart marker. When the lookup returns False,
                ' the table starts at the top-left cell, 1 and 1. The first value is passed as the
                ' row argument of Cells and the second as the column. fkt_CheckResultData repeats
                ' the same lookup, so both methods address the same cells.
                If mod_DALSATRO_FunctionExcel.fkt_excelchanneldef_DALSATRO(ExcelApp, ExcelWBk, ExcelWS, "advpagestart", dy_icolchannelstart, dy_irowchannelstart, "advpagestart", True) = False Then

                    lErrLine = 90
                    dy_icolchannelstart = 1

                    lErrLine = 100
                    dy_irowchannelstart = 1

                    lErrLine = 110

                End If

                lErrLine = 120
                .Cells(dy_icolchannelstart, dy_irowchannelstart).Activate()

#Region "General Information"

                lErrLine = 130
                ' Demo builds append DEMOVERSION to the title. In the same mode,
                ' fkt_CheckResultData writes DEMOVERSION instead of pass or fail into the result
                ' cells.
                If AppStatus.bDemoVersion Then

                    lErrLine = 140
                    .ActiveCell.Offset(0, 0).Value = Translate("msg1", "") & " DEMOVERSION"

                    lErrLine = 150
                Else

                    lErrLine = 160
                    .ActiveCell.Offset(0, 0).Value = Translate("msg1", "")
                    lErrLine = 170
                End If

                ' Weitere Daten für Kopfdaten
                lErrLine = 180
                .ActiveCell.Offset(0, 0).Font.Size() = 14

                lErrLine = 190
                ' From here on, the active cell sits five rows below the anchor and is the origin
                ' of every Offset in this method. fkt_CheckResultData activates the same cell
                ' before it writes. The active row takes the temperature headings, the next row
                ' the Minimum, Maximum and Overshoot headings, and channel rows start two rows
                ' down.
                .Cells(dy_icolchannelstart + 5, dy_irowchannelstart).Activate()


                lErrLine = 200
                ' Bolds both header rows across 19 columns, which is the label column plus six
                ' temperature groups (1 + 6 × 3 = 19). Headings of a seventh or later temperature
                ' are not bold.
                .Range(.Cells(dy_icolchannelstart + 5, dy_irowchannelstart), .Cells(dy_icolchannelstart + 5, dy_irowchannelstart + 18)).Font.Bold() = True

                lErrLine = 210
                .Range(.Cells(dy_icolchannelstart + 6, dy_irowchannelstart), .Cells(dy_icolchannelstart + 6, dy_irowchannelstart + 18)).Font.Bold() = True

                lErrLine = 220
                ' Bolds the label column from the first channel row, anchor + 7, down to anchor +
                ' 100. Channel T sits at anchor + 7 + T and the last summary label at anchor + 14
                ' + Count, so all labels are bold for up to 86 channels.
                .Range(.Cells(dy_icolchannelstart + 7, dy_irowchannelstart), .Cells(dy_icolchannelstart + 100, dy_irowchannelstart)).Font.Bold() = True

                lErrLine = 230
                ' Two description lines go above the header rows, at anchor + 2 and anchor + 3.
                ' The first states whether corrected data is used, worded by gl_iRecorderType = 1.
                ' The second is chosen by gl_bUsecc1 and then by gl_iRecorderType. IIf evaluates
                ' both Translate calls before choosing one of them.
                If gl_bCorrecteddata Then

                    lErrLine = 240
                    .ActiveCell.Offset(-3, 0).Value = IIf(gl_iRecorderType = 1, Translate("msg2", ""), Translate("msg2-1", ""))

                    lErrLine = 250
                Else

                    lErrLine = 260
                    .ActiveCell.Offset(-3, 0).Value = Translate("msg3", "")
                    lErrLine = 270
                End If

                lErrLine = 280
                If gl_bUsecc1 Then

                    lErrLine = 290
                    .ActiveCell.Offset(-2, 0).Value = Translate("msg17", "")
                    lErrLine = 300

                Else

                    lErrLine = 310
                    If gl_iRecorderType = 1 Then

                        lErrLine = 320
                        .ActiveCell.Offset(-2, 0).Value = Translate("msg18", "")
                        lErrLine = 330

                    Else

                        lErrLine = 340
                        .ActiveCell.Offset(-2, 0).Value = Translate("msg25", "")
                        lErrLine = 350
                    End If

                    lErrLine = 360

                End If

                lErrLine = 370
                ' Heading of the label column. The row below gets msg7, the same text that later
                ' labels the summary row holding the channel of each extreme.
                .ActiveCell.FormulaR1C1 = Translate("msg8", "")

                lErrLine = 380
                .ActiveCell.Offset(1, 0).FormulaR1C1 = Translate("msg7", "")

#End Region


#Region "Detailed Results Temperatures"

                lErrLine = 390
                ' Each test temperature gets three columns starting at offset j = i * 3 + 1, so i
                ' = 0 uses offsets 1 to 3 and i = 1 uses 4 to 6. fkt_CheckResultData writes to 1 +
                ' index * 3 through 3 + index * 3, which are the same columns. The headings
                ' therefore follow the order of gl_ListTestTemperatur.
                For i = 0 To gl_ListTestTemperatur.Count - 1

                    lErrLine = 400
                    j = i * 3 + 1

                    lErrLine = 410
                    .Range(.ActiveCell.Offset(0, j), .ActiveCell.Offset(0, j + 2)).MergeCells = True

                    lErrLine = 420
                    ' The merged heading shows the temperature value directly followed by
                    ' gl_sTempUnit.
                    .ActiveCell.Offset(0, j).FormulaR1C1 = gl_ListTestTemperatur(i).TestTemp & gl_sTempUnit

                    lErrLine = 430
                    .ActiveCell.Offset(1, j).FormulaR1C1 = Translate("msgMinimum", "")
                    lErrLine = 440
                    .ActiveCell.Offset(1, j + 1).FormulaR1C1 = Translate("msgMaximum", "")
                    lErrLine = 450
                    .ActiveCell.Offset(1, j + 2).FormulaR1C1 = Translate("msgOvershoot", "")

                    lErrLine = 460
                    .Range(.Cells(5, j + 1), .Cells(5, j + 3)).MergeCells = True

                    lErrLine = 470
                Next i

                lErrLine = 480
                ' Stops at the first temperature that has Recoverytest set. One such temperature
                ' is enough to label the recovery row for the whole sheet.
                For i = 0 To gl_ListTestTemperatur.Count - 1

                    lErrLine = 490
                    If gl_ListTestTemperatur(i).Recoverytest Then

                        lErrLine = 500
                        dy_bActivateRecoveryTest = True

                        lErrLine = 510
                        Exit For
                    Else

                        lErrLine = 530
                    End If

                Next

#End Region

#Region "Channellist and table-header"

                lErrLine = 540
                ' Writes one label row per entry of gl_sArrChannelListTagName, starting two rows
                ' below the header row. The summary labels below sit at Count + n of this list.
                ' fkt_CheckResultData places its summary values at Count + n of
                ' gl_sArrChannelList, so labels and values line up only when both lists have the
                ' same length.
                For T = 0 To gl_sArrChannelListTagName.Count - 1

                    lErrLine = 550
                    .ActiveCell.Offset(2 + T, 0).Value = gl_sArrChannelListTagName(T)

                    lErrLine = 560
                Next

                lErrLine = 570
                ' Summary rows, in the order fkt_CheckResultData fills them: +0 deviation from the
                ' test temperature, +1 channel that produced it, +2 pass or fail, +3 first and
                ' last in-range time and their difference, +4 recovery time, +5 stabilisation
                ' point.
                .ActiveCell.Offset(2 + gl_sArrChannelListTagName.Count + 0, 0).Value = Translate("msg6", "") ' begin

                lErrLine = 580
                .ActiveCell.Offset(2 + gl_sArrChannelListTagName.Count + 1, 0).Value = Translate("msg7", "") ' min

                lErrLine = 590
                .ActiveCell.Offset(2 + gl_sArrChannelListTagName.Count + 2, 0).Value = Translate("msgPASSFAIL", "") ' Result

                lErrLine = 600
                .ActiveCell.Offset(2 + gl_sArrChannelListTagName.Count + 3, 0).Value = Translate("msg5", "") ' Ende 

                lErrLine = 610
                ' With no recovery test at all, this row keeps a single space as its label, so the
                ' rows below stay in place while this one looks empty.
                .ActiveCell.Offset(2 + gl_sArrChannelListTagName.Count + 4, 0).Value = IIf(dy_bActivateRecoveryTest = True, Translate("msgRecoverytest", ""), " ")

                lErrLine = 612
                .ActiveCell.Offset(2 + gl_sArrChannelListTagName.Count + 5, 0).Value = Translate("StabilisationPoint", "Stabilisation Point")


                ' ADVANCED
                lErrLine = 620
                ' The two extra rows, the first out-of-range sample and its time from the
                ' stabilisation point, appear only in debug or advanced view. fkt_CheckResultData
                ' checks the same condition, written with OrElse, before filling them; for two
                ' Booleans both forms give the same result.
                If AppStatus.Debug Or gl_bAdvancedView = True Then

                    lErrLine = 630
                    .ActiveCell.Offset(2 + gl_sArrChannelListTagName.Count + 6, 0).Value = Translate("FirstChannneloutofRange", "[First Channnel out of Range]")

                    lErrLine = 631
                    .ActiveCell.Offset(2 + gl_sArrChannelListTagName.Count + 7, 0).Value = Translate("TimeDifference", "Time Difference")

                    lErrLine = 640

                End If



#End Region


#Region "Columns and rows"

                lErrLine = 650
                For i = 0 To gl_ListTestTemperatur.Count - 1

                    lErrLine = 660
                    ' Each index maps to its own measurement list, and only indices 0 to 11 have
                    ' one. A thirteenth temperature gets headers but no values. Each call appends
                    ' one entry to gl_ListDALSATROResults, so entries follow this loop's order.
                    Select Case i
                        Case 0
                            lErrLine = 670
                            Call fkt_CheckResultData(ExcelApp, ExcelWBk, ExcelWS, gl_ListMeasurementValueTestTemp1, i)
                            lErrLine = 680
                        Case 1
                            lErrLine = 690
                            Call fkt_CheckResultData(ExcelApp, ExcelWBk, ExcelWS, gl_ListMeasurementValueTestTemp2, i)
                            lErrLine = 700
                        Case 2
                            lErrLine = 710
                            Call fkt_CheckResultData(ExcelApp, ExcelWBk, ExcelWS, gl_ListMeasurementValueTestTemp3, i)
                            lErrLine = 720
                        Case 3
                            lErrLine = 730
                            Call fkt_CheckResultData(ExcelApp, ExcelWBk, ExcelWS, gl_ListMeasurementValueTestTemp4, i)
                            lErrLine = 740
                        Case 4
                            lErrLine = 750
                            Call fkt_CheckResultData(ExcelApp, ExcelWBk, ExcelWS, gl_ListMeasurementValueTestTemp5, i)
                            lErrLine = 760
                        Case 5
                            lErrLine = 770
                            Call fkt_CheckResultData(ExcelApp, ExcelWBk, ExcelWS, gl_ListMeasurementValueTestTemp6, i)
                            lErrLine = 780
                        Case 6
                            lErrLine = 790
                            Call fkt_CheckResultData(ExcelApp, ExcelWBk, ExcelWS, gl_ListMeasurementValueTestTemp7, i)
                            lErrLine = 800
                        Case 7
                            lErrLine = 810
                            Call fkt_CheckResultData(ExcelApp, ExcelWBk, ExcelWS, gl_ListMeasurementValueTestTemp8, i)
                            lErrLine = 820
                        Case 8
                            lErrLine = 830
                            Call fkt_CheckResultData(ExcelApp, ExcelWBk, ExcelWS, gl_ListMeasurementValueTestTemp9, i)
                            lErrLine = 840
                        Case 9
                            lErrLine = 850
                            Call fkt_CheckResultData(ExcelApp, ExcelWBk, ExcelWS, gl_ListMeasurementValueTestTemp10, i)
                            lErrLine = 860
                        Case 10
                            lErrLine = 870
                            Call fkt_CheckResultData(ExcelApp, ExcelWBk, ExcelWS, gl_ListMeasurementValueTestTemp11, i)
                            lErrLine = 880
                        Case 11
                            lErrLine = 890
                            Call fkt_CheckResultData(ExcelApp, ExcelWBk, ExcelWS, gl_ListMeasurementValueTestTemp12, i)
                            lErrLine = 900

                    End Select

                    lErrLine = 910

                Next i

#End Region


#End Region

#End Region


                lErrLine = 920
                ' CurrentRegion is the block of filled cells around the active cell. Autofit and
                ' centring therefore cover the whole table, including the values written by
                ' fkt_CheckResultData, which is why this step comes after the loop.
                .ActiveCell.CurrentRegion.Select()

                lErrLine = 930
                .Selection.Columns.AutoFit

                lErrLine = 940
                .Selection.HorizontalAlignment = Excel.Constants.xlCenter


                ' Setting standard width and height
                lErrLine = 950
                Call mod_DALSATRO_FunctionExcel.sub_format(ExcelApp, ExcelWBk, ExcelWS)

                lErrLine = 960
                ' Landscape is set after sub_printSheetsetup, so it stays in force whatever
                ' orientation that call sets.
                Call mod_DALSATRO_FunctionExcel.sub_printSheetsetup(ExcelApp, ExcelWBk, ExcelWS, "", 0)

                lErrLine = 970
                With .ActiveSheet.PageSetup

                    lErrLine = 1000
                    .Orientation = Excel.XlPageOrientation.xlLandscape

                    lErrLine = 1010
                End With

                lErrLine = 1015
                ' Leaves the anchor cell selected on the finished sheet.
                .Cells(dy_icolchannelstart, dy_irowchannelstart).Activate()

                lErrLine = 1020
            End With

        Catch ex As Exception
            ' A failure stops the build at that point. Temperatures not yet processed get no
            ' values and no entry in gl_ListDALSATROResults, and exceptions from
            ' fkt_CheckResultData that are raised before its own Try also end up here.
            dbStdLog.Append("Error line: " & Err.Erl).AppendLine()
            dbStdLog.Append(ex.ToString).AppendLine()
            clsLog.Eventlog(dbStdLog, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
        End Try

    End Function

#Region "Table Result per Test-Temperature"

    ''' <summary>
    ''' Checks data from Result
    ''' THIS PUNCTION IS A CORE FUNCTION
    ''' - compares values from Table
    ''' - calculations through own Datastructure
    ''' - Write results to EXCEL
    ''' </summary>
    ''' <param name="ExcelApp"></param>
    ''' <param name="ExcelWBk"></param>
    ''' <param name="ExcelWS"></param>
    ''' <param name="dy_ListMeasurementValueTestTemp"></param>
    ''' <param name="dy_iTestTemperatur"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function fkt_CheckResultData(ByRef ExcelApp As Microsoft.Office.Interop.Excel.Application, ByRef ExcelWBk As Microsoft.Office.Interop.Excel.Workbook, ByRef ExcelWS As Microsoft.Office.Interop.Excel.Worksheet, _
    ByRef dy_ListMeasurementValueTestTemp As List(Of cls_ListMeasurementValues), ByRef dy_iTestTemperatur As Integer) As Boolean

        ' Works out the results for one test temperature from its samples, which are mixed over
        ' all channels. It finds when the channels reach the band TestTemp ± Uniformity and sets
        ' the stabilisation point. After that point it takes each channel's minimum, maximum and
        ' overshoot and grades them, and it also records the first sample to leave the band. The
        ' results go into the temperature's three columns, and the DALSATROResults record is
        ' appended to gl_ListDALSATROResults. dy_iTestTemperatur is both the index into
        ' gl_ListTestTemperatur and the column group.
        Dim lErrLine As Integer = 10

        Dim dbStdLog As New StringBuilder

        lErrLine = 20
        dbStdLog.Append("mod_create3_ResultOverviewSheet.fkt_CheckResultData").AppendLine()

        lErrLine = 30

        lErrLine = 40

        lErrLine = 50

        lErrLine = 60

        lErrLine = 70

        lErrLine = 80

        lErrLine = 90

        lErrLine = 100

        lErrLine = 110

        lErrLine = 120

        lErrLine = 130

        lErrLine = 140

        lErrLine = 150

        lErrLine = 160

        lErrLine = 170

        lErrLine = 180

        lErrLine = 190

        lErrLine = 200

        lErrLine = 210

        lErrLine = 220

        lErrLine = 230

        lErrLine = 240

        lErrLine = 250

        lErrLine = 260

        lErrLine = 270

        ' VB array bounds are upper bounds, so these arrays and the ones below hold Count + 1
        ' elements.
        Dim dy_iValueResult(gl_sArrChannelListTagName.Count) As Object
        lErrLine = 280
        Dim dy_sResult(gl_sArrChannelListTagName.Count) As String

        lErrLine = 290


        lErrLine = 300
        Dim dalsatroResults As New DALSATROResults

        lErrLine = 310

        lErrLine = 320
        Dim dy_ListMeasurementValueChannel As New List(Of cls_ListMeasurementValues)

        Dim iCounterInit As Integer
        Dim iCounter As Integer
        Dim dy_lFirstChannelOutPoint As Integer

        lErrLine = 330
        ' Samples per channel, assuming every channel has the same number of records. Example:
        ' 1800 records over 6 channels gives 300. The result of / is rounded to Integer, not
        ' truncated. This line and the three dalsatroResults assignments below run before the Try. An
        ' empty channel list, or an index outside gl_ListTestTemperatur, therefore throws to the
        ' caller's handler instead of being logged here.
        iCounterInit = dy_ListMeasurementValueTestTemp.Count / gl_sArrChannelListTagName.Count

        lErrLine = 340
        dalsatroResults.Uniformity = gl_ListTestTemperatur.Item(dy_iTestTemperatur).Uniformity

        lErrLine = 350
        dalsatroResults.TestTemperatur = gl_ListTestTemperatur(dy_iTestTemperatur).TestTemp

        lErrLine = 360
        dalsatroResults.TestNo = dy_iTestTemperatur

        lErrLine = 370

        Try

#Region "Vorbereitungen"

            Dim dy_iStepsize As Short

            lErrLine = 380

            lErrLine = 390
            ' Converts the window length into steps. With a data period of 1 or less, each record
            ' is one step and iCounter is iCounterInit - 2. Otherwise, with iCounterInit 300,
            ' gl_iSampleRate 10 and gl_iDataperiod 60, iCounter is (298 × 10) \ 60 = 49 and the
            ' step is 60 \ 10 = 6, because \ truncates. A sample rate of 0 with a period above 1
            ' throws into the catch block.
            If gl_iDataperiod <= 1 Then

                lErrLine = 400
                iCounter = iCounterInit - 2

                lErrLine = 410
                dy_iStepsize = 1

                lErrLine = 420
            Else

                lErrLine = 430
                iCounter = ((iCounterInit - 2) * gl_iSampleRate) \ gl_iDataperiod

                lErrLine = 440
                dy_iStepsize = gl_iDataperiod \ gl_iSampleRate

                lErrLine = 450
            End If

            Dim bActivateMinMax As Boolean

            lErrLine = 460
            bActivateMinMax = False

            Dim bMinMaxAllreadyShown As Boolean

            lErrLine = 470
            bMinMaxAllreadyShown = False

            Dim bMinMaxAllreadyShownAllTemp As Boolean

            lErrLine = 480
            bMinMaxAllreadyShownAllTemp = False

            lErrLine = 490
            Dim dy_iValueResult1(gl_sArrChannelListTagName.Count) As Object

            lErrLine = 500
            Dim dy_sResult1(gl_sArrChannelListTagName.Count) As String

            lErrLine = 510
            Dim dy_iValueResult2(gl_sArrChannelListTagName.Count) As Object

            lErrLine = 520
            Dim dy_sResult2(gl_sArrChannelListTagName.Count) As String

            lErrLine = 530
            Dim dy_iValueResult3(gl_sArrChannelListTagName.Count) As Object

            lErrLine = 540
            Dim dy_iValueResult4(gl_sArrChannelListTagName.Count) As Object

            lErrLine = 550
            ' The in-range band is TestTemp ± Uniformity; for example, 121 with 0.5 gives 120.5 to
            ' 121.5. The pass and fail tests and the out-of-range search below use these two
            ' limits.
            dalsatroResults.TestTemperaturMin = dalsatroResults.TestTemperatur - dalsatroResults.Uniformity

            lErrLine = 560
            dalsatroResults.TestTemperaturMax = dalsatroResults.TestTemperatur + dalsatroResults.Uniformity

            lErrLine = 570
            ' Start values for the search. The first-in-range time starts far above any real time
            ' so that the first channel found replaces it. The last-in-range time starts at 0 so
            ' that any channel replaces it. The loop below also tests the large value to mean that
            ' no channel has been in range yet.
            dalsatroResults.lFirstInRangeTimeInSec = 99999999999999999

            lErrLine = 580
            dalsatroResults.lLastInRangeTimeInSec = 0

#Region "collecting reference data"

            Dim dy_ListMeasurementValueChannelTemp As cls_ListMeasurementValues

            lErrLine = 590
            ' For each channel, the in-range point is its first sample whose ValueMin is at or
            ' above the lower limit; the upper limit is not checked here. Example: channel A first
            ' reaches the band at 600 s and channel B at 900 s. First-in-range then becomes A at
            ' 600 s, and last-in-range becomes B at 900 s, the moment by which every channel had
            ' reached the band.
            For x = 0 To gl_sArrChannelList.Count - 1 ' z.B. Channel

                lErrLine = 600
                dy_ChannelNo = gl_sArrChannelList(x)

                ' Die 15 minuten sowie die aktuelle Temperatur
                lErrLine = 610
                dy_ListMeasurementValueChannel = dy_ListMeasurementValueTestTemp.FindAll(Function(y) y.Channel = dy_ChannelNo)

                lErrLine = 620
                dy_ListMeasurementValueChannelTemp = dy_ListMeasurementValueChannel.Find(Function(y) y.ValueMin >= dalsatroResults.TestTemperaturMin)
                lErrLine = 621
                ' Set from this channel's second sample only until a channel is found in range (what
                ' they keep when no channel reaches the band); the comparison below then keeps the
                ' earliest in-range sample of all channels. Index 1 needs at least two samples per
                ' channel; fewer throws and ends in the catch block.
                If dalsatroResults.lFirstInRangeTimeInSec = 99999999999999999 Then
                    dalsatroResults.sFirstInRangeDate = dy_ListMeasurementValueChannel(1).sDate
                    lErrLine = 622
                    dalsatroResults.sFirstInRangeTime = dy_ListMeasurementValueChannel(1).sTimeEasy
                End If

                lErrLine = 630
                If IsNothing(dy_ListMeasurementValueChannelTemp) Then

                    lErrLine = 640
                    ' A channel that never reaches the lower limit is recorded in
                    ' dy_ListAllChannelOut and takes no part in first or last in-range.
                    ' fkt_GetStabilisationPoint runs the same test and can add the same channel a
                    ' second time.
                    dy_ListAllChannelOut.Add(dy_ListMeasurementValueChannel(0).Channel.ToString)

                    lErrLine = 650
                Else

                    lErrLine = 660
                    ' Strict <, so on equal times the channel earlier in gl_sArrChannelList keeps
                    ' first place.
                    If dy_ListMeasurementValueChannelTemp.lTimeInSec < dalsatroResults.lFirstInRangeTimeInSec Then
                        lErrLine = 670
                        dalsatroResults.iFirstInRangeChannel = dy_ListMeasurementValueChannelTemp.Channel
                        lErrLine = 680
                        dalsatroResults.sFirstInRangeChannelName = dy_ListMeasurementValueChannelTemp.Channel
                        lErrLine = 690
                        dalsatroResults.sFirstInRangeDate = dy_ListMeasurementValueChannelTemp.sDate
                        lErrLine = 700
                        dalsatroResults.sFirstInRangeTime = dy_ListMeasurementValueChannelTemp.sTimeEasy
                        lErrLine = 710
                        dalsatroResults.lFirstInRangeTimeInSec = dy_ListMeasurementValueChannelTemp.lTimeInSec
                        lErrLine = 720
                    End If

                    lErrLine = 730
                    ' >=, so on equal times the later channel in the list becomes last-in-range.
                    ' lLastInRangeTimeInSec is the cut-off used below to drop samples before the
                    ' stabilisation search.
                    If dy_ListMeasurementValueChannelTemp.lTimeInSec >= dalsatroResults.lLastInRangeTimeInSec Then
                        lErrLine = 740
                        dalsatroResults.iLastInRangeChannel = dy_ListMeasurementValueChannelTemp.Channel
                        lErrLine = 750
                        dalsatroResults.sLastInRangeChannelName = dy_ListMeasurementValueChannelTemp.Channel
                        lErrLine = 760
                        dalsatroResults.sLastInRangeDate = dy_ListMeasurementValueChannelTemp.sDate
                        lErrLine = 770
                        dalsatroResults.sLastInRangeTime = dy_ListMeasurementValueChannelTemp.sTimeEasy
                        lErrLine = 780
                        dalsatroResults.lLastInRangeTimeInSec = dy_ListMeasurementValueChannelTemp.lTimeInSec
                        lErrLine = 790
                        dalsatroResults.lLastInRangeMeasurementIndex = dy_ListMeasurementValueChannelTemp.MeasurementIndex
                        lErrLine = 800
                    End If

                    lErrLine = 810

                End If

                lErrLine = 820
            Next

            lErrLine = 830
            ' After the loop, dy_ListMeasurementValueChannel holds the samples of the last channel
            ' in gl_sArrChannelList. Its second-to-last sample gives the end of the time range
            ' offered in the dialogs. A channel with fewer than two samples throws into the catch
            ' block.
            dalsatroResults.sLastDate = dy_ListMeasurementValueChannel(dy_ListMeasurementValueChannel.Count - 2).sDate
            lErrLine = 840
            dalsatroResults.sLastTime = dy_ListMeasurementValueChannel(dy_ListMeasurementValueChannel.Count - 2).sTimeEasy

            lErrLine = 850
            Dim iRecoveryStartSample As Short = 0
            lErrLine = 860
            ' Only a temperature flagged Recoverytest asks the user for a recovery point. The
            ' dialog offers the range from first in-range to the end, and its title carries the
            ' test temperature.
            If gl_ListTestTemperatur.Item(dy_iTestTemperatur).Recoverytest Then ' Recvoerytest

                lErrLine = 870
                ' The recovery point defaults to the first in-range time before the dialog. The
                ' value read afterwards is whatever dalsatroResults holds then.
                dalsatroResults.sRecoveryTestDate = dalsatroResults.sFirstInRangeDate
                lErrLine = 880
                dalsatroResults.sRecoveryTestTime = dalsatroResults.sFirstInRangeTime

                lErrLine = 890
                Call fkt_ShowTimeselection(dy_iTestTemperatur, dalsatroResults.sFirstInRangeDate, dalsatroResults.sFirstInRangeTime, dalsatroResults.sLastDate, dalsatroResults.sLastTime, dalsatroResults.sRecoveryTestDate, dalsatroResults.sRecoveryTestTime, Translate("msgRecoverytest", "") & " (" & dalsatroResults.TestTemperatur.ToString & ")", Translate("msgSetRecoverytestpoint", ""), "", "")

                lErrLine = 900
                Dim dy_sRecoveryDateTime As String
                dy_sRecoveryDateTime = dalsatroResults.sRecoveryTestDate & " " & dalsatroResults.sRecoveryTestTime
                lErrLine = 910
                fkt_lststatus(" >> manual dy_sRecoveryDateTime = " & dy_sRecoveryDateTime, True)

                lErrLine = 920
                ' The DateDiff test compares the chosen recovery time with the end time and does
                ' not use iSample. If the recovery time is not after the end, the loop stops at
                ' iSample = 1 and iRecoveryStartSample becomes 1; otherwise the loop runs through
                ' and the value stays 0. CDate parses the joined strings with the current culture,
                ' and a value it cannot parse throws into the catch block.
                For iSample As Short = 1 To iCounterInit - 2

                    lErrLine = 930
                    ' Sucht letzte Datensatz, aber nicht innerhalb des Zeitbereichers
                    ' EA: Wichtig!! Der Wert muss UNTER dem Übergabeparameter liegen!!
                    If DateDiff(DateInterval.Second, CDate(dy_sRecoveryDateTime), CDate(dalsatroResults.sLastDate & " " & dalsatroResults.sLastTime)) >= 0 Then

                        lErrLine = 940
                        Dim dy_dStartIndex As String
                        dy_dStartIndex = CStr(iSample)
                        lErrLine = 950
                        iRecoveryStartSample = CShort(dy_dStartIndex)

                        lErrLine = 960
                        fkt_lststatus(" >> dy_RecoveryStartsample = " & dy_dStartIndex, True)
                        lErrLine = 970

                        Exit For

                    End If

                    lErrLine = 990
                Next

                lErrLine = 1000
            End If

#End Region

#End Region

#Region "Stabilisation Point"

            lErrLine = 1010
            Dim dy_ListMeasurementValueChannelTempStabilisationPoint As New cls_ListMeasurementValues

            lErrLine = 1020
            Dim dy_ListMeasurementValueChannelTempDefault As New cls_ListMeasurementValues

            lErrLine = 1030

            lErrLine = 1040
            ' Der erste Wert sämtlicher Kurven, der >= StabilisationPoint ist Startzeitpunkt
            Dim ListMeasurementValueTestTempOut As List(Of cls_ListMeasurementValues) = _
            New List(Of cls_ListMeasurementValues)(cls_data.CloneMeasurementValues(Of cls_ListMeasurementValues)(dy_ListMeasurementValueTestTemp))


            lErrLine = 1050
            ' RemoveAll works on a new list built from the clone, so the list passed in keeps all
            ' its samples. Every sample up to and including lLastInRangeTimeInSec is dropped, so
            ' the stabilisation and out-of-range searches see only samples after the last channel
            ' reached the band. In the earlier example, samples at 900 s and before are removed.
            ListMeasurementValueTestTempOut.RemoveAll(Function(c) c.lTimeInSec <= dalsatroResults.lLastInRangeTimeInSec)

            lErrLine = 1060
            ' Fallback sample with MeasurementIndex 0 and time 0, used when the manual dialog
            ' returns False. Index 0 later prints the no-point text, and the minimum, maximum and
            ' overshoot windows then start at time 0.
            dy_ListMeasurementValueChannelTempDefault.sDate = "01.01.2013"
            lErrLine = 1070
            dy_ListMeasurementValueChannelTempDefault.sTimeEasy = "00:00:00"
            lErrLine = 1080
            dy_ListMeasurementValueChannelTempDefault.MeasurementIndex = 0
            lErrLine = 1090
            dy_ListMeasurementValueChannelTempDefault.lTimeInSec = 0

            lErrLine = 1100
            ' Ist dy_ListMeasurementValueChannelTempStabilisationPoint Nothing dann ist keine stabile Phase ihn ienr Kurve zu finden
            dy_ListMeasurementValueChannelTempStabilisationPoint = fkt_GetStabilisationPoint(ListMeasurementValueTestTempOut, dy_iTestTemperatur, dalsatroResults.lLastInRangeTimeInSec)
            lErrLine = 1110
            ' Nothing, whether no channel stabilised or the search hit an error, is stored as
            ' index 0.
            If IsNothing(dy_ListMeasurementValueChannelTempStabilisationPoint) Then

                lErrLine = 1120
                dalsatroResults.iStabilisationPoint = 0
                lErrLine = 1130

            Else
                lErrLine = 1140
                dalsatroResults.iStabilisationPoint = dy_ListMeasurementValueChannelTempStabilisationPoint.MeasurementIndex
                lErrLine = 1150

            End If

            lErrLine = 1160

            ' Comparing an Integer with Nothing compares it with 0. The dialog therefore opens
            ' when no point was found, when the found sample has MeasurementIndex 0, or whenever
            ' gl_bManuelTimeset is on. It offers the range from first in-range to the end and also
            ' receives the last in-range date and time.
            If dalsatroResults.iStabilisationPoint = Nothing OrElse gl_bManuelTimeset = True Then
                lErrLine = 1170
                ' Trage manuelle Zeit ein
                If fkt_ShowTimeselection(dy_iTestTemperatur, dalsatroResults.sFirstInRangeDate, dalsatroResults.sFirstInRangeTime, dalsatroResults.sLastDate, dalsatroResults.sLastTime, dalsatroResults.sStabilisationPointDate, dalsatroResults.sStabilisationPointTime, Translate("msgStabpoint", "") & " (" & dalsatroResults.TestTemperatur.ToString & ")", Translate("msgSetStabpoint", ""), dalsatroResults.sLastInRangeDate, dalsatroResults.sLastInRangeTime) Then
                    lErrLine = 1180
                    ' The chosen date and time become a Unix timestamp so they can be compared
                    ' with lTimeInSec. The first sample of any channel at or after that time
                    ' becomes the point. If no sample is that late, Find returns Nothing and the
                    ' reads below throw into the catch block.
                    Dim dy_dStabilisationPointDateTime As DateTime = Convert.ToDateTime(dalsatroResults.sStabilisationPointDate & " " & dalsatroResults.sStabilisationPointTime)
                    lErrLine = 1190
                    Dim lStabilisationPointTimeInSec As Integer = CInt(clsConvertDALSATRO.DateTimeToUnixTimestamp(dy_dStabilisationPointDateTime))
                    lErrLine = 1200
                    dy_ListMeasurementValueChannelTempStabilisationPoint = dy_ListMeasurementValueTestTemp.Find(Function(y) y.lTimeInSec >= lStabilisationPointTimeInSec)
                    lErrLine = 1210
                Else
                    lErrLine = 1220
                    dy_ListMeasurementValueChannelTempStabilisationPoint = dy_ListMeasurementValueChannelTempDefault
                    lErrLine = 1230
                End If
                lErrLine = 1240
            End If

            lErrLine = 1250
            ' Whichever sample was chosen, automatic, manual or fallback, supplies the index,
            ' date, time and lTimeInSec. That time is the start of each channel's minimum, maximum
            ' and overshoot window.
            dalsatroResults.iStabilisationPoint = dy_ListMeasurementValueChannelTempStabilisationPoint.MeasurementIndex
            lErrLine = 1260
            dalsatroResults.lStabilisationPointMeasurementIndex = dy_ListMeasurementValueChannelTempStabilisationPoint.MeasurementIndex
            lErrLine = 1270
            dalsatroResults.sStabilisationPointDate = dy_ListMeasurementValueChannelTempStabilisationPoint.sDate
            lErrLine = 1280
            dalsatroResults.sStabilisationPointTime = dy_ListMeasurementValueChannelTempStabilisationPoint.sTimeEasy
            lErrLine = 1290
            dalsatroResults.lStabilisationPointTimeInSec = dy_ListMeasurementValueChannelTempStabilisationPoint.lTimeInSec

            lErrLine = 1300
            ' One slot per channel, where index k matches gl_sArrChannelList(k), holds that
            ' channel's overshoot, maximum and minimum and the channel, date and time of the
            ' sample where each occurred.
            Dim dy_arrChannelsOverShot(gl_sArrChannelList.Count) As String
            lErrLine = 1310
            Dim dy_arrValuesOverShot(gl_sArrChannelList.Count) As Double
            lErrLine = 1320
            Dim dy_arrDateOverShot(gl_sArrChannelList.Count) As String
            lErrLine = 1330
            Dim dy_arrTimeOverShot(gl_sArrChannelList.Count) As String
            lErrLine = 1340
            Dim dy_arrChannelsMax(gl_sArrChannelList.Count) As String
            lErrLine = 1350
            Dim dy_arrValuesMax(gl_sArrChannelList.Count) As Double
            lErrLine = 1360
            Dim dy_arrDateMax(gl_sArrChannelList.Count) As String
            lErrLine = 1370
            Dim dy_arrTimeMax(gl_sArrChannelList.Count) As String
            lErrLine = 1380
            Dim dy_arrChannelsMin(gl_sArrChannelList.Count) As String
            lErrLine = 1390
            Dim dy_arrValuesMin(gl_sArrChannelList.Count) As Double
            lErrLine = 1400
            Dim dy_arrDateMin(gl_sArrChannelList.Count) As String
            lErrLine = 1410
            Dim dy_arrTimeMin(gl_sArrChannelList.Count) As String

#End Region

            lErrLine = 1420

            Dim dy_dOverShootValue As Double

            lErrLine = 1430

#Region "Calculates the OVERSHOOT-, MIN & MAX-Values."

            ' Wenn der Stablisierungspunkt um 4 min überschritten wurde, werden 4min Werte später alle Werte nur bis zu diesem Zeitpunkt angeguckt.
            ' bis zum Zeitpunkt des letzten ermittelten Werts

            Dim k As Integer

            For k = 0 To gl_sArrChannelList.Count - 1 ' z.B. Channel

                lErrLine = 1440
                ' Each of the three cls_data calls gets all of this channel's samples, not the
                ' trimmed list, plus the stabilisation time and gl_iStabilityperiodinSec. After
                ' each call, channel, date and time are read from
                ' dy_ListMeasurementValueChannelTemp, the variable passed as the last argument.
                ' dy_dOverShootValue is reused for the maximum and the minimum.
                dy_ChannelNo = gl_sArrChannelList(k)
                ' Ist notwendig, wenn Messdatenpunkt gehoppet wird!

                ' In den 15 Minuten (iCounterInit) darf nicht kleiner Werte gecheckt werden wie der Stabilisierungspunkt
                ' besser wäre es nun allen Werte bis zu diesem Zeitpunkt

                lErrLine = 1450
                dy_ListMeasurementValueChannel = dy_ListMeasurementValueTestTemp.FindAll(Function(y) y.Channel = dy_ChannelNo)

                ' Startet ab dem stabilisierungszeitpunkt und geht dann dy_ListMeasurementValueChannel(i + iTimeDiffSec) durch,
                ' sucht also in den nächsten Minuten den höchsten Wert für Channel x
                lErrLine = 1460
                dy_dOverShootValue = cls_data.OverShootWertBisEndeStabilisierungsPeriodeInSec(dy_ListMeasurementValueChannel, dalsatroResults.lStabilisationPointTimeInSec, gl_iStabilityperiodinSec, dy_ListMeasurementValueChannelTemp)


                lErrLine = 1470
                dy_arrChannelsOverShot(k) = dy_ListMeasurementValueChannelTemp.Channel

                lErrLine = 1480
                dy_arrValuesOverShot(k) = dy_dOverShootValue

                lErrLine = 1490
                dy_arrDateOverShot(k) = dy_ListMeasurementValueChannelTemp.sDate

                lErrLine = 1500
                dy_arrTimeOverShot(k) = dy_ListMeasurementValueChannelTemp.sTimeEasy

                ' Sucht Max-Wert nach dem Zeitpunkt des Overshoot
                lErrLine = 1510
                dy_dOverShootValue = cls_data.MaxWertAbZeitpunktInSec(dy_ListMeasurementValueChannel, dalsatroResults.lStabilisationPointTimeInSec, gl_iStabilityperiodinSec, dy_ListMeasurementValueChannelTemp)

                lErrLine = 1520
                dy_arrValuesMax(k) = dy_dOverShootValue

                lErrLine = 1530
                dy_arrChannelsMax(k) = dy_ListMeasurementValueChannelTemp.Channel

                lErrLine = 1540
                dy_arrDateMax(k) = dy_ListMeasurementValueChannelTemp.sDate

                lErrLine = 1550
                dy_arrTimeMax(k) = dy_ListMeasurementValueChannelTemp.sTimeEasy


                lErrLine = 1560
                dy_dOverShootValue = cls_data.MinWertAbZeitpunktInSec(dy_ListMeasurementValueChannel, dalsatroResults.lStabilisationPointTimeInSec, gl_iStabilityperiodinSec, dy_ListMeasurementValueChannelTemp)

                lErrLine = 1570
                dy_arrValuesMin(k) = dy_dOverShootValue

                lErrLine = 1580
                dy_arrChannelsMin(k) = dy_ListMeasurementValueChannelTemp.Channel

                lErrLine = 1590
                dy_arrDateMin(k) = dy_ListMeasurementValueChannelTemp.sDate

                lErrLine = 1600
                dy_arrTimeMin(k) = dy_ListMeasurementValueChannelTemp.sTimeEasy


                lErrLine = 1610

            Next

#End Region

            lErrLine = 1620

#Region "Ermittelt alle veröffentlichten Werte"

            Dim iPos As Integer

            lErrLine = 1630

            ' Starts from channel 0 and replaces the value only on a strictly greater one, so ties
            ' keep the earlier channel. The deviation is the absolute distance from the test
            ' temperature; for example, an overshoot of 121.4 at 121 gives 0.4.
            dalsatroResults.dOverShotHighValue = dy_arrValuesOverShot(0)

            lErrLine = 1640
            dalsatroResults.dOverShotHighValueDeviation = Math.Abs(dalsatroResults.dOverShotHighValue - dalsatroResults.TestTemperatur)

            lErrLine = 1650
            dalsatroResults.iOverShotHighChannel = dy_arrChannelsOverShot(0)
            lErrLine = 1660
            dalsatroResults.sOverShotHighChannelName = dy_arrChannelsOverShot(0)
            lErrLine = 1670
            dalsatroResults.sOverShotHighDate = dy_arrDateOverShot(0)
            lErrLine = 1680
            dalsatroResults.sOverShotHighTime = dy_arrTimeOverShot(0)

            lErrLine = 1690
            For iPos = 1 To gl_sArrChannelList.Count - 1 ' z.B. Channel

                lErrLine = 1700
                If dy_arrValuesOverShot(iPos) > dalsatroResults.dOverShotHighValue Then
                    lErrLine = 1710
                    dalsatroResults.dOverShotHighValue = dy_arrValuesOverShot(iPos)
                    lErrLine = 1720
                    dalsatroResults.dOverShotHighValueDeviation = Math.Abs(dalsatroResults.dOverShotHighValue - dalsatroResults.TestTemperatur)
                    lErrLine = 1730
                    dalsatroResults.iOverShotHighChannel = dy_arrChannelsOverShot(iPos)
                    lErrLine = 1740
                    dalsatroResults.sOverShotHighChannelName = dy_arrChannelsOverShot(iPos)
                    lErrLine = 1750
                    dalsatroResults.sOverShotHighDate = dy_arrDateOverShot(iPos)
                    lErrLine = 1760
                    dalsatroResults.sOverShotHighTime = dy_arrTimeOverShot(iPos)
                    lErrLine = 1770
                End If

                lErrLine = 1780
            Next

            lErrLine = 1790
            ' Passes when the deviation is within Uniformity. With 121 ± 0.5, a value of 121.4
            ' passes (0.4) and 121.6 fails (0.6). The demo version writes DEMOVERSION and counts
            ' as a fail (0).
            If AppStatus.bDemoVersion Then
                lErrLine = 1800 'Pass/Fail
                dalsatroResults.sPassFailOver = "DEMOVERSION"
                lErrLine = 1810
                dalsatroResults.iPassFailOver = 0 'False
                lErrLine = 1820
            Else
                lErrLine = 1830 'Pass/Fail
                If dalsatroResults.dOverShotHighValueDeviation <= dalsatroResults.Uniformity Then
                    lErrLine = 1840 'Pass
                    dalsatroResults.sPassFailOver = Translate("msgPASS", "")
                    lErrLine = 1850
                    dalsatroResults.iPassFailOver = 1 'True
                    lErrLine = 1860
                Else
                    lErrLine = 1870 'Fail
                    dalsatroResults.sPassFailOver = Translate("msgFAIL", "")
                    lErrLine = 1880
                    dalsatroResults.iPassFailOver = 0 'False
                    lErrLine = 1890
                End If
                lErrLine = 1900
            End If

            lErrLine = 1910

            ' Highest maximum over all channels, picked and graded with the same rules as the
            ' overshoot.
            dalsatroResults.dMaxValue = dy_arrValuesMax(0)

            lErrLine = 1920
            dalsatroResults.dMaxValueDeviation = Math.Abs(dalsatroResults.dMaxValue - dalsatroResults.TestTemperatur)

            lErrLine = 1930

            dalsatroResults.iMaxChannel = dy_arrChannelsMax(0)

            lErrLine = 1940

            dalsatroResults.sMaxChannelName = dy_arrChannelsMax(0)

            lErrLine = 1950

            dalsatroResults.sMaxDate = dy_arrDateMax(0)

            lErrLine = 1960

            dalsatroResults.sMaxTime = dy_arrTimeMax(0)

            lErrLine = 1970

            For iPos = 1 To gl_sArrChannelList.Count - 1 ' z.B. Channel

                lErrLine = 1980

                If dy_arrValuesMax(iPos) > dalsatroResults.dMaxValue Then

                    lErrLine = 1990

                    dalsatroResults.dMaxValue = dy_arrValuesMax(iPos)

                    lErrLine = 2000

                    dalsatroResults.dMaxValueDeviation = Math.Abs(dalsatroResults.dMaxValue - dalsatroResults.TestTemperatur)

                    lErrLine = 2010

                    dalsatroResults.iMaxChannel = dy_arrChannelsMax(iPos)

                    lErrLine = 2020

                    dalsatroResults.sMaxChannelName = dy_arrChannelsMax(iPos)

                    lErrLine = 2030

                    dalsatroResults.sMaxDate = dy_arrDateMax(iPos)

                    lErrLine = 2040

                    dalsatroResults.sMaxTime = dy_arrTimeMax(iPos)

                    lErrLine = 2050

                End If

                lErrLine = 2060

            Next

            lErrLine = 2070
            If AppStatus.bDemoVersion Then
                lErrLine = 2080 'Pass/Fail
                dalsatroResults.sPassFailMax = "DEMOVERSION"
                lErrLine = 2090
                dalsatroResults.iPassFailMax = 0
                lErrLine = 2100
            Else
                lErrLine = 2110 'Pass/Fail
                If dalsatroResults.dMaxValueDeviation <= dalsatroResults.Uniformity Then
                    lErrLine = 2120 'Pass
                    dalsatroResults.sPassFailMax = Translate("msgPASS", "")
                    lErrLine = 2130
                    dalsatroResults.iPassFailMax = 1
                    lErrLine = 2140
                Else
                    lErrLine = 2150 'Fail
                    dalsatroResults.sPassFailMax = Translate("msgFAIL", "")
                    lErrLine = 2160
                    dalsatroResults.iPassFailMax = 0
                    lErrLine = 2170
                End If
                lErrLine = 2180
            End If

            lErrLine = 2190

            ' Lowest minimum over all channels, replaced only on a strictly smaller value. For
            ' example, 120.7 at 121 gives a deviation of 0.3, which passes with Uniformity 0.5.
            dalsatroResults.dMinValue = dy_arrValuesMin(0)

            lErrLine = 2200
            dalsatroResults.dMinValueDeviation = Math.Abs(dalsatroResults.dMinValue - dalsatroResults.TestTemperatur)


            lErrLine = 2210

            dalsatroResults.iMinChannel = dy_arrChannelsMin(0)

            lErrLine = 2220

            dalsatroResults.sMinChannelName = dy_arrChannelsMin(0)

            lErrLine = 2230

            dalsatroResults.sMinDate = dy_arrDateMin(0)

            lErrLine = 2240

            dalsatroResults.sMinTime = dy_arrTimeMin(0)

            lErrLine = 2250

            For iPos = 1 To gl_sArrChannelList.Count - 1 ' z.B. Channel

                lErrLine = 2260

                If dy_arrValuesMin(iPos) < dalsatroResults.dMinValue Then

                    lErrLine = 2270

                    dalsatroResults.dMinValue = dy_arrValuesMin(iPos)

                    lErrLine = 2280

                    dalsatroResults.dMinValueDeviation = Math.Abs(dalsatroResults.dMinValue - dalsatroResults.TestTemperatur)

                    lErrLine = 2290

                    dalsatroResults.iMinChannel = dy_arrChannelsMin(iPos)

                    lErrLine = 2300

                    dalsatroResults.sMinChannelName = dy_arrChannelsMin(iPos)

                    lErrLine = 2310

                    dalsatroResults.sMinDate = dy_arrDateMin(iPos)

                    lErrLine = 2320

                    dalsatroResults.sMinTime = dy_arrTimeMin(iPos)

                    lErrLine = 2330

                End If

                lErrLine = 2340

            Next

            lErrLine = 2350
            If AppStatus.bDemoVersion Then
                lErrLine = 2360 'Pass/Fail
                dalsatroResults.sPassFailMin = "DEMOVERSION"
                lErrLine = 2370
                dalsatroResults.iPassFailMin = 0
                lErrLine = 2380
            Else
                lErrLine = 2390   'Pass/Fail
                If dalsatroResults.dMinValueDeviation <= dalsatroResults.Uniformity Then
                    lErrLine = 2400 'Pass
                    dalsatroResults.sPassFailMin = Translate("msgPASS", "")
                    lErrLine = 2410
                    dalsatroResults.iPassFailMin = 1
                    lErrLine = 2420
                Else
                    lErrLine = 2430 'Fail
                    dalsatroResults.sPassFailMin = Translate("msgFAIL", "")
                    lErrLine = 2440
                    dalsatroResults.iPassFailMin = 0
                    lErrLine = 2450
                End If
                lErrLine = 2460
            End If

            lErrLine = 2470
            If AppStatus.bDemoVersion Then
                lErrLine = 2480 'Pass/Fail
                dalsatroResults.sPassFailcomplete = "DEMOVERSION"
                lErrLine = 2490
                dalsatroResults.iPassFailcomplete = 0
                lErrLine = 2500
            Else
                lErrLine = 2510 'Pass/Fail
                ' Overall pass needs all three partial results. sPassFailcomplete is not written
                ' to this sheet, only kept in dalsatroResults.
                If dalsatroResults.iPassFailOver = 1 And dalsatroResults.iPassFailMax = 1 And dalsatroResults.iPassFailMin = 1 Then
                    ' Hier kann noch eine Art Note vergeben werden
                    lErrLine = 2520
                    dalsatroResults.sPassFailcomplete = Translate("msgPASS", "")
                    lErrLine = 2530
                    dalsatroResults.iPassFailcomplete = 1 'True
                    lErrLine = 2540
                Else
                    lErrLine = 2550
                    dalsatroResults.sPassFailcomplete = Translate("msgFAIL", "")
                    lErrLine = 2560
                    dalsatroResults.iPassFailcomplete = 0
                    lErrLine = 2570
                End If
                lErrLine = 2580
            End If

#End Region


#Region "NEW METHOD ERROR-SAMPLES"


            ' The search gets the trimmed list, so samples at or before the last in-range time are
            ' never examined. It also gets the stabilisation time and both band limits.
            lErrLine = 2590

            ' Kann zB. NICHT bestehen, wenn erster Wert in dem dy_dalsatroResults.lStabilisationPointTimeInSec bereichn nicht mehr stimmt
            dy_ListMeasurementValueChannelTemp = cls_data.ErsterWertAusserhalbBereichAbZeitpunktInSec(ListMeasurementValueTestTempOut, dalsatroResults.lStabilisationPointTimeInSec, dalsatroResults.TestTemperaturMin, dalsatroResults.TestTemperaturMax)

            ' Nothing when no sample leaves the band (the survey passes): the first-out-of-range
            ' fields then stay empty.
            If Not IsNothing(dy_ListMeasurementValueChannelTemp) Then
                lErrLine = 2600
                dalsatroResults.iFirstOutRangeChannel = dy_ListMeasurementValueChannelTemp.Channel
                lErrLine = 2610
                dalsatroResults.sFirstOutRangeChannelName = dy_ListMeasurementValueChannelTemp.Channel
                lErrLine = 2620
                dalsatroResults.sFirstOutRangeDate = dy_ListMeasurementValueChannelTemp.sDate
                lErrLine = 2630
                dalsatroResults.sFirstOutRangeTime = dy_ListMeasurementValueChannelTemp.sTimeEasy
                lErrLine = 2640
                dalsatroResults.lFirstOutRangeTimeInSec = dy_ListMeasurementValueChannelTemp.lTimeInSec
            End If


            lErrLine = 2650

#End Region


            lErrLine = 2660
            Dim dy_icolchannelstart, dy_irowchannelstart As Integer

            ' Same anchor lookup and fallback as in fkt_createResultOverviewDetail, and the same
            ' cell five rows down is activated. The offsets below therefore hit the columns and
            ' rows labelled there.
            If mod_DALSATRO_FunctionExcel.fkt_excelchanneldef_DALSATRO(ExcelApp, ExcelWBk, ExcelWS, "advpagestart", dy_icolchannelstart, dy_irowchannelstart, "advpagestart", True) = False Then
                lErrLine = 2670
                dy_icolchannelstart = 1
                lErrLine = 2680
                dy_irowchannelstart = 1
                lErrLine = 2690
            End If

            lErrLine = 2700
            With ExcelApp

                lErrLine = 2710
                .Cells(dy_icolchannelstart + 5, dy_irowchannelstart).Activate()

                lErrLine = 2720
                Dim fltMinimumValue1 As Double
                fltMinimumValue1 = 999999

                lErrLine = 2730
                Dim fltMaximumValue1 As Double
                fltMaximumValue1 = -999999

                lErrLine = 2740
                Dim fltDifference As Double
                fltDifference = -999999

                lErrLine = 2750
                For k = 0 To gl_sArrChannelListTagName.Count - 1
                    lErrLine = 2760
                    dy_iValueResult1(k) = 999999

                    lErrLine = 2770
                    dy_iValueResult2(k) = -999999

                    lErrLine = 2780
                    dy_sResult(k) = -999999

                    lErrLine = 2790
                Next

                lErrLine = 2800
                Dim bNewValuesWriteToExcel = False


                lErrLine = 2810
                Dim bHistoryvaluesSet = False

#Region "Allways Write Values; no Comparison upon Maximum-Fileds"

#Region "Output-Values"

                Dim bValuesSet As Boolean
                Dim dy_oValue As Object

#Region "LOOP als Vorbereitung"

                lErrLine = 2820
                For k = 0 To gl_ListTestTemperatur.Count - 1

                    lErrLine = 2830
                    bValuesSet = False

                    lErrLine = 2840
                    bNewValuesWriteToExcel = False

                    lErrLine = 2850
                    dy_oValue = 0

                    lErrLine = 2860
                Next

#End Region


                lErrLine = 2870
                ' Channel k goes to row 2 + k, and columns 1, 2 and 3 + index × 3 hold its
                ' minimum, maximum and overshoot; test index 2 writes to column offsets 7, 8 and
                ' 9. The loop runs over gl_sArrChannelListTagName but reads arrays filled per
                ' gl_sArrChannelList, so both lists need the same count.
                For k = 0 To gl_sArrChannelListTagName.Count - 1

                    ' Spalte 0 ist Zeilenbezeichnungsspalte
                    lErrLine = 2880
                    .ActiveCell.Offset(2 + k, 1 + dy_iTestTemperatur * 3).NumberFormat = "0.0"
                    lErrLine = 2890
                    .ActiveCell.Offset(2 + k, 1 + dy_iTestTemperatur * 3).Value = dy_arrValuesMin(k)

                    lErrLine = 2900
                    .ActiveCell.Offset(2 + k, 2 + dy_iTestTemperatur * 3).NumberFormat = "0.0"
                    lErrLine = 2910
                    .ActiveCell.Offset(2 + k, 2 + dy_iTestTemperatur * 3).Value = dy_arrValuesMax(k)

                    lErrLine = 2920
                    .ActiveCell.Offset(2 + k, 3 + dy_iTestTemperatur * 3).NumberFormat = "0.0"
                    lErrLine = 2930
                    .ActiveCell.Offset(2 + k, 3 + dy_iTestTemperatur * 3).Value = dy_arrValuesOverShot(k)

                    lErrLine = 2940
                Next


#End Region

#End Region

                lErrLine = 2950
                ' Row Count holds each column's deviation from the test temperature. Row Count + 1
                ' holds the channel that produced it, stored as the channel number turned into
                ' text.
                .ActiveCell.Offset(2 + gl_sArrChannelList.Count, 1 + dy_iTestTemperatur * 3).Value = dalsatroResults.dMinValueDeviation
                lErrLine = 2960
                .ActiveCell.Offset(2 + gl_sArrChannelList.Count, 1 + dy_iTestTemperatur * 3).NumberFormat = "0.0"

                lErrLine = 2970
                .ActiveCell.Offset(2 + gl_sArrChannelList.Count + 1, 1 + dy_iTestTemperatur * 3).Value = dalsatroResults.sMinChannelName

                lErrLine = 2980
                .ActiveCell.Offset(2 + gl_sArrChannelList.Count, 2 + dy_iTestTemperatur * 3).Value = dalsatroResults.dMaxValueDeviation
                lErrLine = 2990
                .ActiveCell.Offset(2 + gl_sArrChannelList.Count, 2 + dy_iTestTemperatur * 3).NumberFormat = "0.0"

                lErrLine = 3000
                .ActiveCell.Offset(2 + gl_sArrChannelList.Count + 1, 2 + dy_iTestTemperatur * 3).Value = dalsatroResults.sMaxChannelName

                lErrLine = 3010
                .ActiveCell.Offset(2 + gl_sArrChannelList.Count, 3 + dy_iTestTemperatur * 3).Value = dalsatroResults.dOverShotHighValueDeviation
                lErrLine = 3020
                .ActiveCell.Offset(2 + gl_sArrChannelList.Count, 3 + dy_iTestTemperatur * 3).NumberFormat = "0.0"

                lErrLine = 3030
                .ActiveCell.Offset(2 + gl_sArrChannelList.Count + 1, 3 + dy_iTestTemperatur * 3).Value = dalsatroResults.sOverShotHighChannelName

                ' Result: Yes / no
                lErrLine = 3040
                ' Pass or fail texts go into row Count + 2, in the same column order as the
                ' deviations above.
                .ActiveCell.Offset(2 + gl_sArrChannelList.Count + 2, 1 + dy_iTestTemperatur * 3).FormulaR1C1 = dalsatroResults.sPassFailMin

                lErrLine = 3050
                .ActiveCell.Offset(2 + gl_sArrChannelList.Count + 2, 2 + dy_iTestTemperatur * 3).FormulaR1C1 = dalsatroResults.sPassFailMax

                lErrLine = 3060
                .ActiveCell.Offset(2 + gl_sArrChannelList.Count + 2, 3 + dy_iTestTemperatur * 3).FormulaR1C1 = dalsatroResults.sPassFailOver

                lErrLine = 3070
                'Start Time
                Call fkt_lststatus("sub_CheckResultData >> sFirstInRangeDate(" & dy_iTestTemperatur.ToString & ") = " & dalsatroResults.sFirstInRangeDate & " " & dalsatroResults.sFirstInRangeTime & " [" & dalsatroResults.sFirstInRangeChannelName & "]", True)


                lErrLine = 3080
                ' The text format is set before the value so that Excel keeps the joined date,
                ' time and channel as written instead of converting them.
                .ActiveCell.Offset(2 + gl_sArrChannelList.Count + 3, 1 + dy_iTestTemperatur * 3).NumberFormat = "@" 'Text
                lErrLine = 3090
                .ActiveCell.Offset(2 + gl_sArrChannelList.Count + 3, 1 + dy_iTestTemperatur * 3).Value = dalsatroResults.sFirstInRangeDate & " " & dalsatroResults.sFirstInRangeTime & " [" & dalsatroResults.sFirstInRangeChannelName & "]"

                lErrLine = 3100
                Call fkt_lststatus("sub_CheckResultData >> sLastInRangeDate(" & dy_iTestTemperatur.ToString & ") = " & dalsatroResults.sLastInRangeDate & " " & dalsatroResults.sLastInRangeTime & " [" & dalsatroResults.sLastInRangeChannelName & "]", True)


                lErrLine = 3110
                .ActiveCell.Offset(2 + gl_sArrChannelList.Count + 3, 2 + dy_iTestTemperatur * 3).NumberFormat = "@" 'Text
                lErrLine = 3120
                .ActiveCell.Offset(2 + gl_sArrChannelList.Count + 3, 2 + dy_iTestTemperatur * 3).Value = dalsatroResults.sLastInRangeDate & " " & dalsatroResults.sLastInRangeTime & " [" & dalsatroResults.sLastInRangeChannelName & "]"

                ' difference first & second time
                lErrLine = 3130
                ' Time from the first to the last channel reaching the band, as returned by
                ' DateDiffEx. sLastInRangeDate stays empty when no channel reached the band, and
                ' CDate on the joined text then throws into the catch block.
                .ActiveCell.Offset(2 + gl_sArrChannelList.Count + 3, 3 + dy_iTestTemperatur * 3).Value = clsConvertDALSATRO.DateDiffEx(CDate(dalsatroResults.sFirstInRangeDate & " " & dalsatroResults.sFirstInRangeTime), CDate(dalsatroResults.sLastInRangeDate & " " & dalsatroResults.sLastInRangeTime))

                ' Stabilisation Point
                lErrLine = 3140

                ' An index of 0 or below, from the fallback sample or when no point was found,
                ' writes the translated no-point text. Otherwise the point's date and time are
                ' written as text.
                If dalsatroResults.iStabilisationPoint <= 0 Then
                    lErrLine = 3150
                    .ActiveCell.Offset(2 + gl_sArrChannelList.Count + 5, 1 + dy_iTestTemperatur * 3).Value = Translate("noStabilisationPoint", "no Stabilisation Point")
                    lErrLine = 3160
                Else
                    lErrLine = 3170
                    Call fkt_lststatus("sub_CheckResultData >> dy_iStabilisationPoint(" & dy_iTestTemperatur.ToString & ") = " & CStr(iRecoveryStartSample), True)
                    lErrLine = 3180
                    ' Stabil Point Date & Time
                    .ActiveCell.Offset(2 + gl_sArrChannelList.Count + 5, 1 + dy_iTestTemperatur * 3).NumberFormat = "@" 'Text
                    lErrLine = 3190
                    .ActiveCell.Offset(2 + gl_sArrChannelList.Count + 5, 1 + dy_iTestTemperatur * 3).Value = dalsatroResults.sStabilisationPointDate & " " & dalsatroResults.sStabilisationPointTime
                    lErrLine = 3200
                End If

                lErrLine = 3210
                If gl_ListTestTemperatur(dy_iTestTemperatur).Recoverytest = True Then

                    lErrLine = 3220
                    ' The recovery time goes to this test's own Minimum column, as the
                    ' stabilisation point does; the label column keeps the caller's row label.
                    .ActiveCell.Offset(2 + gl_sArrChannelList.Count + 4, 3 + dy_iTestTemperatur * 3).NumberFormat = "@" 'Text
                    lErrLine = 3230
                    .ActiveCell.Offset(2 + gl_sArrChannelList.Count + 4, 1 + dy_iTestTemperatur * 3).NumberFormat = "@" 'Text
                    lErrLine = 3240
                    .ActiveCell.Offset(2 + gl_sArrChannelList.Count + 4, 2 + dy_iTestTemperatur * 3).NumberFormat = "@" 'Text
                    lErrLine = 3250
                    .ActiveCell.Offset(2 + gl_sArrChannelList.Count + 4, 1 + dy_iTestTemperatur * 3).Value = dalsatroResults.sRecoveryTestDate & " " & dalsatroResults.sRecoveryTestTime
                    lErrLine = 3260

                End If

#Region "Advanced: Time difference StabiltiyPoint - first Channel out"


                lErrLine = 3270
                ' Same condition as the row labels in fkt_createResultOverviewDetail. With no
                ' out-of-range sample, the date row shows just a space and the difference row
                ' stays empty.
                If AppStatus.Debug = True OrElse gl_bAdvancedView = True Then

                    lErrLine = 3280
                    Call fkt_lststatus("sub_CheckResultData >> dy_lFirstChannelOutPoint(" & dy_iTestTemperatur.ToString & ") = " & CStr(dy_lFirstChannelOutPoint), True)

                    ' FirstChannelOutPoint
                    lErrLine = 3290
                    .ActiveCell.Offset(2 + gl_sArrChannelList.Count + 6, 1 + dy_iTestTemperatur * 3).NumberFormat = "@" 'Text
                    lErrLine = 3300
                    .ActiveCell.Offset(2 + gl_sArrChannelList.Count + 6, 1 + dy_iTestTemperatur * 3).Value = dalsatroResults.sFirstOutRangeDate & " " & dalsatroResults.sFirstOutRangeTime

                    lErrLine = 3310
                    ' Time from the stabilisation point to the first sample that left the band, when one did.
                    If dalsatroResults.sFirstOutRangeDate <> "" Then
                        .ActiveCell.Offset(2 + gl_sArrChannelList.Count + 7, 1 + dy_iTestTemperatur * 3).Value = clsConvertDALSATRO.DateDiffEx(CDate(dalsatroResults.sStabilisationPointDate & " " & dalsatroResults.sStabilisationPointTime), CDate(dalsatroResults.sFirstOutRangeDate & " " & dalsatroResults.sFirstOutRangeTime))
                    End If

                    lErrLine = 3320
                End If


#End Region

                lErrLine = 3330
            End With


            lErrLine = 3340

            ' The record is added only here or in the catch block, once per call. Index n in
            ' gl_ListDALSATROResults therefore matches test index n for every call that got past
            ' the lines before the Try.
            gl_ListDALSATROResults.Add(dalsatroResults)

            lErrLine = 3350
            Return True

        Catch ex As Exception
            lErrLine = 3370
            dbStdLog.Append("Error line: " & Err.Erl).AppendLine()
            lErrLine = 3380
            dbStdLog.Append("Test Temperatur:" & dalsatroResults.TestTemperatur).AppendLine()
            lErrLine = 3390
            dbStdLog.Append(ex.ToString).AppendLine()
            lErrLine = 3400
            clsLog.Eventlog(dbStdLog, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
            lErrLine = 3410
            ' Added in the failure path too, so every call leaves one entry in gl_ListDALSATROResults,
            ' possibly with only part of its fields filled. fkt_createResultOverviewDetail does
            ' not check the False return.
            gl_ListDALSATROResults.Add(dalsatroResults)
            lErrLine = 3420
            Return False
        End Try

    End Function

#Region "Calculations of Stabilisaiton Point"

    ''' <summary>
    ''' Creates Values for from all Values until a specific time "ds_lStabilisationPointTimeInSec"
    ''' !!! Does Not use Time-defined as relevat
    ''' </summary>
    ''' <param name="dy_ListMeasurementValueTestTemp"></param>
    ''' <param name="dy_iTestTemperaturIndex"></param>
    ''' <param name="lLastInRangeTimeInSec"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function fkt_GetStabilisationPoint(ByVal dy_ListMeasurementValueTestTemp As List(Of cls_ListMeasurementValues), ByVal dy_iTestTemperaturIndex As Integer, ByVal lLastInRangeTimeInSec As Integer) As cls_ListMeasurementValues

        ' Returns the sample at which the last channel became stable. For each channel that
        ' reaches the lower band limit, cls_data.ErsterWertImStabilisierungsBereichInSec gives its
        ' first stable sample, and the one with the greatest lTimeInSec across channels wins.
        ' Nothing means no channel stabilised or an error was logged. The list passed in is the
        ' trimmed list from fkt_CheckResultData.
        Dim dbStdLog As New StringBuilder
        dbStdLog.Append("mod_create3_ResultOverviewSheet.fkt_GetStabilisationPoint").AppendLine()


        Dim lErrLine As Integer = 10

        Try

            lErrLine = 20
            Dim dy_ListMeasurementValueChannel As New cls_ListMeasurementValues
            lErrLine = 30
            Dim dy_ListMeasurementValueChannelTempNew As New cls_ListMeasurementValues
            lErrLine = 40
            dy_ListMeasurementValueChannelTempNew = Nothing
            lErrLine = 50
            Dim dy_ListMeasurementValueChannelTempOldest As New cls_ListMeasurementValues
            lErrLine = 60
            dy_ListMeasurementValueChannelTempOldest = Nothing
            lErrLine = 70
            Dim dy_ListMeasurementValueChannelTempAllChannel As New List(Of cls_ListMeasurementValues)

            lErrLine = 80

            lErrLine = 90

            lErrLine = 100
            ' The band is recomputed from gl_ListTestTemperatur as the same TestTemp ± Uniformity
            ' used in fkt_CheckResultData.
            Dim dy_dValueMinimum As Double = gl_ListTestTemperatur.Item(dy_iTestTemperaturIndex).TestTemp - gl_ListTestTemperatur.Item(dy_iTestTemperaturIndex).Uniformity
            lErrLine = 110
            Dim dy_dValueMaximum As Double = gl_ListTestTemperatur.Item(dy_iTestTemperaturIndex).TestTemp + gl_ListTestTemperatur.Item(dy_iTestTemperaturIndex).Uniformity
            lErrLine = 120
            ' Kept as a Double and converted by CInt at the call, which rounds half to even, so a
            ' setting of 2.5 would become 2.
            Dim lMinimumNumberOfValuesInToleranceRange As Double = gl_iAnzahlMinimumWerteImToleranzbereich

            lErrLine = 130
            ' Dieser stabile Bereich muss für mindestens eine HV-Kurve erreicht werden!!
            For x = 0 To gl_sArrChannelList.Count - 1

                lErrLine = 140
                dy_ChannelNo = gl_sArrChannelList(x)

                lErrLine = 150
                dy_ListMeasurementValueChannelTempAllChannel = dy_ListMeasurementValueTestTemp.FindAll(Function(y) y.Channel = dy_ChannelNo)

                lErrLine = 160
                dy_ListMeasurementValueChannel = dy_ListMeasurementValueChannelTempAllChannel.Find(Function(y) y.ValueMin >= dy_dValueMinimum)

                lErrLine = 170
                If IsNothing(dy_ListMeasurementValueChannel) Then

                    lErrLine = 180
                    ' If this channel has no samples left in the trimmed list, FindAll returns an
                    ' empty list, Find returns Nothing and index 0 throws. The catch logs the
                    ' error and returns Nothing, which the caller treats as no stabilisation
                    ' point.
                    dy_ListAllChannelOut.Add(dy_ListMeasurementValueChannelTempAllChannel(0).Channel.ToString)

                    lErrLine = 190
                Else

                    lErrLine = 200
                    ' Searches from time 0 within the band and gl_dStabilisationTolerance and
                    ' requires the minimum number of values. Nothing means this channel never
                    ' stabilised, and it is skipped.
                    dy_ListMeasurementValueChannelTempNew = cls_data.ErsterWertImStabilisierungsBereichInSec(dy_ListMeasurementValueChannelTempAllChannel, _
                                                                                            0, dy_dValueMinimum, dy_dValueMaximum, _
                                                                                            gl_dStabilisationTolerance, CInt(lMinimumNumberOfValuesInToleranceRange))

                    lErrLine = 210

                    If Not IsNothing(dy_ListMeasurementValueChannelTempNew) Then

                        lErrLine = 220

                        ' The first stable channel seeds the comparison, and afterwards only a
                        ' strictly later time replaces it. Example: channel A is stable at 1200 s
                        ' and B at 1500 s, so B's sample is returned, the time by which every
                        ' stable channel had settled. dy_ListMeasurementValueChannelTempOldest
                        ' holds the latest time.
                        If IsNothing(dy_ListMeasurementValueChannelTempOldest) Then

                            lErrLine = 230
                            dy_ListMeasurementValueChannelTempOldest = dy_ListMeasurementValueChannelTempNew

                            lErrLine = 240
                        End If

                        lErrLine = 250

                        If dy_ListMeasurementValueChannelTempNew.lTimeInSec > dy_ListMeasurementValueChannelTempOldest.lTimeInSec Then

                            lErrLine = 260
                            dy_ListMeasurementValueChannelTempOldest = dy_ListMeasurementValueChannelTempNew

                            lErrLine = 270
                        End If
                    Else

                        lErrLine = 280

                    End If

                    lErrLine = 290

                End If

                lErrLine = 300

            Next

            lErrLine = 310

            Return dy_ListMeasurementValueChannelTempOldest

        Catch ex As Exception
            dbStdLog.Append("Error line: " & Err.Erl).AppendLine()
            dbStdLog.Append(ex.ToString).AppendLine()
            clsLog.Eventlog(dbStdLog, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
            lErrLine = 350
            Return Nothing
        End Try

    End Function

#End Region

#End Region


End Module
