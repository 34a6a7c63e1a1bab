' Converts one recorder data file into an open Excel template through NetOffice. The file is read
' through the yAdvData reader by a numeric handle, and each value goes to the template cell tagged
' with a name such as "filename" or "ch3data". The main conversion resets the module fields, opens
' the file, reads the header into those fields, then writes header, batch, channel and measurement
' values, and finally hands alarms and events to the shared alarm/event writer. A lighter variant
' writes only the header, alarms and events. Both open the handle before any reader call, close it
' and reset it to zero on every exit, and save the workbook unless the print-only option is set;
' because the fields are module-wide, two conversions running at once would overwrite each other's
' values.
Imports Microsoft.Office.Interop
Imports AdvancedReportV2.mod_main
Imports AdvancedReportV2.mod_globalvariable
Imports AdvancedReportV2.mod_convert_main
Imports AdvancedReportV2.mod_function
Imports AdvancedReportV2.mod_translate
Imports AdvancedReportV2.mod_convert
Imports AdvancedReportV2.mod_convertexcel
Imports AdvancedReportV2.mod_convertexcelmain
Imports AdvancedReportV2.mod_convertexcelmainNetOffice
Imports AdvancedReportV2.cls_Nlog

''' <summary>
''' Every field below lives at module level and is shared by all functions here, so a call sees
''' whatever the previous call left unless it resets it first.
''' </summary>
Module mod_convertexceltemplateDX_NetOffice
    ''' <summary>
    ''' Result code shared by both conversion functions: each resets it to 0 at its start, and it
    ''' becomes 1 only when a CRC error stops a non-manual conversion.
    ''' </summary>
    Private dy_iReturnValue As Integer
    ''' <summary>
    ''' CRC result written by cDXGetInfo; any value above 0 either rejects the file or, in manual
    ''' mode, adds a damage marker to the file message.
    ''' </summary>
    Dim lCRCStatus As Integer
    ''' <summary>
    ''' The header strings and numbers from here on are output arguments of cDXGetInfo, and
    ''' sub_ClearValues empties them before each read.
    ''' </summary>
    Dim sFileType As String
    Dim sDeviceType As String
    Dim sSerialNo As String
    Dim sFileMessage As String
    ''' <summary>
    ''' Measured, math and external channel counts; their sum is the channel total that sizes every
    ''' per-channel array and bounds the channel loops, for example 10 + 4 + 0 gives channel slots 1
    ''' to 14.
    ''' </summary>
    Dim lMeasChannelCount As Integer
    Dim lMathChannelCount As Integer
    Dim lExtChannelCount As Integer
    ''' <summary>
    ''' Sample count from the header, written to the "validdatacount" cell and used to size the
    ''' measurement date/time arrays.
    ''' </summary>
    Dim lValidDataCount As Integer
    Dim sStartTime As String
    Dim sEndTime As String
    Dim sSampleRate As String
    Dim sTimeCorrect As String
    Dim sTriggerDateTime As String
    Dim sTriggerDate As String
    Dim sTriggerTime As String
    Dim lTriggerNo As Integer
    Dim lUserInfo As Integer
    Dim sStartUser As String
    Dim sStopUser As String

    ''' <summary>
    ''' Recording start/stop users and the start and division conditions, copied unchanged into
    ''' their own header tags.
    ''' </summary>
    Dim sStartedBy As String
    Dim sStoppedBy As String
    Dim sStartingCond As String
    Dim sDividingCond As String
    Dim lGroupNum As Integer
    Dim lChInGrpNum As Integer
    Dim sGroupName As String
    ''' <summary>
    ''' Alarm and event counts, handed to the alarm/event writer, where a count of 0 skips that
    ''' section.
    ''' </summary>
    Dim lAlarmNum As Integer
    Dim lEventNum As Integer
    Dim lBlockNum As Integer
    Dim lAlarmON As Integer
    Dim lAlarmLevels As Integer
    ''' <summary>
    ''' Nonzero when the header reports batch data; only then are the batch cells written.
    ''' </summary>
    Dim lBatchFlag As Integer
    ''' <summary>
    ''' Batch strings, written only when lBatchFlag is nonzero.
    ''' </summary>
    Dim sBatchApplication As String
    Dim sBatchSupervisor As String
    Dim sBatchManager As String
    Dim sBatchName As String
    Dim lBatchNo As Integer
    Dim sBatchCommentUser As String
    Dim sBatchCommentTime As String
    Dim sBatchComment1 As String
    Dim sBatchComment2 As String
    Dim sBatchComment3 As String
    Dim sBatchText1 As String
    Dim sBatchText2 As String
    Dim sBatchText3 As String
    Dim sBatchText4 As String
    Dim sBatchText5 As String
    Dim sBatchText6 As String
    Dim sBatchText7 As String
    Dim sBatchText8 As String
    Dim sBatchCMMTusername1 As String
    Dim sBatchCMMTTime1 As String
    Dim sBatchCMMTusername2 As String
    Dim sBatchCMMTTime2 As String
    Dim sBatchCMMTusername3 As String
    Dim sBatchCMMTTime3 As String
    ''' <summary>
    ''' Alarm fields of the module; inside the alarm/event writer, local arrays with the same names
    ''' hide them, so that code never stores into these.
    ''' </summary>
    Dim lAlarmChannelNo As Integer
    Dim lAlarmStartNo As Integer
    Dim lAlarmEndNo As Integer
    Dim lAlarmLevel As Integer
    Dim sAlarmStartDate As String
    Dim sAlarmStartTime As String
    Dim sAlarmEndDate As String
    Dim sAlarmEndTime As String
    Dim sAlarmType As String
    Dim sAlarmTypeShort As String
    Dim sAlarmStatus As String
    ''' <summary>
    ''' Event fields, overwritten by cDXGetEventInfo for each event in turn and written to the sheet
    ''' before the next event is read.
    ''' </summary>
    Dim lEventScanNo As Integer
    Dim sEventDate As String
    Dim sEventTime As String
    Dim sEventStr As String
    Dim sEventUser As String
    Dim sEventDataType As String
    Dim lEventMessageNo As Integer
    Dim lEventUserInfo As Integer
    Dim sEventActDate As String
    Dim sEventActTime As String
    Dim sEventActDataType As String
    ''' <summary>
    ''' Channel fields, overwritten by cDXGetChDataInfo for each channel and copied into the
    ''' per-channel arrays before the next read; the number is formatted with "##0", so 7 becomes
    ''' "7" and 123 becomes "123".
    ''' </summary>
    Dim iChannelNo As Int16
    Dim sChannelName As String
    Dim sChannelTag As String
    Dim sChannelUnit As String
    Dim lChannelType As Integer
    Dim lChannelDecPoint As Integer
    Dim lChannelColor As Integer
    Dim dChannelMinVal As Double
    Dim dChannelMaxVal As Double
    Dim lChannelyAxis As Integer
    Dim lChannellinScl As Integer
    Dim lChannellogMin As Integer
    Dim lChannellogMax As Integer
    Dim lChannelDataType As Integer

    Dim sBatchstartAction As String
    Dim sBatchStartUser As String
    Dim sBatchstopAction As String
    Dim sBatchStopUser As String
    ''' <summary>
    ''' Channel numbers as text, with the label "Channel No" in slot 0; Val turns them back into
    ''' numbers when building cell names such as "ch12data".
    ''' </summary>
    Dim dy_ArrayChNo As [String]()
    Dim dy_lWriteDataNegativOffset As Integer
    ''' <summary>
    ''' Row, column and sheet of each data anchor: slots 1 to 5 hold the date/time columns and slot
    ''' i + 5 holds channel i, which is why these arrays get 4 + 1 more slots than the channel
    ''' total.
    ''' </summary>
    Dim dy_ArrayChannelRow As Integer()
    Dim dy_ArrayChannelCol As Integer()
    Dim dy_ArrayChannelSheet As Integer()
    ''' <summary>
    ''' Linear-scale flag per channel slot, written to "ch&lt;n&gt;scaleflag" when scale information
    ''' is requested.
    ''' </summary>
    Dim dy_ArrayLinearScaleFlag As Integer()
    ''' <summary>
    ''' Row, column and sheet of the seven event columns, filled by the alarm/event writer in slots
    ''' 1 to 7.
    ''' </summary>
    Dim dy_ArrayAlrmChannelRow As Integer()
    Dim dy_ArrayAlrmChannelCol As Integer()
    Dim dy_ArrayAlrmChannelSheet As Integer()
    Dim dy_ArrayDisplayMin As Integer()
    Dim dy_ArrayDisplayMax As Integer()
    ''' <summary>
    ''' Log-scale minimum and maximum per channel slot, written to "ch&lt;n&gt;logmin" and
    ''' "ch&lt;n&gt;logmax".
    ''' </summary>
    Dim dy_ArrayDisplayLogMin As Integer()
    Dim dy_ArrayDisplayLogMax As Integer()
    ''' <summary>
    ''' Channel number of the slot being processed, parsed back from dy_ArrayChNo for building cell
    ''' names.
    ''' </summary>
    Dim dy_iChannelno As Int16
    ''' <summary>
    ''' Reader handle set by cDllDXOpenReadFile; nonzero means a file is open, and every exit path
    ''' closes it and sets it back to 0 so a later check cannot close the same handle twice.
    ''' </summary>
    Dim lHandle As Integer

    ''' <summary>
    ''' Resets every header, channel, alarm and event field to empty or zero so that a field the
    ''' reader calls leave untouched does not carry the previous file's value into this report. It
    ''' does not touch the arrays or lHandle: the arrays are re-dimensioned during conversion and
    ''' lHandle is cleared after each close.
    ''' </summary>
    Private Sub sub_ClearValues()
        lCRCStatus = 0
        sFileType = ""
        sDeviceType = ""
        sSerialNo = ""
        sFileMessage = ""
        lMeasChannelCount = 0
        lMathChannelCount = 0
        lExtChannelCount = 0
        lValidDataCount = 0
        sStartTime = ""
        sEndTime = ""
        sSampleRate = ""
        sTimeCorrect = ""
        sTriggerDateTime = ""
        sTriggerDate = ""
        sTriggerTime = ""
        lTriggerNo = 0
        lUserInfo = 0
        sStartUser = ""
        sStopUser = ""
        sStartedBy = ""
        sStoppedBy = ""
        sStartingCond = ""
        sDividingCond = ""
        lGroupNum = 0
        lChInGrpNum = 0
        sGroupName = ""
        lAlarmNum = 0
        lEventNum = 0
        lBlockNum = 0
        lAlarmON = 0
        lAlarmLevels = 0
        lBatchFlag = 0
        sBatchApplication = ""
        sBatchSupervisor = ""
        sBatchManager = ""
        sBatchName = ""
        lBatchNo = 0
        sBatchCommentUser = ""
        sBatchCommentTime = ""
        sBatchComment1 = ""
        sBatchComment2 = ""
        sBatchComment3 = ""
        sBatchText1 = ""
        sBatchText2 = ""
        sBatchText3 = ""
        sBatchText4 = ""
        sBatchText5 = ""
        sBatchText6 = ""
        sBatchText7 = ""
        sBatchText8 = ""
        sBatchCMMTusername1 = ""
        sBatchCMMTTime1 = ""
        sBatchCMMTusername2 = ""
        sBatchCMMTTime2 = ""
        sBatchCMMTusername3 = ""
        sBatchCMMTTime3 = ""
        lAlarmChannelNo = 0
        lAlarmStartNo = 0
        lAlarmEndNo = 0
        lAlarmLevel = 0
        sAlarmStartDate = ""
        sAlarmStartTime = ""
        sAlarmEndDate = ""
        sAlarmEndTime = ""
        sAlarmType = ""
        sAlarmTypeShort = ""
        sAlarmStatus = ""
        lEventScanNo = 0
        sEventDate = ""
        sEventTime = ""
        sEventStr = ""
        sEventUser = ""
        sEventDataType = ""
        lEventMessageNo = 0
        lEventUserInfo = 0
        sEventActDate = ""
        sEventActTime = ""
        sEventActDataType = ""
        iChannelNo = 0
        sChannelName = ""
        sChannelTag = ""
        sChannelUnit = ""
        lChannelType = 0
        lChannelDecPoint = 0
        lChannelColor = 0
        dChannelMinVal = 0
        dChannelMaxVal = 0
        lChannelyAxis = 0
        lChannellinScl = 0
        lChannellogMin = 0
        lChannellogMax = 0
        lChannelDataType = 0
        sBatchstartAction = ""
        sBatchStartUser = ""
        sBatchstopAction = ""
        sBatchStopUser = ""
    End Sub

    ''' <summary>
    ''' Returns 0 when the file was converted. It returns 1 when a CRC error skips everything after
    ''' the generic header cells. On an exception it logs the error, sets gl_dontcopySourcefile and
    ''' returns Err.Erl, the numeric label of the last labelled statement reached. Work-array slot 0
    ''' holds column labels, so 4 measured and 2 math channels use slots 1 to 6. Measurement values
    ''' arrive as one flat list; each channel is picked by ChannelIndex, and the FindAll lambda
    ''' reads ListMeasurementValuesCounter when it runs, so that counter must be set before each
    ''' FindAll.
    ''' </summary>
    Public Function fkt_DXconvertXLSTPL_NetOffice(ByRef ExcelAppNO As NetOffice.ExcelApi.Application, ByRef ExcelWBkNO As NetOffice.ExcelApi.Workbook, ByRef ExcelWSNO As NetOffice.ExcelApi.Worksheet, ByRef sSourceFile As String, ByRef sTargetFile As String, Optional ByRef bManuel As Boolean = False) As Int16
        Dim sInsertName As String
        ' Zero-based channel index for the measurement loop, compared against ChannelIndex in the
        ' reader's list; slot i of the channel arrays corresponds to index i - 1.
        Dim iChNo As Int32
