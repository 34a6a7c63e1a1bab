' Converts one recorder data file, read through yAdvData with an open handle, into an Excel
' template by writing values into the template's named cells and ranges. A conversion clears the
' module fields with sub_ClearValues, opens the target workbook, gathers the template's cell names
' with fkt_ExcelFindAllCellName, opens the source file, and lets cDXGetInfo fill the header fields
' through ByRef arguments. fkt_DXconvertXLSTPL then writes header, batch, channel, scale and
' measurement data, while fkt_DXconvertXLSTPLALML writes only the header. Both hand alarms and
' events to fkt_DXconvertXLSALML with the same handle, then save the workbook and close the
' handle. All values pass through module-level fields and arrays, so two conversions running at
' the same time would overwrite each other's values.
Imports yadvdata

Module mod_convertexceltemplateDX

#Region "Global Variable Definitions"

    ''' <summary>
    ''' Set by cDXGetInfo and compared with 0 in both converters; any positive value counts as a CRC
    ''' failure, so a non-manual report only gets the file name, user and software fields, which are
    ''' written before the check, plus the saved workbook.
    ''' </summary>
    Dim lCRCStatus As Int32
    ''' <summary>
    ''' Written to the filetype cell, and also compared trimmed and upper-cased with "DISPLAY FILE"
    ''' to decide whether the chNmax cells get each sample's ValueMax.
    ''' </summary>
    Dim sFileType As String
    Dim sDeviceType As String
    Dim sSerialNo As String
    Dim sFileMessage As String
    ''' <summary>
    ''' The three channel counts are always summed to size and loop per-channel storage; with N =
    ''' meas + math + ext, e.g. 4 measured, 2 math and 0 external channels, N = 6, the header loop
    ''' reads zero-based indexes 0 to 5 and stores them in slots 1 to 6.
    ''' </summary>
    Dim lMeasChannelCount As Int32
    Dim lMathChannelCount As Int32
    ''' <summary>
    ''' Part of every channel sum, but unlike the measured and math counts it is not written to a
    ''' cell of its own.
    ''' </summary>
    Dim lExtChannelCount As Int32
    ''' <summary>
    ''' Number of valid samples; the global date and time arrays handed to cDXGetMeasDataEx are
    ''' ReDim'd to this upper bound, and the global min and max arrays get one row more.
    ''' </summary>
    Dim lValidDataCount As Int32
    Dim sStartTime As String
    Dim sEndTime As String
    Dim sSampleRate As String
    Dim sTimeCorrect As String
    Dim sTriggerDateTime As String
    Dim sTriggerDate As String
    Dim sTriggerTime As String
    Dim lTriggerNo As Int32
    Dim lUserInfo As Int32
    Dim sStartUser As String
    Dim sStopUser As String
    Dim sStartedBy As String
    Dim sStoppedBy As String
    Dim sStartingCond As String
    Dim sDividingCond As String
    Dim lGroupNum As Int32
    Dim lChInGrpNum As Int32
    Dim sGroupName As String
    ''' <summary>
    ''' Filled by cDXGetInfo and passed ByRef to fkt_DXconvertXLSALML under the same names; a count
    ''' of 0 skips that block there even when its insert flag is on.
    ''' </summary>
    Dim lAlarmNum As Int32
    Dim lEventNum As Int32
    Dim lBlockNum As Int32
    Dim lAlarmON As Int32
    Dim lAlarmLevels As Int32

    ''' <summary>
    ''' A positive batch flag is the only condition for writing batchname through batchmanager in
    ''' fkt_DXconvertXLSTPL; fkt_DXconvertXLSTPLALML writes no batch fields at all.
    ''' </summary>
    Dim lBatchFlag As Int32
    Dim sBatchApplication As String
    Dim sBatchSupervisor As String
    Dim sBatchManager As String
    Dim sBatchName As String
    Dim lBatchNo As Int32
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

    Dim lAlarmChannelNo As Int32
    Dim lAlarmStartNo As Int32
    Dim lAlarmEndNo As Int32
    Dim lAlarmLevel As Int32
    Dim sAlarmStartDate As String
    Dim sAlarmStartTime As String
    Dim sAlarmEndDate As String
    Dim sAlarmEndTime As String
    Dim sAlarmType As String
    Dim sAlarmTypeShort As String
    Dim sAlarmStatus As String

    ''' <summary>
    ''' Overwritten by cDXGetEventInfo for each event index in fkt_DXconvertXLSALML and written to
    ''' the ev* cells before the next call, so after a conversion they hold only the last event
    ''' read.
    ''' </summary>
    Dim lEventScanNo As Int32
    Dim sEventDate As String
    Dim sEventTime As String
    Dim sEventStr As String
    Dim sEventUser As String
    Dim sEventDataType As String
    Dim lEventMessageNo As Int32
    Dim lEventUserInfo As Int32
    Dim sEventActDate As String
    Dim sEventActTime As String
    Dim sEventActDataType As String

    ''' <summary>
    ''' Filled by cDXGetChDataInfo for one channel at a time in the header loop and copied into the
    ''' per-channel arrays at slot i before the next channel overwrites them.
    ''' </summary>
    Dim iChannelNo As Int16
    Dim sChannelName As String
    ''' <summary>
    ''' The tag takes priority when its length is above 0; an empty tag makes chNname fall back to
    ''' sChannelName.
    ''' </summary>
    Dim sChannelTag As String
    Dim sChannelUnit As String
    Dim lChannelType As Int32
    Dim lChannelDecPoint As Int32
    ''' <summary>
    ''' The color is stored into a String array, so the number reaches chNcolor as its decimal text.
    ''' </summary>
    Dim lChannelColor As Int32
    ''' <summary>
    ''' Minimum and maximum are also stored into String arrays, so chNscalemin and chNscalemax
    ''' receive text formatted by the current culture, e.g. 1.5 may become "1,5".
    ''' </summary>
    Dim dChannelMinVal As Double
    Dim dChannelMaxVal As Double
    Dim lChannelyAxis As Int32
    ''' <summary>
    ''' The linear/log flag goes to chNscaleflag and the log limits to chNlogmin and chNlogmax; like
    ''' all scale cells they are written only when gl_bScaleInfoInclusive is set.
    ''' </summary>
    Dim lChannellinScl As Int32
    Dim lChannellogMin As Int32
    Dim lChannellogMax As Int32
    Dim lChannelDataType As Int32

    Dim sBatchstartAction As String
    Dim sBatchStartUser As String
    Dim sBatchstopAction As String
    Dim sBatchStopUser As String


    ''' <summary>
    ''' Slot 0 holds the label "Channel No" and slot i the number of channel position i formatted
    ''' with "##0", e.g. 7 becomes "7". The text is parsed back with Val to build cell names;
    ''' Val("Channel No") yields 0, so the scale loop, which starts at 0, writes the label row into
    ''' cells named ch0color, ch0scalemin and so on.
    ''' </summary>
    Dim dy_ArrayChNo() As String

    Dim dy_lWriteDataNegativOffset As Int32
    'Die Positionen der ChannelDaten unabhaengig sheets
    Dim dy_ArrayChannelRow() As Int32
    ''' <summary>
    ''' Slots 1 to 5 locate measdate, meastime, meastimeeasy, meastimemsec and measdatetime, and
    ''' slot i + 5 locates the chNdata cell of channel position i; with N = 3 the upper bound N + 5
    ''' = 8 is exactly reached by positions 6 to 8. Each slot is handed to fkt_excelchanneldef to
    ''' receive row, column and sheet.
    ''' </summary>
    Dim dy_ArrayChannelCol() As Int32
    Dim dy_ArrayChannelSheet() As Int32
    'Der Linear Flag 0 / Log 1
    Dim dy_ArrayLinearScaleFlag() As Int32

    'Die Positionen der AlarmChannelDaten unabhaengig sheets
    Dim dy_ArrayAlrmChannelRow() As Int32
    ''' <summary>
    ''' fkt_DXconvertXLSALML ReDims these to upper bound 7 on every call and has fkt_excelchanneldef
    ''' fill slots 1 to 7 for evscanno, evdate, evtime, evmessageno, evmessage, evuser and evtype;
    ''' event i is then written at these positions with i + 1 passed along, so the first event (i =
    ''' 0) passes 1.
    ''' </summary>
    Dim dy_ArrayAlrmChannelCol() As Int32
    Dim dy_ArrayAlrmChannelSheet() As Int32

    'Die ZoneValues
    Dim dy_ArrayDisplayMin() As Int32
    Dim dy_ArrayDisplayMax() As Int32
    ''' <summary>
    ''' Filled from lChannellogMin and lChannellogMax per channel slot; slot 0 stays 0, and that 0
    ''' is what the scale loop writes to ch0logmin and ch0logmax.
    ''' </summary>
    Dim dy_ArrayDisplayLogMin() As Int32
    Dim dy_ArrayDisplayLogMax() As Int32
    ''' <summary>
    ''' Channel number recovered with Val from dy_ArrayChNo to build cell names; Trim(Str(...))
    ''' removes the leading space Str puts before a positive number, so channel 12 gives "ch12name"
    ''' rather than "ch 12name".
    ''' </summary>
    Dim dy_iChannelno As Int16
    ''' <summary>
    ''' Set by cDllDXOpenReadFile and passed to every yAdvData read of the same file; a non-zero
    ''' value is what triggers cDllDXcloseReadFile at the end of each converter. sub_ClearValues
    ''' does not reset it.
    ''' </summary>
    Dim lHandle As Int32

#End Region 'Global Variable Definitions

    ''' <summary>
    ''' Resets the scalar header, batch, alarm, event and channel fields before each conversion, so
    ''' an output that a yAdvData call leaves unset does not carry the previous file's value;
    ''' strings become "" and numbers 0, while the module arrays and lHandle stay as they are.
    ''' </summary>
    Private Sub sub_ClearValues()

        ' Assigning Nothing to a numeric value type gives its default, so the Int32, Int16 and
        ' Double fields become 0.
        lCRCStatus = Nothing
        sFileType = ""
        sDeviceType = ""
        sSerialNo = ""
        sFileMessage = ""
        lMeasChannelCount = Nothing
        lMathChannelCount = Nothing
        lExtChannelCount = Nothing
        lValidDataCount = Nothing
        sStartTime = ""
        sEndTime = ""
        sSampleRate = ""
        sTimeCorrect = ""
        sTriggerDateTime = ""
        sTriggerDate = ""
        sTriggerTime = ""
        lTriggerNo = Nothing
        lUserInfo = Nothing
        sStartUser = ""
        sStopUser = ""
        sStartedBy = ""
        sStoppedBy = ""
        sStartingCond = ""
        sDividingCond = ""
        lGroupNum = Nothing
        lChInGrpNum = Nothing
        sGroupName = ""
        lAlarmNum = Nothing
        lEventNum = Nothing
        lBlockNum = Nothing
        lAlarmON = Nothing
        lAlarmLevels = Nothing

        lBatchFlag = Nothing
        sBatchApplication = ""
        sBatchSupervisor = ""
        sBatchManager = ""
        sBatchName = ""
        lBatchNo = Nothing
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

        lAlarmChannelNo = Nothing
        lAlarmStartNo = Nothing
        lAlarmEndNo = Nothing
        lAlarmLevel = Nothing
        sAlarmStartDate = ""
        sAlarmStartTime = ""
        sAlarmEndDate = ""
        sAlarmEndTime = ""
        sAlarmType = ""
        sAlarmTypeShort = ""
        sAlarmStatus = ""

        lEventScanNo = Nothing
        sEventDate = ""
        sEventTime = ""
        sEventStr = ""
        sEventUser = ""
        sEventDataType = ""
        lEventMessageNo = Nothing
        lEventUserInfo = Nothing
        sEventActDate = ""
        sEventActTime = ""
        sEventActDataType = ""

        iChannelNo = Nothing
        sChannelName = ""
        sChannelTag = ""
        sChannelUnit = ""
        lChannelType = Nothing
        lChannelDecPoint = Nothing
        lChannelColor = Nothing
        dChannelMinVal = Nothing
        dChannelMaxVal = Nothing
        lChannelyAxis = Nothing
        lChannellinScl = Nothing
        lChannellogMin = Nothing
        lChannellogMax = Nothing
        lChannelDataType = Nothing

        sBatchstartAction = ""
        sBatchStartUser = ""
        sBatchstopAction = ""
        sBatchStopUser = ""

    End Sub

    ''' <summary>
    ''' Fills the opened template from one recorder file. It writes file info, header fields, batch
    ''' fields, channel headers, optional scale info, optional measured values, and then alarms and
    ''' events through fkt_DXconvertXLSALML. The workbook is saved unless the option is print-only.
    ''' The result is 0 when the function ends normally, or 1 for a CRC error that stops the
    ''' conversion. After an exception it is the last numeric
    ''' label reached, and it fits Int16 because the labels stay below 32767. When bManuel is True,
    ''' a file with a CRC error is still converted and its message gets " &lt;File damaged [CRC
    ''' Error]&gt;" appended.
    ''' </summary>
    Function fkt_DXconvertXLSTPL(ByRef ExcelApp As Microsoft.Office.Interop.Excel.Application, ByRef ExcelWBk As Microsoft.Office.Interop.Excel.Workbook, ByRef ExcelWS As Microsoft.Office.Interop.Excel.Worksheet, ByRef sSourceFile As String, ByRef sTargetFile As String, Optional ByRef bManuel As Boolean = False) As Int16

        ' Starts the log text with the function name; the Catch appends the last label reached and
        ' the exception text, each on its own line of the same log entry.
        Dim sbErrorFunction As New System.Text.StringBuilder
        sbErrorFunction.Append("mod_convertexceltemplateDX.fkt_DXconvertXLSTPL").AppendLine()
        Dim iColCount As Long
        ' Channel slot: 1 to N in the header loops, where slot 0 keeps the column labels, and 0 to
        ' N in the scale loop, so the labels are written as well.
        Dim i As Int32
        ' Zero-based channel index for the measurement loop, copied into oChannelIndex, which the
        ' FindAll lambda compares with each record's ChannelIndex.
        Dim iChannelIdx As Int32
        Dim sText As String
        ' Text arrays for the meas* cells, each made by ConvertArray1DTo2D from one property of
        ' the records with ChannelIndex 0, so every time column follows the first channel's sample
        ' order and count.
        Dim dy_ArrayMeasdatetime(,) As String
        Dim dy_ArrayMeasdate(,) As String
        Dim dy_ArrayMeastime(,) As String
        Dim dy_ArrayMeastimeeasy(,) As String
        Dim dy_ArrayMeastimemsec(,) As String
        ' Reused as the 2D buffer for the data, min and max ranges of every channel; each fill is
        ' written out before the next conversion replaces it.
        Dim dy_messArrayChannelSVMin(,) As Double
        ' Date-typed targets filled from the same string arrays as the text versions, for the
        ' measformat* cells.
        Dim dy_ArrayMeasFormatDate(,) As Date
        Dim dy_ArrayMeasFormatTime(,) As Date
        Dim dy_ArrayMeasFormatTimeEasy(,) As Date
        Dim dy_ArrayMeasFormatDateTime(,) As Date
        ' Built from the date-time strings together with the millisecond strings by
        ' ConvertArray1DTo2DDateTimeMSec, for the measformatdatetimemsec cell.
        Dim dy_ArrayMeasFormatDateTimeMSec(,) As Date

        ' File info and user fields are written before the source file is opened, so they reach
        ' the report even when cDXGetInfo then reports a CRC failure. After the check, the
        ' per-channel arrays are sized from the channel counts, cDXGetChDataInfo is read for
        ' indexes 0 to N - 1 into slots 1 to N, and those slots drive the header, scale and
        ' measurement writes. Each step carries a numeric label so Err.Erl names the failing step;
        ' a statement without its own label reports the label above it.
        Try
10:
20:
30:
40:         Call sub_ClearValues()
50:         bSetObject = False
60:         dy_strfkt = "fkt_DXconvertXLSTPL(" & sSourceFile & " " & sTargetFile & ")"
70:         dy_errorstrfkt = dy_strfkt

80:         dy_format = gl_iTargetformat
90:         bSetObject = True

100:        ExcelApp.Visible = False
110:        ExcelApp.EnableEvents = False
120:        ExcelWBk = ExcelApp.Workbooks.Open(sTargetFile & gl_sFileExtStr, 0)

            'Select a worksheet
130:        ExcelWS = ExcelWBk.Worksheets(1)

140:        dy_errorstrfkt = dy_strfkt & " - Datei öffnen abgeschlossen/Starte Konvertierung..."

150:        Call fkt_ExcelFindAllCellName(ExcelApp, ExcelWBk, ExcelWS)

            'File Info
160:        Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "filename", clsFU.GetFileNameOnly(sSourceFile, True), Nothing)
170:        Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef1", gl_sUserdef1)
180:        Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef2", gl_sUserdef2)
190:        Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef3", gl_sUserdef3)
200:        Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef4", gl_sUserdef4)
210:        Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "software", gl_sExeName & " " & gl_sExeVersion)

211:        yAdvData.cDllDXOpenReadFile(sSourceFile, lHandle)

220:        yAdvData.cDXGetInfo(lHandle, sSourceFile, _
                              lCRCStatus, _
                             sFileType, _
                             sDeviceType, _
                             sSerialNo, _
                             sFileMessage, _
                             lMeasChannelCount, _
                             lMathChannelCount, _
                             lExtChannelCount, _
                             lValidDataCount, _
                             sStartTime, _
                             sEndTime, _
                             sSampleRate, _
                             sTimeCorrect, _
                             sTriggerDateTime, _
                             sTriggerDate, _
                             sTriggerTime, _
                             lTriggerNo, _
                             lUserInfo, _
                             sStartUser, _
                             sStopUser, _
                             sStartedBy, _
                             sStoppedBy, _
                             sStartingCond, _
                             sDividingCond, _
                             lGroupNum, _
                             lChInGrpNum, _
                             sGroupName, _
                             lAlarmNum, _
                             lEventNum, _
                             lBlockNum, _
                             lAlarmON, _
                             lAlarmLevels, _
                             lBatchFlag, _
                             sBatchApplication, _
                             sBatchSupervisor, _
                             sBatchManager, _
                             sBatchName, _
                             lBatchNo, _
                             sBatchCommentUser, _
                             sBatchCommentTime, _
                             sBatchComment1, _
                             sBatchComment2, _
                             sBatchComment3)

230:        If lCRCStatus > 0 And bManuel = False Then
240:            dy_errorstrfkt = dy_strfkt & " - CRC Error: Check file"
250:            fkt_DXconvertXLSTPL = 1
260:
            Else
                'Hier implementieren Advanced
280:            Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "recordertype", sDeviceType)
290:            Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "serialno", sSerialNo)

                'SHORTENED MESSAGES
300:            If lCRCStatus > 0 Then sFileMessage = sFileMessage & " <File damaged [CRC Error]>"
310:            Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "filemessage", sFileMessage)
320:            Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "starttime", sStartTime)
330:            Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "endtime", sEndTime)
340:            Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "timechange", sTimeCorrect)
350:            Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "startedby", sStartedBy)
360:            Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "stoppedby", sStoppedBy)
370:            Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "startingcond", sStartingCond)
380:            Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "dividingcond", sDividingCond)

                'CHANNEL INFO
390:            Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "measchannelcount", lMeasChannelCount)
400:            Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "mathchannelcount", lMathChannelCount)
410:            Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "validdatacount", lValidDataCount)
420:            Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "samplerate", sSampleRate)
430:            Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "triggertime", sTriggerDateTime)
440:            Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "triggerpoint", lTriggerNo)
450:            Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "groupname", sGroupName)
460:            Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "filetype", sFileType)

                'ALARM COUNT
470:            Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "alarmcount", lAlarmNum)

                'EVENT COUNT
480:            Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "eventcount", lEventNum)

                'BATCH INFO
490:            If lBatchFlag > 0 Then
500:                dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Batchdaten)"
                    'batch import without alarm.txt
510:                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchname", sBatchName)
520:                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchno", lBatchNo)
530:                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchcommentuser", sBatchCommentUser)
540:                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchcommenttime", sBatchCommentTime)
550:                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchcomment1", sBatchComment1)
560:                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchcomment2", sBatchComment2)
570:                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchcomment3", sBatchComment3)
580:                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchapplication", sBatchApplication)
590:                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchsupervisor", sBatchSupervisor)
600:                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchmanager", sBatchManager)
610:
                End If

620:            ReDim dy_ArrayChNo(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
630:            Dim dy_ArrayChannelName(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1) As String
640:            Dim dy_ArrayChannelUnit(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1) As String
650:            Dim dy_ArrayScaleMin(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1) As String
660:            Dim dy_ArrayScaleMax(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1) As String
670:            ReDim dy_ArrayDisplayLogMin(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1) 'Logarythmic Rec. Yellow Display
680:            ReDim dy_ArrayDisplayLogMax(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1) 'Logarythmic Rec. Yellow Display
690:            Dim dy_ArrayZoneMin(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1) As String
700:            Dim dy_ArrayZoneMax(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1) As String
710:            Dim dy_ArrayChannelColor(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1) As String
720:            ReDim dy_ArrayLinearScaleFlag(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
730:            Dim dy_ArrayDecPoint(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1) As Int32 'DecPoint
740:            Dim dy_ArrayDataSize(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1) As Byte 'DatenSize
750:            Dim dy_ArrayValuesBefore(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1) As Int32 'ValuesBeforeComma
760:            dy_datapos = 0

                'Absolute...
770:            ReDim dy_ArrayChannelRow(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1 + 4) 'Mathchannel + Meschannel + extchannel + 1 leerzelle + 4other Datenfelder (date,time,datestring,timestring)
780:            ReDim dy_ArrayChannelCol(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1 + 4) 'Mathchannel + Meschannel + extchannel + 1 leerzelle + 4other Datenfelder (date,time,datestring,timestring)
790:            ReDim dy_ArrayChannelSheet(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1 + 4) 'Mathchannel + Meschannel + extchannel + 1 leerzelle + 4other Datenfelder (date,time,datestring,timestring)

800:            dy_readpos = gl_startposchanneldata

810:            dy_ArrayChNo(0) = "Channel No"
820:            dy_ArrayChannelName(0) = "Name"
830:            dy_ArrayChannelUnit(0) = "Unit"
840:            dy_ArrayScaleMin(0) = "Scale min"
850:            dy_ArrayScaleMax(0) = "Scale max"
860:            dy_ArrayZoneMin(0) = "Zone min"
870:            dy_ArrayZoneMax(0) = "Zone max"
880:            dy_ArrayChannelColor(0) = "Color"

                'Read all channel information
890:            For i = 1 To (lMathChannelCount + lMeasChannelCount + lExtChannelCount) Step +1
900:                dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Kanalheader definieren)"
910:                yAdvData.cDXGetChDataInfo(lHandle, sSourceFile, i - 1, iChannelNo, sChannelName, sChannelTag, sChannelUnit, lChannelType, lChannelDecPoint, lChannelColor, dChannelMinVal, dChannelMaxVal, lChannelyAxis, lChannellinScl, lChannellogMin, lChannellogMax)

920:                dy_ArrayDecPoint(i) = lChannelDecPoint
930:                dy_ArrayChannelColor(i) = lChannelColor

940:                dy_ArrayLinearScaleFlag(i) = lChannellinScl
950:                dy_ArrayScaleMin(i) = dChannelMinVal
960:                dy_ArrayScaleMax(i) = dChannelMaxVal
970:                dy_ArrayDisplayLogMin(i) = lChannellogMin
980:                dy_ArrayDisplayLogMax(i) = lChannellogMax

990:                dy_ArrayChNo(i) = iChannelNo.ToString("##0")
1000:               dy_ArrayChannelUnit(i) = sChannelUnit
1010:               dy_ArrayChannelName(i) = IIf(Len(sChannelTag) > 0, sChannelTag, sChannelName)
1020:               Debug.Print(sChannelName)
1030:
                Next i

1040:           dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Messzeitpunkt aus dem Triggerpunkt bestimmen)"
1050:           ReDim dy_messdatetimearray(lValidDataCount)
1060:           ReDim dy_messdatearray(lValidDataCount)
1070:           ReDim dy_messtimearray(lValidDataCount)
1080:           ReDim dy_messtimearrayeasy(lValidDataCount)
1090:           ReDim dy_messtimearraymsec(lValidDataCount)
1100:           ReDim dy_messdataarrayChannelmin(lValidDataCount + 1, lMathChannelCount + lMeasChannelCount + lExtChannelCount + 2)
1110:           ReDim dy_messdataarrayChannelmax(lValidDataCount + 1, lMathChannelCount + lMeasChannelCount + lExtChannelCount + 2)

1120:           dy_messdatetimearray(0) = dy_TriggerDate & " " & dy_TriggerTime
1130:           dy_messdatetimearray(1) = dy_messdatetimearray(0)
1140:           dy_messdatearray(1) = Left(dy_messdatetimearray(1), 10)
1150:           dy_messtimearray(1) = Right(dy_messdatetimearray(1), 8)

1160:           If gl_triggerpoint = 0 Then gl_triggerpoint = 1

1170:           Call fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "measdate", dy_ArrayChannelRow(1), dy_ArrayChannelCol(1), dy_ArrayChannelSheet(1))
1180:           Call fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "meastime", dy_ArrayChannelRow(2), dy_ArrayChannelCol(2), dy_ArrayChannelSheet(2))
1190:           Call fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "meastimeeasy", dy_ArrayChannelRow(3), dy_ArrayChannelCol(3), dy_ArrayChannelSheet(3))
1200:           Call fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "meastimemsec", dy_ArrayChannelRow(4), dy_ArrayChannelCol(4), dy_ArrayChannelSheet(4))
1210:           Call fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "measdatetime", dy_ArrayChannelRow(5), dy_ArrayChannelCol(5), dy_ArrayChannelSheet(5))

1220:           For i = 1 To (lMathChannelCount + lMeasChannelCount + lExtChannelCount) Step +1
1230:               dy_iChannelno = Val(dy_ArrayChNo(i))
1240:               Call fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(CStr(dy_iChannelno)) & "data", dy_ArrayChannelRow(i + 5), dy_ArrayChannelCol(i + 5), dy_ArrayChannelSheet(i + 5))
1250:
                Next i

                'create doc and fill data
1260:           '****************************************************************************'
                ' CHANNEL HEADER PORTION                                                    '
                '****************************************************************************'

1270:           sText = Translate("insertvalue", "")
1280:           For i = 1 To (lMathChannelCount + lMeasChannelCount + lExtChannelCount) Step +1
1290:               dy_iChannelno = Val(dy_ArrayChNo(i))
1300:               Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "no", "CH" & dy_ArrayChNo(i))
1310:               Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "name", dy_ArrayChannelName(i))
1320:               Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "unit", dy_ArrayChannelUnit(i))
1330:
                Next i

1340:           If gl_bScaleInfoInclusive Then
                    '****************************************************************************'
                    ' COLOR INFO                                                                '
                    '****************************************************************************'

1350:               For i = 0 To (lMathChannelCount + lMeasChannelCount + lExtChannelCount) Step +1
1360:                   dy_iChannelno = Val(dy_ArrayChNo(i))
1370:                   Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "color", dy_ArrayChannelColor(i))
1380:                   Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "scaleflag", dy_ArrayLinearScaleFlag(i))
1390:                   Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "scalemin", dy_ArrayScaleMin(i))
1400:                   Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "scalemax", dy_ArrayScaleMax(i))
1410:                   Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "zonemin", dy_ArrayZoneMin(i))
1420:                   Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "zonemax", dy_ArrayZoneMax(i))
1430:                   Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "logmin", dy_ArrayDisplayLogMin(i))
1440:                   Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "logmax", dy_ArrayDisplayLogMax(i))
1450:
                    Next i
1460:
                End If
1470:           If gl_bMesurementdata = True Then
1480:               Dim listMeasvaluesbag = New List(Of cls_ListMeasurementValues)
1490:               Dim oChannelIndex As Integer = 0
1500:
1510:
1520:
1530:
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
1640:               gl_ListMeasurementValueFile = yAdvData.cDXGetMeasDataEx(lHandle, sSourceFile, dy_messdatearray, dy_messtimearray, dy_messtimearrayeasy, dy_messtimearraymsec, , , AppStatus.bDemoVersion)

1650:               oChannelIndex = 0

1660:               listMeasvaluesbag = gl_ListMeasurementValueFile.FindAll(Function(y) y.ChannelIndex = oChannelIndex)

1670:               Dim datestringarray = listMeasvaluesbag.Select(Function(Item) Item.sDate).ToArray
1680:               Dim timestringarrayeasy = listMeasvaluesbag.Select(Function(Item) Item.sTimeEasy).ToArray
1690:               Dim timestringarray = listMeasvaluesbag.Select(Function(Item) Item.sTime).ToArray
1700:               Dim timestringarraymsec = listMeasvaluesbag.Select(Function(Item) Item.sTimeMsec).ToArray
1710:               timestringarray = listMeasvaluesbag.Select(Function(Item) Item.sTime).ToArray
1720:
1730:               Dim measdatetimevaluesformat = listMeasvaluesbag.Select(Function(Item) Item.sDateTime).ToArray
1740:
1750:               clsConvert.ConvertArray1DTo2D(measdatetimevaluesformat, dy_ArrayMeasdatetime)
1760:               Call fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "measdatetime", dy_ArrayMeasdatetime)
1770:               iColCount = datestringarray.Length
1780:               clsConvert.ConvertArray1DTo2D(datestringarray, dy_ArrayMeasdate)
1790:               Call fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "measdate", dy_ArrayMeasdate)
1800:               clsConvert.ConvertArray1DTo2D(timestringarrayeasy, dy_ArrayMeastimeeasy)
1810:               Call fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "meastimeeasy", dy_ArrayMeastimeeasy)
1820:               clsConvert.ConvertArray1DTo2D(timestringarray, dy_ArrayMeastime)
1830:               Call fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "meastime", dy_ArrayMeastime)
1840:               clsConvert.ConvertArray1DTo2D(timestringarraymsec, dy_ArrayMeastimemsec)
1850:               Call fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "meastimemsec", dy_ArrayMeastimemsec)
1860:
1870:
1880:
1890:
1900:               clsConvert.ConvertArray1DTo2D(measdatetimevaluesformat, dy_ArrayMeasFormatDateTime)
1910:               Call fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "measformatdatetime", dy_ArrayMeasFormatDateTime)

1920:               clsConvert.ConvertArray1DTo2D(datestringarray, dy_ArrayMeasFormatDate)
1930:               Call fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "measformatdate", dy_ArrayMeasFormatDate)

1940:               clsConvert.ConvertArray1DTo2D(timestringarrayeasy, dy_ArrayMeasFormatTimeEasy)
1950:               Call fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "measformattimeeasy", dy_ArrayMeasFormatTimeEasy)
1960:               clsConvert.ConvertArray1DTo2D(timestringarray, dy_ArrayMeasFormatTime)
1970:               Call fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "measformattime", dy_ArrayMeasFormatTime)
1980:
1990:               clsConvert.ConvertArray1DTo2DDateTimeMSec(measdatetimevaluesformat, timestringarraymsec, dy_ArrayMeasFormatDateTimeMSec)
2000:               Call fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "measformatdatetimemsec", dy_ArrayMeasFormatDateTimeMSec)

2010:               For iChannelIdx = 0 To lMathChannelCount + lMeasChannelCount + lExtChannelCount - 1

2020:                   oChannelIndex = iChannelIdx
2030:                   listMeasvaluesbag = gl_ListMeasurementValueFile.FindAll(Function(y) y.ChannelIndex = oChannelIndex)

2040:                   Dim measvaluesDouble = listMeasvaluesbag.Select(Function(Item) Item.ValueMin).ToArray
2050:                   Dim measvaluesDoubleMax = listMeasvaluesbag.Select(Function(Item) Item.ValueMax).ToArray
                    ' An empty list would make listMeasvaluesbag(0) throw, so that channel is
                    ' skipped; the Select calls above just give empty arrays in that case.
                    ' Otherwise cell names use the record's Channel value, e.g. Channel 3 targets
                    ' ch3data and ch3min, both filled with ValueMin, and ch3max with ValueMax only
                    ' for a "DISPLAY FILE".
                    If listMeasvaluesbag.Count = 0 Then Continue For

2060:                   Dim measchannelname = "ch" & listMeasvaluesbag(0).Channel & "data"

2070:                   If fkt_CellNameExist(measchannelname) Then
2080:                       Dim xxx = measvaluesDouble
2090:                       clsConvert.ConvertArray1DTo2D(xxx, dy_messArrayChannelSVMin)
2100:                       Call fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, measchannelname, dy_messArrayChannelSVMin)
2110:
                    End If

2120:                   measchannelname = "ch" & listMeasvaluesbag(0).Channel & "min"
2130:                   If fkt_CellNameExist(measchannelname) Then
2140:                       Dim xxx = measvaluesDouble
2150:                       clsConvert.ConvertArray1DTo2D(xxx, dy_messArrayChannelSVMin)
2160:                       Call fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, measchannelname, dy_messArrayChannelSVMin)
2170:
                    End If

2180:                   If UCase(Trim(sFileType)) = "DISPLAY FILE" Then
2190:                       measchannelname = "ch" & listMeasvaluesbag(0).Channel & "max"
2200:                       If fkt_CellNameExist(measchannelname) Then
2210:                           Dim xxx = measvaluesDoubleMax
2220:                           clsConvert.ConvertArray1DTo2D(xxx, dy_messArrayChannelSVMin)
2230:                           Call fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, measchannelname, dy_messArrayChannelSVMin)
2240:
                        End If
2250:
                    End If
2260:
                Next
2270:
            End If

                'CTF:UNITS BY LEVEL
2280:           If gl_bInsertEvents <> False Or gl_bInsertAlarm <> False Then
2290:               fkt_DXconvertXLSALML(ExcelApp, ExcelWBk, ExcelWS, lHandle, sSourceFile, lAlarmNum, lEventNum)
2300:
                End If

2310:           Call ExcelApp.ActiveWorkbook.Sheets(1).Activate()

            End If

2330:       If gl_bOptionOnlyPrintNotSave = False Then
                ' The save sits outside the CRC branch, so a file rejected by the CRC check still
                ' leaves a saved workbook with the file info and user fields written before the
                ' check.
                ExcelWBk.Save()
            End If

            ' A zero handle is treated as never opened; otherwise the source file is released
            ' whether or not the CRC check passed.
            If lHandle <> 0 Then
                yAdvData.cDllDXcloseReadFile(lHandle)
            End If

2420:       If Not (lCRCStatus > 0 And bManuel = False) Then fkt_DXconvertXLSTPL = 0

            Exit Function

        Catch ex As Exception
            ' The handle is released before the save attempt, so the source file is closed even if
            ' saving the partly filled workbook throws again inside the Catch.
            If lHandle <> 0 Then
                yAdvData.cDllDXcloseReadFile(lHandle)
            End If

2450:       If gl_bOptionOnlyPrintNotSave = False AndAlso ExcelWBk IsNot Nothing Then
                ' The partly filled workbook is kept when saving is allowed; the Nothing check
                ' covers an exception raised before any workbook was assigned.
                ExcelWBk.Save()
            End If

            ' Err.Erl gives the last numeric label passed, e.g. an exception inside
            ' cDXGetChDataInfo reports 910, and that same number becomes the function result
            ' below.
            sbErrorFunction.Append("Error line: " & CStr(Err.Erl)).AppendLine()
            sbErrorFunction.Append(ex.ToString).AppendLine()
            clsLog.Eventlog(sbErrorFunction, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)

            ' Set only on this error path; nothing in this function clears it after a successful
            ' conversion.
            gl_dontcopySourcefile = True ' for error source file don't copy
2560:       fkt_DXconvertXLSTPL = Err.Erl
        End Try
    End Function

    ''' <summary>
    ''' Alarm-only variant. It writes file info and header fields, then hands alarms and events to
    ''' fkt_DXconvertXLSALML without checking the insert flags itself. It creates its own Excel
    ''' instance and returns it through the ByRef ExcelApp. It also sets the list separator to ";".
    ''' The result is 1 for a CRC error when bManuel is False or after a runtime error, and 0
    ''' otherwise. Errors are not logged here.
    ''' </summary>
    Function fkt_DXconvertXLSTPLALML(ByRef ExcelApp As Microsoft.Office.Interop.Excel.Application, ByRef ExcelWBk As Microsoft.Office.Interop.Excel.Workbook, ByRef ExcelWS As Microsoft.Office.Interop.Excel.Worksheet, ByRef sSourceFile As String, ByRef sTargetFile As String, Optional ByRef bManuel As Boolean = False) As Int16
