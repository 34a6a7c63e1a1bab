''' <summary>
''' Fills an Excel template, held as an OfficeOpenXml package, with header, channel, measurement,
''' alarm and event data read from a recorder file through the yAdvData reader.
''' fkt_CXconvertXLSTPL_EPP is the full path. It resets the module fields with sub_ClearValues,
''' opens a read handle and pulls file and batch info into those fields. It then writes them into
''' named placeholders and, when enabled, the measurement columns, before handing the same handle to
''' fkt_CXconvertXLSALML_EPP for the alarm and event tables. fkt_CXconvertXLSTPLALML_EPP repeats the
''' opening steps but writes only header values, alarms and events. All three methods read and write
''' the same module-level fields, so one file is converted at a time and sub_ClearValues runs first
''' for each file.
''' </summary>
Module mod_convertexceltemplateCX_EPP
    'FileInfo Variablen
    Private dy_iReturnValue As Integer

    ''' <summary>
    ''' Status from cCXGetInfo; any value above 0 stops the conversion with return code 1 unless the
    ''' caller passes bManuel = True, in which case conversion goes on and the file message gets a
    ''' damage note instead.
    ''' </summary>
    Private lCRCStatus As Integer
    ''' <summary>
    ''' File type text from cCXGetInfo, written to &lt;filetype&gt;; when it trims and upper-cases
    ''' to "DISPLAY FILE" (for example " Display File "), the per-channel max columns are written as
    ''' well.
    ''' </summary>
    Private sFileType As String
    ''' <summary>
    ''' Written to the &lt;recordertype&gt; placeholder.
    ''' </summary>
    Private sDeviceType As String
    ''' <summary>
    ''' Written to the &lt;serialno&gt; placeholder.
    ''' </summary>
    Private sSerialNo As String
    ''' <summary>
    ''' Written to &lt;filemessage&gt;; for a CRC-failing file converted with bManuel = True the
    ''' damage marker is appended before it is written.
    ''' </summary>
    Private sFileMessage As String
    ''' <summary>
    ''' The four channel counts (math, measured, external, control) are always summed, and that sum
    ''' N sizes every per-channel array; for example 1 + 3 + 0 + 2 gives N = 6, so the header arrays
    ''' ReDim to 7 and get indices 0 to 7.
    ''' </summary>
    Private lMeasChannelCount As Integer
    Private lMathChannelCount As Integer
    ''' <summary>
    ''' Included both in N and in the range of channels whose measurement values are written.
    ''' </summary>
    Private lExtChannelCount As Integer
    ''' <summary>
    ''' Counted in N, so control channels get number, name, unit and scale placeholders, but the
    ''' measurement loop stops before them and they get no data columns.
    ''' </summary>
    Private lCtrlChannelCount As Integer
    ''' <summary>
    ''' Number of valid samples; sizes the one-dimensional time arrays (0 to lValidDataCount) and
    ''' the first dimension of the two-dimensional min/max and alarm-status arrays (0 to
    ''' lValidDataCount + 1). Zero leaves the time arrays with only index 0.
    ''' </summary>
    Private lValidDataCount As Integer
    ''' <summary>
    ''' Start and end time strings pass unchanged to &lt;starttime&gt; and &lt;endtime&gt;.
    ''' </summary>
    Private sStartTime As String
    Private sEndTime As String
    ''' <summary>
    ''' Sample rate text, written unchanged to &lt;samplerate&gt;.
    ''' </summary>
    Private sSampleRate As String
    ''' <summary>
    ''' Written unchanged to &lt;timechange&gt;.
    ''' </summary>
    Private sTimeCorrect As String
    ''' <summary>
    ''' Combined trigger date and time text, written to &lt;triggertime&gt;.
    ''' </summary>
    Private sTriggerDateTime As String
    Private sTriggerDate As String
    Private sTriggerTime As String
    ''' <summary>
    ''' Sample number of the trigger, written to &lt;triggerpoint&gt;.
    ''' </summary>
    Private lTriggerNo As Integer
    Private lUserInfo As Integer
    Private sStartUser As String
    Private sStopUser As String
    ''' <summary>
    ''' Filled by cCXGetBatchInfo rather than cCXGetInfo, yet written to &lt;startedby&gt; and
    ''' &lt;stoppedby&gt; whether or not the batch flag is set.
    ''' </summary>
    Private sStartedBy As String
    Private sStoppedBy As String
    ''' <summary>
    ''' Starting and dividing conditions go unchanged to &lt;startingcond&gt; and
    ''' &lt;dividingcond&gt;.
    ''' </summary>
    Private sStartingCond As String
    Private sDividingCond As String
    Private lGroupNum As Integer
    Private lChInGrpNum As Integer
    ''' <summary>
    ''' Written to &lt;groupname&gt;.
    ''' </summary>
    Private sGroupName As String
    ''' <summary>
    ''' Alarm count from cCXGetInfo; it is passed to fkt_CXconvertXLSALML_EPP, whose alarm loop runs
    ''' 0 to lAlarmNum - 1, so 0 means no alarm rows.
    ''' </summary>
    Private lAlarmNum As Integer
    ''' <summary>
    ''' Event count; written to &lt;eventcount&gt; and bounding the event loop the same way as the
    ''' alarm count.
    ''' </summary>
    Private lEventNum As Integer
    ''' <summary>
    ''' Process-value and control event counts are only written to &lt;pveventcount&gt; and
    ''' &lt;ctrleventcount&gt;.
    ''' </summary>
    Private lPVEventNum As Integer
    Private lCtrlEventNum As Integer
    Private lBlockNum As Integer
    Private lAlarmON As Integer
    Private lAlarmLevels As Integer

    'BatchInfo Variablen
    Private lBatchFlag As Integer
    ''' <summary>
    ''' Batch fields come from cCXGetBatchInfo; they reach their batch placeholders only when
    ''' lBatchFlag is above 0.
    ''' </summary>
    Private sBatchApplication As String
    Private sBatchSupervisor As String
    Private sBatchManager As String
    Private sBatchName As String
    ''' <summary>
    ''' Batch number, written to &lt;batchno&gt; inside the batch branch.
    ''' </summary>
    Private lBatchNo As Integer
    Private sBatchCommentUser As String
    Private sBatchCommentTime As String
    ''' <summary>
    ''' Three batch comment lines, written to &lt;batchcomment1&gt; to &lt;batchcomment3&gt; inside
    ''' the batch branch.
    ''' </summary>
    Private sBatchComment1 As String
    Private sBatchComment2 As String
    Private sBatchComment3 As String
    Private lBatchCommentCount As Integer
    Private sBatchText1 As String
    Private sBatchText2 As String
    Private sBatchText3 As String
    Private sBatchText4 As String
    Private sBatchText5 As String
    Private sBatchText6 As String
    Private sBatchText7 As String
    Private sBatchText8 As String
    Private sBatchCMMTusername1 As String
    Private sBatchCMMTTime1 As String
    Private sBatchCMMTusername2 As String
    Private sBatchCMMTTime2 As String
    Private sBatchCMMTusername3 As String
    Private sBatchCMMTTime3 As String
    'AlarmInfo Variablen
    Private lAlarmChannelNo As Integer
    ''' <summary>
    ''' Alarm fields hold one alarm record at a time: cCXGetAlarmInfo overwrites them on each pass
    ''' of the alarm loop, and each pass writes all of them out before the next read.
    ''' </summary>
    Private lAlarmStartNo As Integer
    Private lAlarmEndNo As Integer
    Private lAlarmLevel As Integer
    Private sAlarmStartDate As String
    Private sAlarmStartTime As String
    Private sAlarmEndDate As String
    Private sAlarmEndTime As String
    Private sAlarmType As String
    Private sAlarmTypeShort As String
    Private sAlarmStatus As String
    Private sAlarmAction As String
    Private sAlarmAckAction As String
    Private lAlarmAckNo As Integer
    Private sAlarmAckDate As String
    Private sAlarmAckTime As String
    Private sAlarmAckUserFlag As String
    'EventInfo Variablen
    Private lEventScanNo As Integer
    ''' <summary>
    ''' Event fields hold one event record at a time, overwritten by cCXGetEventInfo on each pass of
    ''' the event loop and written out in the same pass.
    ''' </summary>
    Private sEventDate As String
    Private sEventTime As String
    Private sEventStr As String
    Private sEventUser As String
    Private sEventDataType As String
    Private lEventMessageNo As Integer
    Private lEventUserInfo As Integer
    Private sEventActDate As String
    Private sEventActTime As String
    Private sEventActDataType As String
    ''' <summary>
    ''' Group number of the current event, written to the &lt;evgroupno&gt; column.
    ''' </summary>
    Private lEventGroupNo As Integer
    Private lEventOnDataNo As Integer
    Private sEventOnDate As String
    Private sEventOnTime As String
    Private lEventOffDataNo As Integer
    Private sEventOffDate As String
    Private sEventOffTime As String
    Private sEventType As String
    Private lEventLevel As Integer
    Private lEventLoopNo As Integer
    Private sEventKind As String
    'CtrlModeInfo Variablen
    Private lCtrlModeDataNo As Integer
    Private sCtrlModeDate As String
    Private sCtrlModeTime As String
    Private sCtrlModeProgRun As String
    Private sCtrlModeHold As String
    Private sCtrlModeWait As String
    Private sCtrlModeAdv As String
    Private sCtrlModeProgExsit As String
    Private lCtrlModeLoopNo As Integer
    Private sCtrModeChangeMode As String
    Private sCtrlModeRun As String
    Private sCtrlModeChangeMode As String
    Private sCtrlModeStatus As String
    Private sCtrlModeTag As String
    Private sCtrModeComment As String
    Private sCtrlModeRemote As String
    'ChannelInfo Variablen
    Private iChannelNo As Int16
    ''' <summary>
    ''' Name and tag of the current channel; the tag wins when non-empty, otherwise the name becomes
    ''' the channel's display name.
    ''' </summary>
    Private sChannelName As String
    Private sChannelTag As String
    ''' <summary>
    ''' Unit of the current channel, copied to the channel's slot and written to "ch&lt;no&gt;unit".
    ''' </summary>
    Private sChannelUnit As String
    Private lChannelType As Integer
    Private lChannelDecPoint As Integer
    ''' <summary>
    ''' Channel color as a number, stored as text with CStr in the color array.
    ''' </summary>
    Private lChannelColor As Integer
    ''' <summary>
    ''' Display range of the current channel, copied into dy_ArrayDisplayMin and dy_ArrayDisplayMax
    ''' at the channel's slot.
    ''' </summary>
    Private dChannelMinVal As Double
    Private dChannelMaxVal As Double
    Private lChannelyAxis As Integer
    ''' <summary>
    ''' Linear-scale flag and log range of the current channel, copied into the per-slot scale
    ''' arrays.
    ''' </summary>
    Private lChannellinScl As Integer
    Private lChannellogMin As Integer
    Private lChannellogMax As Integer
    Private lChannelDataType As Integer

    ''' <summary>
    ''' sBatchStartUser and sBatchStopUser are filled by cCXGetBatchInfo and written to
    ''' &lt;batchstartuser&gt; and &lt;batchstopuser&gt; when the batch flag is set.
    ''' </summary>
    Private sBatchstartAction As String
    Private sBatchStartUser As String
    Private sBatchstopAction As String
    Private sBatchStopUser As String

    ''' <summary>
    ''' Channel numbers as text: slot 0 holds the header label "Channel No", slots 1 to N the
    ''' numbers. Val turns each back into a number for the "ch&lt;no&gt;..." keys, and Val of the
    ''' label gives 0. The array is also passed to fkt_CXconvertXLSALML_EPP.
    ''' </summary>
    Private dy_ArrayChNo() As String
    'Variable zu diesem Modul
    Private dy_lWriteDataNegativOffset As Integer

    ''' <summary>
    ''' Row, column and sheet of each located placeholder, sized N + 5: slots 1 to 5 hold the five
    ''' time placeholders and slot i + 5 the data placeholder of channel i, so channel 1 uses slot 6
    ''' and channel N slot N + 5.
    ''' </summary>
    Private dy_ArrayChannelRow() As Integer
    Private dy_ArrayChannelCol() As Integer
    Private dy_ArrayChannelSheet() As Integer

    ''' <summary>
    ''' Same layout for the "ch&lt;no&gt;al" placeholders but indexed i + 4, so channel 1 uses slot
    ''' 5 and the last channel slot N + 4.
    ''' </summary>
    Private dy_ArrayAlChannelRow() As Integer
    Private dy_ArrayAlChannelCol() As Integer
    Private dy_ArrayAlChannelSheet() As Integer

    ''' <summary>
    ''' Column locations for the alarm and event tables. fkt_CXconvertXLSALML_EPP sizes them to 17
    ''' for the 15 alarm columns in slots 1 to 15, then resizes to 8 for the event columns, which
    ''' drops the alarm locations; the alarm rows therefore have to be written before the event
    ''' placeholders are located.
    ''' </summary>
    Private dy_ArrayAlrmChannelRow() As Integer
    Private dy_ArrayAlrmChannelCol() As Integer
    Private dy_ArrayAlrmChannelSheet() As Integer

    ''' <summary>
    ''' Sized per sample and channel (0 to lValidDataCount + 1 by 0 to N + 2) in the full
    ''' conversion.
    ''' </summary>
    Private dy_dateAlarmStatusarray(,) As String

    ''' <summary>
    ''' Per-channel scale settings, slot i for channel i; written to the scale placeholders only
    ''' when gl_bScaleInfoInclusive is set, in a loop that also includes slot 0.
    ''' </summary>
    Private dy_ArrayLinearScaleFlag() As Integer
    Private dy_ArrayDisplayMin() As Double
    Private dy_ArrayDisplayMax() As Double
    Private dy_ArrayDisplayLogMin() As Integer
    Private dy_ArrayDisplayLogMax() As Integer

    Private dy_vValue As Object
    ''' <summary>
    ''' Read handle from cDllCXopenReadFile. sub_ClearValues resets it to 0, and every close call
    ''' only checks for a value greater than 0.
    ''' </summary>
    Private lHandle As Integer

    ''' <summary>
    ''' Numeric channel number parsed back from dy_ArrayChNo with Val to build the "ch&lt;no&gt;..."
    ''' placeholder keys, e.g. "12" gives 12 and the key "ch12name".
    ''' </summary>
    Private dy_iChannelno As Int16

#Region "convert XL-Template zu CSV CX"

    ''' <summary>
    ''' Resets the file, batch, alarm, event, control-mode and channel fields, including the read
    ''' handle, to 0 or empty, so a conversion does not start with values from the previous file.
    ''' Both top-level conversions call it first. Because lHandle is set to 0 here, it has to run
    ''' only while no handle is open, since every close is guarded by lHandle &gt; 0.
    ''' </summary>
    Private Sub sub_ClearValues()
        'FileInfo Variablen
        lHandle = 0
        ' Cleared so a CRC result left over from the previous file cannot decide this file's
        ' reject branch.
        lCRCStatus = 0
        sFileType = ""
        sDeviceType = ""
        sSerialNo = ""
        sFileMessage = ""
        lMeasChannelCount = 0
        lMathChannelCount = 0
        lExtChannelCount = 0
        lCtrlChannelCount = 0
        ' With no sample count from the file, the time arrays ReDim to a single slot at index 0.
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
        lCtrlEventNum = 0
        lPVEventNum = 0
        lAlarmON = 0
        lAlarmLevels = 0
        'BatchInfo Variablen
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
        'AlarmInfo Variablen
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
        'EventInfo Variablen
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
        lEventOnDataNo = 0
        sEventOnDate = ""
        sEventOnTime = ""
        lEventOffDataNo = 0
        sEventOffDate = ""
        sEventOffTime = ""
        sEventType = ""
        lEventLevel = 0
        lEventLoopNo = 0
        sEventKind = ""
        'CtrlModeInfo Variablen
        lCtrlModeDataNo = 0
        sCtrlModeDate = ""
        sCtrlModeTime = ""
        sCtrlModeProgRun = ""
        sCtrlModeHold = ""
        sCtrlModeWait = ""
        sCtrlModeAdv = ""
        sCtrlModeProgExsit = ""
        lCtrlModeLoopNo = 0
        sCtrModeChangeMode = ""
        sCtrlModeRun = ""
        sCtrlModeChangeMode = ""
        sCtrlModeStatus = ""
        sCtrlModeTag = ""
        sCtrModeComment = ""
        sCtrlModeRemote = ""
        'ChannelInfo Variablen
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

        ' Cleared with the rest because cCXGetBatchInfo fills sBatchStartUser and sBatchStopUser,
        ' which feed the batch placeholders.
        sBatchstartAction = ""
        sBatchStartUser = ""
        sBatchstopAction = ""
        sBatchStopUser = ""
    End Sub

    ''' <summary>
    ''' Converts one recorder file into the template and returns 0 on success, or 1 for a CRC
    ''' failure with bManuel False or after a logged exception. Worksheet 1 is selected and the
    ''' filled cells are collected before any write. Filename, userdef1-4 and software are written
    ''' before the file is opened, so a rejected file still leaves them in the sheet. cCXGetInfo and
    ''' cCXGetBatchInfo then fill the module fields that every later write reads. The read handle is
    ''' closed after the If/Else on both the reject and success paths.
    ''' </summary>
    Public Function fkt_CXconvertXLSTPL_EPP(ByRef ExcelAppEPP As OfficeOpenXml.ExcelPackage, ByRef ExcelWBk As OfficeOpenXml.ExcelWorkbook, ByRef ExcelWS As OfficeOpenXml.ExcelWorksheet, ByRef sSourceFile As String, ByRef sTargetFile As String, Optional ByRef bManuel As Boolean = False) As Int16
        ' Loop index; slot 0 of the channel arrays holds a header label, so the channel loops run
        ' 1 to N and pass i - 1 as the zero-based channel index to cCXGetChDataInfo.
        Dim i As Integer
        Dim sTemp As String
        ' Display name per channel slot, the tag when non-empty and otherwise the name; slot 0
        ' holds "Name". Written to "ch<no>name".
        Dim dy_lChannelNo() As String
        ' Unit per channel slot, with "Unit" in slot 0.
        Dim dy_lChannelUnit() As String
        ' Slot 0 carries the "Zone min" label, which the scale loop writes to the key built from
        ' Val of the label, i.e. "ch0zonemin".
        Dim dy_lZonemin() As String
        Dim dy_lZonemax() As String
        ' Channel colors as text; slot 0 holds "Color" and goes to "ch0color" in the scale loop.
        Dim dy_lColor() As String
        ' Decimal places per channel slot, copied from cCXGetChDataInfo.
        Dim dy_iDecpoint() As Integer
        ' Data type per channel slot, copied from cCXGetChDataInfo.
        Dim dy_lDatentyp() As Integer
        Dim dy_lScaleColor() As Integer
        ' Per-sample min and max of the current channel, taken from its filtered records; the
        ' "data" and "min" columns both receive ValueMin, while ValueMax is used only for display
        ' files.
        Dim ValueMin() As Double
        Dim ValueMax() As Double
        ' Array handed to the insert helper; it points at ValueMin or ValueMax depending on the
        ' column being written.
        Dim newValue() As Double
        ' Records of one channel at a time, selected from gl_ListMeasurementValueFile by
        ' ChannelIndex; the records of channel index 0 supply every timestamp column.
        Dim ListMeasurementValues As List(Of yadvdata.cls_ListMeasurementValues)
        ' Placeholder key built from the first selected record's Channel, e.g. a Channel of 5
        ' gives "ch5data", "ch5min" and "ch5max". An empty selection makes the (0) access throw,
        ' which ends in the Catch with return 1.
        Dim ChannelName As String
        ' Despite its name, holds the sDate strings of channel 0, written to <measdate> and
        ' converted for <measformatdate>.
        Dim arChannelname() As String
        ' Holds the sTimeEasy strings, written to <meastimeeasy> and converted for
        ' <measformattimeeasy>.
        Dim arDate() As String
        ' Holds the sTime strings, written to <meastime> and converted for <measformattime>.
        Dim arTime() As String
        ' Holds the sTimeMsec strings, written to <meastimemsec> and combined with the datetime
        ' strings for the millisecond column.
        Dim arTimeMsec() As String
        ' Holds the sDateTime strings, written to <measdatetime> and converted for
        ' <measformatdatetime>.
        Dim arDateTime() As String
        ' Date-typed copies filled by clsConvert.ConvertArrayStrToDateTime and written to the
        ' measformat... placeholders, so those cells get Date values rather than the text written
        ' to the plain meas... placeholders.
        Dim ArrDateTime() As Date
        Dim ArrDate() As Date
        Dim ArrTime() As Date
        Dim ArrTimeEasy() As Date
        ' Filled by clsConvert.ConvertArrayStrToDateTimeMSec from the datetime strings and the
        ' millisecond strings, for <measformatdatetimemsec>.
        Dim ArrDateTimeMsec() As Date
        'InfoTool
        Dim sOutput As New System.Text.StringBuilder
        ' Log buffer that starts with the function name; the Catch adds the Err.Erl label and the
        ' exception text.
        sOutput.Append("mod_convertexceltemplateCX_EPP.fkt_CXconvertXLSTPL_EPP").AppendLine()
        'Fehlerbehandlung
10:
        ' Everything from the reset to the alarm hand-off runs inside this Try, so exceptions from
        ' the reader, the placeholder helpers or fkt_CXconvertXLSALML_EPP (which logs and
        ' rethrows) all reach the Catch. The numeric labels on the lines inside give Err.Erl its
        ' value for the log.
        Try
20:
            ' Module-level result: stays 0 unless the CRC check sets 1, and is returned as Int16
            ' at the end.
            dy_iReturnValue = 0
30:
            'Variable definieren
40:         sub_ClearValues()
50:         bSetObject = False
            'Fehlerbehandlungsroutine dokumentation
60:         dy_strfkt = "fkt_CXconvertXLSTPL(" & sSourceFile & " " & sTargetFile & ")"
70:         dy_errorstrfkt = dy_strfkt
80:         dy_format = CShort(gl_iTargetformat)
100:        bSetObject = True
            ' Set to  default worksheet.
150:        ExcelWS = ExcelWBk.Worksheets(1)

            'AlertMessage
            'Status
160:        dy_errorstrfkt = dy_strfkt & " - Datei öffnen abgeschlossen/Starte Konvertierung..."
            'end alertmessage
            'ausgefüllte Zellen finden
170:        Call fkt_ExcelFindAllCellName_EPP(ExcelAppEPP, ExcelWBk, ExcelWS)
            '<filename>
180:        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "filename", clsFU.GetFileNameOnly(sSourceFile, True))
            'Userdef
            '<userdef1>