10:     Dim msg As New System.Text.StringBuilder
20:     msg.Append("mod_convertexceltemplateDX_NetOffice.fkt_DXconvertXLSTPL_NetOffice").AppendLine()
30:     Try
40:
50:
60:         Call sub_ClearValues()
            ' The module field still holds the previous call's result, so it is reset before any
            ' work is done.
            dy_iReturnValue = 0

70:         bSetObject = False

80:         dy_strfkt = "fkt_DXconvertXLSTPL(" & sSourceFile & " " & sTargetFile & ")"

90:         dy_errorstrfkt = dy_strfkt

100:        dy_format = gl_iTargetformat

110:        bSetObject = True

120:        ExcelAppNO.Visible = False

130:        ExcelAppNO.EnableEvents = False

140:        ExcelWSNO = ExcelWBkNO.Worksheets(1)

150:        dy_errorstrfkt = dy_strfkt & " - Datei öffnen abgeschlossen/Starte Konvertierung..."

160:        Call fkt_ExcelFindAllCellName_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO)

170:        AddStatus(">>> Add header data...", True)

180:        Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "filename", clsFU.GetFileNameOnly(sSourceFile, True), Nothing)

190:        Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "userdef1", gl_sUserdef1, Nothing)

200:        Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "userdef2", gl_sUserdef2, Nothing)

