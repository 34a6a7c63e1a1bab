Imports System.Text

Imports yadvdata

''' <summary>
''' Fills an Excel report template from one GX/GP recorder file through Excel (Interop), in the way
''' mod_convertexceltemplateCX does for CX files. The file is read with the GX reader
''' calls of mod_convert_GX. Every field is module-level, so only one conversion may run at a time.
''' </summary>
Module mod_convertexceltemplateGX
    'Info File
    ''' <summary>
    ''' Result of the converters: 0, or 1 after a CRC abort. sub_ClearValues resets it.
    ''' </summary>
    Dim dy_iReturnValue As Integer
    ''' <summary>
    ''' Filled by cGXGetInfo. Above zero, an automatic run stops after the file-independent markers,
    ''' while a manual run (bManuel True) goes on and appends a CRC note to the file message.
    ''' </summary>
    Dim lCRCStatus As Integer
    ''' <summary>
    ''' Written to "filetype" and also compared, trimmed and upper-cased, with "DISPLAY FILE". Only
    ''' for that value are the "chNmax" columns written, so "display file" and " Display File "
    ''' match as well.
    ''' </summary>
    Dim sFileType As String
    ''' <summary>
    ''' Written to "recordertype" by both converters, once the CRC check has let the run go on.
    ''' </summary>
    Dim sDeviceType As String
    ''' <summary>
    ''' Written to "serialno". Like the other header cells, it is skipped when an automatic run
    ''' stops on a CRC error.
    ''' </summary>
    Dim sSerialNo As String
    ''' <summary>
    ''' Written to "filemessage". When lCRCStatus is above 0 on a manual run, " &lt;File damaged
    ''' [CRC Error]&gt;" is appended first. Because sub_ClearValues empties the field at the start
    ''' of each conversion, the note never piles up across files.
    ''' </summary>
    Dim sFileMessage As String
    ''' <summary>
    ''' Besides their own cells, the three channel counts are used only as one sum, the number of
    ''' channel slots. With 2 math, 10 measuring and 0 external channels, the header loop runs i = 1
    ''' to 12 and reads lstChannelInfo(0) to (11), and the measurement loop runs ChannelIndex 0 to
    ''' 11.
    ''' </summary>
    Dim lMeasChannelCount As Integer
    ''' <summary>
    ''' Written to "mathchannelcount". Only the sum matters for the slot loops, because the order of
    ''' the reader's channel list decides which channel lands in which slot.
    ''' </summary>
    Dim lMathChannelCount As Integer
    ''' <summary>
    ''' Written to "extchannelcount" and added into the same slot total as the other two counts.
    ''' </summary>
    Dim lExtChannelCount As Integer
    ''' <summary>
    ''' Written to "validdatacount" only. The number of measurement rows comes from the length of
    ''' the list cGXGetMeasDataEx returns, not from this count.
    ''' </summary>
    Dim lValidDataCount As Integer
    ''' <summary>
    ''' Written to "starttime" as text and also converted to a Date for the licence check. Text that
    ''' Visual Basic cannot convert to a Date raises an exception there, which sends the whole
    ''' conversion to its Catch path.
    ''' </summary>
    Dim sStartTime As String
    ''' <summary>
    ''' Written to "endtime" unchanged, as the text the reader returned.
    ''' </summary>
    Dim sEndTime As String
    ''' <summary>
    ''' Written to "samplerate" as text.
    ''' </summary>
    Dim sSampleRate As String
    ''' <summary>
    ''' Written to "timechange".
    ''' </summary>
    Dim sTimeCorrect As String
    ''' <summary>
    ''' Written to "triggertime". The combined date-and-time text is used, not the separate trigger
    ''' date and time.
    ''' </summary>
    Dim sTriggerDateTime As String
    Dim sTriggerDate As String
    Dim sTriggerTime As String
    ''' <summary>
    ''' Written to "triggerpoint", as the number the reader returned.
    ''' </summary>
    Dim lTriggerNo As Integer
    Dim lUserInfo As Integer
    Dim sStartUser As String
    Dim sStopUser As String
    ''' <summary>
    ''' Written to "startedby".
    ''' </summary>
    Dim sStartedBy As String
    ''' <summary>
    ''' Written to "stoppedby".
    ''' </summary>
    Dim sStoppedBy As String
    ''' <summary>
    ''' Written to "startingcond".
    ''' </summary>
    Dim sStartingCond As String
    ''' <summary>
    ''' Written to "dividingcond".
    ''' </summary>
    Dim sDividingCond As String
    Dim lGroupNum As Integer
    Dim lChInGrpNum As Integer
    ''' <summary>
    ''' Written to "groupname".
    ''' </summary>
    Dim sGroupName As String
    ''' <summary>
    ''' Written to "alarmcount" by both converters and passed on to fkt_GXconvertXLSALML, where it
    ''' bounds the alarm loop 0 to lAlarmNum - 1. At 0 or below, the alarm columns are not touched.
    ''' </summary>
    Dim lAlarmNum As Integer
    ''' <summary>
    ''' Passed to fkt_GXconvertXLSALML, which writes "eventcount" and reads events 0 to lEventNum -
    ''' 1. The main converter also writes "eventcount" itself, so when it calls the list writer the
    ''' cell is written twice with the same value.
    ''' </summary>
    Dim lEventNum As Integer
    Dim lBlockNum As Integer
    Dim lAlarmON As Integer
    Dim lAlarmLevels As Integer
    Dim sStartDate As String
    Dim sStartTimeMsec As String
    Dim sMeasureTime As String
    Dim sSampleTime As String
    Dim sTime As String
    Dim sEndTimeMsec As String
    Dim lStartSerial As Integer
    Dim lEndSerial As Integer
    Dim lZoneAbbreviations As Integer
    Dim lLogDigit As Integer
    Dim lImageNum As Integer
    Dim lAddInfo As Integer

    'Info Batch
    ''' <summary>
    ''' Batch cells are written only when this is above 0.
    ''' </summary>
    Dim lBatchFlag As Integer
    ''' <summary>
    ''' Batch header fields are filled by cGXGetBatchInfo in the main converter only. sBatchName
    ''' goes to "batchname".
    ''' </summary>
    Dim sBatchName As String
    ''' <summary>
    ''' Written to "batchno" as a number.
    ''' </summary>
    Dim lBatchNo As Integer
    ''' <summary>
    ''' Written to "batchapplication".
    ''' </summary>
    Dim sBatchApplication As String
    Dim sBatchComment1 As String
    Dim sBatchComment2 As String
    Dim sBatchComment3 As String
    ''' <summary>
    ''' Written to "batchstartaction"; it pairs with sBatchStartUser.
    ''' </summary>
    Dim sBatchstartAction As String
    ''' <summary>
    ''' Written to "batchstartuser".
    ''' </summary>
    Dim sBatchStartUser As String
    ''' <summary>
    ''' Written to "batchstopaction"; it pairs with sBatchStopUser.
    ''' </summary>
    Dim sBatchstopAction As String
    ''' <summary>
    ''' Written to "batchstopuser".
    ''' </summary>
    Dim sBatchStopUser As String
    Dim sBatchTextTitel1 As String
    Dim sBatchText1 As String
    Dim sBatchTextTitel2 As String
    Dim sBatchText2 As String
    Dim sBatchTextTitel3 As String
    Dim sBatchText3 As String
    Dim sBatchTextTitel4 As String
    Dim sBatchText4 As String
    Dim sBatchTextTitel5 As String
    Dim sBatchText5 As String
    Dim sBatchTextTitel6 As String
    Dim sBatchText6 As String
    Dim sBatchInfo1 As String
    Dim sBatchInfo2 As String

    'Info Alarm
    Dim lAlarmChannelNo As Integer
    ''' <summary>
    ''' Each cGXGetAlarmInfo call overwrites the alarm fields, so they hold only the entry just
    ''' read. lAlarmStartNo goes to the "alstartno" column.
    ''' </summary>
    Dim lAlarmStartNo As Integer
    ''' <summary>
    ''' Written to the "alstartdate" column, in the alarm's row.
    ''' </summary>
    Dim sAlarmStartDate As String
    ''' <summary>
    ''' Written to the "alstarttime" column.
    ''' </summary>
    Dim sAlarmStartTime As String
    ''' <summary>
    ''' Written to the "altype" column. The short form goes to "altypeshort".
    ''' </summary>
    Dim sAlarmType As String
    ''' <summary>
    ''' Written to the "altypeshort" column.
    ''' </summary>
    Dim sAlarmTypeShort As String
    ''' <summary>
    ''' Written to the "allevel" column.
    ''' </summary>
    Dim lAlarmLevel As Integer
    ''' <summary>
    ''' Written to the "alaction" column.
    ''' </summary>
    Dim sAlarmAction As String

    'Info Event
    Dim lEventScanNo As Integer
    ''' <summary>
    ''' Each cGXGetEventInfo call overwrites the event fields, so they hold only the current entry.
    ''' sEventDate goes to the "evdate" column.
    ''' </summary>
    Dim sEventDate As String
    ''' <summary>
    ''' Written to the "evtime" column.
    ''' </summary>
    Dim sEventTime As String
    ''' <summary>
    ''' Written to the "evtype" column; there is no separate data-type marker.
    ''' </summary>
    Dim sEventDataType As String
    ''' <summary>
    ''' Written to the "evmessageno" column.
    ''' </summary>
    Dim lEventMessageNo As Integer
    Dim lEventInfo As Integer
    ''' <summary>
    ''' Written to the "evmessage" column as the event's text.
    ''' </summary>
    Dim sEventStr As String
    ''' <summary>
    ''' Written to the "evuser" column.
    ''' </summary>
    Dim sEventUser As String
    Dim sEventActDate As String
    Dim sEventActTime As String
    Dim sEventActDataType As String

    ''' <summary>
    ''' Channel k, from 1 to N, holds the recorder channel number as text formatted "##0". Index 0
    ''' holds the label "Channel No". The cell names are built from it, e.g. channel 7 fills
    ''' "ch7no", "ch7name" and "ch7unit".
    ''' </summary>
    Dim dy_ArrayChNo() As String
    ''' <summary>
    ''' Indexed like dy_ArrayChNo: slot i holds channel i's value and slot 0 keeps its default 0. It
    ''' is written to "chNscaleflag" only when gl_bScaleInfoInclusive is set.
    ''' </summary>
    Dim dy_ArrayLinearScaleFlag() As Integer
    ''' <summary>
    ''' Written to "chNscalemin" in the same option-gated loop. Slot 0 stays 0.0, so "ch0scalemin"
    ''' receives 0.
    ''' </summary>
    Dim dy_ArrayDisplayMin() As Double
    ''' <summary>
    ''' Written to "chNscalemax" in the same loop; slot 0 behaves as in dy_ArrayDisplayMin.
    ''' </summary>
    Dim dy_ArrayDisplayMax() As Double

    ''' <summary>
    ''' Sheet, row and column of each anchor cell are found by fkt_excelchanneldef. Slots 1 to 8 are
    ''' filled for the alarm block and 1 to 7 for the event block. The event block re-dimensions the
    ''' arrays without Preserve, so no alarm position is carried over.
    ''' </summary>
    Dim dy_ArrayAlrmChannelRow() As Integer
    ''' <summary>
    ''' Column of each anchor, at the same slot index as its row in dy_ArrayAlrmChannelRow.
    ''' </summary>
    Dim dy_ArrayAlrmChannelCol() As Integer
    ''' <summary>
    ''' Sheet of each anchor. It is passed to fkt_excelinsertfest, so a column may sit on a sheet
    ''' other than ExcelWS.
    ''' </summary>
    Dim dy_ArrayAlrmChannelSheet() As Integer

    ''' <summary>
    ''' Read handle from cDllGXOpenReadFile. Every exit path closes it only when it is above 0.
    ''' </summary>
    Dim lHandle As Integer
    ''' <summary>
    ''' Val parses the channel text, and Trim(Str(...)) removes the leading space Str puts before
    ''' positive numbers: text "7" gives 7, then "7", then the marker "ch7no". The scale loop starts
    ''' at slot 0, where Val("Channel No") is 0, so "ch0color" receives "Color" and "ch0scaleflag",
    ''' "ch0scalemin" and "ch0scalemax" receive 0.
    ''' </summary>
    Dim dy_iChannelno As Short

    ''' <summary>
    ''' Resets the result and the header, batch, alarm and event fields, so that a value the reader
    ''' leaves unset does not come from the previous file.
    ''' </summary>
    Private Sub sub_ClearValues()
        ' Only header, batch, alarm and event fields are reset here. The channel arrays are
        ' re-dimensioned where the headers are read, the alarm position arrays in
        ' fkt_GXconvertXLSALML, and lHandle is left as it is.
        dy_iReturnValue = 0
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
        sStartDate = ""
        sStartTimeMsec = ""
        sMeasureTime = ""
        sSampleTime = ""
        sTime = ""
        sEndTimeMsec = ""
        lStartSerial = 0
        lEndSerial = 0
        lZoneAbbreviations = 0
        lLogDigit = 0
        lImageNum = 0
        lAddInfo = 0

        ' With lBatchFlag back at 0, the batch block is skipped unless cGXGetBatchInfo sets it
        ' above 0. The alarm/event converter never reads batch data, so there it stays 0.
        lBatchFlag = 0
        sBatchName = ""
        lBatchNo = 0
        sBatchApplication = ""
        sBatchComment1 = ""
        sBatchComment2 = ""
        sBatchComment3 = ""
        sBatchstartAction = ""
        sBatchStartUser = ""
        sBatchstopAction = ""
        sBatchStopUser = ""
        sBatchTextTitel1 = ""
        sBatchText1 = ""
        sBatchTextTitel2 = ""
        sBatchText2 = ""
        sBatchTextTitel3 = ""
        sBatchText3 = ""
        sBatchTextTitel4 = ""
        sBatchText4 = ""
        sBatchTextTitel5 = ""
        sBatchText5 = ""
        sBatchTextTitel6 = ""
        sBatchText6 = ""
        sBatchInfo1 = ""
        sBatchInfo2 = ""

        ' The alarm and event fields are cleared once per conversion, not before each entry that
        ' fkt_GXconvertXLSALML reads.
        lAlarmChannelNo = 0
        lAlarmStartNo = 0
        sAlarmStartDate = ""
        sAlarmStartTime = ""
        sAlarmType = ""
        sAlarmTypeShort = ""
        lAlarmLevel = 0
        sAlarmAction = ""

        lEventScanNo = 0
        sEventDate = ""
        sEventTime = ""
        sEventDataType = ""
        lEventMessageNo = 0
        lEventInfo = 0
        sEventStr = ""
        sEventUser = ""
        sEventActDate = ""
        sEventActTime = ""
        sEventActDataType = ""
    End Sub

    ''' <summary>
    ''' Main template conversion. It opens the copy of the template, sTargetFile &amp;
    ''' gl_sFileExtStr, in ExcelApp and hands it and its first worksheet back through ExcelWBk and
    ''' ExcelWS. It returns 0, 1 after a CRC abort, or 1 after an exception. The workbook is saved
    ''' on every path unless gl_bOptionOnlyPrintNotSave is set.
    ''' </summary>
    Public Function fkt_GXconvertXLSTPL(ByRef ExcelApp As Microsoft.Office.Interop.Excel.Application, ByRef ExcelWBk As Microsoft.Office.Interop.Excel.Workbook, ByRef ExcelWS As Microsoft.Office.Interop.Excel.Worksheet, ByRef sSourceFile As String, ByRef sTargetFile As String, Optional ByRef bManuel As Boolean = False) As Short
        ' Runs over channel slots 1 to total; slot 0 holds the labels.
        Dim i As Integer
        ' Set from sStartTime by implicit conversion and passed to fkt_SerialCheckOK. A start time
        ' that cannot be converted throws, so the workbook is saved as far as it was filled and 1
        ' is returned.
        Dim dStartTime As Date
        ' Replaced by the list cGXGetBatchInfo returns. Only entries with lBatchCommentNo above 0
        ' or lBatchTextNo above 0 are written, and only while lBatchFlag is above 0.
        Dim lstBatchData As New List(Of cls_ListBatchData)
        ' Replaced by cGXGetChDataInfoEx's list, which is zero-based: entry i - 1 fills slot i. A
        ' list shorter than the channel total makes the indexing throw
        ' ArgumentOutOfRangeException, and the Catch path runs.
        Dim lstChannelInfo As New List(Of cls_ListChannelInfo)

        ' Gets the function name now and the last line label and exception text on failure. It is
        ' logged only in the Catch block.
        Dim sbEventLog As New StringBuilder
        ' The function name comes first, so the log entry shows which of the converters failed.
        sbEventLog.Append("mod_convertexceltemplateGX.fkt_GXconvertXLSTPL").AppendLine()

        ' Order matters here. sub_ClearValues runs before the reader fills the fields, the
        ' workbook is opened and fkt_ExcelFindAllCellName is called once before any marker is
        ' written, and the reader handle stays open until fkt_GXconvertXLSALML returns.
        ' "filename", "userdef1" to "userdef4" and "software" are written before the recorder file
        ' is opened. A CRC abort therefore saves a workbook holding just these six markers and
        ' returns 1. Batch data is read before the CRC check but then not written.
        Try