10:
20:
30:
40:
50:     On Error GoTo LZ
60:     Call sub_ClearValues()
70:     bSetObject = False
80:     dy_strfkt = "fkt_DXconvertXLSTPLALML(" & sSourceFile & " " & sTargetFile & ")"
90:     dy_errorstrfkt = dy_strfkt
100:    dy_format = gl_iTargetformat 'bugfix Untemplate

110:
120:
130:    bSetObject = True
140:    ExcelApp = CreateObject("Excel.Application")
150:
170:    ExcelApp.Visible = False
        ' With events disabled, the template's workbook and sheet event handlers do not run while
        ' cells are filled and the workbook is saved.
        ExcelApp.EnableEvents = False
180:    ExcelWBk = ExcelApp.Workbooks.Open(sTargetFile & gl_sFileExtStr)
        'Select a worksheet
190:    ExcelWS = ExcelWBk.Worksheets(1)
200:    dy_errorstrfkt = dy_strfkt & " - Datei öffnen abgeschlossen/Starte Konvertierung..."
210:    Call fkt_ExcelFindAllCellName(ExcelApp, ExcelWBk, ExcelWS)

220:    Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "filename", clsFU.GetFileNameOnly(sSourceFile, True), Nothing)
230:    Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef1", gl_sUserdef1)
240:    Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef2", gl_sUserdef2)
250:    Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef3", gl_sUserdef3)
260:    Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef4", gl_sUserdef4)
270:    Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "software", gl_sExeName & " " & gl_sExeVersion)