210:        Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "userdef3", gl_sUserdef3, Nothing)

220:        Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "userdef4", gl_sUserdef4, Nothing)

230:        Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "software", gl_sExeName & " " & gl_sExeVersion, Nothing)

211:        yAdvData.cDllDXOpenReadFile(sSourceFile, lHandle)

240:        yAdvData.cDXGetInfo(lHandle, sSourceFile, lCRCStatus, sFileType, _
                                       sDeviceType, sSerialNo, sFileMessage, _
                                       lMeasChannelCount, lMathChannelCount, lExtChannelCount, _
                                       lValidDataCount, sStartTime, sEndTime, _
                                       sSampleRate, sTimeCorrect, sTriggerDateTime, _
                                       sTriggerDate, sTriggerTime, lTriggerNo, _
                                       lUserInfo, sStartUser, sStopUser, _
                                       sStartedBy, sStoppedBy, sStartingCond, _
                                       sDividingCond, lGroupNum, lChInGrpNum, _
                                       sGroupName, lAlarmNum, lEventNum, _
                                       lBlockNum, lAlarmON, lAlarmLevels, _
                                       lBatchFlag, sBatchApplication, sBatchSupervisor, _
                                       sBatchManager, sBatchName, lBatchNo, _
                                       sBatchCommentUser, sBatchCommentTime, sBatchComment1, _
                                       sBatchComment2, sBatchComment3)

250:        If lCRCStatus > 0 And bManuel = False Then
260:            dy_errorstrfkt = dy_strfkt & " - CRC Error: Check file"

270:            dy_iReturnValue = 1

280:
            Else

300:            Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "recordertype", sDeviceType, Nothing)

310:            Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "serialno", sSerialNo, Nothing)

320:            If lCRCStatus > 0 Then
                    ' Reached with a CRC error only in manual mode, because otherwise the
                    ' rejecting branch is taken; the marker lets anyone reading the report see
                    ' that the data may be damaged.
                    sFileMessage = sFileMessage & " <File damaged [CRC Error]>"
                End If

330:            Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "filemessage", sFileMessage, Nothing)

340:            Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "starttime", sStartTime, Nothing)

350:            Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "endtime", sEndTime, Nothing)

360:            Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "timechange", sTimeCorrect, Nothing)

370:            Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "startedby", sStartedBy, Nothing)

380:            Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "stoppedby", sStoppedBy, Nothing)

390:            Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "startingcond", sStartingCond, Nothing)

400:            Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "dividingcond", sDividingCond, Nothing)

410:            Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "measchannelcount", lMeasChannelCount, Nothing)

420:            Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "mathchannelcount", lMathChannelCount, Nothing)

430:            Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "validdatacount", lValidDataCount, Nothing)

440:            Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "samplerate", sSampleRate, Nothing)

450:            Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "triggertime", sTriggerDateTime, Nothing)

460:            Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "triggerpoint", lTriggerNo, Nothing)

470:            Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "groupname", sGroupName, Nothing)

480:            Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "filetype", sFileType, Nothing)

490:            Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "alarmcount", lAlarmNum, Nothing)

500:            Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "eventcount", lEventNum, Nothing)

510:            If lBatchFlag > 0 Then
520:                Call AddStatus(">>> Add batch data...", True)

