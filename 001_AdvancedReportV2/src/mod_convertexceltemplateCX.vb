''' <summary>
''' Fills a prepared Excel workbook with the contents of a recorder data file read through the
''' yAdvData library, by writing values into named cells. Each public converter first calls
''' sub_ClearValues, starts a hidden Excel instance, opens the target workbook and indexes its named
''' cells with fkt_ExcelFindAllCellName. It then opens a read handle with cDllCXopenReadFile and
''' pulls file, batch and channel details into the module-level fields through the library's read
''' calls. fkt_CXconvertXLSTPL writes header, batch, channel, scale and measurement cells, while
''' fkt_CXconvertXLSTPLALML writes the file header only; both can pass the open handle and
''' dy_ArrayChNo to fkt_CXconvertXLSALML for the alarm and event lists. On normal and error exit
''' alike the handle is closed, and the workbook is saved unless gl_bOptionOnlyPrintNotSave is True.
''' </summary>
Module mod_convertexceltemplateCX
  ''' <summary>
  ''' Set by cCXGetInfo. Any value above 0 stops a non-manual conversion with result 1 before any
  ''' file header or data cell is written. A manual run (bManuel True) goes on and appends "
  ''' &lt;File damaged [CRC Error]&gt;" to sFileMessage.
  ''' </summary>
  Dim lCRCStatus As Integer
  ''' <summary>
  ''' Compared after UCase and Trim with "DISPLAY FILE", so " Display File " also matches. Only on a
  ''' match does fkt_CXconvertXLSTPL write a chNmax series next to chNdata and chNmin.
  ''' </summary>
  Dim sFileType As String
  Dim sDeviceType As String
  Dim sSerialNo As String
  ''' <summary>
  ''' Text for the "filemessage" cell. Both converters extend it with the damage note when
  ''' lCRCStatus is above 0, which at that point can only happen in a manual run.
  ''' </summary>
  Dim sFileMessage As String
  ''' <summary>
  ''' The four channel counts are summed into one total N that sizes the per-channel arrays and
  ''' bounds the header loops. For example, 4 measuring + 2 math + 0 external + 1 control gives N =
  ''' 7, channel-info indices 0 to 6 and an array upper bound of 8. The measurement-series loop sums
  ''' only the first three counts, so control channels get number, name and unit cells but no data
  ''' series.
  ''' </summary>
  Dim lMeasChannelCount As Integer
  Dim lMathChannelCount As Integer
  Dim lExtChannelCount As Integer
  Dim lCtrlChannelCount As Integer
  ''' <summary>
  ''' Sizes the dy_mess date and time arrays handed to cCXGetMeasDataEx (upper bound
  ''' lValidDataCount) and the 2D min/max and alarm-status arrays (upper bounds lValidDataCount + 1
  ''' by N + 2). The time columns come only from entries with ChannelIndex 0, and the local array
  ''' names there do not follow their content: measdate gets sDate through dy_TimeArray, meastime
  ''' gets sTime, meastimemsec gets sTimeMsec through dy_DateArray, and meastimeeasy gets sTimeEasy.
  ''' The measformat cells reuse the same strings.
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
  ''' Filled by cCXGetBatchInfo, not by cCXGetInfo. It is still written to the "startedby" header
  ''' cell whether or not lBatchFlag is set; sStoppedBy below goes to "stoppedby" the same way.
  ''' </summary>
  Dim sStartedBy As String
  Dim sStoppedBy As String
  Dim sStartingCond As String
  Dim sDividingCond As String
  Dim lGroupNum As Integer
  Dim lChInGrpNum As Integer
  Dim sGroupName As String
  ''' <summary>
  ''' Passed ByRef, together with lEventNum and lHandle, to fkt_CXconvertXLSALML, whose parameters
  ''' of the same names hide these fields there. The alarm loop runs from 0 to lAlarmNum - 1, so
  ''' with 0 alarms neither alarm rows nor alarm column definitions are written.
  ''' </summary>
  Dim lAlarmNum As Integer
  ''' <summary>
  ''' Bounds the event loop from 0 to lEventNum - 1. In fkt_CXconvertXLSTPL the list writer is
  ''' called only when gl_bInsertEvents or gl_bInsertAlarm is True, and that function writes
  ''' "eventcount" again even when there are no events.
  ''' </summary>
  Dim lEventNum As Integer
  Dim lPVEventNum As Integer
  Dim lCtrlEventNum As Integer
  Dim lBlockNum As Integer
  Dim lAlarmON As Integer
  Dim lAlarmLevels As Integer
  ''' <summary>
  ''' Batch cells in fkt_CXconvertXLSTPL are written only when this is above 0.
  ''' fkt_CXconvertXLSTPLALML writes no batch cells at all.
  ''' </summary>
  Dim lBatchFlag As Integer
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
  Dim lBatchCommentCount As Integer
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
  ''' Overwritten by each cCXGetAlarmInfo call in fkt_CXconvertXLSALML and written out straight
  ''' away, so these alarm fields only ever hold the alarm currently being copied.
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
  Dim sAlarmAction As String
  Dim sAlarmAckAction As String
  Dim lAlarmAckNo As Integer
  Dim sAlarmAckDate As String
  Dim sAlarmAckTime As String
  Dim sAlarmAckUserFlag As String

  ''' <summary>
  ''' cCXGetEventInfo refills the scan number, date, time, data type, message number, text, user and
  ''' group number for one event at a time. Each value is written before the next event's read
  ''' replaces it.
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
  ''' Not reset by sub_ClearValues. cCXGetEventInfo sets it before each write to the "evgroupno"
  ''' column.
  ''' </summary>
  Dim lEventGroupNo As Integer
  Dim lEventOnDataNo As Integer
  Dim sEventOnDate As String
  Dim sEventOnTime As String
  Dim lEventOffDataNo As Integer
  Dim sEventOffDate As String
  Dim sEventOffTime As String
  Dim sEventType As String
  Dim lEventLevel As Integer
  Dim lEventLoopNo As Integer
  Dim sEventKind As String

  Dim lCtrlModeDataNo As Integer
  Dim sCtrlModeDate As String
  Dim sCtrlModeTime As String
  Dim sCtrlModeProgRun As String
  Dim sCtrlModeHold As String
  Dim sCtrlModeWait As String
  Dim sCtrlModeAdv As String
  Dim sCtrlModeProgExsit As String
  Dim lCtrlModeLoopNo As Integer
  Dim sCtrModeChangeMode As String
  Dim sCtrlModeRun As String
  Dim sCtrlModeChangeMode As String
  Dim sCtrlModeStatus As String
  Dim sCtrlModeTag As String
  Dim sCtrModeComment As String
  Dim sCtrlModeRemote As String

  ''' <summary>
  ''' Set per channel by cCXGetChDataInfo. Its "##0" text becomes the N in every "chN…" cell name,
  ''' so names follow the recorder's channel numbers rather than list positions. For example, a file
  ''' holding channels 1, 2 and 31 uses ch31name for its third channel.
  ''' </summary>
  Dim iChannelNo As Short
  ''' <summary>
  ''' sChannelTag wins over this name whenever the tag has at least one character. For example, name
  ''' "Temp1" with tag "Oven" gives "Oven" in the chNname cell; an empty tag keeps "Temp1".
  ''' </summary>
  Dim sChannelName As String
  Dim sChannelTag As String
  Dim sChannelUnit As String
  Dim lChannelType As Integer
  Dim lChannelDecPoint As Integer
  ''' <summary>
  ''' Stored into a String array, so the integer colour value reaches the chNcolor cell as its
  ''' decimal text.
  ''' </summary>
  Dim lChannelColor As Integer
  Dim dChannelMinVal As Double
  Dim dChannelMaxVal As Double
  Dim lChannelyAxis As Integer
  ''' <summary>
  ''' Copied to dy_ArrayLinearScaleFlag and written as chNscaleflag only when gl_bScaleInfoInclusive
  ''' is True. The display min/max and log min/max values follow the same rule.
  ''' </summary>
  Dim lChannellinScl As Integer
  Dim lChannellogMin As Integer
  Dim lChannellogMax As Integer
  Dim lChannelDataType As Integer

  Dim sBatchstartAction As String
  ''' <summary>
  ''' Filled by cCXGetBatchInfo and written to "batchstartuser" and "batchstopuser" only when
  ''' lBatchFlag is above 0.
  ''' </summary>
  Dim sBatchStartUser As String
  Dim sBatchstopAction As String
  Dim sBatchStopUser As String

  ''' <summary>
  ''' Holds channel numbers as text in read order at slots 1 to N, with the label "Channel No" at
  ''' slot 0. Val of that label is 0, so any loop starting at 0 addresses "ch0…" cells with the
  ''' labels. Both converters refill it and pass it to fkt_CXconvertXLSALML.
  ''' </summary>
  Dim dy_ArrayChNo() As String
  Dim dy_lWriteDataNegativOffset As Integer

  ''' <summary>
  ''' Filled by fkt_excelchanneldef with the position of each named series: slots 1 to 5 take
  ''' measdate, meastime, meastimeeasy, meastimemsec and measdatetime, and slot k + 5 takes the k-th
  ''' channel's chNdata. The upper bound N + 5 fits exactly; for example, N = 7 gives slots 0 to 12,
  ''' with channel slots 6 to 12.
  ''' </summary>
  Dim dy_ArrayChannelRow() As Integer
  Dim dy_ArrayChannelCol() As Integer
  Dim dy_ArrayChannelSheet() As Integer

  ''' <summary>
  ''' Sized the same way, with the k-th channel's chNal position stored in slot k + 4, that is slots
  ''' 5 to N + 4.
  ''' </summary>
  Dim dy_ArrayAlChannelRow() As Integer
  Dim dy_ArrayAlChannelCol() As Integer
  Dim dy_ArrayAlChannelSheet() As Integer

  ''' <summary>
  ''' Shared by both parts of fkt_CXconvertXLSALML. It is first ReDim'd to upper bound 17, with
  ''' slots 1 to 15 for the alarm columns, and then to upper bound 8, with slots 1 to 8 for the
  ''' event columns, which discards the alarm positions.
  ''' </summary>
  Dim dy_ArrayAlrmChannelRow() As Integer
  Dim dy_ArrayAlrmChannelCol() As Integer
  Dim dy_ArrayAlrmChannelSheet() As Integer

  ''' <summary>
  ''' ReDim'd by fkt_CXconvertXLSTPL to upper bounds lValidDataCount + 1 by N + 2; for example, 100
  ''' values and N = 7 give 0 to 101 by 0 to 9.
  ''' </summary>
  Dim dy_dateAlarmStatusarray(,) As String
  ''' <summary>
  ''' Per-channel scale values sit at slots 1 to N. Slot 0 keeps the numeric default 0 and is
  ''' written to the ch0 cells when scale info is included.
  ''' </summary>
  Dim dy_ArrayLinearScaleFlag() As Integer
  ''' <summary>
  ''' Display range of each channel, taken from dChannelMinVal and dChannelMaxVal and written as
  ''' chNscalemin and chNscalemax.
  ''' </summary>
  Dim dy_ArrayDisplayMin() As Double
  Dim dy_ArrayDisplayMax() As Double
  ''' <summary>
  ''' Integer log range taken from lChannellogMin and lChannellogMax and written as chNlogmin and
  ''' chNlogmax.
  ''' </summary>
  Dim dy_ArrayDisplayLogMin() As Integer
  Dim dy_ArrayDisplayLogMax() As Integer

  ''' <summary>
  ''' In the measurement block of fkt_CXconvertXLSTPL a local Double array of the same name hides
  ''' this field. That local receives the ValueMin series for both chNdata and chNmin, and the
  ''' ValueMax series for chNmax.
  ''' </summary>
  Dim dy_vValue As Object

  ''' <summary>
  ''' Read handle from cDllCXopenReadFile, shared by every yAdvData call of one conversion. It is
  ''' closed only when above 0, so a value of 0 counts as no open handle.
  ''' </summary>
  Dim lHandle As Integer

  ''' <summary>
  ''' Channel number from Val of the dy_ArrayChNo text. It is combined with Trim(Str(...)) because
  ''' Str puts a leading space before a positive number: 5 becomes " 5" and then "5", giving names
  ''' like "ch5no".
  ''' </summary>
  Dim dy_iChannelno As Short

  ''' <summary>
  ''' Module fields keep their values from one conversion to the next, so both converters call this
  ''' first. It sets the scalar fields listed below to 0 or "". The dy_ arrays are replaced by ReDim
  ''' in the converters instead.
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
    lCtrlChannelCount = 0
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
    ' With the flag back at 0, batch cells stay unwritten unless cCXGetBatchInfo reports a batch
    ' for the current file.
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

    'clear alarm variables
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

    'clear event variables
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

    'clear CtrlMode variables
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

    'clear channel variables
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


    'clear Batch variables
    sBatchstartAction = ""
    sBatchStartUser = ""
    sBatchstopAction = ""
    sBatchStopUser = ""

  End Sub

  ''' <summary>
  ''' Converts one source file into a full report. It returns 0 on success, since the result is
  ''' never assigned on that path, and 1 when a CRC error stops a non-manual run or an exception is
  ''' caught. ExcelApp is replaced by a new hidden Excel instance, and sTargetFile with
  ''' gl_sFileExtStr appended is opened as the workbook; neither is closed here, and the ByRef
  ''' parameters hand both back. On a CRC refusal only filename, userdef1 to userdef4 and software
  ''' have been written, yet the handle is still closed and the workbook saved unless
  ''' gl_bOptionOnlyPrintNotSave is True.
  ''' </summary>
  Public Function fkt_CXconvertXLSTPL(ByRef ExcelApp As Microsoft.Office.Interop.Excel.Application, ByRef ExcelWBk As Microsoft.Office.Interop.Excel.Workbook, ByRef ExcelWS As Microsoft.Office.Interop.Excel.Worksheet, ByRef sSourceFile As String, ByRef sTargetFile As String, Optional ByRef bManuel As Boolean = 0) As Short
    ' Collects the function name, the last numeric label reached and the exception text. It is
    ' written to the event log only by the Catch block.
    Dim ErrLogOutput As New Text.StringBuilder
    ErrLogOutput.Append("mod_convertexceltemplateCX.fkt_CXconvertXLSTPL").AppendLine()
    'Target file is new file with template
    Dim dy_iCounter As Integer

    ' Each per-channel array has upper bound N + 1, where N is the sum of the four channel counts.
    ' Slot 0 takes a header label and slot k takes the channel read with cCXGetChDataInfo index k
    ' - 1, so a file with N = 3 fills slots 1 to 3 from indices 0 to 2.
    Dim dy_strChannelName() As String
    ' Units go to "chNunit" cells, channel names to "chNname", and "CH" plus the number text to
    ' "chNno", for example "CH12" for channel 12. All three loops include control channels.
    Dim dy_strChannelUnit() As String
    ' Written as chNzonemin, and the next array as chNzonemax, in the scale block. That block
    ' starts at slot 0, so the labels "Zone min" and "Zone max" land in ch0zonemin and ch0zonemax.
    Dim dy_ZoneMinimum() As String
    Dim dy_ZoneMaximum() As String
    ' Slot 0 holds "Color" for the ch0color cell. Slots 1 to N receive the integer lChannelColor
    ' as its decimal text.
    Dim dy_ArrayChannelColor() As String
    ' Holds each channel's lChannelDecPoint at the same slot as its name and unit.
    Dim dy_ArrayChannelDecimal() As Integer
    Dim dy_ArrayChannelTYPE() As Integer
    Dim dy_ArrayChannelOUTPUTNo() As Integer
10: Try
20:
30:
40:   sub_ClearValues()

      'Startup of Excel interface
50:   bSetObject = 0
60:   dy_strfkt = "fkt_CXconvertXLSTPL" & "(" & sSourceFile & " " & sTargetFile & ")"
70:   dy_errorstrfkt = dy_strfkt
80:   dy_format = gl_iTargetformat
90:   ExcelApp = CreateObject("Excel.Application")
100:  bSetObject = 1
      'open template
110:  ExcelApp.Visible = False
120:  ExcelApp.EnableEvents = False

      'open excelsheet
      ' the report has the template's extension, as the other families open it
130:  ExcelApp.Workbooks.Open(sTargetFile & gl_sFileExtStr)
140:  ExcelWBk = ExcelApp.ActiveWorkbook
150:  ExcelWS = ExcelWBk.Worksheets(1)
160:  dy_errorstrfkt = dy_strfkt & " - Datei öffnen abgeschlossen/Starte Konvertierung..."
170:  fkt_ExcelFindAllCellName(ExcelApp, ExcelWBk, ExcelWS)

      ' Insert in filename
180:  fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "filename", clsFU.GetFileNameOnly(sSourceFile, True), Nothing)
      ' Insert userdef1