271:    yAdvData.cDllDXOpenReadFile(sSourceFile, lHandle)

280:    yAdvData.cDXGetInfo(lHandle, sSourceFile, _
                          lCRCStatus, _
                         sFileType, _
                         sDeviceType, _
                         sSerialNo, _
                         sFileMessage, _
                         lMeasChannelCount, _
                         lMathChannelCount, _
                         lExtChannelCount, _
                         lValidDataCount, _
                         sStartTime, _
                         sEndTime, _
                         sSampleRate, _
                         sTimeCorrect, _
                         sTriggerDateTime, _
                         sTriggerDate, _
                         sTriggerTime, _
                         lTriggerNo, _
                         lUserInfo, _
                         sStartUser, _
                         sStopUser, _
                         sStartedBy, _
                         sStoppedBy, _
                         sStartingCond, _
                         sDividingCond, _
                         lGroupNum, _
                         lChInGrpNum, _
                         sGroupName, _
                         lAlarmNum, _
                         lEventNum, _
                         lBlockNum, _
                         lAlarmON, _
                         lAlarmLevels, _
                         lBatchFlag, _
                         sBatchApplication, _
                         sBatchSupervisor, _
                         sBatchManager, _
                         sBatchName, _
                         lBatchNo, _
                         sBatchCommentUser, _
                         sBatchCommentTime, _
                         sBatchComment1, _
                         sBatchComment2, _
                         sBatchComment3)