530:                dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Batchdaten)"

540:                Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "batchname", sBatchName, Nothing)

550:                Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "batchno", lBatchNo, Nothing)

560:                Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "batchcommentuser", sBatchCommentUser, Nothing)

570:                Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "batchcommenttime", sBatchCommentTime, Nothing)

580:                Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "batchcomment1", sBatchComment1, Nothing)

590:                Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "batchcomment2", sBatchComment2, Nothing)

600:                Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "batchcomment3", sBatchComment3, Nothing)

610:                Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "batchapplication", sBatchApplication, Nothing)

620:                Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "batchsupervisor", sBatchSupervisor, Nothing)

630:                Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "batchmanager", sBatchManager, Nothing)

640:
                End If

650:            ReDim dy_ArrayChNo(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)

660:            Dim dy_arrayChName(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1) As String

670:            Dim dy_arrayChUnit(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1) As String

680:            Dim dy_arrayChZoneMin(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1) As String

690:            Dim dy_arrayChZoneMax(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1) As String

700:            ReDim dy_ArrayDisplayLogMin(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)

710:            ReDim dy_ArrayDisplayLogMax(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)

720:            Dim dy_arrayChScaleMin(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1) As String

730:            Dim dy_arrayChScaleMax(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1) As String

740:            Dim dy_arrayChColor(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1) As String

750:            ReDim dy_ArrayLinearScaleFlag(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)

760:            Dim dy_ArrayDisplayPos(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1) As Integer

770:            Dim dy_arrayChColorA(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1) As Byte

780:            Dim dy_ArrayMathDivSelected(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1) As Integer

790:            dy_datapos = 0

                'datenvorbereitung für den daten schreiben
                'Write-Sektionen
800:            ReDim dy_ArrayChannelRow(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 4 + 1)

810:            ReDim dy_ArrayChannelCol(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 4 + 1)

820:            ReDim dy_ArrayChannelSheet(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 4 + 1)

830:            dy_readpos = gl_startposchanneldata

840:            dy_ArrayChNo(0) = "Channel No"

850:            dy_arrayChName(0) = "Name"

860:            dy_arrayChUnit(0) = "Unit"

870:            dy_arrayChZoneMin(0) = "Scale min"

880:            dy_arrayChZoneMax(0) = "Scale max"

890:            dy_arrayChScaleMin(0) = "Zone min"

900:            dy_arrayChScaleMax(0) = "Zone max"

910:            dy_arrayChColor(0) = "Color"

920:            AddStatus(">>> Add channel header ...", True)

930:            For i = 1 To lMathChannelCount + lMeasChannelCount + lExtChannelCount
940:                dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Kanalheader definieren)"
                    'CHANNELSAMPLE TABELLE
950:                yAdvData.cDXGetChDataInfo(lHandle, sSourceFile, CInt(i - 1), iChannelNo, sChannelName, sChannelTag, sChannelUnit, _
                                         lChannelType, lChannelDecPoint, lChannelColor, _
                                         dChannelMinVal, dChannelMaxVal, lChannelyAxis, _
                                         lChannellinScl, lChannellogMin, lChannellogMax)
960:                dy_ArrayDisplayPos(i) = lChannelDecPoint

970:                dy_arrayChColor(i) = lChannelColor

980:                dy_ArrayLinearScaleFlag(i) = lChannellinScl

990:                dy_arrayChZoneMin(i) = dChannelMinVal

1000:               dy_arrayChZoneMax(i) = dChannelMaxVal

1010:               dy_ArrayDisplayLogMin(i) = lChannellogMin

1020:               dy_ArrayDisplayLogMax(i) = lChannellogMax

1030:               dy_ArrayChNo(i) = iChannelNo.ToString("##0")

1040:               dy_arrayChUnit(i) = sChannelUnit

1050:               dy_arrayChName(i) = IIf(Len(sChannelTag) > 0, sChannelTag, sChannelName)

1060:               Debug.Print(sChannelName)

1070:
                Next

1080:           dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Messzeitpunkt aus dem Triggerpunkt bestimmen)"

1090:           ReDim dy_messdatetimearray(lValidDataCount)

1100:           ReDim dy_messdatearray(lValidDataCount)

1110:           ReDim dy_messtimearray(lValidDataCount)

1120:           ReDim dy_messtimearrayeasy(lValidDataCount)

1130:           ReDim dy_messtimearraymsec(lValidDataCount)

1140:           ReDim dy_messdataarrayChannelmin(lValidDataCount + 1, lMathChannelCount + lMeasChannelCount + lExtChannelCount + 2)

1150:           ReDim dy_messdataarrayChannelmax(lValidDataCount + 1, lMathChannelCount + lMeasChannelCount + lExtChannelCount + 2)

1160:           dy_messdatetimearray(0) = dy_TriggerDate & " " & dy_TriggerTime
1170:           dy_messdatetimearray(1) = dy_messdatetimearray(0)

1180:           dy_messdatearray(1) = Left(dy_messdatetimearray(1), 10)
1190:           dy_messtimearray(1) = Right(dy_messdatetimearray(1), 8)

1200:           If gl_triggerpoint = 0 Then
                    ' A trigger point of 0 is treated as the first sample; this changes the shared
                    ' global, so later conversions also see 1.
                    gl_triggerpoint = 1
                End If

1210:           Call fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "measdate", dy_ArrayChannelRow(1), dy_ArrayChannelCol(1), dy_ArrayChannelSheet(1))

1220:           Call fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "meastime", dy_ArrayChannelRow(2), dy_ArrayChannelCol(2), dy_ArrayChannelSheet(2))

1230:           Call fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "meastimeeasy", dy_ArrayChannelRow(3), dy_ArrayChannelCol(3), dy_ArrayChannelSheet(3))

1240:           Call fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "meastimemsec", dy_ArrayChannelRow(4), dy_ArrayChannelCol(4), dy_ArrayChannelSheet(4))

1250:           Call fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "measdatetime", dy_ArrayChannelRow(5), dy_ArrayChannelCol(5), dy_ArrayChannelSheet(5))

1260:           For i = 1 To lMathChannelCount + lMeasChannelCount + lExtChannelCount

1270:               dy_iChannelno = Val(dy_ArrayChNo(i))

