' Reads recorder files into one list of readings, splits that list into up to twelve lists by test
' temperature, and builds the report workbook and its file name from them. The functions share
' module globals from the imported modules. fkt_GetMeasurementDataIntoOneArray fills
' gl_ListMeasurementValueAllData and the start and end globals. fkt_SplitMeasurementdata clones
' that list into gl_ListMeasurementValueTestTemp1 to 12, and
' fkt_AddCorrectionFactor2Measurementdata can then shift the values of one such list.
' fkt_createreportprocedure charts those lists, so they must be filled before it runs. Each
' function catches its own exceptions, logs them under its own name and reports failure through
' its return value instead of throwing.
Imports System.Text
Imports Microsoft.Office.Interop
Imports yadvcore.mod_shared
Imports yadvcore
Imports excelapi.excelapi


Module mod_DALSATRO_Create0_Mainreport

#Region "Functions"
    ''' <summary>
    ''' Builds a file name from a template. "DALSATRO_$I2_$YYYY" gives "DALSATRO_", the text of the second
    ''' field, "_" and the four-digit year of the first recorder file.
    ''' </summary>
    Public Function fkt_FormatNameDALSATRO(ByVal sText As String, Optional bIsPath As Boolean = False) As String
        ' The log text starts with the function name so a logged error shows where it came from;
        ' every function in this module builds its log entry the same way.
        Dim sb As New StringBuilder()
        sb.Append("mod_Create0_Mainreport.fkt_FormatName").AppendLine()

        Try
            Dim iCountVariable As Integer
            Dim sArrStrings() As String
            Dim sReportName As String = ""
            Dim sDateTime As String = ""
            Dim dateDATA As Date
            ' A null template becomes "$O", so the name is the one GetFileNameOnly gives for the
            ' first recorder file.
            If IsNothing(sText) Then sText = "$O"
            ' Split drops each "$". Text before the first "$" is kept literally, and every later
            ' piece starts with a token name, e.g. "$I12" gives the pieces "" and "I12".
            sArrStrings = sText.Split("$"c)

            ' All date tokens use the TimeStart of the first recorder entry; an empty recorder
            ' list throws here and the name falls back to ti_O.
            dateDATA = gl_ListRecorderData(0).TimeStart

            sReportName = sArrStrings(0)

            'ersten Teil für Vergleich Messstellevariable prüfen
            For iCountVariable = 1 To UBound(sArrStrings)
                sDateTime = ""

                ' Putting the "$" back lets the token replacements below match. A piece that
                ' matches no token keeps its "$" in the text handed to CleanFilename.
                sArrStrings(iCountVariable) = "$" & sArrStrings(iCountVariable)
                sArrStrings(iCountVariable) = sArrStrings(iCountVariable).Replace("$O", clsFU.GetFileNameOnly(gl_ListRecorderData(0).FileName, False))
                ' String.Format receives the date text as its format string. That text has no
                ' placeholders, so the result is just the two digits from ToString and the "0#"
                ' argument is never used.
                sArrStrings(iCountVariable) = sArrStrings(iCountVariable).Replace("$DD", String.Format(dateDATA.ToString("dd"), "0#"))
                sArrStrings(iCountVariable) = sArrStrings(iCountVariable).Replace("$MM", String.Format(dateDATA.ToString("MM"), "0#"))
                ' "$YYYY" must be replaced before "$YY"; otherwise "$YYYY" would turn into the
                ' two-digit year followed by "YY".
                sArrStrings(iCountVariable) = sArrStrings(iCountVariable).Replace("$YYYY", String.Format(dateDATA.ToString("yyyy"), "000#"))
                sArrStrings(iCountVariable) = sArrStrings(iCountVariable).Replace("$YY", String.Format(dateDATA.ToString("yy"), "0#"))
                sArrStrings(iCountVariable) = sArrStrings(iCountVariable).Replace("$HH", String.Format(dateDATA.ToString("HH"), "0#"))
                ' String.Replace is case-sensitive, so "$MM" (month) and "$mm" (minutes) stay
                ' distinct tokens.
                sArrStrings(iCountVariable) = sArrStrings(iCountVariable).Replace("$mm", String.Format(dateDATA.ToString("mm"), "0#"))
                sArrStrings(iCountVariable) = sArrStrings(iCountVariable).Replace("$SS", String.Format(dateDATA.ToString("ss"), "0#"))

                ' The two-digit field tokens are replaced before "$I1" to "$I9". If "$I1" ran
                ' first, "$I12" would become the text of field 0 followed by "2". Every Replace
                ' reads its field even when the token is absent, so gl_ListFieldText needs at
                ' least 14 entries, or the name falls back to ti_O.
                sArrStrings(iCountVariable) = sArrStrings(iCountVariable).Replace("$I10", gl_ListFieldText(9).Text)
                sArrStrings(iCountVariable) = sArrStrings(iCountVariable).Replace("$I11", gl_ListFieldText(10).Text)
                sArrStrings(iCountVariable) = sArrStrings(iCountVariable).Replace("$I12", gl_ListFieldText(11).Text)
                sArrStrings(iCountVariable) = sArrStrings(iCountVariable).Replace("$I13", gl_ListFieldText(12).Text)
                sArrStrings(iCountVariable) = sArrStrings(iCountVariable).Replace("$I14", gl_ListFieldText(13).Text)
                sArrStrings(iCountVariable) = sArrStrings(iCountVariable).Replace("$I1", gl_ListFieldText(0).Text)
                sArrStrings(iCountVariable) = sArrStrings(iCountVariable).Replace("$I2", gl_ListFieldText(1).Text)
                sArrStrings(iCountVariable) = sArrStrings(iCountVariable).Replace("$I3", gl_ListFieldText(2).Text)
                sArrStrings(iCountVariable) = sArrStrings(iCountVariable).Replace("$I4", gl_ListFieldText(3).Text)
                sArrStrings(iCountVariable) = sArrStrings(iCountVariable).Replace("$I5", gl_ListFieldText(4).Text)
                sArrStrings(iCountVariable) = sArrStrings(iCountVariable).Replace("$I6", gl_ListFieldText(5).Text)
                sArrStrings(iCountVariable) = sArrStrings(iCountVariable).Replace("$I7", gl_ListFieldText(6).Text)
                sArrStrings(iCountVariable) = sArrStrings(iCountVariable).Replace("$I8", gl_ListFieldText(7).Text)
                sArrStrings(iCountVariable) = sArrStrings(iCountVariable).Replace("$I9", gl_ListFieldText(8).Text)

                ' Replaced pieces are appended in template order after the literal prefix.
                sReportName &= sArrStrings(iCountVariable)
            Next iCountVariable

            ' The assembled name passes through CleanFilename with "_" as replacement text, and
            ' bIsPath is passed through unchanged.
            fkt_FormatNameDALSATRO = clsFU.CleanFilename(sReportName, "_", bIsPath, False)

        Catch ex As Exception
            sb.Append("Error line: " & Err.Erl).AppendLine()
            sb.Append(ex.ToString).AppendLine()
            clsLog.Eventlog(sb, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
            ' Any failure, such as a missing recorder entry or too few field texts, yields ti_O
            ' instead of a partial name.
            fkt_FormatNameDALSATRO = ti_O
        End Try
    End Function

    ''' <summary>
    ''' Builds the report sheets in a fixed order: header, optional CC1, one chart sheet per test
    ''' temperature, then the overview. The steps read the per-temperature lists, which
    ''' fkt_SplitMeasurementdata must already have filled. Returns True only when every step
    ''' finished.
    ''' </summary>
    Public Function fkt_createreportprocedure(ByRef ExcelApp As Excel.Application, ByRef ExcelWBk As Excel.Workbook, ByRef ExcelWS As Excel.Worksheet) As Boolean
        Dim sb As New StringBuilder()
        sb.Append("mod_Create0_Mainreport.fkt_createreportprocedure").AppendLine()
        Try
            Dim x As Integer = 0

            ' The header sheet is created first, before any other sheet.
            sub_CreateReportHeaderSheet(ExcelApp, ExcelWBk, ExcelWS)

            ' CC1 is built only when the config file path is longer than one character. An empty
            ' path skips it, while a null path throws and makes the function return False.
            If gl_sCC1ConfigFile.Length > 1 Then
                sub_createCC1(ExcelApp, ExcelWBk, ExcelWS)
            End If


            ' ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ' create Chartsheets

            ShowStatus(Translate("CreateChartSheet", ""))
            ' Index x charts gl_ListMeasurementValueTestTemp(x+1). The Select only covers indexes
            ' 0 to 11, so a thirteenth or later test temperature gets no chart sheet.
            For x = 0 To gl_ListTestTemperatur.Count - 1
                Select Case x
                    Case 0 : fkt_CreateChart(ExcelApp, ExcelWBk, ExcelWS, gl_ListMeasurementValueTestTemp1, x)
                    Case 1 : fkt_CreateChart(ExcelApp, ExcelWBk, ExcelWS, gl_ListMeasurementValueTestTemp2, x)
                    Case 2 : fkt_CreateChart(ExcelApp, ExcelWBk, ExcelWS, gl_ListMeasurementValueTestTemp3, x)
                    Case 3 : fkt_CreateChart(ExcelApp, ExcelWBk, ExcelWS, gl_ListMeasurementValueTestTemp4, x)
                    Case 4 : fkt_CreateChart(ExcelApp, ExcelWBk, ExcelWS, gl_ListMeasurementValueTestTemp5, x)
                    Case 5 : fkt_CreateChart(ExcelApp, ExcelWBk, ExcelWS, gl_ListMeasurementValueTestTemp6, x)
                    Case 6 : fkt_CreateChart(ExcelApp, ExcelWBk, ExcelWS, gl_ListMeasurementValueTestTemp7, x)
                    Case 7 : fkt_CreateChart(ExcelApp, ExcelWBk, ExcelWS, gl_ListMeasurementValueTestTemp8, x)
                    Case 8 : fkt_CreateChart(ExcelApp, ExcelWBk, ExcelWS, gl_ListMeasurementValueTestTemp9, x)
                    Case 9 : fkt_CreateChart(ExcelApp, ExcelWBk, ExcelWS, gl_ListMeasurementValueTestTemp10, x)
                    Case 10 : fkt_CreateChart(ExcelApp, ExcelWBk, ExcelWS, gl_ListMeasurementValueTestTemp11, x)
                    Case 11 : fkt_CreateChart(ExcelApp, ExcelWBk, ExcelWS, gl_ListMeasurementValueTestTemp12, x)
                End Select
            Next
            ' The overview chart after this takes gl_iTestCount and the TestTemp of the first test
            ' temperature, so an empty temperature list throws there and the function returns
            ' False.
            ShowStatus(Translate("CreateChartSheet", ""))

            ' ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ' create overview sheet


            sub_CreateOverviewChart(ExcelApp, ExcelWBk, ExcelWS, gl_iTestCount, gl_ListTestTemperatur(0).TestTemp)

            ' ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

            Return True


        Catch ex As Exception
            sb.Append("Error line: " & Err.Erl).AppendLine()
            sb.Append(ex.ToString).AppendLine()
            clsLog.Eventlog(sb, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
            ' When a step fails, the later steps are skipped and the caller only sees False; the
            ' details are in the log.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads every recorder file into gl_ListMeasurementValueAllData, then sets the start and end
    ''' date and time globals, the value count and gl_sFilename from it. Returns False when reading
    ''' fails or no readings were collected.
    ''' </summary>
    Public Function fkt_GetMeasurementDataIntoOneArray() As Boolean
        Dim sb As New StringBuilder()
        sb.Append("mod_Create0_Mainreport.fkt_GetMeasurementDataIntoOneArray").AppendLine()
        Try
            Dim iCountFile As Integer = 0
            Dim lNumMeasDat As Long

            ' Clearing first keeps repeated calls from piling readings on top of an earlier run.
            gl_ListMeasurementValueAllData.Clear()

            If gl_ListRecorderData.Count > 0 Then
                For iCountFile = 0 To gl_ListRecorderData.Count - 1
                    ' The list is emptied before the reader call. An extension matching no case
                    ' then leaves it empty, and that file adds nothing to the combined list. The
                    ' previous file's readings were already copied by AddRange, so clearing does
                    ' not touch them.
                    gl_ListMeasurementValueFile.Clear()

                    ' The extension is upper-cased, so letter case does not matter. Each extension
                    ' group goes to its own yAdvData reader, and all readers get the same date and
                    ' time arrays and gl_sArrChannelList.
                    Select Case UCase(clsFU.GetFileExtension(gl_ListRecorderData(iCountFile).FileNamePath))
                        Case "DEV", "DDS"
                            gl_ListMeasurementValueFile = mod_globalvariable.yAdvData.cDXGetMeasDataEx(lNumMeasDat, gl_ListRecorderData(iCountFile).FileNamePath, dy_messdatearray, dy_messtimearray, dy_messtimearrayeasy, dy_messtimearraymsec, gl_sArrChannelList, Nothing, False) '08.09.10
                        Case "DSE", "DSD", "DAE", "DAD"
                            gl_ListMeasurementValueFile = mod_globalvariable.yAdvData.cDXADVGetMeasDataEx(lNumMeasDat, gl_ListRecorderData(iCountFile).FileNamePath, dy_messdatearray, dy_messtimearray, dy_messtimearrayeasy, dy_messtimearraymsec, gl_sArrChannelList, Nothing, False) '08.09.10
                        Case "DBD", "DBE"
                            gl_ListMeasurementValueFile = mod_globalvariable.yAdvData.cDXPGetMeasDataEx(lNumMeasDat, gl_ListRecorderData(iCountFile).FileNamePath, dy_messdatearray, dy_messtimearray, dy_messtimearrayeasy, dy_messtimearraymsec, gl_sArrChannelList, Nothing, False) '08.09.10
                        Case "MXD", "MXS"
                            gl_ListMeasurementValueFile = mod_globalvariable.yAdvData.cMXGetMeasDataEx(lNumMeasDat, gl_ListRecorderData(iCountFile).FileNamePath, dy_messdatearray, dy_messtimearray, dy_messtimearrayeasy, dy_messtimearraymsec, gl_sArrChannelList, Nothing, False) '08.09.10
                        Case "CEV", "CDS"
                            gl_ListMeasurementValueFile = mod_globalvariable.yAdvData.cCXGetMeasDataEx(lNumMeasDat, gl_ListRecorderData(iCountFile).FileNamePath, dy_messdatearray, dy_messtimearray, dy_messtimearrayeasy, dy_messtimearraymsec, gl_sArrChannelList, Nothing, False) '08.09.10
                        Case "GEV", "GDS", "GSE", "GSD"
                            gl_ListMeasurementValueFile = mod_globalvariable.yAdvData.cGXGetMeasDataEx(lNumMeasDat, gl_ListRecorderData(iCountFile).FileNamePath, dy_messdatearray, dy_messtimearray, dy_messtimearrayeasy, dy_messtimearraymsec, gl_sArrChannelList, Nothing, False) '08.09.10
                        Case Else
                            'fehler
                    End Select
                    ' Files are appended in recorder list order without sorting, so the combined
                    ' list is chronological only if the files are listed that way.
                    gl_ListMeasurementValueAllData.AddRange(gl_ListMeasurementValueFile)
                Next
            End If

            ' Start and end come from the first and last entries in list order, not from the
            ' smallest and largest time. No readings at all makes the index throw, and the
            ' function returns False.
            gl_sStartDate = gl_ListMeasurementValueAllData(0).sDate
            gl_sStartTime = gl_ListMeasurementValueAllData(0).sTimeEasy
            gl_lStartTimeInSec = gl_ListMeasurementValueAllData(0).lTimeInSec
            gl_iValueCount = gl_ListMeasurementValueAllData.Count
            gl_sEndDate = gl_ListMeasurementValueAllData(gl_iValueCount - 1).sDate
            gl_sEndTime = gl_ListMeasurementValueAllData(gl_iValueCount - 1).sTimeEasy
            gl_lEndTimeInSec = gl_ListMeasurementValueAllData(gl_iValueCount - 1).lTimeInSec
            ' The first recorder file's path stands for the whole data set.
            gl_sFilename = gl_ListRecorderData(0).FileNamePath


            Return True

        Catch ex As Exception
            sb.Append("Error line: " & Err.Erl).AppendLine()
            sb.Append(ex.ToString).AppendLine()
            clsLog.Eventlog(sb, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Scans a copy of the combined readings from the highest test temperature index down to 0,
    ''' looking for the first and last readings inside each window. It trims that copy as it goes
    ''' and returns True unless an exception occurs.
    ''' </summary>
    Public Function fkt_FindMeasurementTemps() As Boolean
        Dim sb As New StringBuilder()
        sb.Append("mod_Create0_Mainreport.fkt_FindMeasurementTemps").AppendLine()

        Try
            Dim dblTempMin As Double
            Dim dblTempMax As Double

            Dim iCountTestTemp As Integer = 0
            Dim MEasurementTimeEndItem As yadvdata.cls_ListMeasurementValues
            ' Working on a clone leaves gl_ListMeasurementValueAllData unchanged while readings
            ' are removed below.
            Dim ListMeasurementValueTemp As New List(Of yadvdata.cls_ListMeasurementValues)(Global.yadvdata.cls_data.CloneMeasurementValues(gl_ListMeasurementValueAllData))
            Dim iTestTemp As Integer

            ' Index i uses the window of entry i-1. Index 0 gets a window of 0 to 0.
            For iCountTestTemp = gl_ListTestTemperatur.Count - 1 To 0 Step -1

                If iCountTestTemp = 0 Then
                    iTestTemp = 0
                    dblTempMin = 0
                    dblTempMax = 0
                Else
                    iTestTemp = CInt(gl_ListTestTemperatur(iCountTestTemp - 1).TestTemp)
                    dblTempMin = gl_ListTestTemperatur(iCountTestTemp - 1).TestTemp - gl_ListTestTemperatur(iCountTestTemp - 1).Uniformity
                    dblTempMax = gl_ListTestTemperatur(iCountTestTemp - 1).TestTemp + gl_ListTestTemperatur(iCountTestTemp - 1).Uniformity
                End If

                ' Both bounds are exclusive. With TestTemp 85 and Uniformity 2 the window is 83 <
                ' ValueMin < 87, so readings of exactly 83 or 87 do not count. Find and FindLast
                ' use the same predicate, so a found end item always has a found start item.
                Dim MEasurementTimeStartItem As yadvdata.cls_ListMeasurementValues = ListMeasurementValueTemp.Find(Function(y) y.ValueMin > dblTempMin And y.ValueMin < dblTempMax)
                MEasurementTimeEndItem = ListMeasurementValueTemp.FindLast(Function(y) y.ValueMin > dblTempMin And y.ValueMin < dblTempMax)


                ' No value lies strictly between 0 and 0, so index 0 never gets past this check.
                If Not IsNothing(MEasurementTimeEndItem) Then

                    Select Case iCountTestTemp

                        Case 0
                            If MEasurementTimeEndItem.lTimeInSec - MEasurementTimeStartItem.lTimeInSec < gl_iInterval Then
                            Else
                            End If

                        Case 1
                            If MEasurementTimeEndItem.lTimeInSec - MEasurementTimeStartItem.lTimeInSec < gl_iInterval Then
                            Else
                            End If
                            ' Removing the end reading and all later ones limits the lower indexes
                            ' to earlier readings.
                            ListMeasurementValueTemp.RemoveAll(Function(c) c.lTimeInSec >= MEasurementTimeEndItem.lTimeInSec)

                        Case 2
                            ListMeasurementValueTemp.RemoveAll(Function(c) c.lTimeInSec >= MEasurementTimeEndItem.lTimeInSec)
                        Case 3
                            ListMeasurementValueTemp.RemoveAll(Function(c) c.lTimeInSec >= MEasurementTimeEndItem.lTimeInSec)
                        Case 4
                            ListMeasurementValueTemp.RemoveAll(Function(c) c.lTimeInSec >= MEasurementTimeEndItem.lTimeInSec)
                        Case 5
                            ListMeasurementValueTemp.RemoveAll(Function(c) c.lTimeInSec >= MEasurementTimeEndItem.lTimeInSec)

                        Case 6
                            ListMeasurementValueTemp.RemoveAll(Function(c) c.lTimeInSec >= MEasurementTimeEndItem.lTimeInSec)
                        Case 7
                            ListMeasurementValueTemp.RemoveAll(Function(c) c.lTimeInSec >= MEasurementTimeEndItem.lTimeInSec)
                        Case 8
                            ListMeasurementValueTemp.RemoveAll(Function(c) c.lTimeInSec >= MEasurementTimeEndItem.lTimeInSec)
                        Case 9
                            ListMeasurementValueTemp.RemoveAll(Function(c) c.lTimeInSec >= MEasurementTimeEndItem.lTimeInSec)
                        Case 10
                            ListMeasurementValueTemp.RemoveAll(Function(c) c.lTimeInSec >= MEasurementTimeEndItem.lTimeInSec)
                        Case 11
                            ListMeasurementValueTemp.RemoveAll(Function(c) c.lTimeInSec >= MEasurementTimeEndItem.lTimeInSec)
                    End Select
                End If

            Next iCountTestTemp
            Return True
        Catch ex As Exception
            sb.Append("Error line: " & Err.Erl).AppendLine()
            sb.Append(ex.ToString).AppendLine()
            clsLog.Eventlog(sb, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Cuts a clone of the combined readings into gl_ListMeasurementValueTestTemp1 to 12, working
    ''' from the highest test temperature index down. Each level takes the tail of what remains from
    ''' its cut point, and index 0 keeps the rest. For two entries, 25 ±2 and 85 ±3, the cut is the
    ''' last reading under 27 before the last reading within 82 to 88. List 2 gets the readings from
    ''' that cut on, and list 1 gets everything earlier.
    ''' </summary>
    Public Function fkt_SplitMeasurementdata() As Boolean
        Dim iCountTestTemp As Integer
        Dim iTestTemp As Integer
10:
        Dim sb As New StringBuilder()

20:
        sb.Append("mod_Create0_Mainreport.fkt_SplitMeasurementdata").AppendLine()

30:
        iCountTestTemp = 0

40:

        Try
            Dim dblTempMin As Double, dblTempMax As Double

50:
60:
70:
80:
90:
            Dim MeasurementTimeEndItem As yadvdata.cls_ListMeasurementValues
            ' The clone shrinks as each level removes its readings; the global combined list is
            ' not changed.
            Dim ListMeasurementValueTemp As New List(Of yadvdata.cls_ListMeasurementValues)(Global.yadvdata.cls_data.CloneMeasurementValues(gl_ListMeasurementValueAllData))

100:

            ' Going top-down lets each level take the latest readings first, so a lower level
            ' never gets readings already given to a higher one.
            For iCountTestTemp = gl_ListTestTemperatur.Count - 1 To 0 Step -1

110:
                ' By default, index i uses the window of entry i-1, and index 0 uses 0 for both
                ' bounds.
                If iCountTestTemp = 0 Then
120:
                    iTestTemp = 0
130:
                    dblTempMin = 0
140:
                    dblTempMax = 0

150:
                Else
160:
                    iTestTemp = CInt(gl_ListTestTemperatur(iCountTestTemp - 1).TestTemp)
170:
                    dblTempMin = (gl_ListTestTemperatur(iCountTestTemp - 1).TestTemp - gl_ListTestTemperatur(iCountTestTemp - 1).Uniformity)
180:
                    dblTempMax = (gl_ListTestTemperatur(iCountTestTemp - 1).TestTemp + gl_ListTestTemperatur(iCountTestTemp - 1).Uniformity)
190:
                End If

200:
                ' Only the highest index uses its own entry's window, and it uses inclusive
                ' bounds.
                If iCountTestTemp = gl_ListTestTemperatur.Count - 1 Then
210:
                    dblTempMin = (gl_ListTestTemperatur(iCountTestTemp).TestTemp - gl_ListTestTemperatur(iCountTestTemp).Uniformity)
220:
                    dblTempMax = (gl_ListTestTemperatur(iCountTestTemp).TestTemp + gl_ListTestTemperatur(iCountTestTemp).Uniformity)
230:
                    MeasurementTimeEndItem = ListMeasurementValueTemp.FindLast(Function(y) y.ValueMin >= dblTempMin And y.ValueMin <= dblTempMax)
240:
                    If IsNothing(MeasurementTimeEndItem) Then
250:
                        ' If no reading ever falls inside the top window, the cut is the last
                        ' reading below that window's upper bound.
                        MeasurementTimeEndItem = ListMeasurementValueTemp.FindLast(Function(y) y.ValueMin < dblTempMax)
260:
                    Else 'herausfinden, wann die Temp zuletzt erreicht wurde?
270:
                        If iCountTestTemp = 0 Then
280:
                            dblTempMin = 0
290:
                            dblTempMax = 0
300:
                        Else
310:
                            dblTempMin = (gl_ListTestTemperatur(iCountTestTemp - 1).TestTemp - gl_ListTestTemperatur(iCountTestTemp - 1).Uniformity)
320:
                            dblTempMax = (gl_ListTestTemperatur(iCountTestTemp - 1).TestTemp + gl_ListTestTemperatur(iCountTestTemp - 1).Uniformity)
330:
                        End If
340:
                        ' Otherwise the window switches to the next lower entry. The cut is the
                        ' last reading below that entry's upper bound and earlier than the last
                        ' in-window reading, which marks where the approach to the top temperature
                        ' started.
                        MeasurementTimeEndItem = ListMeasurementValueTemp.FindLast(Function(y) y.ValueMin < dblTempMax And y.lTimeInSec < MeasurementTimeEndItem.lTimeInSec)
350:
                    End If
360:
                Else
370:
                    ' Below the top, the cut is the last remaining reading below the upper bound
                    ' of entry i-1. For index 0 this looks for readings below 0, but index 0 is
                    ' handled below whether or not one is found.
                    MeasurementTimeEndItem = ListMeasurementValueTemp.FindLast(Function(y) y.ValueMin < dblTempMax)
380:
                End If


390:
                ' If no end reading is found for an index above 0, its list is cleared and left
                ' empty, and nothing is removed, so those
                ' readings pass down to the next lower level.
                If Not IsNothing(MeasurementTimeEndItem) Or iCountTestTemp = 0 Then

400:
                    ' Index 0 always runs and takes every reading still left, so no reading is
                    ' lost from the clone.
                    Select Case iCountTestTemp

                        Case 0
410:

                            ' Case 0 clears and refills the same list object. The other cases
                            ' clear their old list and then point the variable at a new list from
                            ' FindAll, so code still holding the old list sees it emptied.
                            gl_ListMeasurementValueTestTemp1.Clear()
420:
                            gl_ListMeasurementValueTestTemp1.AddRange(ListMeasurementValueTemp)
430:
                        Case 1
                            ' 1 , da 0 Listmember schon gefüllt
440:
                            gl_ListMeasurementValueTestTemp2.Clear()
450:
                            ' When times are whole seconds, "> end - 1" selects the same readings
                            ' as ">= end", so the cut reading starts this list.
                            gl_ListMeasurementValueTestTemp2 = ListMeasurementValueTemp.FindAll(Function(c) c.lTimeInSec > MeasurementTimeEndItem.lTimeInSec - 1)
460:

                            ' The same predicate removes exactly the readings just copied, so each
                            ' reading ends up in one list only.
                            ListMeasurementValueTemp.RemoveAll(Function(c) c.lTimeInSec > MeasurementTimeEndItem.lTimeInSec - 1)


470:
                        Case 2
480:
                            gl_ListMeasurementValueTestTemp3.Clear()
490:
                            gl_ListMeasurementValueTestTemp3 = ListMeasurementValueTemp.FindAll(Function(c) c.lTimeInSec > MeasurementTimeEndItem.lTimeInSec - 1)
500:
                            ListMeasurementValueTemp.RemoveAll(Function(c) c.lTimeInSec > MeasurementTimeEndItem.lTimeInSec - 1)
510:
                        Case 3
520:
                            gl_ListMeasurementValueTestTemp4.Clear()
530:
                            gl_ListMeasurementValueTestTemp4 = ListMeasurementValueTemp.FindAll(Function(c) c.lTimeInSec > MeasurementTimeEndItem.lTimeInSec - 1)
540:
                            ListMeasurementValueTemp.RemoveAll(Function(c) c.lTimeInSec > MeasurementTimeEndItem.lTimeInSec - 1)
550:
                        Case 4
560:
                            gl_ListMeasurementValueTestTemp5.Clear()
570:
                            gl_ListMeasurementValueTestTemp5 = ListMeasurementValueTemp.FindAll(Function(c) c.lTimeInSec > MeasurementTimeEndItem.lTimeInSec - 1)
580:
                            ListMeasurementValueTemp.RemoveAll(Function(c) c.lTimeInSec > MeasurementTimeEndItem.lTimeInSec - 1)
590:
                        Case 5
600:
                            gl_ListMeasurementValueTestTemp6.Clear()
610:
                            gl_ListMeasurementValueTestTemp6 = ListMeasurementValueTemp.FindAll(Function(c) c.lTimeInSec > MeasurementTimeEndItem.lTimeInSec - 1)
620:
                            ListMeasurementValueTemp.RemoveAll(Function(c) c.lTimeInSec > MeasurementTimeEndItem.lTimeInSec - 1)
630:
                        Case 6
640:
                            gl_ListMeasurementValueTestTemp7.Clear()
650:
                            ' Unlike the other cases, this predicate also takes a reading exactly
                            ' one second before the cut. The removal uses the same predicate, so
                            ' copy and removal still match.
                            gl_ListMeasurementValueTestTemp7 = ListMeasurementValueTemp.FindAll(Function(c) c.lTimeInSec >= (MeasurementTimeEndItem.lTimeInSec - 1))
660:
                            ListMeasurementValueTemp.RemoveAll(Function(c) c.lTimeInSec >= (MeasurementTimeEndItem.lTimeInSec - 1))
670:
                        Case 7
680:
                            gl_ListMeasurementValueTestTemp8.Clear()
690:
                            gl_ListMeasurementValueTestTemp8 = ListMeasurementValueTemp.FindAll(Function(c) c.lTimeInSec > MeasurementTimeEndItem.lTimeInSec - 1)
700:
                            ListMeasurementValueTemp.RemoveAll(Function(c) c.lTimeInSec > MeasurementTimeEndItem.lTimeInSec - 1)
710:
                        Case 8
720:
                            gl_ListMeasurementValueTestTemp9.Clear()
730:
                            gl_ListMeasurementValueTestTemp9 = ListMeasurementValueTemp.FindAll(Function(c) c.lTimeInSec > MeasurementTimeEndItem.lTimeInSec - 1)
740:
                            ListMeasurementValueTemp.RemoveAll(Function(c) c.lTimeInSec > MeasurementTimeEndItem.lTimeInSec - 1)
750:
                        Case 9
760:
                            gl_ListMeasurementValueTestTemp10.Clear()
770:
                            gl_ListMeasurementValueTestTemp10 = ListMeasurementValueTemp.FindAll(Function(c) c.lTimeInSec > MeasurementTimeEndItem.lTimeInSec - 1)
780:
                            ListMeasurementValueTemp.RemoveAll(Function(c) c.lTimeInSec > MeasurementTimeEndItem.lTimeInSec - 1)
790:
                        Case 10
800:
                            gl_ListMeasurementValueTestTemp11.Clear()
810:
                            gl_ListMeasurementValueTestTemp11 = ListMeasurementValueTemp.FindAll(Function(c) c.lTimeInSec > MeasurementTimeEndItem.lTimeInSec - 1)
820:
                            ListMeasurementValueTemp.RemoveAll(Function(c) c.lTimeInSec > MeasurementTimeEndItem.lTimeInSec - 1)
830:
                        Case 11
840:
                            gl_ListMeasurementValueTestTemp12.Clear()
850:
                            gl_ListMeasurementValueTestTemp12 = ListMeasurementValueTemp.FindAll(Function(c) c.lTimeInSec > MeasurementTimeEndItem.lTimeInSec - 1)
860:
                            ListMeasurementValueTemp.RemoveAll(Function(c) c.lTimeInSec > MeasurementTimeEndItem.lTimeInSec - 1)
870:
                    End Select
                Else
                    Select Case iCountTestTemp
                        Case 1 : gl_ListMeasurementValueTestTemp2.Clear()
                        Case 2 : gl_ListMeasurementValueTestTemp3.Clear()
                        Case 3 : gl_ListMeasurementValueTestTemp4.Clear()
                        Case 4 : gl_ListMeasurementValueTestTemp5.Clear()
                        Case 5 : gl_ListMeasurementValueTestTemp6.Clear()
                        Case 6 : gl_ListMeasurementValueTestTemp7.Clear()
                        Case 7 : gl_ListMeasurementValueTestTemp8.Clear()
                        Case 8 : gl_ListMeasurementValueTestTemp9.Clear()
                        Case 9 : gl_ListMeasurementValueTestTemp10.Clear()
                        Case 10 : gl_ListMeasurementValueTestTemp11.Clear()
                        Case 11 : gl_ListMeasurementValueTestTemp12.Clear()
                    End Select
880:
                End If
890:
            Next iCountTestTemp
900:
            ' True means every level was processed; lists with no cut were emptied rather than
            ' left with older contents.
            Return True
        Catch ex As Exception
920:
            sb.Append("Error line: " & Err.Erl).AppendLine()
930:
            sb.Append(ex.ToString).AppendLine()
940:
            clsLog.Eventlog(sb, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
950:
            ' On failure, lists already reassigned keep their new contents and the rest keep
            ' whatever they held before.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Adds to each reading's ValueMin the correction for its channel at the given test
    ''' temperature, changing the passed list in place. Calling it twice on the same list adds the
    ''' correction twice.
    ''' </summary>
    Public Function fkt_AddCorrectionFactor2Measurementdata(ByRef dy_ListMeasurementValueTestTemp As List(Of yadvdata.cls_ListMeasurementValues), ByRef dy_iTestTemperatur As Integer) As Boolean
        Dim CorrectionItem As CorretionData
        Dim iCountMeasurementItem As Integer
10:
        Dim sb As New StringBuilder()

20:
        sb.Append("mod_Create0_Mainreport.fkt_AddCorrectionFactor2Measurementdata").AppendLine()


750:
30:
40:
50:
        Try


60:


            ' An empty list passes straight through, and the function returns True.
            For iCountMeasurementItem = 0 To dy_ListMeasurementValueTestTemp.Count - 1
70:
                Dim MeasurementItem As yadvdata.cls_ListMeasurementValues = dy_ListMeasurementValueTestTemp(iCountMeasurementItem)

830:
                ' The channel is matched on ChannelIndex; ChannelCountNo then picks the row of
                ' gl_ArrayCorretionData.
                CorrectionItem = gl_ListCorretionData.Find(Function(y) y.ChannelIndex = MeasurementItem.ChannelIndex)
80:
                ' dy_iTestTemperatur is the column of the correction array. For example, ValueMin
                ' 84.6 with a correction of 0.4 becomes 85.0.
                MeasurementItem.ValueMin = MeasurementItem.ValueMin + gl_ArrayCorretionData(CorrectionItem.ChannelCountNo, dy_iTestTemperatur)
90:
                ' Writing the item back stores the change in the list whether the element type is
                ' a class or a structure.
                dy_ListMeasurementValueTestTemp(iCountMeasurementItem) = MeasurementItem
100:
            Next
110:
            Return True
        Catch ex As Exception
130:
            sb.Append("Error line: " & Err.Erl).AppendLine()
140:
            ' The log records the position reached and the list size, to show which reading was
            ' being corrected.
            sb.Append("x: " & iCountMeasurementItem.ToString & "/" & dy_ListMeasurementValueTestTemp.Count.ToString).AppendLine()
150:
            sb.Append("gl_ListMeasurementValueTestTemp1(x) " & dy_ListMeasurementValueTestTemp(iCountMeasurementItem).ValueMin.ToString).AppendLine()
160:
            sb.Append(ex.ToString).AppendLine()
170:
            clsLog.Eventlog(sb, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
180:
            Return False
        End Try
    End Function

#End Region

End Module