190:        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "userdef1", gl_sUserdef1)
            '<userdef2>
200:        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "userdef2", gl_sUserdef2)
            '<userdef3>
210:        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "userdef3", gl_sUserdef3)
            '<userdef4>
220:        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "userdef4", gl_sUserdef4)
            '<software>
230:        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "software", gl_sExeName & " " & gl_sExeVersion)
240:        yAdvData.cDllCXopenReadFile(sSourceFile, lHandle)
250:        yAdvData.cCXGetInfo(lHandle, sSourceFile, lCRCStatus, sFileType, sDeviceType, sSerialNo, sFileMessage, lMeasChannelCount, lMathChannelCount, lExtChannelCount, lCtrlChannelCount, lValidDataCount, sStartTime, sEndTime, sSampleRate, sTimeCorrect, sTriggerDateTime, sTriggerDate, sTriggerTime, lTriggerNo, lUserInfo, sStartUser, sStopUser, sStartingCond, sDividingCond, lGroupNum, lChInGrpNum, sGroupName, lAlarmNum, lEventNum, lBlockNum, lAlarmON, lAlarmLevels, lCtrlEventNum, lPVEventNum)

            '<batchname>,<batchname>
260:        yAdvData.cCXGetBatchInfo(lHandle, sSourceFile, lBatchFlag, sBatchName, lBatchNo, sBatchApplication, sStartedBy, sBatchStartUser, sStoppedBy, sBatchStopUser, sBatchComment1, sBatchComment2, sBatchComment3, lBatchCommentCount)

