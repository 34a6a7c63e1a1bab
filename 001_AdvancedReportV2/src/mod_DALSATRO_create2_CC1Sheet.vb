' Builds the correction-factor worksheet when CC1 use is enabled and a CC1 config file is set: it
' inserts a template page, writes a title block, then fills a table of set points for each
' channel. CC1 entries come from the yadvdata library for DSD/DSE and GSD/GSE data files, and
' otherwise from parsing the config file's "EH" lines; either way they end up in the shared
' gl_ListCC1Data list. The table takes channel order and names from gl_ListCorretionData, decimal
' places from gl_ListMeasurementValueAllData, and rows from gl_ListCC1Data. Every write is
' positioned relative to the active cell, so each Activate call decides where the following Offset
' writes land. Any exception is logged with the last progress marker and ends the routine.
Imports AdvancedReportV2.mod_globalvariable
Imports AdvancedReportV2.mod_main
Imports AdvancedReportV2.mod_FileFunction
Imports AdvancedReportV2.mod_const
Imports AdvancedReportV2.mod_msg
Imports AdvancedReportV2.mod_api
Imports AdvancedReportV2.mod_DALSATRO_globalvariable
Imports AdvancedReportV2.mod_DALSATRO_FunctionExcel
Imports AdvancedReportV2.mod_DALSATRO_FunctionShape

Imports yadvdata
Imports Excel = Microsoft.Office.Interop.Excel