40:         sub_ClearValues()
50:         bSetObject = False
60:         dy_strfkt = "fkt_GXconvertXLSTPL(" & sSourceFile & " " & sTargetFile & ")"
70:         dy_errorstrfkt = dy_strfkt
80:         dy_format = gl_iTargetformat
100:        bSetObject = True

110:        ExcelApp.Visible = False
120:        ExcelApp.EnableEvents = False

140:        ExcelWBk = ExcelApp.Workbooks.Open(sTargetFile & gl_sFileExtStr)
150:        ExcelWS = ExcelWBk.Worksheets(1)

160:        dy_errorstrfkt = dy_strfkt & " - Datei öffnen abgeschlossen/Starte Konvertierung..."
170:        fkt_ExcelFindAllCellName(ExcelApp, ExcelWBk, ExcelWS)

180:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "filename", clsFU.GetFileNameOnly(sSourceFile, True), Nothing)
190:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef1", gl_sUserdef1, Nothing)
200:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef2", gl_sUserdef2, Nothing)
210:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef3", gl_sUserdef3, Nothing)
220:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef4", gl_sUserdef4, Nothing)
230:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "software", gl_sExeName & " " & gl_sExeVersion, Nothing)
240:        yAdvData.cDllGXOpenReadFile(sSourceFile, lHandle)
250:        yAdvData.cGXGetInfo(lHandle, sSourceFile, lCRCStatus, sFileType, sDeviceType, sSerialNo, sFileMessage, lMeasChannelCount, lMathChannelCount, lExtChannelCount, lValidDataCount, _
                                sStartTime, sEndTime, sSampleRate, sTimeCorrect, sTriggerDateTime, sTriggerDate, sTriggerTime, lTriggerNo, lUserInfo, _
                                sStartUser, sStopUser, sStartedBy, sStoppedBy, sStartingCond, sDividingCond, lGroupNum, lChInGrpNum, sGroupName, lAlarmNum, _
                                lEventNum, lBlockNum, lAlarmON, lAlarmLevels, sStartDate, sStartTimeMsec, sMeasureTime, sSampleTime, sTime, sEndTimeMsec, _
                                lStartSerial, lEndSerial, lZoneAbbreviations, lLogDigit, lImageNum, lAddInfo)

            ' The licence is checked against the file's start time, as in mod_convert_GX. The demo
            ' flag is then passed to the readers and limits the rows written.