270:        If lCRCStatus > 0 And bManuel = False Then

280:            dy_errorstrfkt = dy_strfkt & " - CRC Error: Check file"
290:            dy_iReturnValue = 1

300:
            Else

                '<recordertype>
320:            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "recordertype", sDeviceType)
                '<serialno>
330:            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "serialno", sSerialNo)

340:            If lCRCStatus > 0 Then
                    ' Reached only when bManuel is True, because an unforced CRC failure takes the
                    ' reject branch; the marker makes the written <filemessage> show the damage.
                    sFileMessage = sFileMessage & " <File damaged [CRC Error]>"
                End If
                '<filemessage>
350:            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "filemessage", sFileMessage)
                '<starttime>
360:            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "starttime", sStartTime)
                '<endtime>
370:            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "endtime", sEndTime)
                '<timechange>
380:            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "timechange", sTimeCorrect)
                '<startedby>
390:            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "startedby", sStartedBy)
                '<stoppedby>
400:            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "stoppedby", sStoppedBy)
                '<startingcond>
410:            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "startingcond", sStartingCond)
                '<dividingcond>
420:            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "dividingcond", sDividingCond)
                '<measchannelcount>
430:            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measchannelcount", lMeasChannelCount)
                '<mathchannelcount>
440:            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "mathchannelcount", lMathChannelCount)
                '<extchannelcount>