290:    If lCRCStatus > 0 And bManuel = False Then
300:        dy_errorstrfkt = dy_strfkt & " - CRC Error: Check file"
310:        fkt_DXconvertXLSTPLALML = 1
320:
        Else
            'Hier implementieren Advanced
340:        Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "recordertype", sDeviceType)
350:        Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "serialno", sSerialNo)

            'SHORTENED MESSAGES
360:        If lCRCStatus > 0 Then sFileMessage = sFileMessage + " <File damaged [CRC Error]>"
370:        Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "filemessage", sFileMessage)
380:        Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "starttime", sStartTime)
390:        Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "endtime", sEndTime)
400:        Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "timechange", sTimeCorrect)
410:        Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "startedby", sStartedBy)
420:        Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "stoppedby", sStoppedBy)
430:        Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "startingcond", sStartingCond)
440:        Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "dividingcond", sDividingCond)

            'CHANNEL INFO
450:        Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "measchannelcount", lMeasChannelCount)
460:        Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "mathchannelcount", lMathChannelCount)
470:        Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "validdatacount", lValidDataCount)
480:        Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "samplerate", sSampleRate)
490:        Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "triggertime", sTriggerDateTime)
500:        Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "triggerpoint", lTriggerNo)
510:        Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "groupname", sGroupName)
520:        Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "filetype", sFileType)

            'CTF:UNITS BY LEVEL