260:        dStartTime = sStartTime
270:        AppStatus.bDemoVersion = Not fkt_SerialCheckOK(dStartTime, "", "")

280:        lstBatchData = yAdvData.cGXGetBatchInfo(lHandle, sSourceFile, lBatchFlag, sBatchName, lBatchNo, sBatchApplication, sBatchComment1, sBatchComment2, _
                                                    sBatchComment3, sBatchstartAction, sBatchStartUser, sBatchstopAction, sBatchStopUser, sBatchTextTitel1, sBatchText1, _
                                                    sBatchTextTitel2, sBatchText2, sBatchTextTitel3, sBatchText3, sBatchTextTitel4, sBatchText4, _
                                                    sBatchTextTitel5, sBatchText5, sBatchTextTitel6, sBatchText6, sBatchInfo1, sBatchInfo2)

290:        If lCRCStatus > 0 And bManuel = False Then
300:            dy_errorstrfkt = dy_strfkt & " - CRC Error: Check file"
310:            dy_iReturnValue = 1
320:            GoTo L999
330:        End If

'Info
340:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "recordertype", sDeviceType, Nothing)
350:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "serialno", sSerialNo, Nothing)
360:        If lCRCStatus > 0 Then sFileMessage = sFileMessage & " <File damaged [CRC Error]>"
370:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "filemessage", sFileMessage, Nothing)
380:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "starttime", sStartTime, Nothing)
390:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "endtime", sEndTime, Nothing)
400:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "timechange", sTimeCorrect, Nothing)
410:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "startedby", sStartedBy, Nothing)
420:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "stoppedby", sStoppedBy, Nothing)
430:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "startingcond", sStartingCond, Nothing)
440:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "dividingcond", sDividingCond, Nothing)
450:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "measchannelcount", lMeasChannelCount, Nothing)
460:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "mathchannelcount", lMathChannelCount, Nothing)
470:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "extchannelcount", lExtChannelCount, Nothing)
480:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "validdatacount", lValidDataCount, Nothing)
490:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "samplerate", sSampleRate, Nothing)
500:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "triggertime", sTriggerDateTime, Nothing)
510:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "triggerpoint", lTriggerNo, Nothing)
520:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "groupname", sGroupName, Nothing)
530:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "filetype", sFileType, Nothing)
540:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "alarmcount", lAlarmNum, Nothing)
550:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "eventcount", lEventNum, Nothing)
560:        If lBatchFlag > 0 Then
570:            dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Batchdaten)"