450:            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "extchannelcount", lExtChannelCount)
                '<ctrlchannelcount>
460:            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ctrlchannelcount", lCtrlChannelCount)
                '<validdatacount>
470:            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "validdatacount", lValidDataCount)
                '<samplerate>
480:            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "samplerate", sSampleRate)
                '<triggertime>
490:            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "triggertime", sTriggerDateTime)
                '<triggerpoint>
500:            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "triggerpoint", lTriggerNo)
                '<groupname>
510:            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "groupname", sGroupName)
                '<filetype>
520:            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "filetype", sFileType)
                '<alarmcount>
530:            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alarmcount", lAlarmNum)
                '<eventcount>
540:            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "eventcount", lEventNum)
                '<ctrleventcount>
550:            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ctrleventcount", lCtrlEventNum)
                '<pveventcount>
560:            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "pveventcount", lPVEventNum)
570:            If lBatchFlag > 0 Then
580:                dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Batchdaten)"
                    '<batchstartuser>
590:                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchstartuser", sBatchStartUser)

                    '<batchstopuser>
600:                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchstopuser", sBatchStopUser)

                    '<batchname>
610:                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchname", sBatchName)
                    '<batchno>
620:                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchno", lBatchNo)
                    '<batchcomment1>
630:                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchcomment1", sBatchComment1)
                    '<batchcomment2>
640:                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchcomment2", sBatchComment2)
                    '<batchcomment3>
650:                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchcomment3", sBatchComment3)
                    '<batchapplication>
660:                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchapplication", sBatchApplication)
                    '<batchsupervisor>
670:                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchsupervisor", sBatchSupervisor)
                    '<batchmanager>
680:                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchmanager", sBatchManager)

690:
                End If

700:            ReDim dy_ArrayChNo(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
710:            ReDim dy_lChannelNo(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
720:            ReDim dy_lChannelUnit(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
730:            ReDim dy_ArrayDisplayMin(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
740:            ReDim dy_ArrayDisplayMax(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
                'Log
750:            ReDim dy_ArrayDisplayLogMin(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
760:            ReDim dy_ArrayDisplayLogMax(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
770:            ReDim dy_lZonemin(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
780:            ReDim dy_lZonemax(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
790:            ReDim dy_lColor(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)

800:            ReDim dy_ArrayLinearScaleFlag(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
810:            ReDim dy_iDecpoint(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
820:            ReDim dy_lDatentyp(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
830:            ReDim dy_lScaleColor(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)

840:            ReDim dy_ArrayChannelRow(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1 + 4)
850:            ReDim dy_ArrayChannelCol(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1 + 4)
860:            ReDim dy_ArrayChannelSheet(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1 + 4)

870:            ReDim dy_ArrayAlChannelRow(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1 + 4)
880:            ReDim dy_ArrayAlChannelCol(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1 + 4)
890:            ReDim dy_ArrayAlChannelSheet(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1 + 4)

900:            dy_datapos = 0
910:            dy_readpos = gl_startposchanneldata
920:            dy_ArrayChNo(0) = "Channel No"
930:            dy_lChannelNo(0) = "Name"
940:            dy_lChannelUnit(0) = "Unit"

950:            dy_lZonemin(0) = "Zone min"
960:            dy_lZonemax(0) = "Zone max"
970:            dy_lColor(0) = "Color"
980:            For i = 1 To lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount
990:                dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Kanalheader definieren)"
1000:               yAdvData.cCXGetChDataInfo(lHandle, sSourceFile, i - 1, iChannelNo, sChannelName, sChannelTag, sChannelUnit, lChannelType, lChannelDecPoint, lChannelColor, dChannelMinVal, dChannelMaxVal, lChannelyAxis, lChannellinScl, lChannellogMin, lChannellogMax, lChannelDataType)
1010:               dy_iDecpoint(i) = lChannelDecPoint
1020:               dy_lColor(i) = CStr(lChannelColor)
1030:               dy_ArrayLinearScaleFlag(i) = lChannellinScl
1040:               dy_ArrayDisplayMin(i) = dChannelMinVal
1050:               dy_ArrayDisplayMax(i) = dChannelMaxVal
1060:               dy_ArrayDisplayLogMin(i) = lChannellogMin
1070:               dy_ArrayDisplayLogMax(i) = lChannellogMax

1080:               dy_ArrayChNo(i) = iChannelNo.ToString("##0")
1090:               dy_lChannelUnit(i) = sChannelUnit
1100:               dy_lDatentyp(i) = lChannelDataType
1110:               dy_lChannelNo(i) = IIf(Len(sChannelTag) > 0, sChannelTag, sChannelName)
1120:               System.Diagnostics.Debug.Print(sChannelName)
1130:
                Next i

1140:           dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Messzeitpunkt aus dem Triggerpunkt bestimmen)"

1150:           ReDim dy_messdatetimearray(lValidDataCount)

1160:           ReDim dy_messdatearray(lValidDataCount)

1170:           ReDim dy_messtimearray(lValidDataCount)

1180:           ReDim dy_messtimearrayeasy(lValidDataCount)

1190:           ReDim dy_messtimearraymsec(lValidDataCount)

1200:           ReDim dy_messdataarrayChannelmin(0 To lValidDataCount + 1, 0 To lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 2)

1210:           ReDim dy_messdataarrayChannelmax(0 To lValidDataCount + 1, 0 To lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 2)

1220:           ReDim dy_dateAlarmStatusarray(0 To lValidDataCount + 1, 0 To lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 2)

1230:           dy_messdatetimearray(0) = dy_TriggerDate & " " & dy_TriggerTime
1240:           dy_messdatetimearray(1) = dy_messdatetimearray(0)
                'Meszeitpunkt aus dem Triggerpunkt bestimmen
1250:           dy_messdatearray(1) = Left(dy_messdatetimearray(1), 10)
1260:           dy_messtimearray(1) = Right(dy_messdatetimearray(1), 8)

1270:           If gl_triggerpoint = 0 Then
                    ' A global trigger point of 0 is raised to 1; any other value passes
                    ' unchanged.
                    gl_triggerpoint = 1
                End If

                '<measdate row>
1280:           Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measdate", dy_ArrayChannelRow(1), dy_ArrayChannelCol(1), dy_ArrayChannelSheet(1)) 'Zeit für schnelles einlesen
                '<meastime row>
1290:           Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "meastime", dy_ArrayChannelRow(2), dy_ArrayChannelCol(2), dy_ArrayChannelSheet(2)) 'Zeit für lagsames einlesen
                '<meastimeeasy row>
1300:           Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "meastimeeasy", dy_ArrayChannelRow(3), dy_ArrayChannelCol(3), dy_ArrayChannelSheet(3))
                '<meastimemsec row>
1310:           Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "meastimemsec", dy_ArrayChannelRow(4), dy_ArrayChannelCol(4), dy_ArrayChannelSheet(4))
                '<measdatetime row>
1320:           Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measdatetime", dy_ArrayChannelRow(5), dy_ArrayChannelCol(5), dy_ArrayChannelSheet(5))

1330:           For i = 1 To lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount

1340:               dy_iChannelno = Val(dy_ArrayChNo(i))

                    '<ch<Channelno>data row>
1350:               Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & Trim(CStr(dy_iChannelno)) & "data", dy_ArrayChannelRow(i + 5), dy_ArrayChannelCol(i + 5), dy_ArrayChannelSheet(i + 5))

1360:               Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & Trim(CStr(dy_iChannelno)) & "al", dy_ArrayAlChannelRow(i + 4), dy_ArrayAlChannelCol(i + 4), dy_ArrayAlChannelSheet(i + 4))
1370:
                Next i

1380:
1390:           sTemp = Translate("insertvalue", "")

1400:           For i = 1 To lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount

1410:               dy_iChannelno = Val(dy_ArrayChNo(i))
                    '<ch<Channelno>no>
1420:               Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "no", "CH" & dy_ArrayChNo(i))

                    '<ch<Channelno>name>
1430:               Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "name", dy_lChannelNo(i))

                    '<ch<Channelno>unit>
1440:               Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "unit", dy_lChannelUnit(i))
1450:
                Next i

                '<scaleinfo>
1460:           If gl_bScaleInfoInclusive = True Then
                    '<ch<Channelno>color>
1470:               For i = 0 To lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount
1480:                   dy_iChannelno = Val(dy_ArrayChNo(i))
1490:                   Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "color", dy_lColor(i))

                        '<ch<Channelno>scaleflag>
1500:                   Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "scaleflag", dy_ArrayLinearScaleFlag(i))

                        '<ch<Channelno>scalemin>
