' Fills an already opened Excel template through NetOffice with the contents of a recorder data
' file read through the yAdvData library: file and batch info, channel headers, scale data,
' measurement columns, and alarm and event lists. fkt_CXconvertXLSTPL_NetOffice runs the full
' conversion and fkt_CXconvertXLSTPLALML_NetOffice writes only the info block and the lists. Both
' reset the shared fields, open the file for a handle, read info and batch info, stop with 1 on a
' CRC error unless manual, close the handle and save unless print-only. Values go to cells by
' marker name. Module-level fields carry all read results, so two simultaneous conversions would
' overwrite each other.
#Region "Imports"

Imports System.Text

Imports yadvdata
Imports yadvlic

Imports NetOffice
Imports NetOffice.ExcelApi
Imports NetOffice.ExcelApi.Enums

#End Region 'Imports

''' <summary>
''' Module-level state shared by the three conversion functions: the yAdvData calls write the values
''' they read into these fields, and the insert calls read them back by marker name.
''' </summary>
Module mod_convertexceltemplateCX_NetOffice
    'Info File
    Dim dy_iReturnValue As Integer
    ''' <summary>
    ''' CRC status from cCXGetInfo; any value above 0 stops an automatic conversion with return
    ''' value 1, while in manual mode it only appends a damaged-file note to sFileMessage.
    ''' </summary>
    Dim lCRCStatus As Integer
    ''' <summary>
    ''' File type text from cCXGetInfo, written to the "filetype" marker; when it equals "DISPLAY
    ''' FILE" after trimming and upper-casing, each channel also gets a "max" column.
    ''' </summary>
    Dim sFileType As String
    ''' <summary>
    ''' Written to the "recordertype" marker.
    ''' </summary>
    Dim sDeviceType As String
    ''' <summary>
    ''' Written to the "serialno" marker.
    ''' </summary>
    Dim sSerialNo As String
    ''' <summary>
    ''' Written to the "filemessage" marker, possibly extended by the CRC note.
    ''' </summary>
    Dim sFileMessage As String

    ''' <summary>
    ''' Channel counts from cCXGetInfo; their sum N sizes every per-channel array and bounds the
    ''' channel loops, for example 4 measured, 2 math, 0 external and 0 control channels give N = 6.
    ''' </summary>
    Dim lMeasChannelCount As Integer
    Dim lMathChannelCount As Integer
    Dim lExtChannelCount As Integer
    Dim lCtrlChannelCount As Integer
    ''' <summary>
    ''' Number of valid samples, written to "validdatacount" and used as the upper bound of the
    ''' timestamp arrays in the full conversion.
    ''' </summary>
    Dim lValidDataCount As Integer
    ''' <summary>
    ''' Start and end times are written unchanged to the "starttime" and "endtime" markers.
    ''' </summary>
    Dim sStartTime As String
    Dim sEndTime As String
    Dim sSampleRate As String
    Dim sTimeCorrect As String
    ''' <summary>
    ''' The combined trigger text is what goes to the "triggertime" marker.
    ''' </summary>
    Dim sTriggerDateTime As String
    Dim sTriggerDate As String
    Dim sTriggerTime As String
    ''' <summary>
    ''' Written to the "triggerpoint" marker.
    ''' </summary>
    Dim lTriggerNo As Integer
    Dim lUserInfo As Integer
    Dim sStartUser As String
    Dim sStopUser As String
    ''' <summary>
    ''' Unlike the other info fields, sStartedBy and sStoppedBy are filled by cCXGetBatchInfo, not
    ''' by cCXGetInfo, and go to "startedby" and "stoppedby".
    ''' </summary>
    Dim sStartedBy As String
    Dim sStoppedBy As String
    ''' <summary>
    ''' Written to the "startingcond" and "dividingcond" markers.
    ''' </summary>
    Dim sStartingCond As String
    Dim sDividingCond As String
    Dim lGroupNum As Integer
    Dim lChInGrpNum As Integer
    ''' <summary>
    ''' Written to the "groupname" marker.
    ''' </summary>
    Dim sGroupName As String
    ''' <summary>
    ''' lAlarmNum and lEventNum bound the list loops in fkt_CXconvertXLSALML_NetOffice; a count of 0
    ''' writes no entries for that list.
    ''' </summary>
    Dim lAlarmNum As Integer
    Dim lEventNum As Integer
    Dim lPVEventNum As Integer
    Dim lCtrlEventNum As Integer
    Dim lBlockNum As Integer
    Dim lAlarmON As Integer
    Dim lAlarmLevels As Integer

    ''' <summary>
    ''' Only when this is above 0 does the full conversion write the batch markers.
    ''' </summary>
    Dim lBatchFlag As Integer                    '*< Battchflag
    Dim sBatchApplication As String   '*< custremk 5 (jtc)
    Dim sBatchSupervisor As String    '*< custremk 6 (jtc)
    Dim sBatchManager As String       '*< custremk 7 (jtc)
    ''' <summary>
    ''' Written to the "batchname" marker when the batch flag is set.
    ''' </summary>
    Dim sBatchName As String
    Dim lBatchNo As Integer               '*< JTC-3, JTC-4 Electricity, NUMBER
    Dim sBatchCommentUser As String
    Dim sBatchCommentTime As String
    Dim sBatchComment1 As String           '*< Pointer to Comment-Text (JTC-5)
    Dim sBatchComment2 As String           '*< Pointer to Comment-Text (JTC-6)
    Dim sBatchComment3 As String           '*< Pointer to Comment-Text (JTC-7)
    ''' <summary>
    ''' Filled by cCXGetBatchInfo; sub_ClearValues does not reset it.
    ''' </summary>
    Dim lBatchCommentCount As Integer     '*< Number of batch comments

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
    ''' Fields for one alarm entry, overwritten by each cCXGetAlarmInfo call and written to that
    ''' entry's row before the next alarm is read.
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
    Dim sAlarmAction As String              '*< Pointer to action type
    Dim sAlarmAckAction As String           '*< Pointer to acknowledge action
    Dim lAlarmAckNo As Integer              '*< Pointer to acknowledge datafield
    Dim sAlarmAckDate As String             '*< Pointer to acknowledge date
    Dim sAlarmAckTime As String             '*< Pointer to acknowledge time
    Dim sAlarmAckUserFlag As String         '*< Flag for different Strings

    'Event
    Dim lEventScanNo As Integer             '*< Pointer to first byte assigned to the entry
    ''' <summary>
    ''' Fields for one event entry, filled by cCXGetEventInfo; scan number, date, time, data type,
    ''' message number, message, user and group number are the ones written to the event columns.
    ''' </summary>
    Dim sEventDate As String                '*< Pointer to the date string
    Dim sEventTime As String                '*< Pointer to the time string
    Dim sEventStr As String                 '*< Pointer to the event message
    Dim sEventUser As String                '*< Pointer to the username
    Dim sEventDataType As String                '*< Pointer
    Dim lEventMessageNo As Integer          '*< average sample, general sample, calibration etc.
    Dim lEventUserInfo As Integer         '*< User info
    Dim sEventActDate As String             '*< Pointer to LAB-X date
    Dim sEventActTime As String             '*< Pointer to LAB-X time
    Dim sEventActDataType As String            '*< Pointer to LAB-X datatype pointer
    Dim lEventGroupNo As Integer            '*< Pointer to event groupd
    Dim lEventOnDataNo As Integer       '*< Pointer to sign-on-data in the ND data blocks
    Dim sEventOnDate As String          '*< Pointer to SigOn date
    Dim sEventOnTime As String          '*< Pointer to sign-on time
    Dim lEventOffDataNo As Integer       '*< Pointer to sign-off-data in the ND data blocks
    Dim sEventOffDate As String          '*< Pointer to SigOff date
    Dim sEventOffTime As String          '*< Pointer to sign-off time
    Dim sEventType As String                '*< Event type
    Dim lEventLevel As Integer            '*< Event level
    Dim lEventLoopNo As Integer           '*< Loop Nummer AcquisitDTA
    Dim sEventKind As String   '*< variable Ereigisart

    'CtrlModes (PVEvents)
    Dim lCtrlModeDataNo As Integer          '*< Pointer to control modes data in TSD-Data
    Dim sCtrlModeDate As String             '*< Pointer to CtrlMode date
    Dim sCtrlModeTime As String             '*< Pointer to CtrlMode time
    Dim sCtrlModeProgRun As String          '*< Pointer to CtrlMode ProgRun
    Dim sCtrlModeHold As String             '*< Pointer to CtrlMode Hold
    Dim sCtrlModeWait As String             '*< Pointer to CtrlMode Wait
    Dim sCtrlModeAdv As String              '*< Pointer to CtrlMode Advanced
    Dim sCtrlModeProgExsit As String        '*< Pointer to CtrlMode ProgExsit
    Dim lCtrlModeLoopNo As Integer         '*< Loop Nummer AcquisitDTA
    Dim sCtrModeChangeMode As String   '*< variable Ereigisart
    Dim sCtrlModeRun As String                 '*< Run
    Dim sCtrlModeChangeMode As String
    Dim sCtrlModeStatus As String
    Dim sCtrlModeTag As String
    Dim sCtrModeComment As String
    Dim sCtrlModeRemote As String
    'ChannelInfo
    Dim iChannelNo As Short
    ''' <summary>
    ''' Fields for one channel, refilled by cCXGetChDataInfo for each channel in turn; the channel
    ''' loop copies what it needs into the per-channel arrays before the next call replaces them.
    ''' </summary>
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


    'Batchdef
    Dim sBatchstartAction As String         '*< Pointer to start action
    Dim sBatchStartUser As String           '*< Pointer to start user
    Dim sBatchstopAction As String          '*< Pointer to stop action
    Dim sBatchStopUser As String            '*< Pointer to stop user

    ''' <summary>
    ''' Channel numbers as text: index 0 holds the header label "Channel No", 1..N the formatted
    ''' numbers; Val of an entry rebuilds the number for marker names such as "ch7data", and Val of
    ''' the header label gives 0.
    ''' </summary>
    Dim dy_ArrayChNo() As String
    Dim dy_lWriteDataNegativOffset As Integer
    ''' <summary>
    ''' Position slots handed to fkt_excelChanneldef_NetOffice with each marker: 1 to 5 for the five
    ''' timestamp markers, i + 5 for channel i's "data" marker, hence an upper bound of N + 5.
    ''' </summary>
    Dim dy_ArrayChannelRow() As Integer
    Dim dy_ArrayChannelCol() As Integer
    Dim dy_ArrayChannelSheet() As Integer

    ''' <summary>
    ''' Position slots for each channel's "al" marker, stored at i + 4 for channel i, so slot 5
    ''' belongs to the first channel.
    ''' </summary>
    Dim dy_ArrayAlChannelRow() As Integer
    Dim dy_ArrayAlChannelCol() As Integer
    Dim dy_ArrayAlChannelSheet() As Integer

    ''' <summary>
    ''' Reused by fkt_CXconvertXLSALML_NetOffice: first resized for the alarm columns, then resized
    ''' to 8 for the event columns after the alarm list is complete, which discards the alarm
    ''' positions.
    ''' </summary>
    Dim dy_ArrayAlrmChannelRow() As Integer
    Dim dy_ArrayAlrmChannelCol() As Integer
    Dim dy_ArrayAlrmChannelSheet() As Integer
    Dim dy_dateAlarmStatusarray(,) As String '  dimension index 0 = Alarminfo, index 1 = channel

    ''' <summary>
    ''' Per-channel scale data copied from cCXGetChDataInfo and written to the ch&lt;n&gt;scaleflag,
    ''' scalemin, scalemax, logmin and logmax markers when gl_bScaleInfoInclusive is set.
    ''' </summary>
    Dim dy_ArrayLinearScaleFlag() As Integer '0 = Logarithmic, 1 = linear      channelinfo
    Dim dy_ArrayDisplayMin() As Double
    Dim dy_ArrayDisplayMax() As Double
    Dim dy_ArrayDisplayLogMin() As Integer  'Channelinfo
    Dim dy_ArrayDisplayLogMax() As Integer   'Channelinfo

    Dim dy_vValue As Object
    ''' <summary>
    ''' Read handle from cDllCXopenReadFile; every cCX call takes it, and a value above 0 means the
    ''' file still has to be closed with cDllCXcloseReadFile.
    ''' </summary>
    Dim lHandle As Integer
    ''' <summary>
    ''' Channel number parsed back from dy_ArrayChNo with Val to build the per-channel marker names.
    ''' </summary>
    Dim dy_iChannelno As Short

    '-------------------------------------------------------------------------------
    Private Sub sub_ClearValues()
        ' Resets the scalar fields to 0 or empty so a conversion cannot carry values over from the
        ' previous file; both template functions call it first. The arrays, lHandle,
        ' lBatchCommentCount, lEventGroupNo and the alarm action and acknowledge fields are
        ' outside this reset.
        dy_iReturnValue = 0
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

        ' Alarm entry fields; the action and acknowledge fields declared with them are not part of
        ' this reset.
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

        iChannelNo = 0
        sChannelName = ""
        sChannelTag = ""
        sChannelUnit = ""
        lChannelType = 0
        lChannelDecPoint = 0
        lChannelColor = 0
        dChannelMinVal = 0.0
        dChannelMaxVal = 0.0
        lChannelyAxis = 0
        lChannellinScl = 0
        lChannellogMin = 0
        lChannellogMax = 0
        lChannelDataType = 0


        sBatchstartAction = ""  '*< Pointer to start action
        sBatchStartUser = ""    '*< Pointer to start user
        sBatchstopAction = ""   '*< Pointer to stop action
        sBatchStopUser = ""     '*< Pointer to stop user


    End Sub

    ''' <summary>
    ''' Converts one recorder file into the active workbook, which must be the opened template:
    ''' ExcelWBkNO and ExcelWSNO are reassigned to the active workbook and its first sheet, and
    ''' being ByRef the caller sees the new objects. Returns 0 on success, or 1 when the CRC check
    ''' fails outside manual mode or any exception occurs. bManuel True lets a file with a CRC error
    ''' be converted with a damaged-file note. An opened handle is closed in every case, and the
    ''' workbook saved unless gl_bOptionOnlyPrintNotSave is set.
    ''' </summary>
    Public Function fkt_CXconvertXLSTPL_NetOffice(ByRef ExcelAppNO As NetOffice.ExcelApi.Application, ByRef ExcelWBkNO As NetOffice.ExcelApi.Workbook, ByRef ExcelWSNO As NetOffice.ExcelApi.Worksheet, ByRef sSourceFile As String, ByRef sTargetFile As String, Optional ByRef bManuel As Boolean = False) As Short
        ' The per-channel arrays built below have upper bound N + 1, N being the sum of the four
        ' channel counts; index 0 holds header labels such as "Name" and "Unit", 1..N the channels
        ' in file order. Position arrays get N + 5 instead. Example: 2 measured and 1 math channel
        ' give N = 3, value arrays 0..4, position arrays 0..8, "data" slots 6 to 8 and "al" slots
        ' 5 to 7.
        Dim sInsert As String
        ' Channel loop index over positions 1..N; cCXGetChDataInfo is asked for position i - 1
        ' because the file's channel index starts at 0. Marker names use Trim(Str(n)) because Str
        ' puts a space before positive numbers, so Str(7) is " 7" and would otherwise give "ch
        ' 7name".
        Dim i As Integer

        ' Collects the log text; only the Catch path adds the failing statement label and the
        ' exception before handing it to clsLog.Eventlog.
        Dim sbEventLog As New StringBuilder
        ' Set once the normal path has tried to save, so the error path does not save again.
        Dim bSaveTried As Boolean = False
        ' Order inside the Try: reset fields, hide Excel and disable its events, run
        ' fkt_ExcelFindAllCellName_NetOffice on the workbook, write filename, userdef1-4 and
        ' software before the file is opened, then open it, read info and batch info, and check
        ' the CRC. A CRC failure jumps to L999, so the handle is closed and the workbook saved
        ' holding only those first markers. Info markers follow, then batch markers, channel
        ' headers, marker positions, scale data, measurement data and the alarm and event lists.
        sbEventLog.Append("mod_convertexceltemplateCX_NetOffice.fkt_CXconvertXLSTPL_NetOffice").AppendLine()


        ' Channel headers are read before any channel marker because every per-channel marker name
        ' needs the number from dy_ArrayChNo. A channel's name is its tag when the tag is
        ' non-empty, otherwise its name. The scale loop starts at index 0: Val("Channel No") is 0,
        ' so the labels "Color", "Zone min" and "Zone max" go to ch0color, ch0zonemin and
        ' ch0zonemax and zeros to the other ch0 markers, giving a template its header row; zone
        ' values stay empty for real channels because only index 0 is assigned.
        Try