'info Batchdata
580:            fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchname", sBatchName, Nothing)
590:            fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchno", lBatchNo, Nothing)
600:            fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchapplication", sBatchApplication, Nothing)
610:            fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchstartaction", sBatchstartAction, Nothing)
620:            fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchstartuser", sBatchStartUser, Nothing)
630:            fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchstopaction", sBatchstopAction, Nothing)
640:            fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchstopuser", sBatchStopUser, Nothing)
                ' The comments and texts go to the cells the DXADV converters fill, named after
                ' their number: comment 2 fills "batchcommentuser2", "batchcommenttime2" and
                ' "batchcomment2", text 5 fills "batchtext5".
650:            For Each clsBatchData As cls_ListBatchData In lstBatchData.FindAll(Function(y) y.lBatchCommentNo > 0)
660:                fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchcommentuser" & clsBatchData.lBatchCommentNo.ToString, clsBatchData.sbatchCoomentUser, Nothing)
670:                fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchcommenttime" & clsBatchData.lBatchCommentNo.ToString, clsBatchData.sBatchCommentDate & " " & clsBatchData.sBatchCommentTime, Nothing)
680:                fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchcomment" & clsBatchData.lBatchCommentNo.ToString, clsBatchData.sBatchComment, Nothing)
690:            Next
700:            For Each clsBatchData As cls_ListBatchData In lstBatchData.FindAll(Function(y) y.lBatchTextNo > 0)
710:                fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchtext" & clsBatchData.lBatchTextNo.ToString, clsBatchData.sbatchText, Nothing)
720:            Next
730:        End If

            'Kanäle definieren
740:        ReDim dy_ArrayChNo(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
750:        Dim sChannelNames(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1) As String
760:        Dim sChannelUnits(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1) As String
770:        Dim sChannelColor(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1) As String
780:        ReDim dy_ArrayLinearScaleFlag(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
790:        ReDim dy_ArrayDisplayMin(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
800:        ReDim dy_ArrayDisplayMax(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)

'Kanalheader Info
810:        dy_ArrayChNo(0) = "Channel No"
820:        sChannelNames(0) = "Name"
830:        sChannelUnits(0) = "Unit"
840:        sChannelColor(0) = "Color"
850:        lstChannelInfo = yAdvData.cGXGetChDataInfoEx(lHandle, sSourceFile)
860:        For i = 1 To lMathChannelCount + lMeasChannelCount + lExtChannelCount
870:            dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Kanalheader definieren)"
880:            dy_ArrayChNo(i) = lstChannelInfo(i - 1).iChannelNo.ToString("##0")
890:            sChannelNames(i) = lstChannelInfo(i - 1).sChannelTag
900:            sChannelUnits(i) = lstChannelInfo(i - 1).sChannelUnit
910:            sChannelColor(i) = lstChannelInfo(i - 1).iChannelColor
920:            dy_ArrayLinearScaleFlag(i) = lstChannelInfo(i - 1).iChannellinScl
930:            dy_ArrayDisplayMin(i) = lstChannelInfo(i - 1).dChannelMin
940:            dy_ArrayDisplayMax(i) = lstChannelInfo(i - 1).dChannelMax
950:        Next i

960:        For i = 1 To lMathChannelCount + lMeasChannelCount + lExtChannelCount
970:            dy_iChannelno = Val(dy_ArrayChNo(i))
980:            fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "no", "CH" & dy_ArrayChNo(i), Nothing)
990:            fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "name", sChannelNames(i), Nothing)
1000:           fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "unit", sChannelUnits(i), Nothing)
1010:       Next
1020:       If gl_bScaleInfoInclusive Then
1030:           For i = 0 To lMathChannelCount + lMeasChannelCount + lExtChannelCount
1040:               dy_iChannelno = Val(dy_ArrayChNo(i))
1050:               fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "color", sChannelColor(i), Nothing)
1060:               fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "scaleflag", dy_ArrayLinearScaleFlag(i), Nothing)
1070:               fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "scalemin", dy_ArrayDisplayMin(i), Nothing)
1080:               fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "scalemax", dy_ArrayDisplayMax(i), Nothing)
1090:           Next i
1100:       End If

            'Messdaten auslesen