1510:                   Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "scalemin", dy_ArrayDisplayMin(i))

                        '<ch<Channelno>scalemax>
1520:                   Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "scalemax", dy_ArrayDisplayMax(i))

                        '<ch<Channelno>zonemin>
1530:                   Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "zonemin", dy_lZonemin(i))

                        '<ch<Channelno>zonemax>
1540:                   Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "zonemax", dy_lZonemax(i))

                        '<ch<Channelno>logmin>
1550:                   Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "logmin", dy_ArrayDisplayLogMin(i))

                        '<ch<Channelno>logmax>
1560:                   Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "logmax", dy_ArrayDisplayLogMax(i))

1570:
                    Next i
1580:
                End If

                '<measdata table>
1590:           If gl_bMesurementdata Then
1600:               ListMeasurementValues = New List(Of yadvdata.cls_ListMeasurementValues)

1610:
                    ' Channel index read inside the FindAll lambdas. The lambdas capture the
                    ' variable and FindAll runs at once, so setting mi just before each call
                    ' selects the channel: 0 for the timestamp columns, then each iIndex in the
                    ' data loop. That loop covers 0 to math + meas + ext - 1, e.g. 1 + 3 + 0 gives
                    ' 0 to 3 and control channels get no data.
                    Dim mi As Integer = 0
1620:
1630:
1640:
1650:
1660:
1670:
1680:
1690:
1700:
1710:
1720:
1730:
1740:
1750:
1760:               gl_ListMeasurementValueFile = yAdvData.cCXGetMeasDataEx(lHandle, sSourceFile, dy_messdatearray, dy_messtimearray, dy_messtimearrayeasy, dy_messtimearraymsec, Nothing, Nothing, AppStatus.bDemoVersion)

1770:               mi = 0
1780:               ListMeasurementValues = gl_ListMeasurementValueFile.FindAll(Function(y) y.ChannelIndex = mi)

1790:               arChannelname = ListMeasurementValues.Select(Function(Item) Item.sDate).ToArray
1800:               arDate = ListMeasurementValues.Select(Function(Item) Item.sTimeEasy).ToArray
1810:               arTime = ListMeasurementValues.Select(Function(Item) Item.sTime).ToArray
1820:               arTimeMsec = ListMeasurementValues.Select(Function(Item) Item.sTimeMsec).ToArray
1830:
1840:               arDateTime = ListMeasurementValues.Select(Function(Item) Item.sDateTime).ToArray

                    'date speichern (measdatetime)
1870:               Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measdatetime", arDateTime)
                    'date speichern (measdate)
1900:               Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measdate", arChannelname)
                    'time speichern (meastimeeasy)
1920:               Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "meastimeeasy", arDate)
                    'time speichern (meastime)
1940:               Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "meastime", arTime)
                    'time speichern (meastimemsec)
1960:               Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "meastimemsec", arTimeMsec)

1970:
                    ' ListMeasurementValues ----------------------------------
1980:
                    'ToArray With Datevalues (Date needed)
1990:
2000:
2010:               Call clsConvert.ConvertArrayStrToDateTime(arDateTime, ArrDateTime)
                    'date speichern (measformatdatetime)
2020:               Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measformatdatetime", ArrDateTime)

2030:               Call clsConvert.ConvertArrayStrToDateTime(arChannelname, ArrDate)
                    'date speichern (measformatdate)
2040:               Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measformatdate", ArrDate)

2050:               Call clsConvert.ConvertArrayStrToDateTime(arDate, ArrTimeEasy)
                    'time speichern (measformattimeeasy)
2060:               Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measformattimeeasy", ArrTimeEasy)

2070:               Call clsConvert.ConvertArrayStrToDateTime(arTime, ArrTime)
                    'time speichern (measformattime)
2080:               Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measformattime", ArrTime)
                    '--------------------------------------------------------

2090:
                    'Convert Datetime Sek + Msec
2100:               Call clsConvert.ConvertArrayStrToDateTimeMSec(arDateTime, arTimeMsec, ArrDateTimeMsec)
                    'datetime Msec speichern (measformatdatetime)
2110:               Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measformatdatetimemsec", ArrDateTimeMsec)

2120:               For iIndex As Integer = 0 To lMathChannelCount + lMeasChannelCount + lExtChannelCount - 1
2130:                   mi = iIndex
                        'Get right Datavalues
2140:                   ListMeasurementValues = gl_ListMeasurementValueFile.FindAll(Function(y) y.ChannelIndex = mi)
2150:                   ValueMin = ListMeasurementValues.Select(Function(Item) Item.ValueMin).ToArray
2160:                   ValueMax = ListMeasurementValues.Select(Function(Item) Item.ValueMax).ToArray

2170:                   ChannelName = "ch" & ListMeasurementValues(0).Channel & "data"
2180:                   newValue = ValueMin

                        'Data speichern (value)