190:  fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef1", gl_sUserdef1, Nothing)
      ' Insert userdef2
200:  fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef2", gl_sUserdef2, Nothing)
      ' Insert userdef3
210:  fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef3", gl_sUserdef3, Nothing)
      ' Insert userdef4
220:  fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef4", gl_sUserdef4, Nothing)
      ' Insert software
230:  fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "software", gl_sExeName & " " & gl_sExeVersion, Nothing)

240:  yAdvData.cDllCXopenReadFile(sSourceFile, lHandle)
250:  yAdvData.cCXGetInfo(lHandle, sSourceFile, lCRCStatus, sFileType, sDeviceType, sSerialNo, sFileMessage, lMeasChannelCount, lMathChannelCount, lExtChannelCount, lCtrlChannelCount, lValidDataCount, sStartTime, sEndTime, sSampleRate, sTimeCorrect, sTriggerDateTime, sTriggerDate, sTriggerTime, lTriggerNo, lUserInfo, sStartUser, sStopUser, sStartingCond, sDividingCond, lGroupNum, lChInGrpNum, sGroupName, lAlarmNum, lEventNum, lBlockNum, lAlarmON, lAlarmLevels, lCtrlEventNum, lPVEventNum)
260:  yAdvData.cCXGetBatchInfo(lHandle, sSourceFile, lBatchFlag, sBatchName, lBatchNo, sBatchApplication, sStartedBy, sBatchStartUser, sStoppedBy, sBatchStopUser, sBatchComment1, sBatchComment2, sBatchComment3, lBatchCommentCount)
270:  If lCRCStatus > 0 And bManuel = 0 Then
280:    dy_errorstrfkt = dy_strfkt & " - CRC Error: Check file"
290:    fkt_CXconvertXLSTPL = 1
300:
      Else

        ' Insert recordertype
320:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "recordertype", sDeviceType, Nothing)
        ' Insert serialno
330:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "serialno", sSerialNo, Nothing)
340:    If lCRCStatus > 0 Then sFileMessage = sFileMessage & " <File damaged [CRC Error]>"
        ' Insert filemessage
350:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "filemessage", sFileMessage, Nothing)

        ' Insert starttime
360:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "starttime", sStartTime, Nothing)
        ' Insert endtime
370:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "endtime", sEndTime, Nothing)
        ' Insert timechange
380:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "timechange", sTimeCorrect, Nothing)
        ' Insert startedby
390:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "startedby", sStartedBy, Nothing)
        ' Insert stoppedby
400:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "stoppedby", sStoppedBy, Nothing)
        ' Insert startingcond
410:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "startingcond", sStartingCond, Nothing)
        ' Insert dividingcond
420:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "dividingcond", sDividingCond, Nothing)
        ' Insert measchannelcount
430:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "measchannelcount", lMeasChannelCount, Nothing)
        ' Insert mathchannelcount
440:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "mathchannelcount", lMathChannelCount, Nothing)
        ' Insert extchannelcount
450:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "extchannelcount", lExtChannelCount, Nothing)
        ' Insert ctrlchannelcount
460:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ctrlchannelcount", lCtrlChannelCount, Nothing)
        ' Insert validdatacount
470:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "validdatacount", lValidDataCount, Nothing)
        ' Insert samplerate
480:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "samplerate", sSampleRate, Nothing)
        ' Insert triggertime
490:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "triggertime", sTriggerDateTime, Nothing)
        ' Insert triggerpoint
500:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "triggerpoint", lTriggerNo, Nothing)

        ' Insert groupname
510:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "groupname", sGroupName, Nothing)
        ' Insert filetype
520:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "filetype", sFileType, Nothing)
        ' Insert alarmcount
530:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "alarmcount", lAlarmNum, Nothing)
        ' Insert eventcount
540:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "eventcount", lEventNum, Nothing)
        ' Insert ctrleventcount
550:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ctrleventcount", lCtrlEventNum, Nothing)
        ' Insert pveventcount
560:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "pveventcount", lPVEventNum, Nothing)

        'write batch data
570:    If lBatchFlag > 0 Then
580:      dy_errorstrfkt = dy_strfkt & " - " & "Daten werden jetzt convertiert...(Batchdaten)"
          ' Insert batchstartuser
590:      fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchstartuser", sBatchStartUser, Nothing)
          ' Insert batchstopuser
600:      fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchstopuser", sBatchStopUser, Nothing)
          ' Insert batchname
610:      fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchname", sBatchName, Nothing)
          ' Insert batchno
620:      fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchno", lBatchNo, Nothing)
          ' Insert batchcomment1
630:      fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchcomment1", sBatchComment1, Nothing)
          ' Insert batchcomment2
640:      fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchcomment2", sBatchComment2, Nothing)
          ' Insert batchcomment3
650:      fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchcomment3", sBatchComment3, Nothing)
          ' Insert batchapplication
660:      fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchapplication", sBatchApplication, Nothing)
          ' Insert batchsupervisor
670:      fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchsupervisor", sBatchSupervisor, Nothing)
          ' Insert batchmanager
680:      fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchmanager", sBatchManager, Nothing)
690:
        End If