1110:       If gl_bMesurementdata Then
                ' All time columns come from channel index 0. The "measformat..." markers receive
                ' DateTime arrays, the plain "meas..." markers the text.
                Dim ListMeasurementvaluesFile As New List(Of cls_ListMeasurementValues)
                ' The FindAll lambdas capture this variable, not its value, so each call sees
                ' iChannel as it is then. It is 0 for the time columns, then 0 to total - 1 in the
                ' channel loop. A channel index with no entries makes ListMeasurementvaluesFile(0)
                ' throw, which ends the run through the Catch path.
                Dim iChannel As Integer
1120:           gl_ListMeasurementValueFile = yAdvData.cGXGetMeasDataEx(lHandle, sSourceFile, dy_messdatearray, dy_messtimearray, dy_messtimearrayeasy, dy_messtimearraymsec, Nothing, Nothing, AppStatus.bDemoVersion)

1130:           iChannel = 0
1140:           ListMeasurementvaluesFile = gl_ListMeasurementValueFile.FindAll(Function(y) y.ChannelIndex = iChannel)

1150:           Dim dateArrayFile() As String = (From Item In ListMeasurementvaluesFile Select Item.sDate).ToArray()
1160:           Dim timeEasyArrayFile() As String = (From Item In ListMeasurementvaluesFile Select Item.sTimeEasy).ToArray()
1170:           Dim timeArrayFile() As String = (From Item In ListMeasurementvaluesFile Select Item.sTime).ToArray()
1180:           Dim timeArraymsecFile() As String = (From Item In ListMeasurementvaluesFile Select Item.sTimeMsec).ToArray()
1190:           Dim datetimeArrayFile() As String = (From Item In ListMeasurementvaluesFile Select Item.sDateTime).ToArray()
                ' The helpers write column blocks, so every array is made two-dimensional first.
                Dim dy_ArrayText(,) As String
                ' The same text arrays are converted a second time into DateTime for the
                ' "measformat..." markers. "measformatdatetimemsec" is built from the date-time
                ' text and the millisecond text together by ConvertArray1DTo2DDateTimeMSec.
                Dim dy_ArrayDate(,) As DateTime
                ' Refilled by ConvertArray1DTo2D before every channel write. "chNdata" and
                ' "chNmin" receive the same ValueMin block, and it is rebuilt from ValueMax only
                ' for a display file.
                Dim dy_ArrayValue(,) As Double

1200:           clsConvert.ConvertArray1DTo2D(datetimeArrayFile, dy_ArrayText)
1205:           fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "measdatetime", dy_ArrayText)
1210:           clsConvert.ConvertArray1DTo2D(dateArrayFile, dy_ArrayText)
1215:           fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "measdate", dy_ArrayText)
1220:           clsConvert.ConvertArray1DTo2D(timeEasyArrayFile, dy_ArrayText)
1225:           fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "meastimeeasy", dy_ArrayText)
1230:           clsConvert.ConvertArray1DTo2D(timeArrayFile, dy_ArrayText)
1235:           fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "meastime", dy_ArrayText)
1240:           clsConvert.ConvertArray1DTo2D(timeArraymsecFile, dy_ArrayText)
1245:           fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "meastimemsec", dy_ArrayText)

                ' Formated Value file
1250:           clsConvert.ConvertArray1DTo2D(datetimeArrayFile, dy_ArrayDate)
1260:           fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "measformatdatetime", dy_ArrayDate)
1270:           clsConvert.ConvertArray1DTo2D(dateArrayFile, dy_ArrayDate)
1280:           fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "measformatdate", dy_ArrayDate)
1290:           clsConvert.ConvertArray1DTo2D(timeEasyArrayFile, dy_ArrayDate)
1300:           fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "measformattimeeasy", dy_ArrayDate)
1310:           clsConvert.ConvertArray1DTo2D(timeArrayFile, dy_ArrayDate)
1320:           fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "measformattime", dy_ArrayDate)
1330:           clsConvert.ConvertArray1DTo2DDateTimeMSec(datetimeArrayFile, timeArraymsecFile, dy_ArrayDate)
1340:           fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "measformatdatetimemsec", dy_ArrayDate)

1350:           For iChannel = 0 To lMathChannelCount + lMeasChannelCount + lExtChannelCount - 1
                    ' Named after the recorder channel number of the values, e.g. "ch5data".
                    ' "chNdata" and "chNmin" receive ValueMin, "chNmax" ValueMax of a display file.
                    Dim sChannelMarker As String
                    ' ValueMin of one channel, in the list's order. The k-th entry of the channel
                    ' becomes the k-th row under its marker.
                    Dim valuearray() As Double
1360:               ListMeasurementvaluesFile = gl_ListMeasurementValueFile.FindAll(Function(y) y.ChannelIndex = iChannel)

1370:               sChannelMarker = "ch" & ListMeasurementvaluesFile(0).Channel & "data"
1380:               valuearray = (From Item In ListMeasurementvaluesFile Select Item.ValueMin).ToArray()
1385:               clsConvert.ConvertArray1DTo2D(valuearray, dy_ArrayValue)
1390:               fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, sChannelMarker, dy_ArrayValue)

1400:               sChannelMarker = "ch" & ListMeasurementvaluesFile(0).Channel & "min"
1410:               fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, sChannelMarker, dy_ArrayValue)

1420:               If UCase(Trim(sFileType)) = "DISPLAY FILE" Then
1430:                   sChannelMarker = "ch" & ListMeasurementvaluesFile(0).Channel & "max"
1440:                   valuearray = (From Item In ListMeasurementvaluesFile Select Item.ValueMax).ToArray()
1445:                   clsConvert.ConvertArray1DTo2D(valuearray, dy_ArrayValue)
1450:                   fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, sChannelMarker, dy_ArrayValue)
1460:               End If

1470:           Next iChannel

1480:       End If

1490:       If gl_bInsertEvents Or gl_bInsertAlarm Then
1500:           fkt_GXconvertXLSALML(ExcelApp, ExcelWBk, ExcelWS, lHandle, sSourceFile, lAlarmNum, lEventNum, dy_ArrayChNo)
1510:       End If
1520:       Call ExcelApp.ActiveWorkbook.Sheets(1).Activate()

' Reached both after a normal run and from the CRC abort.
L999:
1530:       If lHandle > 0 Then
                ' Closed only here, after fkt_GXconvertXLSALML, because that function still reads
                ' alarms, events, log and signatures through lHandle. The CRC abort jumps straight
                ' here, so the handle is closed on that path too.
                yAdvData.cDllGXCloseFile(lHandle)
            End If
1540:       If gl_bOptionOnlyPrintNotSave = False Then
                ' Saves the opened copy in place under sTargetFile & gl_sFileExtStr. The workbook
                ' is not closed: it stays open in ExcelApp and is handed back through ExcelWBk
                ' whether or not it was saved.
                ExcelWBk.Save()
            End If