530:        Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "alarmcount", lAlarmNum)

540:        fkt_DXconvertXLSALML(ExcelApp, ExcelWBk, ExcelWS, lHandle, sSourceFile, lAlarmNum, lEventNum)

        End If

1130:   If gl_bOptionOnlyPrintNotSave = False Then
            ' As in fkt_DXconvertXLSTPL, the save is outside the CRC branch, so a rejected file
            ' still gets a saved workbook holding its file info.
            ExcelWBk.Save()
        End If

        ' Only the normal path reaches here; the LZ block closes the handle on the error path.
        If lHandle <> 0 Then
            yAdvData.cDllDXcloseReadFile(lHandle)
        End If
1170:   Exit Function
' Any runtime error jumps here. Whatever was written so far is saved unless the option is
' print-only, and the handle is closed. The result is 1.
LZ:
        fkt_DXconvertXLSTPLALML = 1
1190:   If gl_bOptionOnlyPrintNotSave = False AndAlso ExcelWBk IsNot Nothing Then
            ExcelWBk.Save()
        End If
        If lHandle <> 0 Then
            yAdvData.cDllDXcloseReadFile(lHandle)
        End If
1230:   Exit Function
    End Function




    'External Function for DX Alarmfiles
    '###########################################################
    Function fkt_DXconvertXLSALML(ByRef ExcelApp As Microsoft.Office.Interop.Excel.Application, _
                                  ByRef ExcelWBk As Microsoft.Office.Interop.Excel.Workbook, _
                                  ByRef ExcelWS As Microsoft.Office.Interop.Excel.Worksheet, _
                                  ByRef lHandle As Int32, _
                                  ByRef sSourceFile As String, _
                                  ByRef lAlarmNum As Int32, _
                                  ByRef lEventNum As Int32)
        '-> EXPORT LEVELABLAUF
        'Data in EXCEL sheet