1280:               Call fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ch" & Trim(CStr(dy_iChannelno)) & "data", dy_ArrayChannelRow(i + 5), dy_ArrayChannelCol(i + 5), dy_ArrayChannelSheet(i + 5))

1290:
                Next

1300:
1310:          sInsertName = Translate("insertvalue", "")

1320:           For i = 1 To lMathChannelCount + lMeasChannelCount + lExtChannelCount

1330:               dy_iChannelno = Val(dy_ArrayChNo(i))

1340:               Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ch" & Trim(Str(dy_iChannelno)) & "no", "CH" & dy_ArrayChNo(i), Nothing)

1350:               Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ch" & Trim(Str(dy_iChannelno)) & "name", dy_arrayChName(i), Nothing)

1360:               Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ch" & Trim(Str(dy_iChannelno)) & "unit", dy_arrayChUnit(i), Nothing)

1370:
                Next

1380:           If gl_bScaleInfoInclusive = True Then
1390:               For i = 0 To lMathChannelCount + lMeasChannelCount + lExtChannelCount

1400:                   dy_iChannelno = Val(dy_ArrayChNo(i))

1410:                   Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ch" & Trim(Str(dy_iChannelno)) & "color", dy_arrayChColor(i), Nothing)

1420:                   Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ch" & Trim(Str(dy_iChannelno)) & "scaleflag", dy_ArrayLinearScaleFlag(i), Nothing)

1430:                   Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ch" & Trim(Str(dy_iChannelno)) & "scalemin", dy_arrayChZoneMin(i), Nothing)

1440:                   Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ch" & Trim(Str(dy_iChannelno)) & "scalemax", dy_arrayChZoneMax(i), Nothing)

1450:                   Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ch" & Trim(Str(dy_iChannelno)) & "zonemin", dy_arrayChScaleMin(i), Nothing)

1460:                   Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ch" & Trim(Str(dy_iChannelno)) & "zonemax", dy_arrayChScaleMax(i), Nothing)

1470:                   Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ch" & Trim(Str(dy_iChannelno)) & "logmin", dy_ArrayDisplayLogMin(i), Nothing)

1480:                   Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ch" & Trim(Str(dy_iChannelno)) & "logmax", dy_ArrayDisplayLogMax(i), Nothing)

1490:
                    Next
1500:
                End If

1510:           If gl_bMesurementdata = True Then

1520:               Dim gl_ListMeasurementValues As New List(Of yadvdata.cls_ListMeasurementValues)

1530:               Dim ListMeasurementValuesCounter As Integer = 0

1540:
1550:
1560:
1570:
1580:
1590:
1600:
1610:
1620:
1630:
1640:
1650:
1660:
1670:
1680:              gl_ListMeasurementValueFile = yAdvData.cDXGetMeasDataEx(lHandle, sSourceFile, _
                                                                                dy_messdatearray, dy_messtimearray, _
                                                                                dy_messtimearrayeasy, dy_messtimearraymsec, _
                                                                                Nothing, Nothing, _
                                                                                AppStatus.bDemoVersion)

                    'Datum/Zeit/Name/Unit
1690:               ListMeasurementValuesCounter = 0

1700:               gl_ListMeasurementValues = gl_ListMeasurementValueFile.FindAll(Function(y As yadvdata.cls_ListMeasurementValues) y.ChannelIndex = ListMeasurementValuesCounter)

1710:               Dim sDate As String() = gl_ListMeasurementValues.Select(Function(Item) Item.sDate).ToArray()

1720:               Dim sTimeEasy As String() = gl_ListMeasurementValues.Select(Function(Item) Item.sTimeEasy).ToArray()

1730:               Dim sTime As String() = gl_ListMeasurementValues.Select(Function(Item) Item.sTime).ToArray()

1740:               Dim sTimeMsec As String() = gl_ListMeasurementValues.Select(Function(Item) Item.sTimeMsec).ToArray()

1750:               sTime = gl_ListMeasurementValues.Select(Function(Item) Item.sDateTime).ToArray()

1760:               AddStatus(">>> Add Date/Time data...", True)

1770:
1780:              Dim sDateTime As String() = gl_ListMeasurementValues.Select(Function(Item) Item.sDateTime).ToArray()

1790:               Call fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "measdatetime", sDateTime)

1800:               Call fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "measdate", sDate)

1810:               Call fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "meastimeeasy", sTimeEasy)

1820:               Call fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "meastime", gl_ListMeasurementValues.Select(Function(Item) Item.sTime).ToArray())

1830:               Call fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "meastimemsec", sTimeMsec)

1840:
1850:
1860:
1870:
1880:              Dim dDateTime As DateTime() = Nothing
                    ' Typed DateTime copies of each date/time column go to the "measformat..."
                    ' cells while the string arrays go to the "meas..." cells, so a template can
                    ' pick text or real Excel date values; the converter fills the ByRef output
                    ' array passed in as Nothing.
                    clsConvert.ConvertArrayStrToDateTime(sDateTime, dDateTime)

1890:               Call fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "measformatdatetime", dDateTime)

1900:               Dim dDate As DateTime() = Nothing
                    ' Same conversion for the date-only strings, feeding the "measformatdate"
                    ' cells.
                    clsConvert.ConvertArrayStrToDateTime(sDate, dDate)

1910:               Call fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "measformatdate", dDate)

1920:               Dim dTimeEasy As DateTime() = Nothing
                    ' Same conversion for the short time strings, feeding the "measformattimeeasy"
                    ' cells.
                    clsConvert.ConvertArrayStrToDateTime(sTimeEasy, dTimeEasy)

1930:               Call fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "measformattimeeasy", dTimeEasy)

1940:               Dim dTime As DateTime() = Nothing
                    ' sTime was reassigned from the sDateTime values earlier, so this array is
                    ' built from the full date-time strings rather than the time-only values
                    ' written to the "meastime" cells.
                    clsConvert.ConvertArrayStrToDateTime(sTime, dTime)

1950:               Call fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "measformattime", dTime)

1960:
1970:              Dim dDateTimeMSec As DateTime() = Nothing
                    ' Combines each date-time string with the millisecond string of the same
                    ' sample into one DateTime, so both arrays must have the same length and
                    ' order; both come from the channel-index-0 list.
                    clsConvert.ConvertArrayStrToDateTimeMSec(sDateTime, sTimeMsec, dDateTimeMSec)