700:    ReDim dy_ArrayChNo(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
710:    ReDim dy_strChannelName(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
720:    ReDim dy_strChannelUnit(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
730:    ReDim dy_ArrayDisplayMin(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
740:    ReDim dy_ArrayDisplayMax(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
750:    ReDim dy_ArrayDisplayLogMin(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
760:    ReDim dy_ArrayDisplayLogMax(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
770:    ReDim dy_ZoneMinimum(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
780:    ReDim dy_ZoneMaximum(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
790:    ReDim dy_ArrayChannelColor(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
800:    ReDim dy_ArrayLinearScaleFlag(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
810:    ReDim dy_ArrayChannelDecimal(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
820:    ReDim dy_ArrayChannelTYPE(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
830:    ReDim dy_ArrayChannelOUTPUTNo(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)

840:    ReDim dy_ArrayChannelRow(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1 + 4)
850:    ReDim dy_ArrayChannelCol(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1 + 4)
860:    ReDim dy_ArrayChannelSheet(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1 + 4)

870:    ReDim dy_ArrayAlChannelRow(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1 + 4)
880:    ReDim dy_ArrayAlChannelCol(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1 + 4)
890:    ReDim dy_ArrayAlChannelSheet(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1 + 4)

900:    dy_datapos = 0
910:    dy_readpos = gl_startposchanneldata

920:    dy_ArrayChNo(0) = "Channel No"
930:    dy_strChannelName(0) = "Name"
940:    dy_strChannelUnit(0) = "Unit"
950:    dy_ZoneMinimum(0) = "Zone min"
960:    dy_ZoneMaximum(0) = "Zone max"
970:    dy_ArrayChannelColor(0) = "Color"

980:    For dy_iCounter = 1 To lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount
990:      dy_errorstrfkt = dy_strfkt & " - " & "Daten werden jetzt convertiert...(Kanalheader definieren)"
1000:     yAdvData.cCXGetChDataInfo(lHandle, sSourceFile, dy_iCounter - 1, iChannelNo, sChannelName, sChannelTag, sChannelUnit, lChannelType, lChannelDecPoint, lChannelColor, dChannelMinVal, dChannelMaxVal, lChannelyAxis, lChannellinScl, lChannellogMin, lChannellogMax, lChannelDataType)

1010:     dy_ArrayChannelDecimal(dy_iCounter) = lChannelDecPoint
1020:     dy_ArrayChannelColor(dy_iCounter) = lChannelColor
1030:     dy_ArrayLinearScaleFlag(dy_iCounter) = lChannellinScl
1040:     dy_ArrayDisplayMin(dy_iCounter) = dChannelMinVal
1050:     dy_ArrayDisplayMax(dy_iCounter) = dChannelMaxVal
1060:     dy_ArrayDisplayLogMin(dy_iCounter) = lChannellogMin
1070:     dy_ArrayDisplayLogMax(dy_iCounter) = lChannellogMax

1080:     dy_ArrayChNo(dy_iCounter) = iChannelNo.ToString("##0")
1090:     dy_strChannelUnit(dy_iCounter) = sChannelUnit

1100:     dy_ArrayChannelTYPE(dy_iCounter) = lChannelDataType

          'Kanalname umformatieren falls Kanalkennung vorhanden ist
1110:     dy_strChannelName(dy_iCounter) = IIf(Len(sChannelTag) > 0, sChannelTag, sChannelName)
1120:     Debug.Print(sChannelName)
1130:
        Next dy_iCounter

1140:   dy_errorstrfkt = dy_strfkt & " - " & "Daten werden jetzt convertiert...(Messzeitpunkt aus dem Triggerpunkt bestimmen)"


1150:   ReDim dy_messdatetimearray(lValidDataCount)
1160:   ReDim dy_messdatearray(lValidDataCount)
1170:   ReDim dy_messtimearray(lValidDataCount)
1180:   ReDim dy_messtimearrayeasy(lValidDataCount)
1190:   ReDim dy_messtimearraymsec(lValidDataCount)
1200:   ReDim dy_messdataarrayChannelmin(lValidDataCount + 1, lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 2)
1210:   ReDim dy_messdataarrayChannelmax(lValidDataCount + 1, lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 2)

1220:   ReDim dy_dateAlarmStatusarray(lValidDataCount + 1, lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 2)

1230:   dy_messdatetimearray(0) = dy_TriggerDate & " " & dy_TriggerTime
1240:   dy_messdatetimearray(1) = dy_messdatetimearray(0)

1250:   dy_messdatearray(1) = Left(dy_messdatetimearray(1), 10)
1260:   dy_messtimearray(1) = Right(dy_messdatetimearray(1), 8)

1270:   If gl_triggerpoint = 0 Then gl_triggerpoint = 1


        ' Define measdate
1280:   fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "measdate", dy_ArrayChannelRow(1), dy_ArrayChannelCol(1), dy_ArrayChannelSheet(1))
        ' Define meastime
1290:   fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "meastime", dy_ArrayChannelRow(2), dy_ArrayChannelCol(2), dy_ArrayChannelSheet(2))
        ' Define meastimeeasy
1300:   fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "meastimeeasy", dy_ArrayChannelRow(3), dy_ArrayChannelCol(3), dy_ArrayChannelSheet(3))
        'Define meastimemsec
1310:   fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "meastimemsec", dy_ArrayChannelRow(4), dy_ArrayChannelCol(4), dy_ArrayChannelSheet(4))

        'Define measuredatetime
1320:   fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "measdatetime", dy_ArrayChannelRow(5), dy_ArrayChannelCol(5), dy_ArrayChannelSheet(5))

1330:   For dy_iCounter = 1 To lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount
          'CH no
1340:     dy_iChannelno = Val(dy_ArrayChNo(dy_iCounter))
          ' Define chdata
1350:     fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(dy_iChannelno) & "data", dy_ArrayChannelRow(dy_iCounter + 5), dy_ArrayChannelCol(dy_iCounter + 5), dy_ArrayChannelSheet(dy_iCounter + 5))
          ' Define chdataal
1360:     fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(dy_iChannelno) & "al", dy_ArrayAlChannelRow(dy_iCounter + 4), dy_ArrayAlChannelCol(dy_iCounter + 4), dy_ArrayAlChannelSheet(dy_iCounter + 4))

1370:
        Next dy_iCounter

1380:   Dim dy_strData As String
1390:   dy_strData = Translate("insertvalue", "")


1400:   For dy_iCounter = 1 To lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount

1410:     dy_iChannelno = Val(dy_ArrayChNo(dy_iCounter))
          'CH no
          ' Insert chno
1420:     fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "no", "CH" & dy_ArrayChNo(dy_iCounter), Nothing)
          ' Insert chname
1430:     fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "name", dy_strChannelName(dy_iCounter), Nothing)
          ' Insert chunit
1440:     fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "unit", dy_strChannelUnit(dy_iCounter), Nothing)
1450:
        Next dy_iCounter

1460:   If gl_bScaleInfoInclusive = True Then
1470:     For dy_iCounter = 0 To lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount
1480:       dy_iChannelno = Val(dy_ArrayChNo(dy_iCounter))
            'CH no
            ' Insert chcolor
1490:       fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "color", dy_ArrayChannelColor(dy_iCounter), Nothing)
            ' Insert chscaleflag
1500:       fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "scaleflag", dy_ArrayLinearScaleFlag(dy_iCounter), Nothing)
            ' Insert chscalemin
1510:       fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "scalemin", dy_ArrayDisplayMin(dy_iCounter), Nothing)
            ' Insert chscalemax
1520:       fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "scalemax", dy_ArrayDisplayMax(dy_iCounter), Nothing)
            ' Insert chzoneMinimum
1530:       fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "zonemin", dy_ZoneMinimum(dy_iCounter), Nothing)
            ' Insert chzoneMaximum
1540:       fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "zonemax", dy_ZoneMaximum(dy_iCounter), Nothing)

            ' Insert chlogmin
1550:       fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "logmin", dy_ArrayDisplayLogMin(dy_iCounter), Nothing)
            ' Insert chlogmax
1560:       fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "logmax", dy_ArrayDisplayLogMax(dy_iCounter), Nothing)
1570:
          Next dy_iCounter
1580:
        End If