10:     On Error Resume Next

20:     dy_strfkt = "fkt_DXconvertXLSALML(" & sSourceFile & ")"
30:     dy_errorstrfkt = dy_strfkt
40:     dy_lineno = 0
50:
        ' Because On Error Resume Next is active, any failing read or insert in this function
        ' falls through to the next statement, so only that column or row is lost and the function
        ' still reaches Return True.
        Dim i As Int32
        ' Alarm records from cDXGetAlarmInfoEx in the order the file returns them; every al*
        ' column is projected from this one list, so row k of each column belongs to the same
        ' alarm, e.g. three alarms give three rows under alchannelno through alendtime.
        Dim arrayAlarmLevel As List(Of cls_ListAlarmValues)
        ' strArrayAlarm and arrayAlarmNumber take one projected column at a time, and
        ' dy_ArraySolutionArray and dy_ArrayAlarmChannelNo are reused as the 2D targets, so each
        ' insert must run before the next conversion refills its buffer.
        Dim strArrayAlarm() As String
        Dim dy_ArraySolutionArray(,) As String
        Dim arrayAlarmNumber() As Int32
        Dim dy_ArrayAlarmChannelNo(,) As Int32

        ' Alarms need both a positive count and gl_bInsertAlarm; fkt_DXconvertXLSTPLALML calls
        ' this function without checking the flags, so with gl_bInsertAlarm off it still writes
        ' the event count and, when gl_bInsertEvents is set, the events, but no alarm columns.
        If lAlarmNum > 0 And gl_bInsertAlarm = True Then
            arrayAlarmLevel = New List(Of cls_ListAlarmValues)

            'PRODUCE 2D ALARM ARRAY
            'get data from ctf file for both alarms and events