1980:               Call fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "measformatdatetimemsec", dDateTimeMSec)

1990:               AddStatus(">>> Add total Channel count " & Str(lMathChannelCount + lMeasChannelCount + lExtChannelCount) & "...", True)

2000:               For iChNo = 0 To lMathChannelCount + lMeasChannelCount + lExtChannelCount - 1
2010:                   Try
2020:                       If iChNo Mod 15 = 0 Then
2030:                           AddStatus(">>> Add Measurment Channel count " & Str(iChNo) & " of [" & Str(lMathChannelCount + lMeasChannelCount + lExtChannelCount) & "]...", True)

2040:
                            End If

2050:
                        Catch ex As Exception
2060:
                        End Try

2070:                   ListMeasurementValuesCounter = iChNo

2080:                   gl_ListMeasurementValues = gl_ListMeasurementValueFile.FindAll(Function(y As yadvdata.cls_ListMeasurementValues) y.ChannelIndex = ListMeasurementValuesCounter)

2090:                   Dim dValueMin As Double() = gl_ListMeasurementValues.Select(Function(Item) Item.ValueMin).ToArray()

2100:                   Dim dValueMax As Double() = gl_ListMeasurementValues.Select(Function(Item) Item.ValueMax).ToArray()

2110:                   Dim sChannelAxis As String = "ch" & gl_ListMeasurementValues(0).Channel & "data"

2120:                   If fkt_CellNameExist(sChannelAxis) = True Then
2130:                       Dim dList = dValueMin

2140:                       fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, sChannelAxis, dList)

2150:
                        End If

2160:                   sChannelAxis = "ch" & gl_ListMeasurementValues(0).Channel & "min"

2170:                   If fkt_CellNameExist(sChannelAxis) = True Then
2180:                       Dim dList = dValueMin

2190:                       fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, sChannelAxis, dList)

2200:
                        End If

2210:                   If UCase(Trim(sFileType)) = "DISPLAY FILE" Then
2220:                       sChannelAxis = "ch" & gl_ListMeasurementValues(0).Channel & "max"

2230:                       If fkt_CellNameExist(sChannelAxis) = True Then
2240:                           Dim dList = dValueMax

2250:                           fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, sChannelAxis, dList)

2260:
                            End If

2270:
                        End If
2280:
                    Next

2290:               AddStatus(">>> Add Measurment Channel count " & Str(lMathChannelCount + lMeasChannelCount + lExtChannelCount) & " of [" & Str(lMathChannelCount + lMeasChannelCount + lExtChannelCount) & "]...", True)

2300:
                End If

2310:           If gl_bInsertEvents = True Or gl_bInsertAlarm = True Then
2320:               Call fkt_DXconvertXLSALML_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, lHandle, sSourceFile, lAlarmNum, lEventNum)

2330:
                End If

2340:           ExcelAppNO.ActiveWorkbook.Sheets(1).Activate()

            End If

            ' Runs after both the converted and the CRC-rejected path, because the file was opened
            ' before the CRC check either way.
            If lHandle <> 0 Then
                Call yAdvData.cDllDXcloseReadFile(lHandle)
                ' Cleared so the Catch block, or the next conversion, does not try to close this
                ' handle again.
                lHandle = 0
            End If
2350:       If gl_bOptionOnlyPrintNotSave = False Then
                ' The workbook is saved even after a CRC rejection, keeping the file name,
                ' user-defined and software cells that were written before the check.
                ExcelWBkNO.Save()
            End If

2360:       fkt_DXconvertXLSTPL_NetOffice = dy_iReturnValue

        Catch ex As Exception
            ' Same cleanup as the normal path, because an exception can occur after the file was
            ' opened; the check also covers failures before the open, when the handle is still 0.
            If lHandle <> 0 Then
                Call yAdvData.cDllDXcloseReadFile(lHandle)
                lHandle = 0
            End If

2380:       If gl_bOptionOnlyPrintNotSave = False Then
                ' Saves whatever was written before the failure unless the run only prints.
                ExcelWBkNO.Save()
            End If

2390:       msg.Append("Error line: " & Err.Erl).AppendLine()
2400:       msg.Append(ex.ToString).AppendLine()
2410:       clsLog.Eventlog(msg, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)

2420:       gl_dontcopySourcefile = True