1590:   If gl_bMesurementdata = True Then
1600:     Dim dy_query As New List(Of yadvdata.cls_ListMeasurementValues)
1610:     Dim dy_lChannelIndex As Integer = 0
1620:     Dim dy_TimeArray() As String
1630:     Dim dy_TimeArrayEasy() As String
1640:     Dim dy_TimeArrayMsec() As String
1650:     Dim dy_DateArray() As String
1660:     Dim dy_DateTimeArray() As String
1670:     Dim dy_ArrayChannelMin() As Double
1680:     Dim dy_ArrayChannelMax() As Double
1690:     Dim dy_vValue() As Double
1700:     Dim dy_ArrayChannel2D(,) As Double
1710:     Dim dy_dcounter As Long
1720:     Dim dy_strChannelCellName As String
1730:     Dim dy_ArrayValueChannelMeasDate(,), dy_ArrayValueChannelMeasTimeEasy(,), dy_ArrayValueChannelMeasTime(,), dy_ArrayValueChannelMeasTimeMs(,), dy_ArrayValueChannelMeasDateTime(,) As String
1740:     Dim dy_ArrayValueChannelMeasFormatDate(,), dy_ArrayValueChannelMeasFormatTimeEasy(,), dy_ArrayValueChannelMeasFormatTime(,), dy_ArrayValueChannelMeasFormatTimeMs(,), dy_ArrayValueChannelMeasFormatDateTime(,) As DateTime
1750:
1760:     gl_ListMeasurementValueFile = yAdvData.cCXGetMeasDataEx(lHandle, sSourceFile, dy_messdatearray, dy_messtimearray, dy_messtimearrayeasy, dy_messtimearraymsec, Nothing, Nothing, AppStatus.bDemoVersion)

1770:     dy_lChannelIndex = 0
1780:     dy_query = gl_ListMeasurementValueFile.FindAll(Function(y) y.ChannelIndex = dy_lChannelIndex)
1790:     dy_TimeArray = dy_query.Select(Function(Item) Item.sDate).ToArray
1800:     dy_TimeArrayEasy = dy_query.Select(Function(Item) Item.sTimeEasy).ToArray
1810:     dy_TimeArrayMsec = dy_query.Select(Function(Item) Item.sTime).ToArray
1820:     dy_DateArray = dy_query.Select(Function(Item) Item.sTimeMsec).ToArray
1830:
1840:     dy_DateTimeArray = dy_query.Select(Function(Item) Item.sDateTime).ToArray
1850:

1860:     clsConvert.ConvertArray1DTo2D(dy_DateTimeArray, dy_ArrayValueChannelMeasDateTime)

          ' Insert measuredatetime
1870:     fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "measdatetime", dy_ArrayValueChannelMeasDateTime)

1880:     dy_dcounter = dy_TimeArray.Length

1890:     clsConvert.ConvertArray1DTo2D(dy_TimeArray, dy_ArrayValueChannelMeasDate)
          ' Insert measure date
1900:     fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "measdate", dy_ArrayValueChannelMeasDate)
          ' Insert TimeEasy
1910:     clsConvert.ConvertArray1DTo2D(dy_TimeArrayEasy, dy_ArrayValueChannelMeasTimeEasy)
1920:     fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "meastimeeasy", dy_ArrayValueChannelMeasTimeEasy)
1930:     clsConvert.ConvertArray1DTo2D(dy_TimeArrayMsec, dy_ArrayValueChannelMeasTime)
1940:     fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "meastime", dy_ArrayValueChannelMeasTime)
1950:     clsConvert.ConvertArray1DTo2D(dy_DateArray, dy_ArrayValueChannelMeasTimeMs)
1960:     fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "meastimemsec", dy_ArrayValueChannelMeasTimeMs)
1970:
1980:
1990:
2000:
          ' Insert formatted date and time values
2010:     clsConvert.ConvertArray1DTo2D(dy_DateTimeArray, dy_ArrayValueChannelMeasFormatDateTime)
2020:     fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "measformatdatetime", dy_ArrayValueChannelMeasFormatDateTime)
2030:     clsConvert.ConvertArray1DTo2D(dy_TimeArray, dy_ArrayValueChannelMeasFormatDate)
2040:     fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "measformatdate", dy_ArrayValueChannelMeasFormatDate)
2050:     clsConvert.ConvertArray1DTo2D(dy_TimeArrayEasy, dy_ArrayValueChannelMeasFormatTimeEasy)
2060:     fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "measformattimeeasy", dy_ArrayValueChannelMeasFormatTimeEasy)
2070:     clsConvert.ConvertArray1DTo2D(dy_TimeArrayMsec, dy_ArrayValueChannelMeasFormatTime)
2080:     fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "measformattime", dy_ArrayValueChannelMeasFormatTime)
2090:
2100:     clsConvert.ConvertArray1DTo2DDateTimeMSec(dy_DateTimeArray, dy_DateArray, dy_ArrayValueChannelMeasFormatTimeMs)
2110:     fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "measformatdatetimemsec", dy_ArrayValueChannelMeasFormatTimeMs)

2120:     For dy_lChannel As Integer = 0 To lMathChannelCount + lMeasChannelCount + lExtChannelCount - 1
2130:       dy_lChannelIndex = dy_lChannel
2140:       dy_query = gl_ListMeasurementValueFile.FindAll(Function(y) y.ChannelIndex = dy_lChannelIndex)

            'Add data to array
2150:       dy_ArrayChannelMin = dy_query.Select(Function(Item) Item.ValueMin).ToArray
2160:       dy_ArrayChannelMax = dy_query.Select(Function(Item) Item.ValueMax).ToArray
2170:       dy_strChannelCellName = "ch" & dy_query(0).Channel & "data"
2180:       dy_vValue = dy_ArrayChannelMin
2190:       clsConvert.ConvertArray1DTo2D(dy_vValue, dy_ArrayChannel2D)
2200:       fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, dy_strChannelCellName, dy_ArrayChannel2D)

2210:       dy_strChannelCellName = "ch" & dy_query(0).Channel & "min"
2220:       dy_vValue = dy_ArrayChannelMin
2230:       clsConvert.ConvertArray1DTo2D(dy_vValue, dy_ArrayChannel2D)
2240:       fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, dy_strChannelCellName, dy_ArrayChannel2D)

2250:       If UCase(Trim(sFileType)) = "DISPLAY FILE" Then
2260:         dy_strChannelCellName = "ch" & dy_query(0).Channel & "max"
2270:         dy_vValue = dy_ArrayChannelMax
2280:         clsConvert.ConvertArray1DTo2D(dy_vValue, dy_ArrayChannel2D)
2290:         fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, dy_strChannelCellName, dy_ArrayChannel2D)
2300:
            End If
2310:
          Next
2320:
        End If

2330:   If gl_bInsertEvents = True Or gl_bInsertAlarm = True Then
2340:     fkt_CXconvertXLSALML(ExcelApp, ExcelWBk, ExcelWS, lHandle, sSourceFile, lAlarmNum, lEventNum, dy_ArrayChNo)
2350:
        End If

2360:   ExcelApp.ActiveWorkbook.Sheets(1).Activate()
      End If

2370: If lHandle > 0 Then yAdvData.cDllCXcloseReadFile(lHandle)
2380: If gl_bOptionOnlyPrintNotSave <> True Then ExcelWBk.Save()
2390:

    Catch ex As Exception