1940:       arrayAlarmLevel = yAdvData.cDXGetAlarmInfoEx(lHandle, sSourceFile, AppStatus.bDemoVersion)

            ' Numeric columns (channel number, level, start and end number) go through the Int32
            ' buffer, text columns through the String buffer.
            arrayAlarmNumber = arrayAlarmLevel.Select(Function(Item) Item.lAlarmChannelNo).ToArray
            clsConvert.ConvertArray1DTo2D(arrayAlarmNumber, dy_ArrayAlarmChannelNo)
            Call fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "alchannelno", dy_ArrayAlarmChannelNo)

            strArrayAlarm = arrayAlarmLevel.Select(Function(Item) Item.sAlarmChannelName).ToArray
            clsConvert.ConvertArray1DTo2D(strArrayAlarm, dy_ArraySolutionArray)
            Call fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "alchannelname", dy_ArraySolutionArray)

            arrayAlarmNumber = arrayAlarmLevel.Select(Function(Item) Item.lAlarmLevel).ToArray
            clsConvert.ConvertArray1DTo2D(arrayAlarmNumber, dy_ArrayAlarmChannelNo)
            Call fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "allevel", dy_ArrayAlarmChannelNo)

            ' Start and end numbers are written as plain numbers in the same row order as the
            ' start and end date and time text further down.
            arrayAlarmNumber = arrayAlarmLevel.Select(Function(Item) Item.lAlarmStartNo).ToArray
            clsConvert.ConvertArray1DTo2D(arrayAlarmNumber, dy_ArrayAlarmChannelNo)
            Call fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "alstartno", dy_ArrayAlarmChannelNo)

            arrayAlarmNumber = arrayAlarmLevel.Select(Function(Item) Item.lAlarmEndNo).ToArray
            clsConvert.ConvertArray1DTo2D(arrayAlarmNumber, dy_ArrayAlarmChannelNo)
            Call fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "alendno", dy_ArrayAlarmChannelNo)

            strArrayAlarm = arrayAlarmLevel.Select(Function(Item) Item.sAlarmType).ToArray
            clsConvert.ConvertArray1DTo2D(strArrayAlarm, dy_ArraySolutionArray)
            Call fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "altype", dy_ArraySolutionArray)

            strArrayAlarm = arrayAlarmLevel.Select(Function(Item) Item.sAlarmTypeShort).ToArray
            clsConvert.ConvertArray1DTo2D(strArrayAlarm, dy_ArraySolutionArray)
            Call fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "altypeshort", dy_ArraySolutionArray)

            ' Alarm dates and times go out as the text taken directly from the records; no
            ' conversion to Date happens here, unlike the measformat* cells in
            ' fkt_DXconvertXLSTPL.
            strArrayAlarm = arrayAlarmLevel.Select(Function(Item) Item.sAlarmStartDate).ToArray
            clsConvert.ConvertArray1DTo2D(strArrayAlarm, dy_ArraySolutionArray)
            Call fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "alstartdate", dy_ArraySolutionArray)

            strArrayAlarm = arrayAlarmLevel.Select(Function(Item) Item.sAlarmStartTime).ToArray
            clsConvert.ConvertArray1DTo2D(strArrayAlarm, dy_ArraySolutionArray)
            Call fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "alstarttime", dy_ArraySolutionArray)

            strArrayAlarm = arrayAlarmLevel.Select(Function(Item) Item.sAlarmEndDate).ToArray
            clsConvert.ConvertArray1DTo2D(strArrayAlarm, dy_ArraySolutionArray)
            Call fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "alenddate", dy_ArraySolutionArray)

            strArrayAlarm = arrayAlarmLevel.Select(Function(Item) Item.sAlarmEndTime).ToArray
            clsConvert.ConvertArray1DTo2D(strArrayAlarm, dy_ArraySolutionArray)
            Call fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "alendtime", dy_ArraySolutionArray)

            'EVENT COUNT