40:         sub_ClearValues()
50:         bSetObject = False
60:         dy_strfkt = "fkt_CXconvertXLSTPL(" & sSourceFile & " " & sTargetFile & ")"
70:         dy_errorstrfkt = dy_strfkt
80:         dy_format = gl_iTargetformat
100:        bSetObject = True

110:        ExcelAppNO.Visible = False
120:        ExcelAppNO.EnableEvents = False

140:        ExcelWBkNO = ExcelAppNO.ActiveWorkbook
150:        ExcelWSNO = ExcelWBkNO.Worksheets(1)


160:        dy_errorstrfkt = dy_strfkt & " - Datei öffnen abgeschlossen/Starte Konvertierung..."
            ' textmarks für alle Worksheets holen
            ' und die Daten eintragen

170:        mod_convertexcelmainNetOffice.fkt_ExcelFindAllCellName_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO)

180:        fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "filename", clsFU.GetFileNameOnly(sSourceFile, True), Nothing)
190:        fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "userdef1", gl_sUserdef1, Nothing)
200:        fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "userdef2", gl_sUserdef2, Nothing)
210:        fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "userdef3", gl_sUserdef3, Nothing)
220:        fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "userdef4", gl_sUserdef4, Nothing)
230:        fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "software", gl_sExeName & " " & gl_sExeVersion, Nothing)
240:        yAdvData.cDllCXopenReadFile(sSourceFile, lHandle)
            ' Werte innerhalb der Datei übertragen