2400:  If lHandle > 0 Then yAdvData.cDllCXcloseReadFile(lHandle)
2410:  If gl_bOptionOnlyPrintNotSave <> True AndAlso ExcelWBk IsNot Nothing Then ExcelWBk.Save()


      ' Err.Erl gives the last numeric label reached in the body, for example the label of the
      ' cCXGetMeasDataEx call when that read fails. The logged number therefore points at the
      ' failing step or the labelled statement just before it.
      ErrLogOutput.Append("Error line: " & CStr(Err.Erl)).AppendLine()
      ' ex.ToString adds the exception type, message and stack trace after the label number.
      ErrLogOutput.Append(ex.ToString).AppendLine()
      clsLog.Eventlog(ErrLogOutput, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
2440:  gl_dontcopySourcefile = 1
       ' This is the same 1 as a CRC refusal; gl_dontcopySourcefile = 1, set just above, is what
       ' marks the exception case.
       fkt_CXconvertXLSTPL = 1
2450:  Exit Function
    End Try
    ' Reached after End Try on the normal and CRC paths. The return value is whatever was
    ' assigned, which is 0 by default.
    Exit Function
  End Function

  ''' <summary>
  ''' Writes only the file header cells and the alarm and event lists, with no batch, scale or
  ''' measurement data. It returns 0 on success, and 1 on a CRC refusal in a non-manual run or on
  ''' any run-time error. Like fkt_CXconvertXLSTPL, it replaces ExcelApp with a new hidden instance
  ''' and leaves Excel and the workbook open for the caller.
  ''' </summary>
  Public Function fkt_CXconvertXLSTPLALML(ByRef ExcelApp As Microsoft.Office.Interop.Excel.Application, ByRef ExcelWBk As Microsoft.Office.Interop.Excel.Workbook, ByRef ExcelWS As Microsoft.Office.Interop.Excel.Worksheet, ByRef sSourceFile As String, ByRef sTargetFile As String, Optional ByRef bManuel As Boolean = 0) As Short
    Dim dy_lCounter As Integer

    Dim dy_strChannelName() As String
    Dim dy_strChannelUnit() As String
    Dim dy_ZoneMinimum() As String
    Dim dy_ZoneMaximum() As String
    Dim dy_ArrayChannelColor() As String
    Dim dy_ArrayChannelDecimal() As Integer
    Dim dy_ArrayChannelTYPE() As Byte
    Dim dy_ArrayChannelOUTPUTNo() As Integer

    ' Any run-time error, including one re-raised by fkt_CXconvertXLSALML, jumps to L0.
    On Error GoTo L0
    sub_ClearValues()

    'Startup of Excel interface
    bSetObject = 0
    ' dy_strfkt names the function and both paths. dy_errorstrfkt is overwritten with progress
    ' text at each stage, while the handler here logs Err.Description instead.
    dy_strfkt = "fkt_CXconvertXLSTPLALML" & "(" & sSourceFile & " " & sTargetFile & ")"
    dy_errorstrfkt = dy_strfkt
    dy_format = gl_iTargetformat

    ' Set to 1 before CreateObject here, whereas fkt_CXconvertXLSTPL sets it right after, so here
    ' it already reads 1 if Excel cannot be started.
    bSetObject = 1

    ' Replaces any object passed in ExcelApp. The instance is kept hidden and its events are
    ' switched off, so workbook event procedures do not run while cells are filled.
    ExcelApp = CreateObject("Excel.Application")
    ExcelApp.Visible = False
    ExcelApp.EnableEvents = False

    'open excelsheet
    ExcelWBk = ExcelApp.Workbooks.Open(sTargetFile & gl_sFileExtStr)
    ExcelWS = ExcelWBk.Worksheets(1)
    dy_errorstrfkt = dy_strfkt & " - Datei öffnen abgeschlossen/Starte Konvertierung..."
    ' Called once after the workbook opens and before the first fkt_excelinsertAdvanced call, in
    ' the same order as in fkt_CXconvertXLSTPL.
    fkt_ExcelFindAllCellName(ExcelApp, ExcelWBk, ExcelWS)


    ' Insert in filename
    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "filename", clsFU.GetFileNameOnly(sSourceFile, True), Nothing)
    ' Insert userdef1
    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef1", gl_sUserdef1, Nothing)
    ' Insert userdef2
    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef2", gl_sUserdef2, Nothing)
    ' Insert userdef3
    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef3", gl_sUserdef3, Nothing)
    ' Insert userdef4
    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef4", gl_sUserdef4, Nothing)
    ' Insert software
    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "software", gl_sExeName & " " & gl_sExeVersion, Nothing)

    ' Opens the source and returns the handle in the module field lHandle. Every read below and in
    ' fkt_CXconvertXLSALML uses that handle, and it is closed at the end or in L0.
    yAdvData.cDllCXopenReadFile(sSourceFile, lHandle)
    ' Fills the header fields and the four channel counts, which must be known before the ReDim
    ' statements below.
    yAdvData.cCXGetInfo(lHandle, sSourceFile, lCRCStatus, sFileType, sDeviceType, sSerialNo, sFileMessage, lMeasChannelCount, lMathChannelCount, lExtChannelCount, lCtrlChannelCount, lValidDataCount, sStartTime, sEndTime, sSampleRate, sTimeCorrect, sTriggerDateTime, sTriggerDate, sTriggerTime, lTriggerNo, lUserInfo, sStartUser, sStopUser, sStartingCond, sDividingCond, lGroupNum, lChInGrpNum, sGroupName, lAlarmNum, lEventNum, lBlockNum, lAlarmON, lAlarmLevels, lCtrlEventNum, lPVEventNum)
    ' Fills the batch fields, including sStartedBy and sStoppedBy for the header cells; this
    ' function writes no batch cells itself.
    yAdvData.cCXGetBatchInfo(lHandle, sSourceFile, lBatchFlag, sBatchName, lBatchNo, sBatchApplication, sStartedBy, sBatchStartUser, sStoppedBy, sBatchStopUser, sBatchComment1, sBatchComment2, sBatchComment3, lBatchCommentCount)

    ' On a refusal nothing after the filename, userdef and software cells is written and
    ' fkt_CXconvertXLSALML is not called. The handle is still closed and the workbook saved below.
    If lCRCStatus > 0 And bManuel = 0 Then
      dy_errorstrfkt = dy_strfkt & " - CRC Error: Check file"
      fkt_CXconvertXLSTPLALML = 1
    Else

      ' Only dy_ArrayChNo is needed later, as the channel list for fkt_CXconvertXLSALML. It uses
      ' the same upper bound N + 1 as in fkt_CXconvertXLSTPL.
      ReDim dy_ArrayChNo(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
      ReDim dy_strChannelName(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
      ReDim dy_strChannelUnit(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
      ReDim dy_ArrayDisplayMin(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
      ReDim dy_ArrayDisplayMax(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
      ReDim dy_ArrayDisplayLogMin(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
      ReDim dy_ArrayDisplayLogMax(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
      ReDim dy_ZoneMinimum(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
      ReDim dy_ZoneMaximum(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
      ReDim dy_ArrayChannelColor(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
      ReDim dy_ArrayLinearScaleFlag(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
      ReDim dy_ArrayChannelDecimal(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
      ReDim dy_ArrayChannelTYPE(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
      ReDim dy_ArrayChannelOUTPUTNo(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)

      dy_datapos = 0
      dy_readpos = gl_startposchanneldata

      ' Slot 0 takes the same header labels as in fkt_CXconvertXLSTPL, so slot k stays channel k.
      dy_ArrayChNo(0) = "Channel No"
      dy_strChannelName(0) = "Name"
      dy_strChannelUnit(0) = "Unit"
      dy_ZoneMinimum(0) = "Zone min"
      dy_ZoneMaximum(0) = "Zone max"
      dy_ArrayChannelColor(0) = "Color"


      ' Reads every channel's info, control channels included, by 0-based index dy_lCounter - 1,
      ' but keeps only the channel number.
      For dy_lCounter = 1 To lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount
        dy_errorstrfkt = dy_strfkt & " - " & "Daten werden jetzt convertiert...(Kanalheader definieren)"
        yAdvData.cCXGetChDataInfo(lHandle, sSourceFile, dy_lCounter - 1, iChannelNo, sChannelName, sChannelTag, sChannelUnit, lChannelType, lChannelDecPoint, lChannelColor, dChannelMinVal, dChannelMaxVal, lChannelyAxis, lChannellinScl, lChannellogMin, lChannellogMax, lChannelDataType)

        ' The "##0" format gives the plain number with no padding, so 7 becomes "7" and 112
        ' becomes "112".
        dy_ArrayChNo(dy_lCounter) = iChannelNo.ToString("##0")

      Next dy_lCounter

      ' Insert recordertype
      fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "recordertype", sDeviceType, Nothing)
      ' Insert serialno
      fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "serialno", sSerialNo, Nothing)
      ' Only reachable when bManuel is True, since a non-manual run with a CRC error took the
      ' refusal branch above.
      If lCRCStatus > 0 Then
        sFileMessage = sFileMessage & " <File damaged [CRC Error]>"
      End If
      ' Insert filemessage
      fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "filemessage", sFileMessage, Nothing)

      ' Insert starttime
      fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "starttime", sStartTime, Nothing)
      ' Insert endtime
      fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "endtime", sEndTime, Nothing)
      ' Insert timechange
      fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "timechange", sTimeCorrect, Nothing)
      ' Insert startedby
      fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "startedby", sStartedBy, Nothing)
      ' Insert stoppedby
      fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "stoppedby", sStoppedBy, Nothing)
      ' Insert startingcond
      fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "startingcond", sStartingCond, Nothing)
      ' Insert dividingcond
      fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "dividingcond", sDividingCond, Nothing)
      ' Insert measchannelcount
      fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "measchannelcount", lMeasChannelCount, Nothing)
      ' Insert mathchannelcount
      fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "mathchannelcount", lMathChannelCount, Nothing)
      ' Insert extchannelcount
      fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "extchannelcount", lExtChannelCount, Nothing)
      ' Insert ctrlchannelcount
      fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ctrlchannelcount", lCtrlChannelCount, Nothing)
      ' Insert validdatacount
      fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "validdatacount", lValidDataCount, Nothing)
      ' Insert samplerate
      fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "samplerate", sSampleRate, Nothing)
      ' Insert triggertime
      fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "triggertime", sTriggerDateTime, Nothing)
      ' Insert triggerpoint
      fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "triggerpoint", lTriggerNo, Nothing)

      ' Insert groupname
      fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "groupname", sGroupName, Nothing)
      ' Insert filetype
      fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "filetype", sFileType, Nothing)

      ' Insert ctrlchannelcount
      fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ctrlchannelcount", lCtrlChannelCount, Nothing)
      ' Insert ctrleventcount
      fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ctrleventcount", lCtrlEventNum, Nothing)
      ' Insert pveventcount
      fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "pveventcount", lPVEventNum, Nothing)
      ' Insert alarmcount
      fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "alarmcount", lAlarmNum, Nothing)
      ' Called on every run that is not refused. Inside, alarms are written only when lAlarmNum >
      ' 0 and gl_bInsertAlarm matches "1", and events only when lEventNum > 0 and gl_bInsertEvents
      ' is True. The eventcount cell and the event column definitions are handled on every call.
      fkt_CXconvertXLSALML(ExcelApp, ExcelWBk, ExcelWS, lHandle, sSourceFile, lAlarmNum, lEventNum, dy_ArrayChNo)
    End If

    ' Runs on both the refused and the normal path, so a refused file still ends with its handle
    ' closed.
    If lHandle > 0 Then yAdvData.cDllCXcloseReadFile(lHandle)
    ' Saves in place under the opened name; skipped when gl_bOptionOnlyPrintNotSave is True.
    If gl_bOptionOnlyPrintNotSave <> True Then ExcelWBk.Save()

    ' Normal exit; the result was never assigned on the success path, so it is 0.
    Exit Function