3250:
        End If

340:    Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "eventcount", lEventNum)

350:    ReDim dy_ArrayAlrmChannelRow(7)
360:    ReDim dy_ArrayAlrmChannelCol(7)
370:    ReDim dy_ArrayAlrmChannelSheet(7)

380:    Call fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "evscanno", dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), dy_ArrayAlrmChannelSheet(1))
390:    Call fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "evdate", dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), dy_ArrayAlrmChannelSheet(2))
400:    Call fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "evtime", dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), dy_ArrayAlrmChannelSheet(3))
410:    Call fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "evmessageno", dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), dy_ArrayAlrmChannelSheet(4))
420:    Call fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "evmessage", dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), dy_ArrayAlrmChannelSheet(5))
430:    Call fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "evuser", dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), dy_ArrayAlrmChannelSheet(6))
440:    Call fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "evtype", dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), dy_ArrayAlrmChannelSheet(7))

450:    If lEventNum > 0 And gl_bInsertEvents = True Then

460:        dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Meldungen)"

490:        For i = 0 To lEventNum - 1 Step 1
500:            dy_lineno = dy_lineno + 1
510:            yAdvData.cDXGetEventInfo(lHandle, sSourceFile, i, lEventScanNo, sEventDate, sEventTime, sEventDataType, lEventMessageNo, lEventUserInfo, sEventStr, sEventUser)

520:            Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), lEventScanNo, i + 1, 0, dy_ArrayAlrmChannelSheet(1))
530:            Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), sEventDate, i + 1, 0, dy_ArrayAlrmChannelSheet(2))
                'Zeit Startbedingung ist um 1 Sekunde gegen uns verschoben
540:            Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), sEventTime, i + 1, 0, dy_ArrayAlrmChannelSheet(3))
550:            Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), lEventMessageNo, i + 1, 0, dy_ArrayAlrmChannelSheet(4))
560:            Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), sEventStr, i + 1, 0, dy_ArrayAlrmChannelSheet(5))
570:            Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), sEventUser, i + 1, 0, dy_ArrayAlrmChannelSheet(6))
                'Event
580:            Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), sEventDataType, i + 1, 0, dy_ArrayAlrmChannelSheet(7))

590:
            Next i

600:
        End If
        ' Returns True on every path, including after errors skipped by On Error Resume Next; both
        ' callers in this module discard the result. Before this point the event count and the
        ' positions of evscanno to evtype are set up even when events are excluded, and with
        ' events on, each index 0 to lEventNum - 1 is read with cDXGetEventInfo and written to the
        ' seven event columns.
        Return True
    End Function
End Module