2200:                   Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, ChannelName, newValue)

2210:                   ChannelName = "ch" & ListMeasurementValues(0).Channel & "min"
2220:                   newValue = ValueMin

                        'Data speichern (VALMIN)
2240:                   Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, ChannelName, newValue)

                        'Write max if displayformat is MAX
2250:                   If UCase(Trim(sFileType)) = "DISPLAY FILE" Then

2260:                       ChannelName = "ch" & ListMeasurementValues(0).Channel & "max"
2270:                       newValue = ValueMax

                            'Data speichern (valmax)
2290:                       Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, ChannelName, newValue)

2300:
                        End If

2310:
                    Next
2320:
                End If
2330:           If gl_bInsertEvents Or gl_bInsertAlarm Then
                    'Bis<alarmdata row>
2340:               Call fkt_CXconvertXLSALML_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, lHandle, sSourceFile, lAlarmNum, lEventNum, dy_ArrayChNo)
2350:
                End If
            End If

2370:       If lHandle > 0 Then
                ' Normal close, reached on both the reject and the success path; a handle of 0
                ' means nothing was opened.
                yAdvData.cDllCXcloseReadFile(lHandle)
            End If
2390:
        Catch ex As Exception
            'Fehlerbehandlungsroutine
2400:       If lHandle > 0 Then
                ' Closes the handle when the failure came after the file was opened, so the reader
                ' does not keep it.
                yAdvData.cDllCXcloseReadFile(lHandle)
            End If
            'InfoToolStart
            sOutput.Append("Error line: " & Err.Erl).AppendLine()
            ' Err.Erl reports the last numbered label reached before the exception, e.g. 1760 if
            ' the measurement read failed.
            sOutput.Append(ex.ToString()).AppendLine()
            ' Writes the collected text to the event log as an error entry.
            clsLog.Eventlog(sOutput, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
            'InfoToolEnd
2440:       gl_dontcopySourcefile = True
            ' Returns the same 1 as a CRC reject; only this exception path also sets
            ' gl_dontcopySourcefile to True.
            Return 1
        End Try

        ' Reached after a normal run; 0 unless the CRC reject set 1.
        Return CShort(dy_iReturnValue)

    End Function

    ''' <summary>
    ''' Alarm-and-event variant with the same reset, opening steps and CRC rule as
    ''' fkt_CXconvertXLSTPL_EPP. It writes header values and collects channel numbers, then calls
    ''' fkt_CXconvertXLSALML_EPP; it writes no measurement columns, channel names or scale info.
    ''' Errors jump to ErrorHandle, which closes the handle and returns 1 without logging, though an
    ''' error raised in the alarm routine has already been logged there before it is rethrown.
    ''' </summary>
    Public Function fkt_CXconvertXLSTPLALML_EPP(ByRef ExcelAppEPP As OfficeOpenXml.ExcelPackage, ByRef ExcelWBk As OfficeOpenXml.ExcelWorkbook, ByRef ExcelWS As OfficeOpenXml.ExcelWorksheet, ByRef sSourceFile As String, ByRef sTargetFile As String, Optional ByRef bManuel As Boolean = False) As Int16
        ' Index over channel slots 1 to N.
        Dim i As Integer
        Dim dy_lChannelNo() As String
        Dim dy_lChannelUnit() As String
        Dim dy_lZonemin() As String
        Dim dy_lZonemax() As String
        Dim dy_lColor() As String
        Dim dy_iDecpoint() As Integer
        Dim dy_lScaleColor() As Byte
        Dim dy_lDatentyp() As Integer
        'Fehlerbehandlung
        On Error GoTo ErrorHandle

        'Variable definieren 
        sub_ClearValues()

        ' Return code: stays 0 unless the CRC check rejects the file.
        dy_iReturnValue = 0

        bSetObject = False
        ' Context text for this conversion, later extended with status suffixes in dy_errorstrfkt
        ' as the steps go on.
        dy_strfkt = "fkt_CXconvertXLSTPLALML(" & sSourceFile & " " & sTargetFile & ")"
        dy_errorstrfkt = dy_strfkt
        dy_format = CShort(gl_iTargetformat)

        bSetObject = True
        ' Set to  default worksheet.
        ExcelWS = ExcelWBk.Worksheets(1)

        'AlertMessage
        'Status
        dy_errorstrfkt = dy_strfkt & " - Datei öffnen abgeschlossen/Starte Konvertierung..."
        'end alertmessage

        '<filename>
        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "filename", clsFU.GetFileNameOnly(sSourceFile, True))
        'Userdef
        '<userdef1>
        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "userdef1", gl_sUserdef1)
        '<userdef2>
        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "userdef2", gl_sUserdef2)
        '<userdef3>
        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "userdef3", gl_sUserdef3)
        '<userdef4>
        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "userdef4", gl_sUserdef4)
        '<software>
        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "software", gl_sExeName & " " & gl_sExeVersion)

        ' Opens the recorder file and returns its handle through lHandle; all reads up to the
        ' close use this handle.
        yAdvData.cDllCXopenReadFile(sSourceFile, lHandle)

        ' Fills the module info fields; the channel counts and lAlarmNum/lEventNum read here size
        ' and bound the later loops.
        yAdvData.cCXGetInfo(lHandle, sSourceFile, lCRCStatus, sFileType, sDeviceType, sSerialNo, sFileMessage, lMeasChannelCount, lMathChannelCount, lExtChannelCount, lCtrlChannelCount, lValidDataCount, sStartTime, sEndTime, sSampleRate, sTimeCorrect, sTriggerDateTime, sTriggerDate, sTriggerTime, lTriggerNo, lUserInfo, sStartUser, sStopUser, sStartingCond, sDividingCond, lGroupNum, lChInGrpNum, sGroupName, lAlarmNum, lEventNum, lBlockNum, lAlarmON, lAlarmLevels, lCtrlEventNum, lPVEventNum)

        '<batchname>,<batchname>
        yAdvData.cCXGetBatchInfo(lHandle, sSourceFile, lBatchFlag, sBatchName, lBatchNo, sBatchApplication, sStartedBy, sBatchStartUser, sStoppedBy, sBatchStopUser, sBatchComment1, sBatchComment2, sBatchComment3, lBatchCommentCount)


        ' Same CRC rule as the full conversion: a status above 0 with bManuel False writes nothing
        ' more and returns 1, while status 1 with bManuel True takes the Else branch and continues
        ' with a damage note.
        If lCRCStatus > 0 And bManuel = False Then

            dy_errorstrfkt = dy_strfkt & " - CRC Error: Check file"
            dy_iReturnValue = 1

        Else
            'Range im Array Initialisieren
            ReDim dy_ArrayChNo(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
            ' The channel arrays are sized N + 1 as in the full conversion; dy_ArrayChNo is the
            ' one filled with channel values and passed to the alarm routine.
            ReDim dy_lChannelNo(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
            ReDim dy_lChannelUnit(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
            ReDim dy_ArrayDisplayMin(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
            ReDim dy_ArrayDisplayMax(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)

            'Log
            ReDim dy_ArrayDisplayLogMin(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
            ReDim dy_ArrayDisplayLogMax(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)

            ReDim dy_lZonemin(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
            ReDim dy_lZonemax(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
            ReDim dy_lColor(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)

            ReDim dy_ArrayLinearScaleFlag(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
            ReDim dy_iDecpoint(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
            ReDim dy_lScaleColor(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
            ReDim dy_lDatentyp(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)

            dy_datapos = 0
            dy_readpos = gl_startposchanneldata
            ' Slot 0 holds the header label, and Val of it gives 0; slots 1 to N receive the
            ' channel numbers.
            dy_ArrayChNo(0) = "Channel No"
            dy_lChannelNo(0) = "Name"
            dy_lChannelUnit(0) = "Unit"

            dy_lZonemin(0) = "Zone min"
            dy_lZonemax(0) = "Zone max"
            dy_lColor(0) = "Color"
            ' Collects the channel number for each slot; cCXGetChDataInfo takes the zero-based
            ' index i - 1, so slot 1 reads channel index 0.
            For i = 1 To lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount

                dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Kanalheader definieren)"
                yAdvData.cCXGetChDataInfo(lHandle, sSourceFile, i - 1, iChannelNo, sChannelName, sChannelTag, sChannelUnit, lChannelType, lChannelDecPoint, lChannelColor, dChannelMinVal, dChannelMaxVal, lChannelyAxis, lChannellinScl, lChannellogMin, lChannellogMax, lChannelDataType)

                ' E.g. channel number 12 becomes "12"; these strings reach
                ' fkt_CXconvertXLSALML_EPP as lAlarmChannelArray.
                dy_ArrayChNo(i) = iChannelNo.ToString("##0")
            Next i

            '<recordertype>
            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "recordertype", sDeviceType)
            '<serialno>
            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "serialno", sSerialNo)

            ' Reached only with bManuel True, so the written file message carries the damage
            ' marker.
            If lCRCStatus > 0 Then
                sFileMessage = sFileMessage & " <File damaged [CRC Error]>"
            End If
            '<filemessage>
            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "filemessage", sFileMessage)
            '<starttime>
            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "starttime", sStartTime)
            '<endtime>
            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "endtime", sEndTime)
            '<timechange>
            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "timechange", sTimeCorrect)
            '<startedby>
            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "startedby", sStartedBy)
            '<stoppedby>
            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "stoppedby", sStoppedBy)
            '<startingcond>
            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "startingcond", sStartingCond)
            '<dividingcond>
            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "dividingcond", sDividingCond)

            '<measchannelcount>
            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measchannelcount", lMeasChannelCount)
            '<mathchannelcount>
            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "mathchannelcount", lMathChannelCount)
            '<extchannelcount>
            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "extchannelcount", lExtChannelCount)
            '<ctrlchannelcount>
            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ctrlchannelcount", lCtrlChannelCount)
            '<validdatacount>
            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "validdatacount", lValidDataCount)
            '<samplerate>
            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "samplerate", sSampleRate)
            '<triggertime>
            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "triggertime", sTriggerDateTime)
            '<triggerpoint>
            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "triggerpoint", lTriggerNo)
            '<groupname>
            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "groupname", sGroupName)
            '<filetype>
            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "filetype", sFileType)

            '<ctrlchannelcount>
            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ctrlchannelcount", lCtrlChannelCount)
            '<ctrleventcount>
            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ctrleventcount", lCtrlEventNum)
            '<pveventcount>
            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "pveventcount", lPVEventNum)

            '<alarmcount>
            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alarmcount", lAlarmNum)

            ' Called without checking gl_bInsertEvents or gl_bInsertAlarm, unlike the full
            ' conversion; the called routine still applies its own flag checks for alarm and event
            ' rows.
            fkt_CXconvertXLSALML_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, lHandle, sSourceFile, lAlarmNum, lEventNum, dy_ArrayChNo)

        End If

        ' Normal-path close; lHandle above 0 means the file was opened.
        If lHandle > 0 Then
            yAdvData.cDllCXcloseReadFile(lHandle)
        End If

        ' Returning here keeps the normal path from falling into the ErrorHandle code below.
        Return CShort(dy_iReturnValue)
        'Fehlerbehandlungsroutine
ErrorHandle:
        ' Any error after opening, including one rethrown by fkt_CXconvertXLSALML_EPP, closes the
        ' handle here.
        If lHandle > 0 Then
            yAdvData.cDllCXcloseReadFile(lHandle)
        End If
        ' Failure is reported only through this return value; this function writes no log of its
        ' own.
        Return 1

    End Function

    ''' <summary>
    ''' Writes the alarm and event tables into the template with the handle and counts passed by
    ''' reference; the parameters lHandle, lAlarmNum and lEventNum shadow the module fields of the
    ''' same names. Alarm rows are written only when lAlarmNum &gt; 0 and gl_bInsertAlarm equals
    ''' "1": fifteen column placeholders are located, then each alarm read by cCXGetAlarmInfo goes
    ''' to fkt_excelinsertfest_EPP with its column's location, i + 1 and 0. &lt;eventcount&gt; and
    ''' the eight event locations are always set; event rows need lEventNum &gt; 0 and
    ''' gl_bInsertEvents.
    ''' </summary>
    Public Function fkt_CXconvertXLSALML_EPP(ByRef ExcelAppEPP As OfficeOpenXml.ExcelPackage, ByRef ExcelWBk As OfficeOpenXml.ExcelWorkbook, ByRef ExcelWS As OfficeOpenXml.ExcelWorksheet, ByRef lHandle As Int32, ByRef sSourceFile As String, ByRef lAlarmNum As Int32, ByRef lEventNum As Int32, ByRef lAlarmChannelArray() As String)
        ' Shared index for the alarm and event loops; record i = 0 is passed to
        ' fkt_excelinsertfest_EPP as 1, record 19 as 20.
        Dim i As Integer
        'Fehlerbehandlung
10:     On Error GoTo ErrorHandle

        '=======================================================================
        'Fehlerbehandlungsroutine dokumentation
20:     dy_strfkt = "fkt_CXconvertXLSALML_EPP(" & sSourceFile & ")"
30:     dy_errorstrfkt = dy_strfkt
40:     dy_lineno = 0


        '=========================
        'message Sheet(Alarmdata) 
        '=========================
50:     If lAlarmNum > 0 And gl_bInsertAlarm = "1" Then
            '-----------------
            'Status Headder
            '-----------------
60:
            '------------------
            'Init date Array  
            '------------------
70:
80:         ReDim dy_ArrayAlrmChannelRow(17)
90:         ReDim dy_ArrayAlrmChannelCol(17)
100:        ReDim dy_ArrayAlrmChannelSheet(17)

            '-------------
            'AlChannelno
            '-------------
110:        Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alchannelno", dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), dy_ArrayAlrmChannelSheet(1))

            '----------
            'AlLevel
            '----------
120:        Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "allevel", dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), dy_ArrayAlrmChannelSheet(2))

            '----------
            'AlType
            '----------