250:        yAdvData.cCXGetInfo(lHandle, sSourceFile, lCRCStatus, sFileType, sDeviceType, sSerialNo, sFileMessage, _
                           lMeasChannelCount, lMathChannelCount, lExtChannelCount, lCtrlChannelCount, _
                           lValidDataCount, sStartTime, sEndTime, sSampleRate, sTimeCorrect, sTriggerDateTime, sTriggerDate, sTriggerTime, lTriggerNo, lUserInfo, _
                           sStartUser, sStopUser, sStartingCond, sDividingCond, _
                           lGroupNum, lChInGrpNum, sGroupName, _
                           lAlarmNum, lEventNum, lBlockNum, lAlarmON, lAlarmLevels, _
                           lCtrlEventNum, lPVEventNum)


            ' Batchinfo holen
260:        yAdvData.cCXGetBatchInfo(lHandle, sSourceFile, lBatchFlag, sBatchName, lBatchNo, _
                                sBatchApplication, sStartedBy, sBatchStartUser, sStoppedBy, sBatchStopUser, _
                                sBatchComment1, sBatchComment2, sBatchComment3, lBatchCommentCount)


270:        If lCRCStatus > 0 And bManuel = False Then
280:            dy_errorstrfkt = dy_strfkt & " - CRC Error: Check file"
290:            dy_iReturnValue = 1
300:            GoTo L999
310:        End If

'Info
320:        fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "recordertype", sDeviceType, Nothing)
330:        fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "serialno", sSerialNo, Nothing)
340:        If lCRCStatus > 0 Then sFileMessage = sFileMessage & " <File damaged [CRC Error]>"
350:        fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "filemessage", sFileMessage, Nothing)
360:        fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "starttime", sStartTime, Nothing)
370:        fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "endtime", sEndTime, Nothing)
380:        fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "timechange", sTimeCorrect, Nothing)
390:        fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "startedby", sStartedBy, Nothing)
400:        fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "stoppedby", sStoppedBy, Nothing)
410:        fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "startingcond", sStartingCond, Nothing)
420:        fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "dividingcond", sDividingCond, Nothing)
430:        fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "measchannelcount", lMeasChannelCount, Nothing)
440:        fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "mathchannelcount", lMathChannelCount, Nothing)
450:        fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "extchannelcount", lExtChannelCount, Nothing)
460:        fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ctrlchannelcount", lCtrlChannelCount, Nothing)
470:        fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "validdatacount", lValidDataCount, Nothing)
480:        fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "samplerate", sSampleRate, Nothing)
490:        fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "triggertime", sTriggerDateTime, Nothing)
500:        fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "triggerpoint", lTriggerNo, Nothing)
510:        fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "groupname", sGroupName, Nothing)
520:        fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "filetype", sFileType, Nothing)
530:        fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "alarmcount", lAlarmNum, Nothing)
540:        fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "eventcount", lEventNum, Nothing)
550:        fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ctrleventcount", lCtrlEventNum, Nothing)
560:        fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "pveventcount", lPVEventNum, Nothing)
570:        If lBatchFlag > 0 Then
580:            dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Batchdaten)"