Module mod_DALSATRO_create2_CC1Sheet

    ''' <summary>
    ''' Module-level counter used by the For loop over a channel's CC1 entries; because it lives in
    ''' the module, its last value persists between calls.
    ''' </summary>
    Dim x As Integer = 0
    ''' <summary>
    ''' All writes here go through ExcelApp's Cells and ActiveCell, so they land on whichever sheet
    ''' is active after sub_AddTemplatePage2 returns; ExcelWS is only passed on to the helper
    ''' routines.
    ''' </summary>
    Public Sub sub_createCC1(ByRef ExcelApp As Excel.Application, _
                             ByRef ExcelWBk As Excel.Workbook, _
                             ByRef ExcelWS As Excel.Worksheet)
        ' Progress marker, reassigned before each step; the Catch block logs its last value as
        ' "Error line" so a failure can be traced to a step. The numbers are labels only.
        Dim iOffsetX As Integer = 10

        Dim strActLogLine As New System.Text.StringBuilder

        Dim iOffsetY As Int16
        Dim iCountX As Int16
        Dim iCountY As Int16
        Dim iStartY As Integer

        Dim iDeltaX As Integer
        Dim iDeltaY As Integer

        Dim iColumnNo As Integer
        Dim iDecCount As Double = 1

        Dim iColumn_act As Integer
        Dim iRow_act As Integer

        Dim strcurrentKacelSheet As String
        Dim clsMeasuredValues As cls_ListMeasurementValues

        Dim arrReturnValues As List(Of cls_ListCC1Data)

        iOffsetX = 20
        strActLogLine.Append("mod_create2_CC1Sheet.sub_createCC1").AppendLine()

        iOffsetX = 30
        Try
            iOffsetX = 40
            With ExcelApp

                iOffsetX = 50

                iOffsetX = 60

                iOffsetX = 70

                iOffsetX = 80

                iOffsetX = 90

                iOffsetX = 100
                ' The whole sheet is skipped unless CC1 use is on and the config file path is
                ' non-empty; the config file name is also shown in the title block.
                If gl_bUsecc1 = True And gl_sCC1ConfigFile.Length > 0 Then
                    Dim iChannelNo As Integer
                    ' Template einfügen und vorbereiten
                    iOffsetX = 110
                    mod_DALSATRO_create1_1_FirstSheet.sub_AddTemplatePage2(ExcelApp, ExcelWBk, ExcelWS, "CORRECTIONFACTOR", "_Data", "TEST_DATA2")
                    iOffsetX = 120
                    ' Looks for the "advpagestart" marker on the template; if it is not found, the
                    ' layout starts at cell A1.
                    If Not fkt_excelchanneldef_DALSATRO(ExcelApp, ExcelWBk, ExcelWS, "advpagestart", iColumn_act, iRow_act, "advpagestart", True) Then
                        iOffsetX = 130
                        iColumn_act = 1
                        iOffsetX = 140
                        iRow_act = 1
                        iOffsetX = 150
                    End If

                    iOffsetX = 160
                    ' Cells takes the row first, so iColumn_act is the row and iRow_act the
                    ' column; the merge spans seven columns in that row, e.g. a start at row 2,
                    ' column 1 merges A2:G2.
                    .Cells(iColumn_act, iRow_act).Activate()
                    iOffsetX = 170
                    .Range(.Cells(iColumn_act, iRow_act), .Cells(iColumn_act, iRow_act + 6)).MergeCells = True
                    iOffsetX = 180
                    .ActiveCell().Offset(0, 0).Value = Translate("msg22", "")
                    iOffsetX = 190
                    .ActiveCell().Offset(0, 0).Font.Size = 14

                    iOffsetX = 200
                    ' Anchors five rows below the start so that Offset(-2) and Offset(-1) put the
                    ' caption at start+3 and the config file name at start+4.
                    .Cells(iColumn_act + 5, iRow_act).Activate()
                    iOffsetX = 210
                    .ActiveCell().Offset(-2, 0).Value = Translate("msg23", "")
                    iOffsetX = 220
                    .ActiveCell().Offset(-1, 0).Value = clsFU.GetFileNameOnly(gl_sCC1ConfigFile, True)
                    iOffsetX = 230
                    ' The table starts eight rows below the start; every Offset in the channel
                    ' loop is relative to this cell.
                    .Cells(iColumn_act + 8, iRow_act).Activate()

                    iOffsetX = 240
                    ' The upper-cased extension of the data file picks the CC1 source, so "dsd"
                    ' and "DSD" are treated alike.
                    strcurrentKacelSheet = clsFU.GetFileExtension(gl_sFilename).ToUpper

                    iOffsetX = 250
                    If strcurrentKacelSheet = "DSD" Or strcurrentKacelSheet = "DSE" Then
                        iOffsetX = 260
                        ' For DSD/DSE and GSD/GSE files, the library result replaces
                        ' gl_ListCC1Data and the config file is not read.
                        gl_ListCC1Data = yAdvData.cDXADVGetCC1Data(0, gl_sFilename, gl_sArrChannelList, Nothing, AppStatus.bDemoVersion)
                        iOffsetX = 270
                    ElseIf strcurrentKacelSheet = "GSD" Or strcurrentKacelSheet = "GSE" Then
                        iOffsetX = 280
                        gl_ListCC1Data = yAdvData.cGXGetCC1Data(0, gl_sFilename, gl_sArrChannelList, Nothing, AppStatus.bDemoVersion)
                        iOffsetX = 290
                    Else
                        iOffsetX = 300
                        Dim clscc1 As New cls_ListCC1Data
                        iOffsetX = 310
                        ' For other extensions the config file is read line by line; the Using
                        ' block disposes the reader even if parsing throws.
                        Using reader As New IO.StreamReader(gl_sCC1ConfigFile)
                        iOffsetX = 320
                        Dim strCurrentLine As String = ""

                        iOffsetX = 330
                        iOffsetX = 340
                        While Not reader.EndOfStream
                            iOffsetX = 350
                            strCurrentLine = reader.ReadLine()
                            iOffsetX = 360
                            ' Only lines beginning with "EH" are parsed; the length check keeps
                            ' Substring from failing on shorter lines.
                            If strCurrentLine.Length >= 2 AndAlso strCurrentLine.Substring(0, 2) = "EH" Then
                                iOffsetX = 370
                                ' Fields are 0 = "EH" plus the channel number, 1 = keyword, 2 =
                                ' set count, 3 = measured value, 4 = true value.
                                ' "EH3,SET,2,10.5,10.0" gives channel 3, set count 2, measured
                                ' 10.5 and true 10.0. A line with too few fields or non-numeric
                                ' values throws into the Catch, so the table is not written.
                                Dim strcc1line() As String = strCurrentLine.Split(",")

                                iOffsetX = 380
                                If strcc1line(1).ToUpper = "SET" Then
                                    iOffsetX = 390
                                    ' The channel text after "EH" is checked against
                                    ' gl_sArrChannelList before conversion, so it must match an
                                    ' entry exactly as written.
                                    If gl_sArrChannelList.Contains(strcc1line(0).Substring(2)) Then
                                        iOffsetX = 400
                                        clscc1 = New cls_ListCC1Data
                                        iOffsetX = 410
                                        clscc1.ChannelNo = CInt(strcc1line(0).Substring(2))
                                        iOffsetX = 420
                                        clscc1.SETCount = CInt(strcc1line(2))
                                        iOffsetX = 430
                                        clscc1.MeasuredValue = CDbl(strcc1line(3))
                                        iOffsetX = 440
                                        clscc1.TrueValue = CDbl(strcc1line(4))
                                        iOffsetX = 450
                                        ' Entries are appended to whatever gl_ListCC1Data already
                                        ' holds; the list is not cleared here.
                                        gl_ListCC1Data.Add(clscc1)
                                        iOffsetX = 460
                                    End If
                                    iOffsetX = 470
                                End If
                                iOffsetX = 480
                            End If
                            iOffsetX = 490
                        End While
                        reader.Close()
                        End Using
                        iOffsetX = 500
                    End If

                    iOffsetX = 510
                    ' Row and column offsets from the table anchor. iCountY grows by one for each
                    ' written row, and iCountX stays 0, so every block starts in the anchor
                    ' column.
                    iCountY = 0
                    iOffsetX = 520
                    iCountX = 0
                    iOffsetX = 530
                    iDeltaY = 0
                    iOffsetX = 540
                    clsMeasuredValues = New cls_ListMeasurementValues
                    iOffsetX = 550
                    ' Daten als Liste aufbauen

                    iOffsetX = 560
                    arrReturnValues = New List(Of cls_ListCC1Data)
                    iOffsetX = 570
                    ' Reads the first gl_iChannelCount items of gl_ListCorretionData by index, and
                    ' these set the order of the channel blocks.
                    For i As Integer = 0 To gl_iChannelCount - 1

                        iOffsetX = 580
                        iChannelNo = CInt(gl_ListCorretionData.Item(i).ChannelNo)

                        iOffsetX = 590
                        ' If no measurement entry has this channel, Find returns Nothing and
                        ' reading DecPoint throws into the Catch.
                        clsMeasuredValues = gl_ListMeasurementValueAllData.Find(Function(c) c.Channel = iChannelNo)

                        iOffsetX = 600
                        iDecCount = clsMeasuredValues.DecPoint
                        iOffsetX = 610
                        ' Each channel gets a header row: its name in the anchor column, followed
                        ' by five bold captions.
                        .ActiveCell.Offset(iCountY, iCountX).Value = gl_ListCorretionData.Item(i).ChannelName
                        iOffsetX = 620
                        .ActiveCell.Offset(iCountY, iCountX).Font.Bold = True
                        iOffsetX = 630
                        .ActiveCell.Offset(iCountY, iCountX + 1).Value = Translate("msgSetpointNumber", "")
                        iOffsetX = 640
                        .ActiveCell.Offset(iCountY, iCountX + 1).Font.Bold = True
                        iOffsetX = 650
                        .ActiveCell.Offset(iCountY, iCountX + 2).Value = Translate("msgMeasuredValue", "")
                        iOffsetX = 660
                        .ActiveCell.Offset(iCountY, iCountX + 2).Font.Bold = True
                        iOffsetX = 670
                        .ActiveCell.Offset(iCountY, iCountX + 3).Value = Translate("msgTrueValue", "")
                        iOffsetX = 680
                        .ActiveCell.Offset(iCountY, iCountX + 3).Font.Bold = True
                        iOffsetX = 690
                        .ActiveCell.Offset(iCountY, iCountX + 4).Value = Translate("msgError", "")
                        iOffsetX = 700
                        .ActiveCell.Offset(iCountY, iCountX + 4).Font.Bold = True

                        iOffsetX = 710
                        .ActiveCell.Offset(iCountY, iCountX + 5).Value = Translate("msgFactor", "")
                        iOffsetX = 720
                        .ActiveCell.Offset(iCountY, iCountX + 5).Font.Bold = True
                        iOffsetX = 730
                        iCountY += 1
                        iOffsetX = 740
                        iStartY = 0
                        iOffsetX = 750
                        arrReturnValues.Clear()
                        iOffsetX = 760
                        ' A channel's rows are all CC1 entries with its number, in list order. Two
                        ' channels with 3 and 0 entries use relative rows 0–3 and 4–5.
                        arrReturnValues = gl_ListCC1Data.FindAll(Function(c) c.ChannelNo = iChannelNo)

                        iOffsetX = 770
                        If arrReturnValues.Count > 0 Then
                            iOffsetX = 780
                            For x = 0 To arrReturnValues.Count - 1
                                iOffsetX = 790
                                .ActiveCell.Offset(iCountY, iCountX + 1).Value = arrReturnValues.Item(x).SETCount
                                iOffsetX = 800
                                ' The text format "@" is set before writing, so Excel keeps the
                                ' formatted string with the channel's decimal count as written.
                                .ActiveCell.Offset(iCountY, iCountX + 2).NumberFormat = "@"
                                iOffsetX = 810
                                .ActiveCell.Offset(iCountY, iCountX + 2).Value = clsConvertDALSATRO.SetCommaAndFormat(arrReturnValues.Item(x).MeasuredValue, iDecCount, 0)
                                iOffsetX = 820
                                .ActiveCell.Offset(iCountY, iCountX + 3).NumberFormat = "@"
                                iOffsetX = 830
                                .ActiveCell.Offset(iCountY, iCountX + 3).Value = clsConvertDALSATRO.SetCommaAndFormat(arrReturnValues.Item(x).TrueValue, iDecCount, 0)
                                iOffsetX = 840
                                ' Error is measured minus true, and the factor on the next line is
                                ' true minus measured. Both are computed from the text just
                                ' written, which Visual Basic converts back to numbers; measured
                                ' 10.5 and true 10.0 give 0.5 and -0.5.
                                .ActiveCell.Offset(iCountY, iCountX + 4).Value = .ActiveCell.Offset(iCountY, iCountX + 2).Value - .ActiveCell.Offset(iCountY, iCountX + 3).Value
                                iOffsetX = 850
                                .ActiveCell.Offset(iCountY, iCountX + 5).Value = .ActiveCell.Offset(iCountY, iCountX + 3).Value - .ActiveCell.Offset(iCountY, iCountX + 2).Value
                                iOffsetX = 860
                                iCountY += 1
                                iOffsetX = 870
                            Next
                            iOffsetX = 880
                        Else
                            iOffsetX = 890
                            ' A channel without entries still gets one message row, so the next
                            ' header does not directly follow this one.
                            .ActiveCell.Offset(iCountY, iCountX + 1).Value = Translate("msgNoCorrectionFactors", "No Correction Factors")
                            iOffsetX = 900
                            iCountY += 1
                            iOffsetX = 910
                        End If
                        iOffsetX = 920
                    Next

                    iOffsetX = 930
                    With .ActiveSheet.PageSetup
                        iOffsetX = 940
                        .Orientation = Excel.XlPageOrientation.xlLandscape
                        iOffsetX = 950
                    End With

                    iOffsetX = 960
                    ' The active cell is still the table anchor, so CurrentRegion covers the
                    ' contiguous table, and AutoFit sizes its columns.
                    .ActiveCell.CurrentRegion.Select()
                    iOffsetX = 970
                    .Selection.Columns.AutoFit()
                    iOffsetX = 980
                    sub_format(ExcelApp, ExcelWBk, ExcelWS)
                    iOffsetX = 990
                    ' Print title rows run from row 1 to the start row; a start in row 2 gives
                    ' "$1:$2".
                    Dim objPrintTitleRows As Object = "$" & 1 & ":$" & iColumn_act
                    iOffsetX = 1000
                    sub_printSheetsetup(ExcelApp, ExcelWBk, ExcelWS, objPrintTitleRows, False)
                    iOffsetX = 1010
                    ' Reactivates the start cell, so the sheet is left positioned at the title.
                    .Cells(iColumn_act, iRow_act).Activate()
                    iOffsetX = 1020
                End If
                iOffsetX = 1030
            End With
            '-------------------------------------------------------------------------------------------------------

            iOffsetX = 1040
        Catch ex As Exception

            ' Logs the last progress marker and the full exception text; the routine then returns
            ' without rethrowing.
            strActLogLine.Append("Error line: " & iOffsetX).AppendLine()
            iOffsetX = 1050

            iOffsetX = 1060
            strActLogLine.Append(ex.ToString()).AppendLine()

            iOffsetX = 1070
            clsLog.Eventlog(strActLogLine, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)

            iOffsetX = 1080

        End Try

    End Sub

End Module