1550:       fkt_GXconvertXLSTPL = CShort(dy_iReturnValue)

        Catch ex As Exception
1560:       If lHandle > 0 Then
                ' The failure may come before or after cDllGXOpenReadFile ran, so the handle is
                ' closed only when it is above 0.
                yAdvData.cDllGXCloseFile(lHandle)
            End If

1570:       If gl_bOptionOnlyPrintNotSave = False Then
                ' Saves the partly filled workbook, keeping every marker written before the
                ' exception.
                ExcelWBk.Save()
            End If
            ' Err.Erl reports the last numeric line label passed.
            sbEventLog.Append("Error line: " & Err.Erl).AppendLine()
            ' ex.ToString adds the exception type, message and stack trace after the line label.
            sbEventLog.Append(ex.ToString()).AppendLine()
            ' Logged as an error under Events0Main; nothing is shown beyond what clsLog.Eventlog
            ' does.
            clsLog.Eventlog(sbEventLog, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
1580:       gl_dontcopySourcefile = True
            ' This is the same value as the CRC abort returns. Only the exception path also sets
            ' gl_dontcopySourcefile to True, so that flag differs between the two failures while
            ' the return value does not.
            fkt_GXconvertXLSTPL = 1
        End Try

    End Function

    ''' <summary>
    ''' Lighter conversion for the separate alarm/event workbook: file information, counts, alarms,
    ''' events, audit trail and signatures, but no measurement values, scales or batch markers. It
    ''' opens sTargetFile &amp; gl_sFileExtStr in ExcelApp. It returns 0, 1 after a CRC abort, or 1 after an exception.
    ''' </summary>
    Public Function fkt_GXconvertXLSTPLALML(ByRef ExcelApp As Microsoft.Office.Interop.Excel.Application, ByRef ExcelWBk As Microsoft.Office.Interop.Excel.Workbook, ByRef ExcelWS As Microsoft.Office.Interop.Excel.Worksheet, ByRef sSourceFile As String, ByRef sTargetFile As String, Optional ByRef bManuel As Boolean = False) As Short
        ' Converted from sStartTime as in the main converter. The demo flag it sets is later
        ' passed to cGXGetLogInfoEx and cGXGetSignEx by the list writer.
        Dim dStartTime As Date

        ' Filled the same way as in fkt_GXconvertXLSTPL and logged only on failure.
        Dim sbEventLog As New StringBuilder
        sbEventLog.Append("mod_convertexceltemplateGX.fkt_GXconvertXLSTPLALML").AppendLine()

        ' Unlike the main converter, there is no GoTo here: the CRC abort is the If branch, and
        ' control then falls through to close and save. No measurement, scale, channel or batch
        ' markers are written. "eventcount" comes only from fkt_GXconvertXLSALML. On an automatic
        ' CRC abort, only the six file-independent markers reach the saved workbook. A manual run
        ' also gets the header cells, with the CRC note in "filemessage".
        Try
10:         sub_ClearValues()
20:         bSetObject = False
30:         dy_strfkt = "fkt_GXconvertXLSTPLALML(" & sSourceFile & " " & sTargetFile & ")"
40:         dy_errorstrfkt = dy_strfkt
50:         dy_format = gl_iTargetformat
60:
70:         bSetObject = True

80:         ExcelApp.Visible = False
90:         ExcelApp.EnableEvents = False
95:         ExcelWBk = ExcelApp.Workbooks.Open(sTargetFile & gl_sFileExtStr)
100:        ExcelWS = ExcelWBk.Worksheets(1)

110:        dy_errorstrfkt = dy_strfkt & " - Datei öffnen abgeschlossen/Starte Konvertierung..."
115:        fkt_ExcelFindAllCellName(ExcelApp, ExcelWBk, ExcelWS)

120:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "filename", clsFU.GetFileNameOnly(sSourceFile, True), Nothing)
130:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef1", gl_sUserdef1, Nothing)
140:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef2", gl_sUserdef2, Nothing)
150:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef3", gl_sUserdef3, Nothing)
160:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef4", gl_sUserdef4, Nothing)
170:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "software", gl_sExeName & " " & gl_sExeVersion, Nothing)

180:        yAdvData.cDllGXOpenReadFile(sSourceFile, lHandle)
190:        yAdvData.cGXGetInfo(lHandle, sSourceFile, lCRCStatus, sFileType, sDeviceType, sSerialNo, sFileMessage, lMeasChannelCount, lMathChannelCount, lExtChannelCount, lValidDataCount, _
                                sStartTime, sEndTime, sSampleRate, sTimeCorrect, sTriggerDateTime, sTriggerDate, sTriggerTime, lTriggerNo, lUserInfo, _
                                sStartUser, sStopUser, sStartedBy, sStoppedBy, sStartingCond, sDividingCond, lGroupNum, lChInGrpNum, sGroupName, lAlarmNum, _
                                lEventNum, lBlockNum, lAlarmON, lAlarmLevels, sStartDate, sStartTimeMsec, sMeasureTime, sSampleTime, sTime, sEndTimeMsec, _
                                lStartSerial, lEndSerial, lZoneAbbreviations, lLogDigit, lImageNum, lAddInfo)
200:        dStartTime = sStartTime
210:        AppStatus.bDemoVersion = Not fkt_SerialCheckOK(dStartTime, "", "")

220:        If lCRCStatus > 0 And bManuel = False Then
230:            dy_errorstrfkt = dy_strfkt & " - CRC Error: Check file"
240:            dy_iReturnValue = 1
250:        Else
320:            fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "recordertype", sDeviceType, Nothing)
330:            fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "serialno", sSerialNo, Nothing)
340:            If lCRCStatus > 0 Then sFileMessage = sFileMessage & " <File damaged [CRC Error]>"
350:            fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "filemessage", sFileMessage, Nothing)
360:            fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "starttime", sStartTime, Nothing)
370:            fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "endtime", sEndTime, Nothing)
380:            fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "timechange", sTimeCorrect, Nothing)
390:            fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "startedby", sStartedBy, Nothing)
400:            fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "stoppedby", sStoppedBy, Nothing)
410:            fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "startingcond", sStartingCond, Nothing)
420:            fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "dividingcond", sDividingCond, Nothing)
430:            fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "measchannelcount", lMeasChannelCount, Nothing)
440:            fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "mathchannelcount", lMathChannelCount, Nothing)
450:            fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "extchannelcount", lExtChannelCount, Nothing)
460:            fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "validdatacount", lValidDataCount, Nothing)
470:            fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "samplerate", sSampleRate, Nothing)
480:            fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "triggertime", sTriggerDateTime, Nothing)
490:            fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "triggerpoint", lTriggerNo, Nothing)
500:            fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "groupname", sGroupName, Nothing)
510:            fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "filetype", sFileType, Nothing)
520:            fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "alarmcount", lAlarmNum, Nothing)

                ' The list writer checks the alarm and event options itself and writes
                ' "eventcount"; it reads no channel numbers, so dy_ArrayChNo goes unfilled.
530:            fkt_GXconvertXLSALML(ExcelApp, ExcelWBk, ExcelWS, lHandle, sSourceFile, lAlarmNum, lEventNum, dy_ArrayChNo)
540:        End If

550:        If lHandle > 0 Then
                ' By now the list writer has finished every read, so closing before the save loses
                ' nothing.
                yAdvData.cDllGXCloseFile(lHandle)
            End If
560:        If gl_bOptionOnlyPrintNotSave = False Then
                ' Saved in place and left open, as in the main converter.
                ExcelWBk.Save()
            End If

570:        fkt_GXconvertXLSTPLALML = CShort(dy_iReturnValue)

        Catch ex As Exception
580:        If lHandle > 0 Then
                ' Guarded by lHandle above 0, since the exception may come before the reader
                ' opened the file.
                yAdvData.cDllGXCloseFile(lHandle)
            End If
590:        If gl_bOptionOnlyPrintNotSave = False Then
                ' Keeps whatever was written before the failure.
                ExcelWBk.Save()
            End If
            ' The label reported here comes from this function's own numbering, 10 to 600.
            sbEventLog.Append("Error line: " & Err.Erl).AppendLine()
            ' The full exception text follows the line label in the same log entry.
            sbEventLog.Append(ex.ToString()).AppendLine()
            ' Logged as an error under Events0Main, as in the main converter.
            clsLog.Eventlog(sbEventLog, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
600:        gl_dontcopySourcefile = True
            ' Same value as the CRC abort. gl_dontcopySourcefile, set just before, marks the
            ' exception path.
            fkt_GXconvertXLSTPLALML = 1
        End Try

    End Function

    ''' <summary>
    ''' Writes the alarm and event lists, the audit trail and the signatures of the open file. The
    ''' alarm and event columns start at the cells named "al..." and "ev..."; entry k (from 1) goes
    ''' to row offset k. "eventcount" is written whenever this runs. The audit trail goes to the
    ''' "ope..." cells and signature n to "signname&lt;n&gt;", ... as in the DXADV converters. Errors
    ''' are logged; the result is always True.
    ''' </summary>
    Public Function fkt_GXconvertXLSALML(ByRef ExcelApp As Microsoft.Office.Interop.Excel.Application, ByRef ExcelWBk As Microsoft.Office.Interop.Excel.Workbook, ByRef ExcelWS As Microsoft.Office.Interop.Excel.Worksheet, ByRef lHandle As Integer, ByRef sSourceFile As String, ByRef lAlarmNum As Integer, ByRef lEventNum As Integer, ByRef lAlarmChannelArray() As String) As Boolean
        ' Zero-based for the readers; iAlarm + 1 and iEvent + 1 are the row offsets.
        Dim iAlarm As Integer
        ' Runs 0 to lEventNum - 1, alongside dy_lineno, which counts events from 1.
        Dim iEvent As Integer

        ' Gets the function name and the source path at once.
        Dim sbEventLog As New StringBuilder
        sbEventLog.Append("mod_convertexceltemplateGX.fkt_GXconvertXLSALML").AppendLine()
        ' Unlike the converters' logs, this log carries the source file path, so it appears in the
        ' entry even if the exception text lacks it.
        sbEventLog.Append(sSourceFile).AppendLine()

        ' Each section runs only when its option is set: alarms also need lAlarmNum above 0, and
        ' events need lEventNum above 0. Alarms and events are read one entry at a time by index
        ' and written cell by cell with fkt_excelinsertfest. The audit trail is written as whole
        ' columns. Signature 2 fills "signname2", "signdate2", "signtime2", "signcomment2" and
        ' "signsts2", the last from sSignStatus. An exception stops the sections after it but is
        ' only logged.
        Try
20:         dy_strfkt = "fkt_GXconvertXLSALML(" & sSourceFile & ")"
30:         dy_errorstrfkt = dy_strfkt
40:         dy_lineno = 0

50:         If lAlarmNum > 0 And gl_bInsertAlarm Then
60:             ReDim dy_ArrayAlrmChannelRow(8)
70:             ReDim dy_ArrayAlrmChannelCol(8)
80:             ReDim dy_ArrayAlrmChannelSheet(8)

90:             fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "alchannelno", dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), dy_ArrayAlrmChannelSheet(1))
100:            fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "allevel", dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), dy_ArrayAlrmChannelSheet(2))
110:            fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "altype", dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), dy_ArrayAlrmChannelSheet(3))
120:            fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "altypeshort", dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), dy_ArrayAlrmChannelSheet(4))
130:            fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "alstartdate", dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), dy_ArrayAlrmChannelSheet(5))
140:            fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "alstarttime", dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), dy_ArrayAlrmChannelSheet(6))
150:            fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "alstartno", dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), dy_ArrayAlrmChannelSheet(7))
160:            fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "alaction", dy_ArrayAlrmChannelRow(8), dy_ArrayAlrmChannelCol(8), dy_ArrayAlrmChannelSheet(8))