'info Batchdata
590:            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "batchstartuser", sBatchStartUser, Nothing)
600:            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "batchstopuser", sBatchStopUser, Nothing)
610:            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "batchname", sBatchName, Nothing)
620:            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "batchno", lBatchNo, Nothing)
630:            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "batchcomment1", sBatchComment1, Nothing)
640:            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "batchcomment2", sBatchComment2, Nothing)
650:            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "batchcomment3", sBatchComment3, Nothing)
660:            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "batchapplication", sBatchApplication, Nothing)
670:            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "batchsupervisor", sBatchSupervisor, Nothing)
680:            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "batchmanager", sBatchManager, Nothing)

690:        End If

            'Kanäle definieren
            ' *** Kanalheader eintragen welche im Monitoring angezeigt werden
700:        ReDim dy_ArrayChNo(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
710:        Dim sChannelNames(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1) As String
720:        Dim sChannelUnits(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1) As String

730:        ReDim dy_ArrayDisplayMin(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
740:        ReDim dy_ArrayDisplayMax(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
750:        ReDim dy_ArrayDisplayLogMin(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
760:        ReDim dy_ArrayDisplayLogMax(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)

770:        Dim sChannelColor(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1) As String
780:        Dim sChannelZoneMin(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1) As String
790:        Dim sChannelZoneMax(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1) As String

800:        ReDim dy_ArrayLinearScaleFlag(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
810:        Dim sChannelDecPoints(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1) As Integer
820:        Dim bChannelSelect(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1) As Integer
830:        Dim sChannelDataType(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1) As Integer

840:        ReDim dy_ArrayChannelRow(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1 + 4)
850:        ReDim dy_ArrayChannelCol(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1 + 4)
860:        ReDim dy_ArrayChannelSheet(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1 + 4)

870:        ReDim dy_ArrayAlChannelRow(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1 + 4)
880:        ReDim dy_ArrayAlChannelCol(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1 + 4)
890:        ReDim dy_ArrayAlChannelSheet(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1 + 4)

' Definiton variablen für Kanaldaten
900:        dy_datapos = 0
910:        dy_readpos = gl_startposchanneldata


'Kanalheader Info
920:        dy_ArrayChNo(0) = "Channel No"
930:        sChannelNames(0) = "Name"
940:        sChannelUnits(0) = "Unit"
950:        sChannelZoneMin(0) = "Zone min"
960:        sChannelZoneMax(0) = "Zone max"
970:        sChannelColor(0) = "Color"
980:        For i = 1 To lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount
990:            dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Kanalheader definieren)"
'Cx Getinfo beinhaltet nicht den Datentyp (Msg/value)
                'daher sehe CXGetInfo
1000:           yAdvData.cCXGetChDataInfo(lHandle, sSourceFile, i - 1, iChannelNo, sChannelName, sChannelTag, sChannelUnit, lChannelType, lChannelDecPoint, lChannelColor, _
                                       dChannelMinVal, dChannelMaxVal, lChannelyAxis, lChannellinScl, lChannellogMin, lChannellogMax, lChannelDataType)
1010:           sChannelDecPoints(i) = lChannelDecPoint
1020:           sChannelColor(i) = lChannelColor
1030:           dy_ArrayLinearScaleFlag(i) = lChannellinScl
1040:           dy_ArrayDisplayMin(i) = dChannelMinVal
1050:           dy_ArrayDisplayMax(i) = dChannelMaxVal
1060:           dy_ArrayDisplayLogMin(i) = lChannellogMin
1070:           dy_ArrayDisplayLogMax(i) = lChannellogMax

1080:           dy_ArrayChNo(i) = iChannelNo.ToString("##0") ' channel
1090:           sChannelUnits(i) = sChannelUnit
1100:           sChannelDataType(i) = lChannelDataType
1110:           sChannelNames(i) = IIf(Len(sChannelTag) > 0, sChannelTag, sChannelName)
1120:           Debug.Print(sChannelName)
1130:       Next i
1140:       dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Messzeitpunkt aus dem Triggerpunkt bestimmen)"

1150:       ReDim dy_messdatetimearray(lValidDataCount)
1160:       ReDim dy_messdatearray(lValidDataCount)
1170:       ReDim dy_messtimearray(lValidDataCount)
1180:       ReDim dy_messtimearrayeasy(lValidDataCount)
1190:       ReDim dy_messtimearraymsec(lValidDataCount)


1200:       ReDim dy_messdataarrayChannelmin(lValidDataCount + 1, lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 2)
1210:       ReDim dy_messdataarrayChannelmax(lValidDataCount + 1, lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 2)
1220:       ReDim dy_dateAlarmStatusarray(lValidDataCount + 1, lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 2)
1230:       dy_messdatetimearray(0) = dy_TriggerDate & " " & dy_TriggerTime
1240:       dy_messdatetimearray(1) = dy_messdatetimearray(0)
1250:       dy_messdatearray(1) = Left(dy_messdatetimearray(1), 10)
1260:       dy_messtimearray(1) = Right(dy_messdatetimearray(1), 8)


1270:       If gl_triggerpoint = 0 Then gl_triggerpoint = 1
1280:       fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "measdate", dy_ArrayChannelRow(1), dy_ArrayChannelCol(1), dy_ArrayChannelSheet(1))
1290:       fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "meastime", dy_ArrayChannelRow(2), dy_ArrayChannelCol(2), dy_ArrayChannelSheet(2))
1300:       fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "meastimeeasy", dy_ArrayChannelRow(3), dy_ArrayChannelCol(3), dy_ArrayChannelSheet(3))
1310:       fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "meastimemsec", dy_ArrayChannelRow(4), dy_ArrayChannelCol(4), dy_ArrayChannelSheet(4))
1320:       fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "measdatetime", dy_ArrayChannelRow(5), dy_ArrayChannelCol(5), dy_ArrayChannelSheet(5))
            'Spaltennamen lesen
            'ch1data
1330:       For i = 1 To lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount
1340:           dy_iChannelno = Val(dy_ArrayChNo(i))
                '   *** Kanaldaten eintragen (sofern dieser Kanal das Kriterium erfüllt (MathChan,Imp,Alarm,Events
                '       ctrmodes))
1350:           fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ch" & Trim(CStr(dy_iChannelno)) & "data", dy_ArrayChannelRow(i + 5), dy_ArrayChannelCol(i + 5), dy_ArrayChannelSheet(i + 5))
                '*** Kanal Alarmarray
1360:           fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ch" & Trim(CStr(dy_iChannelno)) & "al", dy_ArrayAlChannelRow(i + 4), dy_ArrayAlChannelCol(i + 4), dy_ArrayAlChannelSheet(i + 4))

1370:       Next i
1390:       sInsert = Translate("insertvalue", "")
1400:       For i = 1 To lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount
1410:           dy_iChannelno = Val(dy_ArrayChNo(i))
1420:           fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ch" & Trim(Str(dy_iChannelno)) & "no", "CH" & dy_ArrayChNo(i), Nothing)
1430:           fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ch" & Trim(Str(dy_iChannelno)) & "name", sChannelNames(i), Nothing)
1440:           fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ch" & Trim(Str(dy_iChannelno)) & "unit", sChannelUnits(i), Nothing)