' Same cleanup as the normal end, after the error is logged and gl_dontcopySourcefile is set. 1 is
' returned.
L0:
    fkt_CXconvertXLSTPLALML = 1
    Dim ErrLogOutput As New Text.StringBuilder
    ErrLogOutput.Append("mod_convertexceltemplateCX.fkt_CXconvertXLSTPLALML").AppendLine()
    ' Err.Number and Err.Description are logged instead of a label number, since this function has
    ' no numeric labels.
    ErrLogOutput.Append("Error " & CStr(Err.Number) & ": " & Err.Description).AppendLine()
    clsLog.Eventlog(ErrLogOutput, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
    gl_dontcopySourcefile = 1
    If lHandle > 0 Then yAdvData.cDllCXcloseReadFile(lHandle)
    ' ExcelWBk is checked for Nothing because the error may come before the workbook was opened,
    ' for example when CreateObject fails.
    If gl_bOptionOnlyPrintNotSave <> True AndAlso ExcelWBk IsNot Nothing Then ExcelWBk.Save()

    Exit Function
  End Function

  ''' <summary>
  ''' Writes the alarm list and the event list of an open source file into the named alarm and event
  ''' cells. lHandle, lAlarmNum and lEventNum are ByRef parameters that hide the module fields of
  ''' the same names, and both callers pass those fields. Each list is read one item at a time with
  ''' 0-based library index k and written with fkt_excelinsertfest, which gets k + 1 and 0 alongside
  ''' the defined row and column, so the first item gets 1 and read order is kept. The result is
  ''' never assigned, so the function returns Nothing.
  ''' </summary>
  Public Function fkt_CXconvertXLSALML(ByRef ExcelApp As Microsoft.Office.Interop.Excel.Application, ByRef ExcelWBk As Microsoft.Office.Interop.Excel.Workbook, ByRef ExcelWS As Microsoft.Office.Interop.Excel.Worksheet, ByRef lHandle As Integer, ByRef sSourceFile As String, ByRef lAlarmNum As Integer, ByRef lEventNum As Integer, ByRef lAlarmChannelArray() As String) As Object
10: On Error GoTo L0
20: dy_strfkt = "fkt_CXconvertXLSALML" & "(" & sSourceFile & ")"
30: dy_errorstrfkt = dy_strfkt
40: dy_lineno = 0

    ' Serves as the 0-based counter for both loops. The 15 alarm column cells are defined only
    ' when alarms are written. The eight event column cells are defined, and eventcount written,
    ' on every call, even with no events. The ReDim to 8 between the two parts drops the alarm
    ' positions, so the event positions start fresh.
    Dim dy_lCounter As Integer

50: If lAlarmNum > 0 And (gl_bInsertAlarm = "1") Then
60:   '-----------------ALARME--------------
70:
80:   ReDim dy_ArrayAlrmChannelRow(17)
90:   ReDim dy_ArrayAlrmChannelCol(17)
100:  ReDim dy_ArrayAlrmChannelSheet(17)
      ' Define alchannelno
110:  fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "alchannelno", dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), dy_ArrayAlrmChannelSheet(1))
      ' Define allevel
120:  fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "allevel", dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), dy_ArrayAlrmChannelSheet(2))
      ' Define altype
130:  fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "altype", dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), dy_ArrayAlrmChannelSheet(3))
      ' Define altypeshort
140:  fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "altypeshort", dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), dy_ArrayAlrmChannelSheet(4))
      ' Define alstartdate
150:  fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "alstartdate", dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), dy_ArrayAlrmChannelSheet(5))
      ' Define alstarttime
160:  fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "alstarttime", dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), dy_ArrayAlrmChannelSheet(6))
      ' Define alstartno
170:  fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "alstartno", dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), dy_ArrayAlrmChannelSheet(7))
      ' Define alenddate
180:  fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "alenddate", dy_ArrayAlrmChannelRow(8), dy_ArrayAlrmChannelCol(8), dy_ArrayAlrmChannelSheet(8))
      ' Define alendtime
190:  fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "alendtime", dy_ArrayAlrmChannelRow(9), dy_ArrayAlrmChannelCol(9), dy_ArrayAlrmChannelSheet(9))
      ' Define alendno
200:  fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "alendno", dy_ArrayAlrmChannelRow(10), dy_ArrayAlrmChannelCol(10), dy_ArrayAlrmChannelSheet(10))
      ' Define alackdate