130:        Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "altype", dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), dy_ArrayAlrmChannelSheet(3))

            '----------------
            'AlTypeshort
            '----------------
140:        Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "altypeshort", dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), dy_ArrayAlrmChannelSheet(4))

            '-------------
            'AlStartDate
            '-------------
150:        Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alstartdate", dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), dy_ArrayAlrmChannelSheet(5))

            '-------------
            'AlStartTime
            '-------------
160:        Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alstarttime", dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), dy_ArrayAlrmChannelSheet(6))

            '------------
            'AlStartNo
            '------------
170:        Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alstartno", dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), dy_ArrayAlrmChannelSheet(7))

            '-----------
            'AlEndDate
            '-----------
180:        Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alenddate", dy_ArrayAlrmChannelRow(8), dy_ArrayAlrmChannelCol(8), dy_ArrayAlrmChannelSheet(8))

            '-----------
            'AlEndTime
            '-----------
190:        Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alendtime", dy_ArrayAlrmChannelRow(9), dy_ArrayAlrmChannelCol(9), dy_ArrayAlrmChannelSheet(9))
            '----------
            'AlEndNo
            '----------
200:        Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alendno", dy_ArrayAlrmChannelRow(10), dy_ArrayAlrmChannelCol(10), dy_ArrayAlrmChannelSheet(10))

            '-----------
            'AlAckDate
            '-----------
210:        Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alackdate", dy_ArrayAlrmChannelRow(11), dy_ArrayAlrmChannelCol(11), dy_ArrayAlrmChannelSheet(11))

            '-----------
            'AlackTime
            '-----------