1450:       Next
1460:       If gl_bScaleInfoInclusive Then
1470:           For i = 0 To lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount ' width new Version pen = Channelcolor
1480:               dy_iChannelno = Val(dy_ArrayChNo(i))
1490:               fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ch" & Trim(Str(dy_iChannelno)) & "color", sChannelColor(i), Nothing)
1500:               fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ch" & Trim(Str(dy_iChannelno)) & "scaleflag", dy_ArrayLinearScaleFlag(i), Nothing)
1510:               fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ch" & Trim(Str(dy_iChannelno)) & "scalemin", dy_ArrayDisplayMin(i), Nothing)
1520:               fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ch" & Trim(Str(dy_iChannelno)) & "scalemax", dy_ArrayDisplayMax(i), Nothing)
1530:               fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ch" & Trim(Str(dy_iChannelno)) & "zonemin", sChannelZoneMin(i), Nothing)
1540:               fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ch" & Trim(Str(dy_iChannelno)) & "zonemax", sChannelZoneMax(i), Nothing)
1550:               fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ch" & Trim(Str(dy_iChannelno)) & "logmin", dy_ArrayDisplayLogMin(i), Nothing)
1560:               fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ch" & Trim(Str(dy_iChannelno)) & "logmax", dy_ArrayDisplayLogMax(i), Nothing)
1570:           Next i
1580:       End If

            'Messdaten auslesen
1590:       If gl_bMesurementdata Then
                ' Measurement block, run only when gl_bMesurementdata is set. cCXGetMeasDataEx
                ' fills gl_ListMeasurementValueFile with the entries of all channels, and this
                ' list then holds one ChannelIndex at a time. The timestamp columns come from
                ' index 0's entries, first as text to measdatetime, measdate, meastimeeasy,
                ' meastime and meastimemsec, then converted by clsConvert to DateTime for the
                ' matching measformat markers; the msec variant combines the date-time and
                ' millisecond strings, so each text column is read before its DateTime version is
                ' built.
                Dim ListMeasurementvaluesFile As List(Of cls_ListMeasurementValues)

1600:           ListMeasurementvaluesFile = New List(Of cls_ListMeasurementValues)
                ' Before this block the trigger date and time seed the first two timestamp slots,
                ' the date being the left 10 and the time the right 8 characters, and a
                ' gl_triggerpoint of 0 becomes 1. iChannel is matched against ChannelIndex by
                ' FindAll, which runs the lambda at once, so each filter sees the current loop
                ' value.
                Dim iChannel As Integer
1610:           iChannel = 0

                '*** Zeiten auslesen
                '*** Datumsstrings Datum, in Array eintragen
                '*** Zeitstring Zeitpunkt, in Array eintragen
1760:           gl_ListMeasurementValueFile = yAdvData.cCXGetMeasDataEx(lHandle, sSourceFile, dy_messdatearray, dy_messtimearray, dy_messtimearrayeasy, dy_messtimearraymsec, Nothing, Nothing, AppStatus.bDemoVersion)

                ' find for a channel all values
1770:           iChannel = 0
1780:           ListMeasurementvaluesFile = gl_ListMeasurementValueFile.FindAll(Function(y) y.ChannelIndex = iChannel)


1790:           Dim dateArrayFile() As String = (From Item In ListMeasurementvaluesFile Select Item.sDate).ToArray()
1800:           Dim timeEasyArrayFile() As String = (From Item In ListMeasurementvaluesFile Select Item.sTimeEasy).ToArray()
1810:           Dim timeArrayFile() As String = (From Item In ListMeasurementvaluesFile Select Item.sTime).ToArray()
1820:           Dim timeArraymsecFile() As String = (From Item In ListMeasurementvaluesFile Select Item.sTimeMsec).ToArray()
1840:           Dim datetimeArraymsecFile() As String = (From Item In ListMeasurementvaluesFile Select Item.sDateTime).ToArray()

1870:           fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "measdatetime", datetimeArraymsecFile)
1900:           fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "measdate", dateArrayFile)
1920:           fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "meastimeeasy", timeEasyArrayFile)
1940:           fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "meastime", timeArrayFile)
1960:           fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "meastimemsec", timeArraymsecFile)

                ' Formated Value file
                Dim excelDateArray(), excelTimeArray(), excelTimeEasyArray(), excelDateTimeArray(), excelDateTimeMSecArray() As DateTime

2010:           clsConvert.ConvertArrayStrToDateTime(datetimeArraymsecFile, excelDateTimeArray)
2020:           fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "measformatdatetime", excelDateTimeArray)

2030:           clsConvert.ConvertArrayStrToDateTime(dateArrayFile, excelDateArray)
2040:           fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "measformatdate", excelDateArray)

2050:           clsConvert.ConvertArrayStrToDateTime(timeEasyArrayFile, excelTimeEasyArray)
2060:           fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "measformattimeeasy", excelTimeEasyArray)
2070:           clsConvert.ConvertArrayStrToDateTime(timeArrayFile, excelTimeArray)
2080:           fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "measformattime", excelTimeArray)

2100:           clsConvert.ConvertArrayStrToDateTimeMSec(datetimeArraymsecFile, timeArraymsecFile, excelDateTimeMSecArray)
2110:           fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "measformatdatetimemsec", excelDateTimeMSecArray)

2120:           For iChannel = 0 To lMathChannelCount + lMeasChannelCount + lExtChannelCount - 1 'this is not corrected  for extended mode lCtrlChannelCount

                    ' The value loop covers ChannelIndex 0 to measured + math + external - 1, so
                    ' control channels get no value columns. The marker comes from the Channel
                    ' property of the first entry, so Channel 3 gives "ch3data", "ch3min" and, for
                    ' display files, "ch3max"; a channel index without entries makes the (0)
                    ' access throw, which ends in the Catch path with return value 1.
                    Dim sChannelMarker As String
                    ' Both the "data" and the "min" column receive the ValueMin sequence; ValueMax
                    ' is written only as the "max" column of display files.
                    Dim valuearray() As Double
                    Dim valuearrayMin() As Double
                    Dim valuearrayMax() As Double
2130:               iChannel = iChannel

2140:               ListMeasurementvaluesFile = gl_ListMeasurementValueFile.FindAll(Function(y) y.ChannelIndex = iChannel)

2150:               valuearrayMin = (From Item In ListMeasurementvaluesFile Select Item.ValueMin).ToArray()
2160:               valuearrayMax = (From Item In ListMeasurementvaluesFile Select Item.ValueMax).ToArray()

2170:               sChannelMarker = "ch" & ListMeasurementvaluesFile(0).Channel & "data"
2180:               valuearray = valuearrayMin
2200:               fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, sChannelMarker, valuearray)

2210:               sChannelMarker = "ch" & ListMeasurementvaluesFile(0).Channel & "min"
2220:               valuearray = valuearrayMin
2240:               fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, sChannelMarker, valuearray)

2250:               If UCase(Trim(sFileType)) = "DISPLAY FILE" Then
2260:                   sChannelMarker = "ch" & ListMeasurementvaluesFile(0).Channel & "max"
2270:                   valuearray = valuearrayMax
2290:                   fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, sChannelMarker, valuearray)
2300:               End If

2310:           Next iChannel

2320:       End If

2330:       If gl_bInsertEvents Or gl_bInsertAlarm Then
2340:           fkt_CXconvertXLSALML_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, lHandle, sSourceFile, lAlarmNum, lEventNum, dy_ArrayChNo)
2350:       End If
2360:       Call ExcelAppNO.ActiveWorkbook.Sheets(1).Activate()