2430:       fkt_DXconvertXLSTPL_NetOffice = Err.Erl
        End Try
    End Function

    ''' <summary>
    ''' This is a variant that writes the same header cells plus alarms and events but no channel or
    ''' measurement data. Unlike the main conversion
    ''' it does not write eventcount itself, because fkt_DXconvertXLSALML_NetOffice writes it.
    ''' Whether alarms and events are written depends only on the gl_bInsertAlarm and
    ''' gl_bInsertEvents checks inside that call.
    ''' </summary>
    Public Function fkt_DXconvertXLSTPLALML_NetOffice(ByRef ExcelAppNO As NetOffice.ExcelApi.Application, ByRef ExcelWBkNO As NetOffice.ExcelApi.Workbook, ByRef ExcelWSNO As NetOffice.ExcelApi.Worksheet, ByRef sSourceFile As String, ByRef sTargetFile As String, Optional ByRef bManuel As Boolean = False) As Int16
10:
20:
30:
40:
50:     On Error GoTo L0

60:     Call sub_ClearValues()
        ' Clears the result left by a previous call so it cannot leak into this one.
        dy_iReturnValue = 0

70:     bSetObject = False
80:     dy_strfkt = "fkt_DXconvertXLSTPLALML(" & sSourceFile & " " & sTargetFile & ")"
90:     dy_errorstrfkt = dy_strfkt
100:    dy_format = gl_iTargetformat

110:

170:    ExcelAppNO.Visible = False
        ' Excel stays hidden and workbook event handlers are suppressed while cells are written;
        ' unlike the main conversion, no cell-name lookup runs before the inserts here.
        ExcelAppNO.EnableEvents = False
190:    ExcelWSNO = ExcelWBkNO.Worksheets(1)

200:    dy_errorstrfkt = dy_strfkt & " - Datei öffnen abgeschlossen/Starte Konvertierung..."

220:    Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "filename", clsFU.GetFileNameOnly(sSourceFile, True), Nothing)
230:    Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "userdef1", gl_sUserdef1, Nothing)
240:    Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "userdef2", gl_sUserdef2, Nothing)
250:    Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "userdef3", gl_sUserdef3, Nothing)
260:    Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "userdef4", gl_sUserdef4, Nothing)
270:    Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "software", gl_sExeName & " " & gl_sExeVersion, Nothing)

        'Daten des DX File auslesen
271:    yAdvData.cDllDXOpenReadFile(sSourceFile, lHandle)

280:    yAdvData.cDXGetInfo(lHandle, sSourceFile, lCRCStatus, sFileType, _
                                       sDeviceType, sSerialNo, sFileMessage, _
                                       lMeasChannelCount, lMathChannelCount, lExtChannelCount, _
                                       lValidDataCount, sStartTime, sEndTime, _
                                       sSampleRate, sTimeCorrect, sTriggerDateTime, _
                                       sTriggerDate, sTriggerTime, lTriggerNo, _
                                       lUserInfo, sStartUser, sStopUser, _
                                       sStartedBy, sStoppedBy, sStartingCond, _
                                       sDividingCond, lGroupNum, lChInGrpNum, _
                                       sGroupName, lAlarmNum, lEventNum, _
                                       lBlockNum, lAlarmON, lAlarmLevels, _
                                       lBatchFlag, sBatchApplication, sBatchSupervisor, _
                                       sBatchManager, sBatchName, lBatchNo, _
                                       sBatchCommentUser, sBatchCommentTime, sBatchComment1, _
                                       sBatchComment2, sBatchComment3)

290:    If lCRCStatus > 0 And bManuel = False Then
300:        dy_errorstrfkt = dy_strfkt & " - CRC Error: Check file"
310:        dy_iReturnValue = 1
320:
        Else

340:        Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "recordertype", sDeviceType, Nothing)

350:        Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "serialno", sSerialNo, Nothing)

360:        If lCRCStatus > 0 Then
                ' Only reached when bManuel is True, because a CRC error otherwise takes the
                ' rejecting branch above.
                sFileMessage = sFileMessage & " <File damaged [CRC Error]>"
            End If
370:        Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "filemessage", sFileMessage, Nothing)

380:        Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "starttime", sStartTime, Nothing)

390:        Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "endtime", sEndTime, Nothing)

400:        Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "timechange", sTimeCorrect, Nothing)

410:        Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "startedby", sStartedBy, Nothing)

420:        Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "stoppedby", sStoppedBy, Nothing)

430:        Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "startingcond", sStartingCond, Nothing)

440:        Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "dividingcond", sDividingCond, Nothing)

450:        Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "measchannelcount", lMeasChannelCount, Nothing)

460:        Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "mathchannelcount", lMathChannelCount, Nothing)

470:        Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "validdatacount", lValidDataCount, Nothing)

480:        Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "samplerate", sSampleRate, Nothing)

490:        Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "triggertime", sTriggerDateTime, Nothing)

500:        Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "triggerpoint", lTriggerNo, Nothing)

510:        Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "groupname", sGroupName, Nothing)

520:        Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "filetype", sFileType, Nothing)

530:        Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "alarmcount", lAlarmNum, Nothing)

540:        Call fkt_DXconvertXLSALML_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, lHandle, sSourceFile, lAlarmNum, lEventNum)

1130:       If gl_bOptionOnlyPrintNotSave = False Then
                ' Here the save comes before the handle is closed, the reverse of the main
                ' conversion; both happen before the early exit, which bypasses the L0 cleanup.
                ExcelWBkNO.Save()
            End If

            ' Closed only after the alarm/event writer has finished, since that writer still reads
            ' through this handle.
            If lHandle <> 0 Then
                Call yAdvData.cDllDXcloseReadFile(lHandle)
                lHandle = 0
            End If

            ' dy_iReturnValue is 0 on this path, because only the CRC branch sets it to 1.
            fkt_DXconvertXLSTPLALML_NetOffice = dy_iReturnValue
            ' Leaving here keeps the success path out of the L0 block, which would otherwise
            ' replace the result with 1.
            Exit Function
        End If

' Reached in two ways: through On Error GoTo after any runtime error, and by falling through after
' the CRC-rejection branch, which has no exit of its own. Both close the handle, save and return
' 1, so a caller cannot tell a rejected file from a failed one.
L0:
        ' The handle may still be 0 if the error came before the file was opened.
        If lHandle <> 0 Then
            Call yAdvData.cDllDXcloseReadFile(lHandle)
            lHandle = 0
        End If

1190:   If gl_bOptionOnlyPrintNotSave = False Then
            ' Saves what was written so far, including the generic header cells on the rejection
            ' path, unless the run only prints.
            ExcelWBkNO.Save()
        End If

        ' Fixed code for both the rejection and the failure path.
        fkt_DXconvertXLSTPLALML_NetOffice = 1

    End Function

    ''' <summary>
    ''' Writes alarms as whole columns and events one cell at a time through the handle the caller
    ''' opened, and leaves that handle open. The result is untyped, so callers get a Boolean boxed
    ''' as Object. The parameters lHandle, lAlarmNum and lEventNum hide the module fields of the
    ''' same names; the callers here pass exactly those fields. With On Error Resume Next a failing
    ''' cell write does not stop the remaining writes, and Err is cleared before each reader call so
    ''' that only that call's failure is counted.
    ''' </summary>
    Public Function fkt_DXconvertXLSALML_NetOffice(ByRef ExcelAppNO As NetOffice.ExcelApi.Application, ByRef ExcelWBkNO As NetOffice.ExcelApi.Workbook, ByRef ExcelWSNO As NetOffice.ExcelApi.Worksheet, ByRef lHandle As Integer, ByRef sSourceFile As String, ByRef lAlarmNum As Integer, ByRef lEventNum As Integer)
10:     On Error Resume Next
        ' Starts True and turns False at the first failed reader call; later successful reads
        ' never set it back.
        Dim bReadOk As Boolean = True

20:     dy_strfkt = "fkt_DXconvertXLSALML_NetOffice" & "(" & sSourceFile & ")"
30:     dy_errorstrfkt = dy_strfkt
40:     dy_lineno = 0

50:     If lAlarmNum > 0 And gl_bInsertAlarm = True Then
            ' If the reader call below fails, the assignment is skipped and this empty list
            ' remains, so each projection yields an empty array.
            Dim gl_ListAlarmValues As New List(Of yadvdata.cls_ListAlarmValues)

            ' Clears any error left by earlier statements so the check below reflects only the
            ' alarm read.
            Err.Clear()
1940:       gl_ListAlarmValues = yAdvData.cDXGetAlarmInfoEx(lHandle, sSourceFile, AppStatus.bDemoVersion)
            If Err.Number <> 0 Then bReadOk = False

            ' Each alarm field is projected in list order, so row k of every alarm column belongs
            ' to the same alarm; a field added later must follow the same pattern to stay aligned.
            Dim lAlarmChannelNo As Integer() = gl_ListAlarmValues.Select(Function(Item) Item.lAlarmChannelNo).ToArray()
            ' Writes the whole array as one column starting at the cell tagged "alchannelno".
            Call fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "alchannelno", lAlarmChannelNo)

            ' Channel names are written beside the numbers, so a template can show either.
            Dim sAlarmChannelName As String() = gl_ListAlarmValues.Select(Function(Item) Item.sAlarmChannelName).ToArray()
            Call fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "alchannelname", sAlarmChannelName)

            ' Alarm level per alarm, in the same order as the channel numbers.
            Dim lAlarmlevel As Integer() = gl_ListAlarmValues.Select(Function(Item) Item.lAlarmLevel).ToArray()
            Call fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "allevel", lAlarmlevel)

            ' Start and end numbers bound each alarm and are copied as the reader returns them.
            Dim lAlarmStartNo As Integer() = gl_ListAlarmValues.Select(Function(Item) Item.lAlarmStartNo).ToArray()
            Call fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "alstartno", lAlarmStartNo)

            Dim lAlarmEndNo As Integer() = gl_ListAlarmValues.Select(Function(Item) Item.lAlarmEndNo).ToArray()
            Call fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "alendno", lAlarmEndNo)

            ' Both the long and the short alarm type text are written, each to its own tag.
            Dim sAlarmType As String() = gl_ListAlarmValues.Select(Function(Item) Item.sAlarmType).ToArray()
            Call fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "altype", sAlarmType)

            Dim sAlarmTypeShort As String() = gl_ListAlarmValues.Select(Function(Item) Item.sAlarmTypeShort).ToArray()
            Call fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "altypeshort", sAlarmTypeShort)

            ' Start and end are split into separate date and time columns, four tags in all,
            ' keeping the reader's strings unchanged.
            Dim sAlarmStartdate As String() = gl_ListAlarmValues.Select(Function(Item) Item.sAlarmStartDate).ToArray()
            Call fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "alstartdate", sAlarmStartdate)

            Dim sAlarmStartTime As String() = gl_ListAlarmValues.Select(Function(Item) Item.sAlarmStartTime).ToArray()
            Call fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "alstarttime", sAlarmStartTime)

            Dim sAlarmEndDate As String() = gl_ListAlarmValues.Select(Function(Item) Item.sAlarmEndDate).ToArray()
            Call fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "alenddate", sAlarmEndDate)

            Dim sAlarmEndTime As String() = gl_ListAlarmValues.Select(Function(Item) Item.sAlarmEndTime).ToArray()
            Call fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "alendtime", sAlarmEndTime)

3250:
        End If

340:    Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "eventcount", lEventNum, Nothing)

350:    ReDim dy_ArrayAlrmChannelRow(7)
360:    ReDim dy_ArrayAlrmChannelCol(7)
370:    ReDim dy_ArrayAlrmChannelSheet(7)

380:    Call fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "evscanno", dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), dy_ArrayAlrmChannelSheet(1))
390:    Call fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "evdate", dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), dy_ArrayAlrmChannelSheet(2))
400:    Call fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "evtime", dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), dy_ArrayAlrmChannelSheet(3))
410:    Call fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "evmessageno", dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), dy_ArrayAlrmChannelSheet(4))
420:    Call fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "evmessage", dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), dy_ArrayAlrmChannelSheet(5))
430:    Call fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "evuser", dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), dy_ArrayAlrmChannelSheet(6))
440:    Call fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "evtype", dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), dy_ArrayAlrmChannelSheet(7))

450:    If lEventNum > 0 And gl_bInsertEvents = True Then
460:        dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Meldungen)"

490:        For i = 0 To lEventNum - 1
500:            dy_lineno = dy_lineno + 1
                ' Clears the previous event's error so a failure is detected for this event alone.
                Err.Clear()
510:            yAdvData.cDXGetEventInfo(lHandle, sSourceFile, i, lEventScanNo, sEventDate, sEventTime, sEventDataType, lEventMessageNo, lEventUserInfo, sEventStr, sEventUser)
                ' A failed read skips this event's cell writes, so its cells are left as they were
                ' while later events still go to their own positions.
                If Err.Number <> 0 Then
                    bReadOk = False
                    ' Continue For keeps the loop going instead of writing the previous event's
                    ' field values again under this event's position.
                    Continue For
                End If
520:            Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), lEventScanNo, i + 1, 0, dy_ArrayAlrmChannelSheet(1))
530:            Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), sEventDate, i + 1, 0, dy_ArrayAlrmChannelSheet(2))
540:            Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), sEventTime, i + 1, 0, dy_ArrayAlrmChannelSheet(3))
550:            Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), lEventMessageNo, i + 1, 0, dy_ArrayAlrmChannelSheet(4))
560:            Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), sEventStr, i + 1, 0, dy_ArrayAlrmChannelSheet(5))
570:            Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), sEventUser, i + 1, 0, dy_ArrayAlrmChannelSheet(6))
580:            Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), sEventDataType, i + 1, 0, dy_ArrayAlrmChannelSheet(7))
590:
            Next
600:
        End If

        ' Because of On Error Resume Next this line is reached even when a cell write failed, so
        ' True does not mean every alarm or event was written. A failed reader call gives False.
        Return bReadOk

    End Function

End Module