220:        Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alacktime", dy_ArrayAlrmChannelRow(12), dy_ArrayAlrmChannelCol(12), dy_ArrayAlrmChannelSheet(12))

            '----------
            'AlAckNo
            '----------
230:        Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alackno", dy_ArrayAlrmChannelRow(13), dy_ArrayAlrmChannelCol(13), dy_ArrayAlrmChannelSheet(13))

            '-----------------
            'AlAckAction
            '-----------------
240:        Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alackaction", dy_ArrayAlrmChannelRow(14), dy_ArrayAlrmChannelCol(14), dy_ArrayAlrmChannelSheet(14))

            '-------------
            'AlAction
            '-------------
250:        Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alaction", dy_ArrayAlrmChannelRow(15), dy_ArrayAlrmChannelCol(15), dy_ArrayAlrmChannelSheet(15))
260:        For i = 0 To lAlarmNum - 1

270:            yAdvData.cCXGetAlarmInfo(lHandle, sSourceFile, i, lAlarmChannelNo, lAlarmStartNo, sAlarmStartDate, sAlarmStartTime, sAlarmType, sAlarmTypeShort, lAlarmLevel, sAlarmAction, lAlarmEndNo, sAlarmEndDate, sAlarmEndTime, lAlarmAckNo, sAlarmAckDate, sAlarmAckTime, sAlarmAckAction, sAlarmAckUserFlag)

                '<alchannelno>
280:            fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), lAlarmChannelNo, i + 1, 0, dy_ArrayAlrmChannelSheet(1))

                '<allevel>
290:            fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), lAlarmLevel, i + 1, 0, dy_ArrayAlrmChannelSheet(2))

                '<altype>
300:            fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), sAlarmType, i + 1, 0, dy_ArrayAlrmChannelSheet(3))

                '<altypeshort>
310:            fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), sAlarmTypeShort, i + 1, 0, dy_ArrayAlrmChannelSheet(4))

                '<alstartdate>
320:            fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), sAlarmStartDate, i + 1, 0, dy_ArrayAlrmChannelSheet(5))

                '<alstarttime>
330:            fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), sAlarmStartTime, i + 1, 0, dy_ArrayAlrmChannelSheet(6))

                '<alstartno>
340:            fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), lAlarmStartNo, i + 1, 0, dy_ArrayAlrmChannelSheet(7))

                '<alenddate>
350:            fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(8), dy_ArrayAlrmChannelCol(8), sAlarmEndDate, i + 1, 0, dy_ArrayAlrmChannelSheet(8))

                '<alendtime>
360:            fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(9), dy_ArrayAlrmChannelCol(9), sAlarmEndTime, i + 1, 0, dy_ArrayAlrmChannelSheet(9))

                '<alendno>
370:            fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(10), dy_ArrayAlrmChannelCol(10), lAlarmEndNo, i + 1, 0, dy_ArrayAlrmChannelSheet(10))

                '<alackdate>
380:            fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(11), dy_ArrayAlrmChannelCol(11), sAlarmAckDate, i + 1, 0, dy_ArrayAlrmChannelSheet(11))

                '<alacktime>
390:            fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(12), dy_ArrayAlrmChannelCol(12), sAlarmAckTime, i + 1, 0, dy_ArrayAlrmChannelSheet(12))

                '<alackno>
400:            fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(13), dy_ArrayAlrmChannelCol(13), lAlarmAckNo, i + 1, 0, dy_ArrayAlrmChannelSheet(13))

                '<alackaction>
410:            fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(14), dy_ArrayAlrmChannelCol(14), sAlarmAckAction, i + 1, 0, dy_ArrayAlrmChannelSheet(14))

                '<alaction>
420:            fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(15), dy_ArrayAlrmChannelCol(15), sAlarmAction, i + 1, 0, dy_ArrayAlrmChannelSheet(15))

430:
            Next i

440:
        End If

        '==================
        'event Sheet
        '==================
        '<eventcount>
450:    Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "eventcount", lEventNum)

        '-----------------
        'Status Headder
        '-----------------
        '------------------
        'Init date Array  
        '------------------
460:    ReDim dy_ArrayAlrmChannelRow(8)
470:    ReDim dy_ArrayAlrmChannelCol(8)
480:    ReDim dy_ArrayAlrmChannelSheet(8)

        '--------------
        'EvScanNo
        '--------------
490:    Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "evscanno", dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), dy_ArrayAlrmChannelSheet(1))

        '--------------
        'EvDate
        '--------------
500:    Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "evdate", dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), dy_ArrayAlrmChannelSheet(2))

        '--------------
        'EvTime
        '--------------
510:    Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "evtime", dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), dy_ArrayAlrmChannelSheet(3))

        '--------------
        'EvMessageNo
        '--------------
520:    Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "evmessageno", dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), dy_ArrayAlrmChannelSheet(4))

        '--------------
        'EvMessage
        '--------------
530:    Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "evmessage", dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), dy_ArrayAlrmChannelSheet(5))

        '--------------
        'EvUser
        '--------------
540:    Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "evuser", dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), dy_ArrayAlrmChannelSheet(6))

        '--------------
        'EvType
        '--------------
550:    Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "evtype", dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), dy_ArrayAlrmChannelSheet(7))

        '--------------
        'EvGroupNo
        '--------------
560:    Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "evgroupno", dy_ArrayAlrmChannelRow(8), dy_ArrayAlrmChannelCol(8), dy_ArrayAlrmChannelSheet(8))

570:    If lEventNum > 0 And gl_bInsertEvents Then
580:        dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Meldungen)"
590:
600:
610:        For i = 0 To lEventNum - 1

620:            dy_lineno = dy_lineno + 1
630:            yAdvData.cCXGetEventInfo(lHandle, sSourceFile, i, lEventScanNo, sEventDate, sEventTime, sEventDataType, lEventMessageNo, sEventStr, sEventUser, lEventGroupNo)

                '<evscanno>
640:            fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), lEventScanNo, i + 1, 0, dy_ArrayAlrmChannelSheet(1))

                '<evdate>
650:            fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), sEventDate, i + 1, 0, dy_ArrayAlrmChannelSheet(2))

                '<evtime>
660:            fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), sEventTime, i + 1, 0, dy_ArrayAlrmChannelSheet(3))

                '<evmessageno>
670:            fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), lEventMessageNo, i + 1, 0, dy_ArrayAlrmChannelSheet(4))

                '<evmessage>
680:            fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), sEventStr, i + 1, 0, dy_ArrayAlrmChannelSheet(5))

                '<evuser>
690:            fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), sEventUser, i + 1, 0, dy_ArrayAlrmChannelSheet(6))

                '<evtype>
700:            fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), sEventDataType, i + 1, 0, dy_ArrayAlrmChannelSheet(7))

                '<evgroupno>
710:            fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(8), dy_ArrayAlrmChannelCol(8), lEventGroupNo, i + 1, 0, dy_ArrayAlrmChannelSheet(8))

720:
            Next i

730:
        End If

740:    Exit Function
        'Fehlerbehandlungsroutine
ErrorHandle:
750:
        ' Err.GetException turns the On Error state into an exception object so it can be logged
        ' and rethrown.
        Dim exErr As Exception = Err.GetException()
        Dim sOutput As New System.Text.StringBuilder
        sOutput.Append("mod_convertexceltemplateCX_EPP.fkt_CXconvertXLSALML_EPP").AppendLine()
        ' Err.Erl gives the last numbered label reached, e.g. 630 if the event read by
        ' cCXGetEventInfo failed.
        sOutput.Append("Error line: " & Err.Erl).AppendLine()
        sOutput.Append(exErr.ToString()).AppendLine()
        ' The error is logged here and then rethrown, so the caller's handler also runs: the full
        ' conversion's Catch logs it again and returns 1, and the alarm-only variant closes the
        ' handle and returns 1.
        clsLog.Eventlog(sOutput, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
760:    Throw exErr
    End Function

#End Region

End Module