' Reached by falling through after a complete conversion and by the CRC jump; dy_iReturnValue is
' then 0 from sub_ClearValues or 1 from the CRC branch.
L999:
2370:       If lHandle > 0 Then
                ' Closing here, before the save, releases the file even if the save then throws.
                yAdvData.cDllCXcloseReadFile(lHandle)
                ' Reset to 0 so that if a later step such as the save throws, the Catch path does
                ' not close the same handle again.
                lHandle = 0
            End If
2380:       If gl_bOptionOnlyPrintNotSave = False Then
                bSaveTried = True
                ExcelWBkNO.Save()
            End If

2390:       fkt_CXconvertXLSTPL_NetOffice = CShort(dy_iReturnValue)

        Catch ex As Exception
2400:       If lHandle > 0 Then
                ' Closes the handle only when the exception came before L999 had released it.
                yAdvData.cDllCXcloseReadFile(lHandle)
            End If

2410:       If gl_bOptionOnlyPrintNotSave = False And Not bSaveTried Then
                ' Saves whatever was written before the failure, so the target workbook can hold a
                ' partly filled template.
                ExcelWBkNO.Save()
            End If
            ' Err.Erl turns the numeric statement labels in this method into a location for the
            ' log entry.
            sbEventLog.Append("Error line: " & Err.Erl).AppendLine()
            sbEventLog.Append(ex.ToString()).AppendLine()
            ' Written as an error entry under Events0Main.
            clsLog.Eventlog(sbEventLog, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
2440:       gl_dontcopySourcefile = True
            ' gl_dontcopySourcefile is set just before this; the failure returns 1, the same value
            ' as a CRC rejection, so the return value alone does not tell the two apart.
            fkt_CXconvertXLSTPL_NetOffice = 1
        End Try

    End Function

    ''' <summary>
    ''' Reduced conversion: writes the fixed and file info markers and the alarm and event lists,
    ''' with no channel headers, scale data, measurement data or batch markers. It writes into the
    ''' workbook passed in rather than the active one and only replaces ExcelWSNO with that
    ''' workbook's first sheet. Return value and clean-up match the full conversion: 0 on success, 1
    ''' on CRC failure outside manual mode or any error, handle closed, workbook saved unless
    ''' print-only.
    ''' </summary>
    Public Function fkt_CXconvertXLSTPLALML_NetOffice(ByRef ExcelAppNO As NetOffice.ExcelApi.Application, ByRef ExcelWBkNO As NetOffice.ExcelApi.Workbook, ByRef ExcelWSNO As NetOffice.ExcelApi.Worksheet, ByRef sSourceFile As String, ByRef sTargetFile As String, Optional ByRef bManuel As Boolean = False) As Short
        ' Any error jumps to L0, including errors raised inside fkt_CXconvertXLSALML_NetOffice in
        ' builds where that function has no handler of its own.
        On Error GoTo L0

        Dim i As Integer
        ' Must run first so no value from the previous file is reused.
        sub_ClearValues()
        bSetObject = False
        ' dy_errorstrfkt starts as this text and is extended at each stage, so it names the last
        ' stage reached when something fails.
        dy_strfkt = "fkt_CXconvertXLSTPLALML(" & sSourceFile & " " & sTargetFile & ")"
        dy_errorstrfkt = dy_strfkt
        dy_format = gl_iTargetformat

        bSetObject = True

        ' Excel stays hidden and its event handling off while cells are written, so workbook event
        ' code does not run on each insert.
        ExcelAppNO.Visible = False
        ExcelAppNO.EnableEvents = False
        ' Only the sheet is reassigned; the workbook stays the one the caller passed.
        ExcelWSNO = ExcelWBkNO.Worksheets(1)

        dy_errorstrfkt = dy_strfkt & " - Datei öffnen abgeschlossen/Starte Konvertierung..."
        ' textmarks für alle Worksheets holen
        ' und die Daten eintragen

        'info File
        fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "filename", clsFU.GetFileNameOnly(sSourceFile, True), Nothing)
        ' The fixed markers filename, userdef1-4 and software are written before the file is
        ' opened, so they are filled even when the CRC check rejects the file.
        fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "userdef1", gl_sUserdef1, Nothing)
        fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "userdef2", gl_sUserdef2, Nothing)
        fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "userdef3", gl_sUserdef3, Nothing)
        fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "userdef4", gl_sUserdef4, Nothing)
        fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "software", gl_sExeName & " " & gl_sExeVersion, Nothing)

        ' Stores the handle in the module field lHandle, which every following cCX call and the
        ' close at the end use.
        yAdvData.cDllCXopenReadFile(sSourceFile, lHandle)

        ' Werte innerhalb der Datei übertragen
        yAdvData.cCXGetInfo(lHandle, sSourceFile, lCRCStatus, sFileType, sDeviceType, sSerialNo, sFileMessage, _
                       lMeasChannelCount, lMathChannelCount, lExtChannelCount, lCtrlChannelCount, _
                       lValidDataCount, sStartTime, sEndTime, sSampleRate, sTimeCorrect, sTriggerDateTime, sTriggerDate, sTriggerTime, lTriggerNo, lUserInfo, _
                       sStartUser, sStopUser, sStartingCond, sDividingCond, _
                       lGroupNum, lChInGrpNum, sGroupName, _
                       lAlarmNum, lEventNum, lBlockNum, lAlarmON, lAlarmLevels, _
                       lCtrlEventNum, lPVEventNum)


        'info Batch
        yAdvData.cCXGetBatchInfo(lHandle, sSourceFile, lBatchFlag, sBatchName, lBatchNo, _
                            sBatchApplication, sStartedBy, sBatchStartUser, sStoppedBy, sBatchStopUser, _
                            sBatchComment1, sBatchComment2, sBatchComment3, lBatchCommentCount)

        ' In manual mode a CRC error does not stop the conversion, the message only gets a
        ' damaged-file note; outside manual mode nothing beyond the fixed markers is written, yet
        ' the handle is still closed and the workbook saved below.
        If lCRCStatus > 0 And bManuel = False Then
            dy_errorstrfkt = dy_strfkt & " - CRC Error: Check file"
            ' Sets the return value only; the close and save after the If still run.
            dy_iReturnValue = 1
        Else

            ' *** Kanalheader eintragen welche im Monitoring angezeigt werden

            ReDim dy_ArrayChNo(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)

            Dim sChannelNames(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1) As String
            Dim sChannelUnits(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1) As String

            ReDim dy_ArrayDisplayMin(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
            ReDim dy_ArrayDisplayMax(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
            ReDim dy_ArrayDisplayLogMin(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
            ReDim dy_ArrayDisplayLogMax(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)

            Dim sChannelColor(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1) As String
            Dim sChannelZoneMin(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1) As String
            Dim sChannelZoneMax(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1) As String

            ReDim dy_ArrayLinearScaleFlag(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
            Dim sChannelDecPoints(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1) As Integer
            Dim bChannelSelect(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1) As Byte
            Dim sChannelDataType(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1) As Integer

            ' Definiton variablen für Kanaldaten
            dy_datapos = 0
            dy_readpos = gl_startposchanneldata


            'Kanalheader Info
            dy_ArrayChNo(0) = "Channel No"
            ' Index 0 of the channel arrays holds header labels; the channels occupy 1..N.
            sChannelNames(0) = "Name"
            sChannelUnits(0) = "Unit"
            sChannelZoneMin(0) = "Zone min"
            sChannelZoneMax(0) = "Zone max"
            sChannelColor(0) = "Color"

            ' Only the channel numbers are kept from each cCXGetChDataInfo call, filling
            ' dy_ArrayChNo, which is handed to fkt_CXconvertXLSALML_NetOffice.
            For i = 1 To lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount
                dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Kanalheader definieren)"
                'Cx Getinfo beinhaltet nicht den Datentyp (Msg/value)
                'daher sehe CXGetInfo
                yAdvData.cCXGetChDataInfo(lHandle, sSourceFile, i - 1, iChannelNo, sChannelName, sChannelTag, sChannelUnit, lChannelType, lChannelDecPoint, lChannelColor, _
                                           dChannelMinVal, dChannelMaxVal, lChannelyAxis, lChannellinScl, lChannellogMin, lChannellogMax, lChannelDataType)
                ' Format "##0" drops leading zeros but keeps at least one digit: 7 becomes "7",
                ' 105 stays "105" and 0 gives "0".
                dy_ArrayChNo(i) = iChannelNo.ToString("##0") ' channel
            Next i

            ' The info markers are written after the channel loop here, whereas the full
            ' conversion writes them before reading the channels.
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "recordertype", sDeviceType, Nothing)
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "serialno", sSerialNo, Nothing)
            ' Inside this branch a CRC status above 0 means manual mode, because otherwise the
            ' branch is skipped.
            If lCRCStatus > 0 Then sFileMessage = sFileMessage & " <File damaged [CRC Error]>"
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "filemessage", sFileMessage, Nothing)
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "starttime", sStartTime, Nothing)
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "endtime", sEndTime, Nothing)
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "timechange", sTimeCorrect, Nothing)
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "startedby", sStartedBy, Nothing)
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "stoppedby", sStoppedBy, Nothing)
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "startingcond", sStartingCond, Nothing)
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "dividingcond", sDividingCond, Nothing)
            'info measChannelcount
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "measchannelcount", lMeasChannelCount, Nothing)
            'info MathChannelcount
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "mathchannelcount", lMathChannelCount, Nothing)
            'info extChannelcount
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "extchannelcount", lExtChannelCount, Nothing)
            'info ctrlchannelcount
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ctrlchannelcount", lCtrlChannelCount, Nothing)
            'info validdatacount
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "validdatacount", lValidDataCount, Nothing)
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "samplerate", sSampleRate, Nothing)
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "triggertime", sTriggerDateTime, Nothing)
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "triggerpoint", lTriggerNo, Nothing)
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "groupname", sGroupName, Nothing)
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "filetype", sFileType, Nothing)
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ctrlchannelcount", lCtrlChannelCount, Nothing)
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ctrleventcount", lCtrlEventNum, Nothing)
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "pveventcount", lPVEventNum, Nothing)
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "alarmcount", lAlarmNum, Nothing)

            ' Called whenever the CRC check passes; the counts and the gl_bInsertAlarm and
            ' gl_bInsertEvents checks inside it decide whether lists are written, while
            ' "eventcount" is written regardless.
            fkt_CXconvertXLSALML_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, lHandle, sSourceFile, lAlarmNum, lEventNum, dy_ArrayChNo)
        End If

        ' A handle opened in this run is closed on both the CRC and the success path.
        If lHandle > 0 Then
            yAdvData.cDllCXcloseReadFile(lHandle)
        End If

        If gl_bOptionOnlyPrintNotSave = False Then
            ExcelWBkNO.Save()
        End If

        ' dy_iReturnValue is 0 after sub_ClearValues unless the CRC branch set it to 1.
        fkt_CXconvertXLSTPLALML_NetOffice = CShort(dy_iReturnValue)
        ' Keeps the normal path from running into the second close and save at L0.
        Exit Function