210:  fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "alackdate", dy_ArrayAlrmChannelRow(11), dy_ArrayAlrmChannelCol(11), dy_ArrayAlrmChannelSheet(11))
      ' Define alacktime
220:  fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "alacktime", dy_ArrayAlrmChannelRow(12), dy_ArrayAlrmChannelCol(12), dy_ArrayAlrmChannelSheet(12))
      ' Define alackno
230:  fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "alackno", dy_ArrayAlrmChannelRow(13), dy_ArrayAlrmChannelCol(13), dy_ArrayAlrmChannelSheet(13))
      ' Define alackaction
240:  fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "alackaction", dy_ArrayAlrmChannelRow(14), dy_ArrayAlrmChannelCol(14), dy_ArrayAlrmChannelSheet(14))
      ' Define alaction
250:  fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "alaction", dy_ArrayAlrmChannelRow(15), dy_ArrayAlrmChannelCol(15), dy_ArrayAlrmChannelSheet(15))

260:  For dy_lCounter = 0 To lAlarmNum - 1

270:    yAdvData.cCXGetAlarmInfo(lHandle, sSourceFile, dy_lCounter, lAlarmChannelNo, lAlarmStartNo, sAlarmStartDate, sAlarmStartTime, sAlarmType, sAlarmTypeShort, lAlarmLevel, sAlarmAction, lAlarmEndNo, sAlarmEndDate, sAlarmEndTime, lAlarmAckNo, sAlarmAckDate, sAlarmAckTime, sAlarmAckAction, sAlarmAckUserFlag)

        ' Insert alchannelno
280:    fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), lAlarmChannelNo, dy_lCounter + 1, 0, dy_ArrayAlrmChannelSheet(1))
        ' Insert allevel
290:    fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), lAlarmLevel, dy_lCounter + 1, 0, dy_ArrayAlrmChannelSheet(2))
        ' Insert altype
300:    fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), sAlarmType, dy_lCounter + 1, 0, dy_ArrayAlrmChannelSheet(3))
        ' Insert altypeshort
310:    fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), sAlarmTypeShort, dy_lCounter + 1, 0, dy_ArrayAlrmChannelSheet(4))
        ' Insert alstartdate
320:    fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), sAlarmStartDate, dy_lCounter + 1, 0, dy_ArrayAlrmChannelSheet(5))
        ' Insert alstarttime
330:    fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), sAlarmStartTime, dy_lCounter + 1, 0, dy_ArrayAlrmChannelSheet(6))
        ' Insert alstartno
340:    fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), lAlarmStartNo, dy_lCounter + 1, 0, dy_ArrayAlrmChannelSheet(7))
        ' Insert alenddate
350:    fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(8), dy_ArrayAlrmChannelCol(8), sAlarmEndDate, dy_lCounter + 1, 0, dy_ArrayAlrmChannelSheet(8))
        ' Insert alendtime
360:    fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(9), dy_ArrayAlrmChannelCol(9), sAlarmEndTime, dy_lCounter + 1, 0, dy_ArrayAlrmChannelSheet(9))
        ' Insert alendno
370:    fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(10), dy_ArrayAlrmChannelCol(10), lAlarmEndNo, dy_lCounter + 1, 0, dy_ArrayAlrmChannelSheet(10))
        ' Insert alackdate
380:    fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(11), dy_ArrayAlrmChannelCol(11), sAlarmAckDate, dy_lCounter + 1, 0, dy_ArrayAlrmChannelSheet(11))
        ' Insert alacktime
390:    fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(12), dy_ArrayAlrmChannelCol(12), sAlarmAckTime, dy_lCounter + 1, 0, dy_ArrayAlrmChannelSheet(12))
        ' Insert alackno
400:    fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(13), dy_ArrayAlrmChannelCol(13), lAlarmAckNo, dy_lCounter + 1, 0, dy_ArrayAlrmChannelSheet(13))
        ' Insert alackaction
410:    fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(14), dy_ArrayAlrmChannelCol(14), sAlarmAckAction, dy_lCounter + 1, 0, dy_ArrayAlrmChannelSheet(14))
        ' Insert alaction
420:    fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(15), dy_ArrayAlrmChannelCol(15), sAlarmAction, dy_lCounter + 1, 0, dy_ArrayAlrmChannelSheet(15))

430:
      Next dy_lCounter
440:
    End If

    ' Insert eventcount
450: fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "eventcount", lEventNum, Nothing)
    '-----------ENDE--------------------------
    '------------meldungen---------------------

460: ReDim dy_ArrayAlrmChannelRow(8)
470: ReDim dy_ArrayAlrmChannelCol(8)
480: ReDim dy_ArrayAlrmChannelSheet(8)

    ' Define evscanno
490: fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "evscanno", dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), dy_ArrayAlrmChannelSheet(1))

    ' Define evdate
500: fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "evdate", dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), dy_ArrayAlrmChannelSheet(2))

    ' Define evtime
510: fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "evtime", dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), dy_ArrayAlrmChannelSheet(3))

    ' Define evmessageno
520: fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "evmessageno", dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), dy_ArrayAlrmChannelSheet(4))

    ' Define evmessage
530: fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "evmessage", dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), dy_ArrayAlrmChannelSheet(5))

    ' Define evuser
540: fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "evuser", dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), dy_ArrayAlrmChannelSheet(6))

    ' Define evtype
550: fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "evtype", dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), dy_ArrayAlrmChannelSheet(7))

    ' Define evgroupno
560: fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "evgroupno", dy_ArrayAlrmChannelRow(8), dy_ArrayAlrmChannelCol(8), dy_ArrayAlrmChannelSheet(8))


570: If lEventNum > 0 And gl_bInsertEvents = True Then

580:  dy_errorstrfkt = dy_strfkt & " - " & "Daten werden jetzt convertiert...(Meldungen)"
590:
600:
      'read event information's with dllfunction and fill texfile
610:  For dy_lCounter = 0 To lEventNum - 1

620:    dy_lineno = dy_lineno + 1

630:    yAdvData.cCXGetEventInfo(lHandle, sSourceFile, dy_lCounter, lEventScanNo, sEventDate, sEventTime, sEventDataType, lEventMessageNo, sEventStr, sEventUser, lEventGroupNo)


        ' Insert evscanno
640:    fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), lEventScanNo, dy_lCounter + 1, 0, dy_ArrayAlrmChannelSheet(1))

        ' Insert evdate
650:    fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), sEventDate, dy_lCounter + 1, 0, dy_ArrayAlrmChannelSheet(2))

        ' Insert evtime
660:    fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), sEventTime, dy_lCounter + 1, 0, dy_ArrayAlrmChannelSheet(3))

        ' Insert evmessageno
670:    fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), lEventMessageNo, dy_lCounter + 1, 0, dy_ArrayAlrmChannelSheet(4))

        ' Insert evmessage
680:    fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), sEventStr, dy_lCounter + 1, 0, dy_ArrayAlrmChannelSheet(5))

        ' Insert evuser
690:    fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), sEventUser, dy_lCounter + 1, 0, dy_ArrayAlrmChannelSheet(6))

        ' Insert evtype
700:    fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), sEventDataType, dy_lCounter + 1, 0, dy_ArrayAlrmChannelSheet(7))

        ' Insert evgroupno
710:    fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(8), dy_ArrayAlrmChannelCol(8), lEventGroupNo, dy_lCounter + 1, 0, dy_ArrayAlrmChannelSheet(8))

720:
      Next dy_lCounter
730:
    End If

740: Exit Function
' Errors are passed on to the calling function, whose handler logs them, closes the handle and
' saves whatever rows were already written.
L0:
750: Err.Raise(Err.Number, Err.Source, Err.Description)
760: Exit Function
  End Function
End Module