170:            For iAlarm = 0 To lAlarmNum - 1
180:                yAdvData.cGXGetAlarmInfo(lHandle, sSourceFile, iAlarm, lAlarmChannelNo, lAlarmStartNo, sAlarmStartDate, sAlarmStartTime, sAlarmType, sAlarmTypeShort, lAlarmLevel, sAlarmAction)

190:                fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), lAlarmChannelNo, iAlarm + 1, 0, dy_ArrayAlrmChannelSheet(1))
200:                fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), lAlarmLevel, iAlarm + 1, 0, dy_ArrayAlrmChannelSheet(2))
210:                fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), sAlarmType, iAlarm + 1, 0, dy_ArrayAlrmChannelSheet(3))
220:                fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), sAlarmTypeShort, iAlarm + 1, 0, dy_ArrayAlrmChannelSheet(4))
230:                fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), sAlarmStartDate, iAlarm + 1, 0, dy_ArrayAlrmChannelSheet(5))
240:                fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), sAlarmStartTime, iAlarm + 1, 0, dy_ArrayAlrmChannelSheet(6))
250:                fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), lAlarmStartNo, iAlarm + 1, 0, dy_ArrayAlrmChannelSheet(7))
260:                fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(8), dy_ArrayAlrmChannelCol(8), sAlarmAction, iAlarm + 1, 0, dy_ArrayAlrmChannelSheet(8))
270:            Next iAlarm
280:        End If

290:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "eventcount", lEventNum, Nothing)

300:        If lEventNum > 0 And gl_bInsertEvents Then
310:            dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Meldungen)"
320:            ReDim dy_ArrayAlrmChannelRow(7)
330:            ReDim dy_ArrayAlrmChannelCol(7)
340:            ReDim dy_ArrayAlrmChannelSheet(7)
350:            fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "evscanno", dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), dy_ArrayAlrmChannelSheet(1))
360:            fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "evdate", dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), dy_ArrayAlrmChannelSheet(2))
370:            fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "evtime", dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), dy_ArrayAlrmChannelSheet(3))
380:            fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "evmessageno", dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), dy_ArrayAlrmChannelSheet(4))
390:            fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "evmessage", dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), dy_ArrayAlrmChannelSheet(5))
400:            fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "evuser", dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), dy_ArrayAlrmChannelSheet(6))
410:            fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "evtype", dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), dy_ArrayAlrmChannelSheet(7))

420:            For iEvent = 0 To lEventNum - 1
430:                dy_lineno = dy_lineno + 1
440:                yAdvData.cGXGetEventInfo(lHandle, sSourceFile, iEvent, lEventScanNo, sEventDate, sEventTime, sEventDataType, lEventMessageNo, _
                                             lEventInfo, sEventStr, sEventUser, sEventActDate, sEventActTime, sEventActDataType)
450:                fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), lEventScanNo, iEvent + 1, 0, dy_ArrayAlrmChannelSheet(1))
460:                fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), sEventDate, iEvent + 1, 0, dy_ArrayAlrmChannelSheet(2))
470:                fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), sEventTime, iEvent + 1, 0, dy_ArrayAlrmChannelSheet(3))
480:                fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), lEventMessageNo, iEvent + 1, 0, dy_ArrayAlrmChannelSheet(4))
490:                fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), sEventStr, iEvent + 1, 0, dy_ArrayAlrmChannelSheet(5))
500:                fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), sEventUser, iEvent + 1, 0, dy_ArrayAlrmChannelSheet(6))
510:                fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), sEventDataType, iEvent + 1, 0, dy_ArrayAlrmChannelSheet(7))
520:            Next iEvent
530:        End If

            ' Audit trail
540:        If gl_bInsertAudittrail Then
550:            dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Audit Trail)"
560:            Dim lstLog As List(Of cls_ListLog) = yAdvData.cGXGetLogInfoEx(lHandle, sSourceFile, AppStatus.bDemoVersion)
                ' Used for the integer columns. LogNo is written to both "opelogno" and
                ' "opedatano", and logSerial to "opelognoserial".
                Dim dy_ArrayLogNo(,) As Integer
                ' Reused for every text column and refilled just before each write. sLogFactor
                ' goes to "opeinputtype". An empty list writes nothing; a list that is Nothing
                ' throws on Count and is logged.
                Dim dy_ArrayLogText(,) As String
570:            If lstLog.Count > 0 Then
575:                clsConvert.ConvertArray1DTo2D(lstLog.Select(Function(Item) Item.LogNo).ToArray, dy_ArrayLogNo)
580:                fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "opelogno", dy_ArrayLogNo)
585:                clsConvert.ConvertArray1DTo2D(lstLog.Select(Function(Item) Item.sLogDate).ToArray, dy_ArrayLogText)
590:                fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "opedate", dy_ArrayLogText)
595:                clsConvert.ConvertArray1DTo2D(lstLog.Select(Function(Item) Item.sLogTime).ToArray, dy_ArrayLogText)
600:                fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "opetime", dy_ArrayLogText)
605:                clsConvert.ConvertArray1DTo2D(lstLog.Select(Function(Item) Item.sLogTimeWithMsec).ToArray, dy_ArrayLogText)
610:                fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "opetimewithmsec", dy_ArrayLogText)
615:                clsConvert.ConvertArray1DTo2D(lstLog.Select(Function(Item) Item.sLogFactor).ToArray, dy_ArrayLogText)
620:                fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "opeinputtype", dy_ArrayLogText)
625:                clsConvert.ConvertArray1DTo2D(lstLog.Select(Function(Item) Item.sLogAction).ToArray, dy_ArrayLogText)
630:                fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "opeaction", dy_ArrayLogText)
635:                clsConvert.ConvertArray1DTo2D(lstLog.Select(Function(Item) Item.sLogUser).ToArray, dy_ArrayLogText)
640:                fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "opeusername", dy_ArrayLogText)
645:                clsConvert.ConvertArray1DTo2D(lstLog.Select(Function(Item) Item.logSerial).ToArray, dy_ArrayLogNo)
650:                fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "opelognoserial", dy_ArrayLogNo)
655:                clsConvert.ConvertArray1DTo2D(lstLog.Select(Function(Item) Item.sLogStr).ToArray, dy_ArrayLogText)
660:                fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "opestring", dy_ArrayLogText)
665:                clsConvert.ConvertArray1DTo2D(lstLog.Select(Function(Item) Item.sLogStrSub).ToArray, dy_ArrayLogText)
670:                fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "opestringsub", dy_ArrayLogText)
675:                clsConvert.ConvertArray1DTo2D(lstLog.Select(Function(Item) Item.LogNo).ToArray, dy_ArrayLogNo)
680:                fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "opedatano", dy_ArrayLogNo)
690:            End If
700:        End If

            ' Signatures
710:        If gl_bInsertSignature Then
720:            For Each clsSign As cls_ListSign In yAdvData.cGXGetSignEx(lHandle, sSourceFile, AppStatus.bDemoVersion)
730:                fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "signname" & clsSign.SignNo.ToString, clsSign.sSignUser, Nothing)
740:                fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "signdate" & clsSign.SignNo.ToString, clsSign.sSignDate, Nothing)
750:                fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "signtime" & clsSign.SignNo.ToString, clsSign.sSignTime, Nothing)
760:                fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "signcomment" & clsSign.SignNo.ToString, clsSign.sSignComment, Nothing)
770:                fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "signsts" & clsSign.SignNo.ToString, clsSign.sSignStatus, Nothing)
780:            Next
790:        End If

        Catch ex As Exception
            sbEventLog.Append("Error line: " & Err.Erl).AppendLine()
            sbEventLog.Append(ex.ToString()).AppendLine()
            clsLog.Eventlog(sbEventLog, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
        End Try

        ' Both converters call this as a statement and ignore the result. A failure inside shows
        ' only in the event log, while they go on to close the handle and save.
        Return True
    End Function

End Module