' Error path: closes an open handle, still saves the partly filled workbook unless print-only, and
' returns 1; unlike the full conversion it writes no log entry.
L0:
        If lHandle > 0 Then
            yAdvData.cDllCXcloseReadFile(lHandle)
        End If

        If gl_bOptionOnlyPrintNotSave = False Then
            ExcelWBkNO.Save()
        End If

        fkt_CXconvertXLSTPLALML_NetOffice = 1

    End Function

    ''' <summary>
    ''' Writes alarms and events as lists. Each column's start cell comes from its marker through
    ''' fkt_excelChanneldef_NetOffice, and fkt_excelinsertfest_NetOffice receives the 1-based entry number
    ''' with each value. "eventcount" is written whenever this runs, even when events are off. The
    ''' error handler exists only in DEBUG builds; in other builds errors pass to the caller's
    ''' handler.
    ''' </summary>
    Public Function fkt_CXconvertXLSALML_NetOffice(ByRef ExcelAppNO As NetOffice.ExcelApi.Application, ByRef ExcelWBkNO As NetOffice.ExcelApi.Workbook, ByRef ExcelWSNO As NetOffice.ExcelApi.Worksheet, ByRef lHandle As Integer, ByRef sSourceFile As String, ByRef lAlarmNum As Integer, ByRef lEventNum As Integer, ByRef lAlarmChannelArray() As String)
#If DEBUG Then
10:     On Error GoTo L0
#End If
        ' Alarm index 0 to lAlarmNum - 1 is passed to cCXGetAlarmInfo; iAlarm + 1 is the entry
        ' number, so with lAlarmNum 3 entries 1, 2 and 3 are written in file order.
        Dim iAlarm As Integer
        ' Event index 0 to lEventNum - 1; dy_lineno, reset to 0 at the start, counts the same
        ' events and ends equal to the number written.
        Dim iEvent As Integer
20:     dy_strfkt = "fkt_CXconvertXLSALML_NetOffice(" & sSourceFile & ")"
30:     dy_errorstrfkt = dy_strfkt
40:     dy_lineno = 0

50:     If lAlarmNum > 0 And gl_bInsertAlarm = "1" Then
60:         '  Alarmtemplate
70:         '   Tabelle    Spalte    Zeile
80:         ReDim dy_ArrayAlrmChannelRow(17)
90:         ReDim dy_ArrayAlrmChannelCol(17)
100:        ReDim dy_ArrayAlrmChannelSheet(17)

110:        fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "alchannelno", dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), dy_ArrayAlrmChannelSheet(1))
120:        fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "allevel", dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), dy_ArrayAlrmChannelSheet(2))
130:        fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "altype", dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), dy_ArrayAlrmChannelSheet(3))
140:        fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "altypeshort", dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), dy_ArrayAlrmChannelSheet(4))
150:        fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "alstartdate", dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), dy_ArrayAlrmChannelSheet(5))
160:        fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "alstarttime", dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), dy_ArrayAlrmChannelSheet(6))
170:        fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "alstartno", dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), dy_ArrayAlrmChannelSheet(7))
180:        fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "alenddate", dy_ArrayAlrmChannelRow(8), dy_ArrayAlrmChannelCol(8), dy_ArrayAlrmChannelSheet(8))
190:        fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "alendtime", dy_ArrayAlrmChannelRow(9), dy_ArrayAlrmChannelCol(9), dy_ArrayAlrmChannelSheet(9))
200:        fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "alendno", dy_ArrayAlrmChannelRow(10), dy_ArrayAlrmChannelCol(10), dy_ArrayAlrmChannelSheet(10))
210:        fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "alackdate", dy_ArrayAlrmChannelRow(11), dy_ArrayAlrmChannelCol(11), dy_ArrayAlrmChannelSheet(11))
220:        fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "alacktime", dy_ArrayAlrmChannelRow(12), dy_ArrayAlrmChannelCol(12), dy_ArrayAlrmChannelSheet(12))
230:        fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "alackno", dy_ArrayAlrmChannelRow(13), dy_ArrayAlrmChannelCol(13), dy_ArrayAlrmChannelSheet(13))
240:        fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "alackaction", dy_ArrayAlrmChannelRow(14), dy_ArrayAlrmChannelCol(14), dy_ArrayAlrmChannelSheet(14))
250:        fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "alaction", dy_ArrayAlrmChannelRow(15), dy_ArrayAlrmChannelCol(15), dy_ArrayAlrmChannelSheet(15))

260:        For iAlarm = 0 To lAlarmNum - 1
270:            yAdvData.cCXGetAlarmInfo(lHandle _
                      , sSourceFile, iAlarm, lAlarmChannelNo, lAlarmStartNo, sAlarmStartDate, sAlarmStartTime, sAlarmType, sAlarmTypeShort, lAlarmLevel, sAlarmAction, lAlarmEndNo, sAlarmEndDate, sAlarmEndTime, lAlarmAckNo, sAlarmAckDate, sAlarmAckTime, sAlarmAckAction, sAlarmAckUserFlag)

280:            fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), lAlarmChannelNo, iAlarm + 1, 0, dy_ArrayAlrmChannelSheet(1))
290:            fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), lAlarmLevel, iAlarm + 1, 0, dy_ArrayAlrmChannelSheet(2))
300:            fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), sAlarmType, iAlarm + 1, 0, dy_ArrayAlrmChannelSheet(3))
310:            fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), sAlarmTypeShort, iAlarm + 1, 0, dy_ArrayAlrmChannelSheet(4))


320:            fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), sAlarmStartDate, iAlarm + 1, 0, dy_ArrayAlrmChannelSheet(5))
330:            fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), sAlarmStartTime, iAlarm + 1, 0, dy_ArrayAlrmChannelSheet(6))
340:            fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), lAlarmStartNo, iAlarm + 1, 0, dy_ArrayAlrmChannelSheet(7))

350:            fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(8), dy_ArrayAlrmChannelCol(8), sAlarmEndDate, iAlarm + 1, 0, dy_ArrayAlrmChannelSheet(8))
360:            fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(9), dy_ArrayAlrmChannelCol(9), sAlarmEndTime, iAlarm + 1, 0, dy_ArrayAlrmChannelSheet(9))
370:            fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(10), dy_ArrayAlrmChannelCol(10), lAlarmEndNo, iAlarm + 1, 0, dy_ArrayAlrmChannelSheet(10))

380:            fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(11), dy_ArrayAlrmChannelCol(11), sAlarmAckDate, iAlarm + 1, 0, dy_ArrayAlrmChannelSheet(11))
390:            fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(12), dy_ArrayAlrmChannelCol(12), sAlarmAckTime, iAlarm + 1, 0, dy_ArrayAlrmChannelSheet(12))
400:            fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(13), dy_ArrayAlrmChannelCol(13), lAlarmAckNo, iAlarm + 1, 0, dy_ArrayAlrmChannelSheet(13))

410:            fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(14), dy_ArrayAlrmChannelCol(14), sAlarmAckAction, iAlarm + 1, 0, dy_ArrayAlrmChannelSheet(14))
420:            fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(15), dy_ArrayAlrmChannelCol(15), sAlarmAction, iAlarm + 1, 0, dy_ArrayAlrmChannelSheet(15))

430:        Next iAlarm

440:    End If
450:    fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "eventcount", lEventNum, Nothing)

        '----------------------------------------------------------------------
        'Eventtemplate:
        '----------------------------------------------------------------------
        '      300 Events    scanNo      SCAN         row 1
        '                    dates       evdate       row 2
        '                    times       evtime       row 3
        '                    messageNo   evmessageno  row 4
        '                    message     evmessage    row 5
        '                    user        evuser       row 6
        '                    type        evtype       row 7
        '                    group no    evgroupno    row 8
        '----------------------------------------------------------------------
460:    ReDim dy_ArrayAlrmChannelRow(8)
470:    ReDim dy_ArrayAlrmChannelCol(8)
480:    ReDim dy_ArrayAlrmChannelSheet(8)
490:    fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "evscanno", dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), dy_ArrayAlrmChannelSheet(1))
500:    fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "evdate", dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), dy_ArrayAlrmChannelSheet(2))
510:    fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "evtime", dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), dy_ArrayAlrmChannelSheet(3))
520:    fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "evmessageno", dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), dy_ArrayAlrmChannelSheet(4))
530:    fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "evmessage", dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), dy_ArrayAlrmChannelSheet(5))
540:    fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "evuser", dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), dy_ArrayAlrmChannelSheet(6))
550:    fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "evtype", dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), dy_ArrayAlrmChannelSheet(7))
560:    fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "evgroupno", dy_ArrayAlrmChannelRow(8), dy_ArrayAlrmChannelCol(8), dy_ArrayAlrmChannelSheet(8))

570:    If lEventNum > 0 And gl_bInsertEvents Then
580:        dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Meldungen)"

590:        'Read Event data
600:
610:        For iEvent = 0 To lEventNum - 1

620:            dy_lineno = dy_lineno + 1
630:            yAdvData.cCXGetEventInfo(lHandle, sSourceFile, iEvent, lEventScanNo, sEventDate, sEventTime, sEventDataType, _
                                        lEventMessageNo, sEventStr, sEventUser, lEventGroupNo)
640:            fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), lEventScanNo, iEvent + 1, 0, dy_ArrayAlrmChannelSheet(1))
650:            fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), sEventDate, iEvent + 1, 0, dy_ArrayAlrmChannelSheet(2))
660:            fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), sEventTime, iEvent + 1, 0, dy_ArrayAlrmChannelSheet(3))
670:            fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), lEventMessageNo, iEvent + 1, 0, dy_ArrayAlrmChannelSheet(4))
680:            fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), sEventStr, iEvent + 1, 0, dy_ArrayAlrmChannelSheet(5))
690:            fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), sEventUser, iEvent + 1, 0, dy_ArrayAlrmChannelSheet(6))
700:            fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), sEventDataType, iEvent + 1, 0, dy_ArrayAlrmChannelSheet(7))
710:            fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(8), dy_ArrayAlrmChannelCol(8), lEventGroupNo, iEvent + 1, 0, dy_ArrayAlrmChannelSheet(8))

720:        Next iEvent
730:    End If
740:    Exit Function
#If DEBUG Then
' In DEBUG builds an error jumps here and the function returns at once, with no cleanup or
' logging, and the caller continues.
L0:
#End If
750:
    End Function

End Module
