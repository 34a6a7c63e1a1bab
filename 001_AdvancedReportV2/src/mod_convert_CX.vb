' Converts one recorder data file into a row-and-column report, reading the file through the
' yAdvData CX calls, buffering the cells, writing them to a .tmp target and optionally printing
' it. fkt_CXconvertCSV is the entry point. It calls sub_ClearValues, opens the source for a
' handle, then reads header, batch, channel, alarm, message and measurement data into module
' fields and local arrays. Each cell goes out through fkt_convertsetvalue at a row computed from a
' running line counter. Module fields keep their values from one conversion to the next, so the
' clear step must come before any read, and the handle must be closed on every path.
Option Strict Off
Option Explicit On
Module mod_convert_CX

    ''' <summary>
    ''' Holds the result of the last PrintTextFile call; it is assigned only in the printing step at
    ''' the end of the conversion.
    ''' </summary>
    Private dy_bStatusOK As Boolean
    ''' <summary>
    ''' Filled by cCXGetInfo. Any value above zero sends the conversion down the CRC branch: one
    ''' line is written and 1 is returned.
    ''' </summary>
    Private lCRCStatus As Integer
    ''' <summary>
    ''' Also filled by cCXGetInfo. It is trimmed and upper-cased to pick the data layout: "EVENT
    ''' FILE" gives one value column per channel, "DISPLAY FILE" gives a min/max pair per channel,
    ''' and any other value gives no channel block.
    ''' </summary>
    Private sFileType As String
    Private sDeviceType As String
    Private sSerialNo As String
    Private sFileMessage As String
    Private sFileStatus As String
    ''' <summary>
    ''' The measure, math, external and control counts are always summed into the channel total.
    ''' That total sizes every per-channel array and bounds every channel loop, so all four must
    ''' come from the same cCXGetInfo call.
    ''' </summary>
    Private lMeasChannelCount As Integer
    Private lMathChannelCount As Integer
    Private lCtrlChannelCount As Integer
    Private lExtChannelCount As Integer
    ''' <summary>
    ''' Number of data rows reported by the file. It sizes the date, time and value arrays and is
    ''' the upper bound of the row loop that writes measurement lines.
    ''' </summary>
    Private lValidDataCount As Integer
    Private sValidDataCount As String
    Private sStartDate As String
    Private sEndDate As String
    Private sStartTime As String
    Private sEndTime As String
    Private sStartTimeMsec As String
    Private sEndTimeMsec As String
    Private sSampleRate As String
    Private sTimeCorrect As String
    Private sTriggerDateTime As String
    Private sTriggerDate As String
    Private sTriggerTime As String
    ''' <summary>
    ''' Used twice: in the "Trigger Point" header row, and as the serial-number cell of the trigger
    ''' row appended after the message list.
    ''' </summary>
    Private lTriggerNo As Integer
    Private lUserInfo As Integer
    Private sStartUser As String
    Private sStopUser As String
    Private sStartedBy As String
    Private sStoppedBy As String
    Private sStartingCond As String
    Private sDividingCond As String
    Private lGroupNum As Integer
    Private lChInGrpNum As Integer
    Private sGroupName As String
    Private lAlarmNum As Integer
    Private lEventNum As Integer
    Private lUserFlag As Integer
    Private lUnitNum As Integer
    Private sAlarmType As String
    Private sAlarmTypeShort As String
    Private sAlarmStatus As String
    Private lAlarmChannelNo As Integer
    Private lAlarmLevel As Integer
    Private dAlarmOnValue As Double
    Private dAlarmOffValue As Double
    Private lAlarmStartNo As Integer
    Private lAlarmEndNo As Integer
    Private sAlarmStartDate As String
    Private sAlarmStartTime As String
    Private sAlarmEndDate As String
    Private sAlarmEndTime As String
    Private sAlarmAction As String
    Private sAlarmAckAction As String
    Private lAlarmAckNo As Integer
    Private sAlarmAckDate As String
    Private sAlarmAckTime As String
    Private sAlarmAckUserFlag As String
    ''' <summary>
    ''' Set by cCXGetBatchInfo. The batch block is written only when this is greater than zero.
    ''' </summary>
    Private lBatchFlag As Integer
    Private sBatchApplication As String
    Private sBatchSupervisor As String
    Private sBatchManager As String
    Private sBatchName As String
    Private lBatchNo As Integer
    Private sBatchCommentUser As String
    Private sBatchCommentTime As String
    Private sBatchComment1 As String
    Private sBatchComment2 As String
    Private sBatchComment3 As String
    Private lBatchCommentCount As Integer
    Private sBatchstartAction As String
    Private sBatchStartUser As String
    Private sBatchstopAction As String
    Private sBatchStopUser As String
    Private lEventScanNo As Integer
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
    Private lBlockNum As Integer
    Private lAlarmON As Integer
    Private lAlarmLevels As Integer
    Private lCtrlEventNum As Integer
    Private lPVEventNum As Integer
    Private lMarkColor As Integer
    Private sMarkDataType As String
    Private iMarkGroup As Short
    Private sMarkMessage As String
    Private iMarkType As Short
    Private sMarkString As String
    Private sMarkDate As String
    Private sMarkTime As String
    Private lMarkNo As Integer
    Private iChannelNo As Short
    Private sChannelComment As String
    Private sChannelTag As String
    Private sChannelUnit As String
    Private lChannelType As Integer
    Private lChannelDecPoint As Integer
    Private lChannelColor As Integer
    Private dChannelMinVal As Double
    Private dChannelMaxVal As Double
    Private lChannellogMin As Integer
    Private lChannellogMax As Integer
    Private lChannelDataType As Integer
    Private dChannelOriginMin As Double
    Private dChannelOriginMax As Double
    Private dChannelRangeMin As Double
    Private dChannelRangeMax As Double
    Private sChannelName As String
    Private lChannelyAxis As Integer
    Private lChannellinScl As Integer
    ''' <summary>
    ''' True when the sample rate string has no fractional part. The data rows then take their time
    ''' column from dy_messtimearrayeasy instead of dy_messtimearray.
    ''' </summary>
    Private dy_bSamplerateSec As Boolean
    Private dy_vSampleRate As Object
    ''' <summary>
    ''' Read handle from cDllCXopenReadFile. Every later DLL call takes it, and the close calls run
    ''' only when it is non-zero, so sub_ClearValues resets it to 0 before each run.
    ''' </summary>
    Private lHandle As Integer
    ''' <summary>
    ''' Declared as Object so it can hold either the raw value from the data array or the result of
    ''' cfkt_logvalue for log-scaled channels before it is written as a cell.
    ''' </summary>
    Private dy_vValue As Object
    ''' <summary>
    ''' Module-level counter. fkt_CXconvertCSV declares its own local i, which hides this field
    ''' inside that function.
    ''' </summary>
    Private i As Integer
    Private j As Integer
    Private iFileType As Short
    Private iFileStatus As Short
    Private lDst As Integer
    Private lPost As Integer
    Private sStartReason As String
    Private sCreator As String
    Private sStopReason As String
    Private sPost As String
    Private lAlarmPerCh As Integer
    Private lTimeChg As Integer
    Private lChannelNum As Integer
    Private lDispChNumPerGroup As Integer
    Private lMarkNum As Integer
    Private lRefFileNum As Integer
    Private lChannelNo As Integer
    Private min As Double
    Private max As Double
    Private tripAShow As Integer
    Private minPos As Integer
    Private maxPos As Integer
    Private tripBShow As Integer
    Private tripA As Double
    Private tripB As Double
    Private sessionNo As Integer
    Private unitType As Integer
    Private fifoNum As Integer
    Private FIFOType As Integer
    Private FIFOstatus As Integer
    Private lInterval As Integer
    Private FIFOstartmsec As Integer
    Private dataNum As Integer
    Private recordStep As Integer
    Private FIFOstartTime As Integer
    Private FIFOendTime As Integer
    Private FIFOendmsec As Integer
    Private FIFOchannelNum As Integer
    Private lChIndex As Integer
    Private lChType As Integer
    Private sTagNo As String
    Private sTagComment As String
    Private sUnit As String
    Private fifoChNo As Integer
    Private unitNo As Integer
    Private fifoNo As Integer
    Private decimalPoint As Integer
    Private dRangeMin As Double
    Private dOriginMin As Double
    Private dOriginMax As Double
    Private dRangeMax As Double
    Private alarmType As Integer
    Private dOnValue As Double
    Private dOffValue As Double
    Private sTimeDate As String
    Private sTimeTime As String
    ''' <summary>
    ''' Per-channel numbers as strings. Slot 0 holds the row label "Channel No" and slots 1 to the
    ''' channel total hold the numbers from cCXGetChDataInfo. The array is passed whole to
    ''' cCXGetMeasData, and each entry is converted with Val for the column and visibility checks.
    ''' </summary>
    Private dy_ArrayChNo() As String
    Private dy_iChannelno As Short
    Public dy_sFileExt As String

    ''' <summary>
    ''' Resets the header, count, alarm, event, control-mode and channel fields so that values from
    ''' the previous file do not reach the next report. Fields not assigned here keep their last
    ''' value until a DLL call overwrites them.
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

        sStartDate = ""
        sEndDate = ""
        sStartTime = ""
        sEndTime = ""
        sStartTimeMsec = ""
        sEndTimeMsec = ""
        sSampleRate = ""
        sTimeCorrect = ""

        lGroupNum = 0
        sGroupName = ""

        lAlarmNum = 0
        lEventNum = 0
        lCtrlEventNum = 0
        lPVEventNum = 0
        lAlarmLevel = 0
        sAlarmType = ""
        sAlarmTypeShort = ""
        sAlarmStatus = ""
        dAlarmOnValue = 0
        dAlarmOffValue = 0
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
        sChannelComment = ""
        sChannelTag = ""
        sChannelUnit = ""
        lChannelType = 0
        lChannelDecPoint = 0
        lChannelColor = 0
        dChannelMinVal = 0
        dChannelMaxVal = 0
        lChannellogMin = 0
        lChannellogMax = 0
        lChannelDataType = 0
        ' A zero handle makes both later close checks skip the close, so they act only on a handle
        ' set during the current run.
        lHandle = 0
    End Sub
    ''' <summary>
    ''' Returns 1 when the source reports a CRC error. Otherwise no assignment is made to the
    ''' function name, so the Short result is its default of 0. sSourceFile is passed to every DLL
    ''' read, and sTargetFile is used to name both the buffered output and the file sent to the
    ''' printer.
    ''' </summary>
    Public Function fkt_CXconvertCSV(ByRef sSourceFile As String, ByRef sTargetFile As String, Optional ByRef bManuel As Boolean = False) As Short
        Dim i As Integer
        Dim iChIndex As Integer
        Dim sHelp As String
        Dim sChannelCSV() As String
        Dim sUnitCSV() As String
        Dim aScaleChannelMin() As Double
        Dim aScaleChannelMax() As Double
        Dim sScalelogMinCSV() As Integer
        Dim sScalelogMaxCSV() As Integer
        Dim sScaleMinCSV() As String
        Dim sScaleMaxCSV() As String
        Dim sColorCSV() As String
        Dim sScalelinScl() As Integer
        Dim sScalelogact() As Integer
        Dim sScalelogaxt() As Integer
        Dim sDecimalPointCSV() As Integer
        Dim sDataTypeCSV() As Integer
        Dim aScaleyAxis() As Integer
        Dim sMessVariable As String
        Dim sTemp As String


        ' The clear steps must come first. Both this module and yAdvData keep per-file state
        ' between calls, and the reads below fill only what the new file supplies.
        sub_ClearValues()
        yAdvData.cCXClearValues()
        ' Context string for this call, made from both paths. dy_errorstrfkt is extended with a
        ' stage description at each major step, so at any point it shows how far the conversion
        ' got.
        dy_strfkt = "fkt_CXconvertCSV(" + sSourceFile + " " + sTargetFile + ")"
        dy_errorstrfkt = dy_strfkt
        ' Output format from the global setting. The case comments mark 0 as CSV and 1 as an Excel
        ' export.
        dy_format = CShort(gl_iTargetformat)

        Select Case dy_format
            Case 0 'Daten als csv-Datei
                ' For CSV the cells collect in gl_sbCSVFileData. They are written to sTargetFile
                ' plus ".tmp", which is also the name the print step opens. Clearing the buffer
                ' here keeps rows from an earlier conversion out of this file.
                gl_sDyTargetFile = sTargetFile + ".tmp"
                gl_sbCSVFileData.Clear()
            ' No setup is done for format 1, so gl_sDyTargetFile and the buffer keep whatever they
            ' held before this call.
            Case 1 'XLS File erstellen (Excel-Export)
        End Select

        dy_errorstrfkt = dy_strfkt + " - Datei erstellen abgeschlossen/Daten werden jetzt convertiert..."
        '-------------------------------------
        dy_lineno = 0
        ' Origin of the report. Every cell below is placed relative to dy_row and dy_col, with
        ' dy_lineno and dy_userdefrow added to the row.
        dy_row = gl_iStartRow
        dy_col = gl_iStartCol
        '--------------------------------------------------
        'Sourcefilename
        '--------------------------------------------------
        dy_pos = InStrRev(sSourceFile, "\")
        ' The filename row uses row offset 0 and is written before the user labels, so it always
        ' sits at the origin row whatever labels are set.
        fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_lineno, "Filename", False)
        ' The name shown is built from gl_sTargetnamebinfile and gl_sSourceFileExt, not from
        ' sSourceFile. The final True marks this value as the last cell of the row, which is how
        ' the Boolean argument is used throughout.
        fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_lineno, clsFU.GetFileNameOnly(gl_sTargetnamebinfile + "." + gl_sSourceFileExt, True), True)
        '--------------------------------------------------
        'Bezeichnung 1 Bis 4
        '--------------------------------------------------
        dy_userdefrow = 0
        If Len(gl_sUserdef1) > 0 Then
            fkt_convertsetvalue(dy_format, dy_col, dy_row + 1, gl_sUserdef1, False)
            dy_userdefrow = 1
        End If
        If Len(gl_sUserdef2) > 0 Then
            fkt_convertsetvalue(dy_format, dy_col, dy_row + 2, gl_sUserdef2, False)
            dy_userdefrow = 2
        End If
        If Len(gl_sUserdef3) > 0 Then
            fkt_convertsetvalue(dy_format, dy_col, dy_row + 3, gl_sUserdef3, False)
            dy_userdefrow = 3
        End If
        If Len(gl_sUserdef4) > 0 Then
            fkt_convertsetvalue(dy_format, dy_col, dy_row + 4, gl_sUserdef4, False)
            dy_userdefrow = 4
        End If
        '--------------------------------------------------
        'Software and Version
        '--------------------------------------------------
        dy_lineno = dy_lineno + 1
        fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Software", False)
        fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, gl_sExeName + " " + gl_sExeVersion, True)
        '--------------------------------------------------
        'show Infos
        '--------------------------------------------------
        yAdvData.cDllCXopenReadFile(sSourceFile, lHandle)
        ' The handle from the open call is used by every later DLL call in this function. It is
        ' closed at writefile, or at once on a CRC error, only when it is non-zero.
        yAdvData.cCXGetInfo(lHandle, sSourceFile, lCRCStatus, sFileType, sDeviceType, sSerialNo, sFileMessage, lMeasChannelCount, lMathChannelCount, lExtChannelCount, lCtrlChannelCount, lValidDataCount, sStartTime, sEndTime, sSampleRate, sTimeCorrect, sTriggerDateTime, sTriggerDate, sTriggerTime, lTriggerNo, lUserInfo, sStartUser, sStopUser, sStartingCond, sDividingCond, lGroupNum, lChInGrpNum, sGroupName, lAlarmNum, lEventNum, lBlockNum, lAlarmON, lAlarmLevels, lCtrlEventNum, lPVEventNum)
        ' Batch values are read before the CRC check, so they are fetched even for a damaged file,
        ' though only the good-file branch writes them.
        yAdvData.cCXGetBatchInfo(lHandle, sSourceFile, lBatchFlag, sBatchName, lBatchNo, sBatchApplication, sStartedBy, sBatchStartUser, sStoppedBy, sBatchStopUser, sBatchComment1, sBatchComment2, sBatchComment3, lBatchCommentCount)

        ' On a CRC error only this single line is produced and 1 is returned. All remaining
        ' sections, writing of the target file and printing sit inside the Else branch.
        If lCRCStatus > 0 Then
            ' Written on the same row offset as the Software line. On this path the function
            ' returns 1 and the buffer is never passed to fkt_convertwritefile.
            fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "File damaged [CRC Error]", True)
            If (lHandle <> 0) Then yAdvData.cDllCXcloseReadFile(lHandle)
            fkt_CXconvertCSV = 1
        Else
            ' Each header row pairs a label cell, with False, and a value cell, with True to close
            ' the row. A new row must raise dy_lineno first, or it lands on the previous row's
            ' position.
            dy_lineno = dy_lineno + 1
            fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Recorder", False)
            fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sDeviceType, True)
            dy_lineno = dy_lineno + 1
            fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Serial No.", False)
            fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sSerialNo, True)
            dy_lineno = dy_lineno + 1
            fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "File Message", False)
            If lCRCStatus > 0 Then sFileMessage &= " <File damaged [CRC Error]>"
            ' The file message is written as read from the file, apart from the CRC note appended
            ' in the line above when the status is non-zero.
            fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sFileMessage, True)
            dy_lineno = dy_lineno + 1
            fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Start Time", False)
            fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sStartTime, True)
            dy_lineno = dy_lineno + 1
            fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "End Time", False)
            fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sEndTime, True)
            dy_lineno = dy_lineno + 1
            fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Time Change", False)
            fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sTimeCorrect, True)
            dy_lineno = dy_lineno + 1
            fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Started by", False)
            fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sStartedBy, True)
            dy_lineno = dy_lineno + 1
            fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Stopped by", False)
            fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sStoppedBy, True)
            dy_lineno = dy_lineno + 1
            fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Starting Cond.", False)
            fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sStartingCond, True)
            dy_lineno = dy_lineno + 1
            fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Dividing Cond.", False)
            fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sDividingCond, True)
            dy_lineno = dy_lineno + 1
            fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Number of Mess-Channels", False)
            ' The four channel counts are written as separate rows before they are summed for the
            ' channel arrays below.
            fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lMeasChannelCount, True)
            dy_lineno = dy_lineno + 1
            fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Number of Math-Channels", False)
            fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lMathChannelCount, True)
            dy_lineno = dy_lineno + 1
            fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Number of Ext-Channels", False)
            fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lExtChannelCount, True)
            dy_lineno = dy_lineno + 1
            fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Number of Ctrl-Channels", False)
            fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lCtrlChannelCount, True)
            dy_lineno = dy_lineno + 1
            fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Number of Data", False)
            ' Written as reported by the file. The data rows written later can be fewer when a
            ' time selection is active.
            fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lValidDataCount, True)
            dy_lineno = dy_lineno + 1
            fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Sample Rate", False)
            ' The sample rate is written as returned. The test below reads the same string to pick
            ' the time column for the data rows.
            fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sSampleRate, True)
            ' A sample rate without a fractional part switches the data rows to the plain time
            ' column; one with a fraction keeps the time with milliseconds.
            dy_bSamplerateSec = Not fkt_NachKommaWertvorhanden(sSampleRate)
            dy_lineno = dy_lineno + 1
            fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Trigger Time", False)
            fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sTriggerDateTime, True)
            dy_lineno = dy_lineno + 1
            fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Trigger Point", False)
            fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lTriggerNo, True)
            dy_lineno = dy_lineno + 1
            fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Group Name", False)
            fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sGroupName, True)

            ' Copy of the file type string. The same raw value decides the layout further down
            ' after trimming and upper-casing.
            sHelp = sFileType

            dy_lineno = dy_lineno + 1
            fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "File", False)
            fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sHelp, True)
            '--------------------------------------------------
            '--------------------------------------------------

            ReDim dy_ArrayChNo(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
            ReDim sChannelCSV(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
            ReDim sUnitCSV(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
            ReDim aScaleChannelMin(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
            ReDim aScaleChannelMax(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
            ReDim sScalelogMinCSV(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
            ReDim sScalelogMaxCSV(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
            ReDim sScaleMinCSV(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
            ReDim sScaleMaxCSV(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
            ReDim sColorCSV(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
            ReDim sScalelinScl(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
            ReDim sScalelogact(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
            ReDim sScalelogaxt(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
            ReDim sDecimalPointCSV(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
            ReDim sDataTypeCSV(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
            ReDim aScaleyAxis(lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 1)
            dy_datapos = 0
            dy_readpos = gl_startposchanneldata
            ' Slot 0 of these arrays holds the text written as the first cell of its header row.
            ' Val of such a label is 0, so in the channel loops slot 0 takes part as channel
            ' number 0.
            dy_ArrayChNo(0) = "Channel No"
            sChannelCSV(0) = "Name"
            sUnitCSV(0) = "Unit"
            sScaleMinCSV(0) = "Zone min"
            sScaleMaxCSV(0) = "Zone max"
            sColorCSV(0) = "Color"
            ' The DLL indexes channels from zero while the arrays use slot 0 for labels, so
            ' channel i - 1 of the file is stored in slot i.
            For i = 1 To lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount
                dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Kanalheader definieren)"
                ' All channel attributes come back through the shared module fields and are copied
                ' into the local arrays straight away, because the next call overwrites the
                ' fields.
                yAdvData.cCXGetChDataInfo(lHandle, sSourceFile, i - 1, iChannelNo, sChannelName, sChannelTag, sChannelUnit, lChannelType, lChannelDecPoint, lChannelColor, dChannelMinVal, dChannelMaxVal, lChannelyAxis, lChannellinScl, lChannellogMin, lChannellogMax, lChannelDataType)
                sDecimalPointCSV(i) = lChannelDecPoint
                sColorCSV(i) = CStr(lChannelColor)
                ' The scale type per channel; the data loops treat the value 3 as log scaling and
                ' pass such values through cfkt_logvalue.
                sScalelinScl(i) = CInt(lChannellinScl)
                aScaleChannelMin(i) = dChannelMinVal
                aScaleChannelMax(i) = dChannelMaxVal
                ' Log-scale limits per channel. They go to cfkt_logvalue in max-then-min order
                ' when a log-scaled value is converted.
                sScalelogMinCSV(i) = lChannellogMin
                sScalelogMaxCSV(i) = lChannellogMax
                sScalelogact(i) = lChannellogMin
                sScalelogaxt(i) = lChannellogMax
                dy_ArrayChNo(i) = CStr(iChannelNo)
                sUnitCSV(i) = sChannelUnit
                sDataTypeCSV(i) = lChannelDataType
                ' Columns are headed by the channel tag when one is set, and by the channel name
                ' when the tag is empty.
                sChannelCSV(i) = IIf(Len(sChannelTag) > 0, sChannelTag, sChannelName)
            Next i
            '--------------------------------------------------
            'show alarms
            '--------------------------------------------------
            dy_lineno = dy_lineno + 1
            fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Alarms", False)
            fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lAlarmNum, True)
            If lAlarmNum > 0 And gl_bInsertAlarm = True Then
                dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Alarme)"
                dy_lineno = dy_lineno + 1
                ' A single-space cell at column offset 3 makes a separator row before the table
                ' header.
                fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, " ", True)
                dy_lineno = dy_lineno + 1
                fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Channel", False)
                fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, "Level", False)
                fkt_convertsetvalue(dy_format, dy_col + 2, dy_row + dy_userdefrow + dy_lineno, "Type", False)
                fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, "Date occurence", False)
                fkt_convertsetvalue(dy_format, dy_col + 4, dy_row + dy_userdefrow + dy_lineno, "Time occurence", False)
                fkt_convertsetvalue(dy_format, dy_col + 5, dy_row + dy_userdefrow + dy_lineno, "Serial no. occurence", False)
                fkt_convertsetvalue(dy_format, dy_col + 6, dy_row + dy_userdefrow + dy_lineno, "Date release", False)
                fkt_convertsetvalue(dy_format, dy_col + 7, dy_row + dy_userdefrow + dy_lineno, "Time release", False)
                fkt_convertsetvalue(dy_format, dy_col + 8, dy_row + dy_userdefrow + dy_lineno, "Serial no. release", False)
                fkt_convertsetvalue(dy_format, dy_col + 9, dy_row + dy_userdefrow + dy_lineno, "Action", False)
                fkt_convertsetvalue(dy_format, dy_col + 10, dy_row + dy_userdefrow + dy_lineno, "Serial no. ackn", False)
                fkt_convertsetvalue(dy_format, dy_col + 11, dy_row + dy_userdefrow + dy_lineno, "Date ackn.", False)
                fkt_convertsetvalue(dy_format, dy_col + 12, dy_row + dy_userdefrow + dy_lineno, "Time ackn.", False)
                fkt_convertsetvalue(dy_format, dy_col + 13, dy_row + dy_userdefrow + dy_lineno, "Ackn. Action", False)
                fkt_convertsetvalue(dy_format, dy_col + 14, dy_row + dy_userdefrow + dy_lineno, "User flag ackn.", True)

                ' Alarms are fetched by zero-based index up to lAlarmNum - 1, one DLL call and one
                ' report row each.
                For i = 0 To lAlarmNum - 1
                    yAdvData.cCXGetAlarmInfo(lHandle, sSourceFile, i, lAlarmChannelNo, lAlarmStartNo, sAlarmStartDate, sAlarmStartTime, sAlarmType, sAlarmTypeShort, lAlarmLevel, sAlarmAction, lAlarmEndNo, sAlarmEndDate, sAlarmEndTime, lAlarmAckNo, sAlarmAckDate, sAlarmAckTime, sAlarmAckAction, sAlarmAckUserFlag)

                    dy_lineno = dy_lineno + 1
                    fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, lAlarmChannelNo, False)
                    fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lAlarmLevel, False)
                    fkt_convertsetvalue(dy_format, dy_col + 2, dy_row + dy_userdefrow + dy_lineno, sAlarmType, False)
                    fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, sAlarmStartDate, False)
                    fkt_convertsetvalue(dy_format, dy_col + 4, dy_row + dy_userdefrow + dy_lineno, sAlarmStartTime, False)
                    If (i > 0) Then
                        'zeitkorekturbeachten
                        fkt_convertsetvalue(dy_format, dy_col + 5, dy_row + dy_userdefrow + dy_lineno, lAlarmStartNo, False)
                    End If
                    fkt_convertsetvalue(dy_format, dy_col + 6, dy_row + dy_userdefrow + dy_lineno, sAlarmEndDate, False)
                    fkt_convertsetvalue(dy_format, dy_col + 7, dy_row + dy_userdefrow + dy_lineno, sAlarmEndTime, False)
                    ' The release serial number is written only when the alarm has an end time, so
                    ' alarms still active leave that cell empty.
                    If Len(sAlarmEndTime) > 0 Then
                        'zeitkorekturbeachten
                        fkt_convertsetvalue(dy_format, dy_col + 8, dy_row + dy_userdefrow + dy_lineno, lAlarmEndNo, False)
                    End If
                    fkt_convertsetvalue(dy_format, dy_col + 9, dy_row + dy_userdefrow + dy_lineno, sAlarmAction, False)
                    fkt_convertsetvalue(dy_format, dy_col + 10, dy_row + dy_userdefrow + dy_lineno, lAlarmAckNo, False)
                    fkt_convertsetvalue(dy_format, dy_col + 11, dy_row + dy_userdefrow + dy_lineno, sAlarmAckDate, False)
                    fkt_convertsetvalue(dy_format, dy_col + 12, dy_row + dy_userdefrow + dy_lineno, sAlarmAckTime, False)
                    fkt_convertsetvalue(dy_format, dy_col + 13, dy_row + dy_userdefrow + dy_lineno, sAlarmAckAction, False)
                    ' The ack user flag is the last column of the 15-column alarm row and carries
                    ' True to close the row.
                    fkt_convertsetvalue(dy_format, dy_col + 14, dy_row + dy_userdefrow + dy_lineno, sAlarmAckUserFlag, True)
                Next i
                ' A single-space row closes the alarm table before the next section.
                dy_lineno = dy_lineno + 1
                fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, " ", True)
            End If
            '--------------------------------------------------
            'show messages
            '--------------------------------------------------
            dy_lineno = dy_lineno + 1
            fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Messages", False)
            fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lEventNum, True)
            ' The message table depends on the global measurement-data flag, the same flag that
            ' later decides whether the channel block is written at all.
            If lEventNum > 0 And gl_bMesurementdata = True Then
                dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Meldungen)"
                dy_lineno = dy_lineno + 1
                fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, "", True)
                dy_lineno = dy_lineno + 1
                fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Serial no.", False)
                fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, "Date", False)
                fkt_convertsetvalue(dy_format, dy_col + 2, dy_row + dy_userdefrow + dy_lineno, "Time", False)
                fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, "Message No", False)
                fkt_convertsetvalue(dy_format, dy_col + 4, dy_row + dy_userdefrow + dy_lineno, "Message", False)
                fkt_convertsetvalue(dy_format, dy_col + 5, dy_row + dy_userdefrow + dy_lineno, "User", False)
                fkt_convertsetvalue(dy_format, dy_col + 6, dy_row + dy_userdefrow + dy_lineno, "Type", False)
                fkt_convertsetvalue(dy_format, dy_col + 7, dy_row + dy_userdefrow + dy_lineno, "Group", True)
                ' One row per message, filled through the shared event fields, with eight columns
                ' matching the header just written.
                For i = 0 To lEventNum - 1
                    dy_lineno = dy_lineno + 1
                    yAdvData.cCXGetEventInfo(lHandle, sSourceFile, i, lEventScanNo, sEventDate, sEventTime, sEventDataType, lEventMessageNo, sEventStr, sEventUser, lEventGroupNo)
                    fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, lEventScanNo, False)
                    fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sEventDate, False)
                    fkt_convertsetvalue(dy_format, dy_col + 2, dy_row + dy_userdefrow + dy_lineno, sEventTime, False)
                    fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, lEventMessageNo, False)
                    fkt_convertsetvalue(dy_format, dy_col + 4, dy_row + dy_userdefrow + dy_lineno, sEventStr, False)
                    fkt_convertsetvalue(dy_format, dy_col + 5, dy_row + dy_userdefrow + dy_lineno, sEventUser, False)
                    fkt_convertsetvalue(dy_format, dy_col + 6, dy_row + dy_userdefrow + dy_lineno, sEventDataType, False)
                    fkt_convertsetvalue(dy_format, dy_col + 7, dy_row + dy_userdefrow + dy_lineno, lEventGroupNo, True)
                Next i
                ' After the messages, one extra row is added for the trigger: its number, date and
                ' time, message number 0, the text "Trigger", an empty user cell and type "None".
                dy_lineno = dy_lineno + 1
                fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, lTriggerNo, False)
                fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sTriggerDate, False)
                fkt_convertsetvalue(dy_format, dy_col + 2, dy_row + dy_userdefrow + dy_lineno, sTriggerTime, False)
                fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, 0, False)
                fkt_convertsetvalue(dy_format, dy_col + 4, dy_row + dy_userdefrow + dy_lineno, "Trigger", False)
                fkt_convertsetvalue(dy_format, dy_col + 5, dy_row + dy_userdefrow + dy_lineno, "", False)
                fkt_convertsetvalue(dy_format, dy_col + 6, dy_row + dy_userdefrow + dy_lineno, "None", True)
                dy_lineno = dy_lineno + 1
                fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, " ", True)
            End If
            '--------------------------------------------------
            'show Controlmessages
            '--------------------------------------------------
            dy_lineno = dy_lineno + 1
            fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Ctrl.Messages", False)
            fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lCtrlEventNum, True)
            ' The control-message table is written only when there is at least one control event
            ' and gl_bInsertControlPV is set.
            If lCtrlEventNum > 0 And gl_bInsertControlPV = True Then
                dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Meldungen)"
                dy_lineno = dy_lineno + 1
                fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, "", True)
                dy_lineno = dy_lineno + 1
                fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "No", False)
                fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, "Date", False)
                fkt_convertsetvalue(dy_format, dy_col + 2, dy_row + dy_userdefrow + dy_lineno, "Time", False)
                fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, "Loop", False)
                fkt_convertsetvalue(dy_format, dy_col + 4, dy_row + dy_userdefrow + dy_lineno, "Name", False)
                fkt_convertsetvalue(dy_format, dy_col + 5, dy_row + dy_userdefrow + dy_lineno, "Comment", False)
                fkt_convertsetvalue(dy_format, dy_col + 6, dy_row + dy_userdefrow + dy_lineno, "Control Run/Stop", False)
                fkt_convertsetvalue(dy_format, dy_col + 7, dy_row + dy_userdefrow + dy_lineno, "Control Status", False)
                fkt_convertsetvalue(dy_format, dy_col + 8, dy_row + dy_userdefrow + dy_lineno, "Control SP", False)
                fkt_convertsetvalue(dy_format, dy_col + 9, dy_row + dy_userdefrow + dy_lineno, "Program Run/Reset", False)
                fkt_convertsetvalue(dy_format, dy_col + 10, dy_row + dy_userdefrow + dy_lineno, "Program Hold", False)
                fkt_convertsetvalue(dy_format, dy_col + 11, dy_row + dy_userdefrow + dy_lineno, "Progam Wait", False)
                fkt_convertsetvalue(dy_format, dy_col + 12, dy_row + dy_userdefrow + dy_lineno, "Change Mode", True)
                ' One row per control event. The DLL fills the control-mode fields and 13 of them
                ' are written in the order of the header row above.
                For i = 0 To lCtrlEventNum - 1
                    dy_lineno = dy_lineno + 1
                    yAdvData.cCXGetCtrlModeInfo(lHandle, sSourceFile, i, lCtrlModeDataNo, sCtrlModeDate, sCtrlModeTime, sCtrlModeProgRun, sCtrlModeHold, sCtrlModeWait, sCtrlModeAdv, sCtrlModeProgExsit, lCtrlModeLoopNo, sCtrlModeRun, sCtrlModeChangeMode, sCtrlModeStatus, sCtrlModeTag, sCtrModeComment, sCtrlModeRemote)
                    fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, lCtrlModeDataNo, False)
                    fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sCtrlModeDate, False)
                    fkt_convertsetvalue(dy_format, dy_col + 2, dy_row + dy_userdefrow + dy_lineno, sCtrlModeTime, False)
                    fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, lCtrlModeLoopNo, False)
                    fkt_convertsetvalue(dy_format, dy_col + 4, dy_row + dy_userdefrow + dy_lineno, sCtrlModeTag, False)
                    fkt_convertsetvalue(dy_format, dy_col + 5, dy_row + dy_userdefrow + dy_lineno, sCtrModeComment, False)
                    fkt_convertsetvalue(dy_format, dy_col + 6, dy_row + dy_userdefrow + dy_lineno, sCtrlModeRun, False)
                    fkt_convertsetvalue(dy_format, dy_col + 7, dy_row + dy_userdefrow + dy_lineno, sCtrlModeStatus, False)
                    fkt_convertsetvalue(dy_format, dy_col + 8, dy_row + dy_userdefrow + dy_lineno, sCtrlModeRemote, False)
                    fkt_convertsetvalue(dy_format, dy_col + 9, dy_row + dy_userdefrow + dy_lineno, sCtrlModeProgRun, False)
                    fkt_convertsetvalue(dy_format, dy_col + 10, dy_row + dy_userdefrow + dy_lineno, sCtrlModeHold, False)
                    fkt_convertsetvalue(dy_format, dy_col + 11, dy_row + dy_userdefrow + dy_lineno, sCtrlModeWait, False)
                    fkt_convertsetvalue(dy_format, dy_col + 12, dy_row + dy_userdefrow + dy_lineno, sCtrlModeChangeMode, True)
                Next i
                dy_lineno = dy_lineno + 1
                fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, " ", True)
            End If
            dy_lineno = dy_lineno + 1
            fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "PV.Messages", False)
            fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lPVEventNum, True)
            ' The PV-event table is written only when there is at least one PV event and
            ' gl_bInsertControlevents is set.
            If lPVEventNum > 0 And gl_bInsertControlevents = True Then
                dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Meldungen)"
                dy_lineno = dy_lineno + 1
                fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, "", True)
                dy_lineno = dy_lineno + 1
                fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Name", False)
                fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, "Level", False)
                fkt_convertsetvalue(dy_format, dy_col + 2, dy_row + dy_userdefrow + dy_lineno, "Type", False)
                fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, "No(ON)", False)
                fkt_convertsetvalue(dy_format, dy_col + 4, dy_row + dy_userdefrow + dy_lineno, "Date(ON)", False)
                fkt_convertsetvalue(dy_format, dy_col + 5, dy_row + dy_userdefrow + dy_lineno, "Time(ON)", False)
                fkt_convertsetvalue(dy_format, dy_col + 6, dy_row + dy_userdefrow + dy_lineno, "No(OFF)", False)
                fkt_convertsetvalue(dy_format, dy_col + 7, dy_row + dy_userdefrow + dy_lineno, "Date(OFF)", False)
                fkt_convertsetvalue(dy_format, dy_col + 8, dy_row + dy_userdefrow + dy_lineno, "Time(OFF)", True)
                For i = 0 To lPVEventNum - 1
                    dy_lineno = dy_lineno + 1
                    ' Each PV event returns its ON and OFF data numbers, dates and times together,
                    ' so one row shows both the start and the end of the event.
                    yAdvData.cCXGetTPVEventInfo(lHandle, sSourceFile, i, lEventOnDataNo, sEventOnDate, sEventOnTime, lEventOffDataNo, sEventOffDate, sEventOffTime, sEventType, lEventLevel, lEventLoopNo, sEventKind)
                    ' The event kind fills the first column, under the "Name" heading.
                    fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, sEventKind, False)
                    fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lEventLevel, False)
                    fkt_convertsetvalue(dy_format, dy_col + 2, dy_row + dy_userdefrow + dy_lineno, sEventType, False)
                    fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, lEventOnDataNo, False)
                    fkt_convertsetvalue(dy_format, dy_col + 4, dy_row + dy_userdefrow + dy_lineno, sEventOnDate, False)
                    fkt_convertsetvalue(dy_format, dy_col + 5, dy_row + dy_userdefrow + dy_lineno, sEventOnTime, False)
                    fkt_convertsetvalue(dy_format, dy_col + 6, dy_row + dy_userdefrow + dy_lineno, lEventOffDataNo, False)
                    fkt_convertsetvalue(dy_format, dy_col + 7, dy_row + dy_userdefrow + dy_lineno, sEventOffDate, False)
                    fkt_convertsetvalue(dy_format, dy_col + 8, dy_row + dy_userdefrow + dy_lineno, sEventOffTime, True)
                Next i
                dy_lineno = dy_lineno + 1
                fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, " ", True)
            End If
            '--------------------------------------------------
            'show batch info
            '--------------------------------------------------
            If lBatchFlag > 0 Then
                dy_lineno = dy_lineno + 1
                fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Batchname", False)
                fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sBatchName, True)
                dy_lineno = dy_lineno + 1
                fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Batchno", False)
                fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lBatchNo, True)
                dy_lineno = dy_lineno + 1
                fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Batch Comment User", False)
                fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sBatchCommentUser, True)
                dy_lineno = dy_lineno + 1
                fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Batch Comment Time", False)
                fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sBatchCommentTime, True)
                dy_lineno = dy_lineno + 1
                fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Batch Comment 1", False)
                fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sBatchComment1, True)
                dy_lineno = dy_lineno + 1
                fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Batch Comment 2", False)
                fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sBatchComment2, True)
                dy_lineno = dy_lineno + 1
                fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Batch Comment 3", False)
                fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sBatchComment3, True)
                strTemp = Space(16)
                dy_lineno = dy_lineno + 1
                fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Application", False)
                fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sBatchApplication, True)
                dy_lineno = dy_lineno + 1
                fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Supervisor", False)
                fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sBatchSupervisor, True)
                dy_lineno = dy_lineno + 1
                fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Manager", False)
                fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sBatchManager, True)
            End If
            '--------------------------------------------------
            dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Messzeitpunkt aus dem Triggerpunkt bestimmen)"
            ' The date and time arrays get upper bound lValidDataCount, giving N + 1 slots for N
            ' data rows.
            ReDim dy_messdatetimearray(lValidDataCount)
            ReDim dy_messdatearray(lValidDataCount)
            ReDim dy_messtimearray(lValidDataCount)
            ReDim dy_messtimearrayeasy(lValidDataCount)
            ReDim dy_messtimearraymsec(lValidDataCount)
            ' The min, max and alarm-status arrays are two-dimensional: rows up to N + 1 and
            ' channel columns up to total + 2. The write loops read channel values at row i for
            ' data row i.
            ReDim dy_messdataarrayChannelmin(lValidDataCount + 1, lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 2)
            ReDim dy_messdataarrayChannelmax(lValidDataCount + 1, lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 2)
            ReDim dy_dateAlarmStatusarray(lValidDataCount + 1, lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount + 2)
            ' Slot 0 and slot 1 start from the global trigger date and time joined by a space.
            dy_messdatetimearray(0) = dy_TriggerDate & " " & dy_TriggerTime
            dy_messdatetimearray(1) = dy_messdatetimearray(0)
            ' Date and time are cut by position: the first ten characters as date and the last
            ' eight as time. The joined string must keep that fixed layout.
            dy_messdatearray(1) = Left(dy_messdatetimearray(1), 10)
            dy_messtimearray(1) = Right(dy_messdatetimearray(1), 8)
            ' A trigger point of 0 is raised to 1.
            If gl_triggerpoint = 0 Then gl_triggerpoint = 1
            ' dy_maxChannel becomes the largest numeric entry of gl_sArrayChannelcsv. Because the
            ' 600 fallback is tested inside the loop, a first entry that is 0 or not numeric sets
            ' 600 at once, and later entries count only when they are above 600. For entries "3",
            ' "12", "7" the result is 12.
            dy_maxChannel = 0
            For K = 0 To UBound(gl_sArrayChannelcsv)
                If Val(gl_sArrayChannelcsv(K)) > dy_maxChannel Then
                    dy_maxChannel = CInt(Val(gl_sArrayChannelcsv(K)))
                End If
                If dy_maxChannel = 0 Then dy_maxChannel = 600

            Next
            '-------------------------------------------------------------------------------------------------
            'routine for channellist
            '-------------------------------------------------------------------------------------------------
            If gl_bMesurementdata = False Then GoTo writefile

            sMessVariable = "Insert value"
            ' Both recognised file types write the same header rows in the same order: channel
            ' numbers, optional scale info, names, units, then the date/time/value heading and the
            ' data rows. They differ in column placement.
            Select Case UCase(Trim(sFileType))
                Case "EVENT FILE"
                    dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(KanalKopfDaten schreiben *.dae)"
                    ' dy_bool carries the end-of-row flag. It turns True at the channel whose
                    ' number equals dy_maxChannel, that cell is written with True, and the loop
                    ' exits there.
                    dy_bool = False
                    '----------------------------------------------------
                    '----------------------------------------------------
                    dy_lineno = dy_lineno + 1
                    ' The row label is written in the first column; the loop below then adds a
                    ' cell for each shown channel.
                    fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, dy_ArrayChNo(0), dy_bool)
                    For i = 0 To lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount
                        If Val(dy_ArrayChNo(i)) = dy_maxChannel Then
                            dy_bool = True
                        End If
                        ' Only the label slot is placed at colpos * 2. The event layout puts
                        ' channels at colpos + 1, one column per channel. If fkt_colpos returns 3
                        ' and dy_col is 1, that channel's cell goes to column 5.
                        If (i = 0) Then
                            fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(i))), i) * 2, dy_row + dy_userdefrow + dy_lineno, dy_ArrayChNo(i), dy_bool)
                        End If
                        ' fkt_showchannel filters the columns. Hidden channels still take part in
                        ' the dy_maxChannel test but get no cell.
                        If fkt_showchannel(CInt(Val(dy_ArrayChNo(i)))) = True Then
                            fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(i))), i) + 1, dy_row + dy_userdefrow + dy_lineno, dy_ArrayChNo(i), dy_bool)
                        End If
                        If dy_bool = True Then
                            Exit For
                        End If
                    Next i
                    ' If no channel matched dy_maxChannel, no cell closed the row, so an empty
                    ' closing call ends it.
                    If dy_bool = False Then
                        fkt_convertsetvalue(dy_format, 0, 0, "", True)
                    End If
                    '----------------------------------------------------
                    'show coloumn of scale info
                    '----------------------------------------------------
                    If gl_bScaleInfoInclusive = True Then
                        dy_bool = False
                        dy_lineno = dy_lineno + 1
                        fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, sColorCSV(0), dy_bool)
                        For i = 0 To lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount
                            If Val(dy_ArrayChNo(i)) = dy_maxChannel Then
                                dy_bool = True
                            End If
                            If (i = 0) Then
                                fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(i))), i) * 2, dy_row + dy_userdefrow + dy_lineno, sColorCSV(i), dy_bool)
                            End If
                            If fkt_showchannel(CInt(Val(dy_ArrayChNo(i)))) = True Then
                                fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(i))), i) + 1, dy_row + dy_userdefrow + dy_lineno, sColorCSV(i), dy_bool)
                            End If
                            If dy_bool = True Then
                                Exit For
                            End If
                        Next i
                        If dy_bool = False Then
                            fkt_convertsetvalue(dy_format, 0, 0, "", True)
                        End If
                        '----------------------------------------------------
                        dy_bool = False
                        dy_lineno = dy_lineno + 1
                        ' Slot 0 of the scale-type array was never given a label, so this row
                        ' starts with 0 instead of a caption.
                        fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, sScalelinScl(0), dy_bool)
                        For i = 0 To lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount
                            If Val(dy_ArrayChNo(i)) = dy_maxChannel Then
                                dy_bool = True
                            End If
                            If (i = 0) Then
                                fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(i))), i) * 2, dy_row + dy_userdefrow + dy_lineno, sScalelinScl(i), dy_bool)
                            End If
                            If fkt_showchannel(CInt(Val(dy_ArrayChNo(i)))) = True Then
                                fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(i))), i) + 1, dy_row + dy_userdefrow + dy_lineno, sScalelinScl(i), dy_bool)
                            End If
                            If dy_bool = True Then
                                Exit For
                            End If
                        Next i
                        If dy_bool = False Then
                            fkt_convertsetvalue(dy_format, 0, 0, "", True)
                        End If
                        '----------------------------------------------------
                        dy_bool = False
                        dy_lineno = dy_lineno + 1
                        ' Channel minimum row. Slot 0 of the min array likewise holds 0 in place
                        ' of a label.
                        fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, aScaleChannelMin(0), dy_bool)
                        For i = 0 To lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount
                            If Val(dy_ArrayChNo(i)) = dy_maxChannel Then
                                dy_bool = True
                            End If
                            If (i = 0) Then
                                fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(i))), i) * 2, dy_row + dy_userdefrow + dy_lineno, aScaleChannelMin(i), dy_bool)
                            End If
                            If fkt_showchannel(CInt(Val(dy_ArrayChNo(i)))) = True Then
                                fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(i))), i) + 1, dy_row + dy_userdefrow + dy_lineno, aScaleChannelMin(i), dy_bool)
                            End If
                            If dy_bool = True Then
                                Exit For
                            End If
                        Next i
                        If dy_bool = False Then
                            fkt_convertsetvalue(dy_format, 0, 0, "", True)
                        End If
                        '----------------------------------------------------
                        dy_bool = False
                        dy_lineno = dy_lineno + 1
                        fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, aScaleChannelMax(0), dy_bool)
                        For i = 0 To lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount
                            If Val(dy_ArrayChNo(i)) = dy_maxChannel Then
                                dy_bool = True
                            End If
                            If (i = 0) Then
                                fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(i))), i) * 2, dy_row + dy_userdefrow + dy_lineno, aScaleChannelMax(i), dy_bool)
                            End If
                            If fkt_showchannel(CInt(Val(dy_ArrayChNo(i)))) = True Then
                                fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(i))), i) + 1, dy_row + dy_userdefrow + dy_lineno, aScaleChannelMax(i), dy_bool)
                            End If
                            If dy_bool = True Then
                                Exit For
                            End If
                        Next i
                        If dy_bool = False Then
                            fkt_convertsetvalue(dy_format, 0, 0, "", True)
                        End If
                    End If
                    '----------------------------------------------------
                    'show single colomn of name
                    '----------------------------------------------------
                    dy_bool = False
                    dy_lineno = dy_lineno + 1
                    ' From here on the header rows have no separate slot-0 write; the label goes
                    ' only into the first column.
                    fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, sChannelCSV(0), dy_bool)
                    For i = 0 To lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount
                        If Val(dy_ArrayChNo(i)) = dy_maxChannel Then
                            dy_bool = True
                        End If
                        If fkt_showchannel(CInt(Val(dy_ArrayChNo(i)))) = True Then
                            fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(i))), i) + 1, dy_row + dy_userdefrow + dy_lineno, sChannelCSV(i), dy_bool)
                        End If
                        If dy_bool = True Then
                            Exit For
                        End If
                    Next i
                    If dy_bool = False Then
                        fkt_convertsetvalue(dy_format, 0, 0, "", True)
                    End If
                    '----------------------------------------------------
                    'show coloumn of Unit
                    '----------------------------------------------------
                    dy_bool = False
                    dy_lineno = dy_lineno + 1
                    ' Unit row, built with the same loop and stop rule as the name row, so unit
                    ' and name line up under each channel.
                    fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, sUnitCSV(0), dy_bool)
                    For i = 0 To lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount
                        If Val(dy_ArrayChNo(i)) = dy_maxChannel Then
                            dy_bool = True
                        End If
                        If fkt_showchannel(CInt(Val(dy_ArrayChNo(i)))) = True Then
                            fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(i))), i) + 1, dy_row + dy_userdefrow + dy_lineno, sUnitCSV(i), dy_bool)
                        End If
                        If dy_bool = True Then
                            Exit For
                        End If
                    Next i
                    If dy_bool = False Then
                        fkt_convertsetvalue(dy_format, 0, 0, "", True)
                    End If
                    '----------------------------------------------------
                    ' in read datapoint
                    ' watch for that the channel is shown
                    '----------------------------------------------------
                    dy_bool = False
                    ' Column heading for the data: "date" and "time" fill the first two columns
                    ' and every shown channel gets "value".
                    dy_lineno = dy_lineno + 1
                    fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "date", False)
                    fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, "time", False)
                    For i = 0 To lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount
                        If Val(dy_ArrayChNo(i)) = dy_maxChannel Then dy_bool = True
                        If fkt_showchannel(CInt(Val(dy_ArrayChNo(i)))) = True Then
                            fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(i))), i) + 1, dy_row + dy_userdefrow + dy_lineno, "value", dy_bool)
                        End If
                        If dy_bool = True Then
                            Exit For
                        End If
                    Next i
                    If dy_bool = False Then
                        fkt_convertsetvalue(dy_format, 0, 0, "", True)
                    End If
                    dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Messwerte lesen/schreiben *.dev)"
                    '-------------------------------------------------------------------------------------------------
                    'read datapoint
                    '-------------------------------------------------------------------------------------------------
                    dy_messtimearray(0) = yAdvData.cfkt_DateTimeToMsec(sStartTimeMsec, "")
                    dy_messtimearrayeasy(0) = sStartDate
                    dy_messtimearraymsec(0) = sSampleRate
                    ' The date, time and value arrays and the per-channel settings are passed in,
                    ' and this call fills the value arrays that the loop below reads. The last
                    ' argument is True here and False in the display-file read.
                    yAdvData.cCXGetMeasData(lHandle, sSourceFile, dy_ArrayChNo, lValidDataCount, sDecimalPointCSV, dy_messdatearray, dy_messtimearray, dy_messtimearrayeasy, dy_messtimearraymsec, dy_messdataarrayChannelmin, dy_messdataarrayChannelmax, sDataTypeCSV, dy_dateAlarmStatusarray, sScalelinScl, True)
                    '-------------------------------------------------------------------------------------------------
                    'end read datapoint

                    '-------------------------------------------------------------------------------------------------
                    'now save datapoint in new file
                    '-------------------------------------------------------------------------------------------------
                    For i = 1 To lValidDataCount
                        dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Messwerte)"
                        iChIndex = 0
                        dy_datamin = ""
                        dy_datamax = ""
                        dy_bool = False
                        ' With a time selection, the first eight characters of the row's time
                        ' string go to sub_CompStartStopTime, which sets bWriteData. Rows outside
                        ' the window are skipped, but the row index still advances.
                        If gl_btimeselection Then
                            sTemp = Left(dy_messtimearray(i - 1), 8)
                            sub_CompStartStopTime(sTemp, gl_sTimestart, gl_sTimestop, bWriteData)
                        Else
                            bWriteData = True
                        End If
                        If bWriteData Then
                            dy_lineno = dy_lineno + 1
                            ' Date and time are read at i - 1 while channel values are read at row
                            ' i. Changing one index without the other shifts dates against values
                            ' by one row.
                            fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, dy_messdatearray(i - 1), False)
                            '--------------------------------------------------------------
                            If dy_bSamplerateSec Then
                                fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, dy_messtimearrayeasy(i - 1), False)
                            Else
                                fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, dy_messtimearray(i - 1), False)
                            End If
                            '--------------------------------------------------------------
                            For iChIndex = 1 To lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount
                                If Val(dy_ArrayChNo(iChIndex)) = dy_maxChannel Then dy_bool = True
                                If fkt_showchannel(CInt(Val(dy_ArrayChNo(iChIndex)))) = True Then
                                    ' In the demo build, every row whose number ends in 0 or 5
                                    ' gets "DEMO" in place of values. Str(15) yields " 15", whose
                                    ' last character is "5", so rows 5, 10, 15 and so on are
                                    ' masked.
                                    If AppStatus.bDemoVersion = True And (Right(Str(i), 1) = "0" Or Right(Str(i), 1) = "5") Then
                                        'demo
                                        fkt_convertsetvalue(dy_format, dy_col + (fkt_colpos(CInt(Val(dy_ArrayChNo(iChIndex))), iChIndex) + 1), dy_row + dy_userdefrow + dy_lineno, "DEMO", dy_bool)
                                    Else
                                        'print data
                                        If (sScalelinScl(iChIndex) = 3) Then
                                            dy_vValue = yAdvData.cfkt_logvalue(dy_messdataarrayChannelmin(i, iChIndex), sScalelogMaxCSV(iChIndex), sScalelogMinCSV(iChIndex), aScaleChannelMin(iChIndex), aScaleChannelMax(iChIndex))
                                        Else
                                            dy_vValue = dy_messdataarrayChannelmin(i, iChIndex)
                                        End If
                                        ' Event files take only the min array, written in the
                                        ' single value column at colpos + 1.
                                        fkt_convertsetvalue(dy_format, dy_col + (fkt_colpos(CInt(Val(dy_ArrayChNo(iChIndex))), iChIndex) + 1), dy_row + dy_userdefrow + dy_lineno, dy_vValue, dy_bool)
                                    End If
                                End If
                                If dy_bool = True Then
                                    Exit For
                                End If
                            Next
                        End If
                        ' Ends a written row when the last channel was never reached while writing it.
                        If dy_bool = False And bWriteData Then
                            fkt_convertsetvalue(dy_format, 0, 0, "", True)
                        End If
                    Next i
                ' Display files give each channel two adjacent columns for the min and max of each
                ' interval. Every channel cell here is placed at colpos * 2 rather than colpos +
                ' 1.
                Case "DISPLAY FILE"
                    dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(KanalKopfDaten schreiben *.dad)"
                    dy_bool = False
                    dy_lineno = dy_lineno + 1
                    fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, dy_ArrayChNo(0), dy_bool)
                    '----------------------------------------------------
                    '----------------------------------------------------

                    For i = 0 To lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount
                        If Val(dy_ArrayChNo(i)) = dy_maxChannel Then
                            dy_bool = True
                        End If
                        If (i = 0) Then
                            ' Here the label slot and the shown channels both use colpos * 2, so
                            ' if fkt_colpos returns 3 and dy_col is 1, the number is written at
                            ' column 7 and column 8 is left for the max half.
                            fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(i))), i) * 2, dy_row + dy_userdefrow + dy_lineno, dy_ArrayChNo(i), dy_bool)
                        End If
                        If fkt_showchannel(CInt(Val(dy_ArrayChNo(i)))) = True Then
                            fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(i))), i) * 2, dy_row + dy_userdefrow + dy_lineno, dy_ArrayChNo(i), dy_bool)
                        End If
                        If dy_bool = True Then
                            Exit For
                        End If
                    Next i
                    If dy_bool = False Then
                        fkt_convertsetvalue(dy_format, 0, 0, "", True)
                    End If
                    '----------------------------------------------------
                    'show coloumn of scale info
                    '----------------------------------------------------
                    If gl_bScaleInfoInclusive = True Then
                        dy_bool = False
                        dy_lineno = dy_lineno + 1
                        ' Scale rows for display files follow the event version except that every
                        ' cell sits at colpos * 2, the min column of each pair.
                        fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, sColorCSV(0), dy_bool)
                        For i = 0 To lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount
                            If Val(dy_ArrayChNo(i)) = dy_maxChannel Then
                                dy_bool = True
                            End If
                            If (i = 0) Then
                                fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(i))), i) * 2, dy_row + dy_userdefrow + dy_lineno, sColorCSV(i), dy_bool)
                            End If
                            If fkt_showchannel(CInt(Val(dy_ArrayChNo(i)))) = True Then
                                fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(i))), i) * 2, dy_row + dy_userdefrow + dy_lineno, sColorCSV(i), dy_bool)
                            End If
                            If dy_bool = True Then
                                Exit For
                            End If
                        Next i
                        If dy_bool = False Then
                            fkt_convertsetvalue(dy_format, 0, 0, "", True)
                        End If
                        '----------------------------------------------------
                        dy_bool = False
                        dy_lineno = dy_lineno + 1
                        fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, sScalelinScl(0), dy_bool)
                        For i = 0 To lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount
                            If Val(dy_ArrayChNo(i)) = dy_maxChannel Then
                                dy_bool = True
                            End If
                            If (i = 0) Then
                                fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(i))), i) * 2, dy_row + dy_userdefrow + dy_lineno, sScalelinScl(i), dy_bool)
                            End If
                            If fkt_showchannel(CInt(Val(dy_ArrayChNo(i)))) = True Then
                                fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(i))), i) * 2, dy_row + dy_userdefrow + dy_lineno, sScalelinScl(i), dy_bool)
                            End If
                            If dy_bool = True Then
                                Exit For
                            End If
                        Next i
                        If dy_bool = False Then
                            fkt_convertsetvalue(dy_format, 0, 0, "", True)
                        End If
                        '----------------------------------------------------
                        dy_bool = False
                        dy_lineno = dy_lineno + 1
                        fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, aScaleChannelMin(0), dy_bool)
                        For i = 0 To lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount
                            If Val(dy_ArrayChNo(i)) = dy_maxChannel Then
                                dy_bool = True
                            End If
                            If (i = 0) Then
                                fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(i))), i) * 2, dy_row + dy_userdefrow + dy_lineno, aScaleChannelMin(i), dy_bool)
                            End If
                            If fkt_showchannel(CInt(Val(dy_ArrayChNo(i)))) = True Then
                                fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(i))), i) * 2, dy_row + dy_userdefrow + dy_lineno, aScaleChannelMin(i), dy_bool)
                            End If
                            If dy_bool = True Then
                                Exit For
                            End If
                        Next i
                        If dy_bool = False Then
                            fkt_convertsetvalue(dy_format, 0, 0, "", True)
                        End If
                        '----------------------------------------------------
                        dy_bool = False
                        dy_lineno = dy_lineno + 1
                        fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, aScaleChannelMax(0), dy_bool)
                        For i = 0 To lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount
                            If Val(dy_ArrayChNo(i)) = dy_maxChannel Then
                                dy_bool = True
                            End If
                            If (i = 0) Then
                                fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(i))), i) * 2, dy_row + dy_userdefrow + dy_lineno, aScaleChannelMax(i), dy_bool)
                            End If
                            If fkt_showchannel(CInt(Val(dy_ArrayChNo(i)))) = True Then
                                fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(i))), i) * 2, dy_row + dy_userdefrow + dy_lineno, aScaleChannelMax(i), dy_bool)
                            End If
                            If dy_bool = True Then
                                Exit For
                            End If
                        Next i
                        If dy_bool = False Then
                            fkt_convertsetvalue(dy_format, 0, 0, "", True)
                        End If
                    End If
                    '----------------------------------------------------
                    'show single colomn of name in channel
                    '----------------------------------------------------
                    dy_bool = False
                    dy_lineno = dy_lineno + 1
                    ' Name row: each channel's name goes in the min column of its pair, leaving
                    ' the max column blank in this row.
                    fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, sChannelCSV(0), dy_bool)
                    For i = 0 To lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount
                        If Val(dy_ArrayChNo(i)) = dy_maxChannel Then
                            dy_bool = True
                        End If
                        If fkt_showchannel(CInt(Val(dy_ArrayChNo(i)))) = True Then
                            fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(i))), i) * 2, dy_row + dy_userdefrow + dy_lineno, sChannelCSV(i), dy_bool)
                        End If
                        If dy_bool = True Then
                            Exit For
                        End If
                    Next i
                    If dy_bool = False Then
                        fkt_convertsetvalue(dy_format, 0, 0, "", True)
                    End If
                    '----------------------------------------------------
                    'show single colomn of unit in channel
                    '----------------------------------------------------
                    dy_bool = False
                    dy_lineno = dy_lineno + 1
                    fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, sUnitCSV(0), dy_bool)
                    For i = 0 To lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount
                        If Val(dy_ArrayChNo(i)) = dy_maxChannel Then
                            dy_bool = True
                        End If
                        If fkt_showchannel(CInt(Val(dy_ArrayChNo(i)))) = True Then
                            fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(i))), i) * 2, dy_row + dy_userdefrow + dy_lineno, sUnitCSV(i), dy_bool)
                        End If
                        If dy_bool = True Then
                            Exit For
                        End If
                    Next i
                    If dy_bool = False Then
                        fkt_convertsetvalue(dy_format, 0, 0, "", True)
                    End If
                    '----------------------------------------------------
                    ' in read datapoint
                    ' watch for that the channel is shown
                    '----------------------------------------------------
                    dy_bool = False
                    ' The heading row writes "min" at colpos * 2 and "max" at colpos * 2 + 1. Only
                    ' the max cell carries the closing flag, so the row cannot end between the two
                    ' halves.
                    dy_lineno = dy_lineno + 1
                    fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "date", False)
                    fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, "time", False)
                    For i = 0 To lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount
                        If Val(dy_ArrayChNo(i)) = dy_maxChannel Then dy_bool = True
                        If fkt_showchannel(CInt(Val(dy_ArrayChNo(i)))) = True Then
                            fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(i))), i) * 2, dy_row + dy_userdefrow + dy_lineno, "min", False)
                            fkt_convertsetvalue(dy_format, dy_col + (fkt_colpos(CInt(Val(dy_ArrayChNo(i))), i) * 2 + 1), dy_row + dy_userdefrow + dy_lineno, "max", dy_bool)
                        End If
                        If dy_bool = True Then
                            Exit For
                        End If

                    Next i
                    If dy_bool = False Then
                        fkt_convertsetvalue(dy_format, 0, 0, "", True)
                    End If
                    dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Messwerte lesen/schreiben *.dds)"
                    '-------------------------------------------------------------------------------------------------
                    'read datapoint
                    '-------------------------------------------------------------------------------------------------
                    yAdvData.cCXGetMeasData(lHandle, sSourceFile, dy_ArrayChNo, lValidDataCount, sDecimalPointCSV, dy_messdatearray, dy_messtimearray, dy_messtimearrayeasy, dy_messtimearraymsec, dy_messdataarrayChannelmin, dy_messdataarrayChannelmax, sDataTypeCSV, dy_dateAlarmStatusarray, sScalelinScl, False)
                    '-------------------------------------------------------------------------------------------------
                    'end read datapoint

                    '-------------------------------------------------------------------------------------------------
                    'now save datapoint in new file
                    '-------------------------------------------------------------------------------------------------
                    For i = 1 To lValidDataCount
                        iChIndex = 0
                        dy_datamin = ""
                        dy_datamax = ""
                        dy_bool = False
                        If gl_btimeselection Then
                            ' The same time-window test as the event layout: eight characters of
                            ' the previous-index time string decide whether this row is written.
                            sTemp = Left(dy_messtimearray(i - 1), 8)
                            sub_CompStartStopTime(sTemp, gl_sTimestart, gl_sTimestop, bWriteData)
                        Else
                            bWriteData = True
                        End If
                        If bWriteData Then
                            dy_lineno = dy_lineno + 1
                            fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, dy_messdatearray(i - 1), False)
                            '--------------------------------------------------------------
                            If dy_bSamplerateSec Then
                                fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, dy_messtimearrayeasy(i - 1), False)
                            Else
                                fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, dy_messtimearray(i - 1), False)
                            End If
                            '--------------------------------------------------------------
                            For iChIndex = 1 To lMathChannelCount + lMeasChannelCount + lExtChannelCount + lCtrlChannelCount
                                If Val(dy_ArrayChNo(iChIndex)) = dy_maxChannel Then dy_bool = True
                                If fkt_showchannel(CInt(Val(dy_ArrayChNo(iChIndex)))) = True Then
                                    ' Demo masking covers both halves of each pair on rows whose
                                    ' number ends in 0 or 5; only the max cell may close the row.
                                    If AppStatus.bDemoVersion = True And (Right(Str(i), 1) = "0" Or Right(Str(i), 1) = "5") Then
                                        'demo
                                        fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(iChIndex))), iChIndex) * 2, dy_row + dy_userdefrow + dy_lineno, "DEMO", False)
                                        fkt_convertsetvalue(dy_format, dy_col + (fkt_colpos(CInt(Val(dy_ArrayChNo(iChIndex))), iChIndex) * 2 + 1), dy_row + dy_userdefrow + dy_lineno, "DEMO", dy_bool)
                                    Else
                                        'print data
                                        If (sScalelinScl(iChIndex) = 3) Then
                                            ' The min half is converted with the same log rule as
                                            ' in the event layout, then written at colpos * 2
                                            ' without closing the row.
                                            dy_vValue = yAdvData.cfkt_logvalue(dy_messdataarrayChannelmin(i, iChIndex), sScalelogMaxCSV(iChIndex), sScalelogMinCSV(iChIndex), aScaleChannelMin(iChIndex), aScaleChannelMax(iChIndex))
                                        Else
                                            dy_vValue = dy_messdataarrayChannelmin(i, iChIndex)
                                        End If
                                        fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(iChIndex))), iChIndex) * 2, dy_row + dy_userdefrow + dy_lineno, dy_vValue, False)
                                        If (sScalelinScl(iChIndex) = 3) Then
                                            ' The max half comes from the max array, again
                                            ' converted when the scale type is 3, and is written
                                            ' at colpos * 2 + 1 with the closing flag.
                                            dy_vValue = yAdvData.cfkt_logvalue(dy_messdataarrayChannelmax(i, iChIndex), sScalelogMaxCSV(iChIndex), sScalelogMinCSV(iChIndex), aScaleChannelMin(iChIndex), aScaleChannelMax(iChIndex))
                                        Else
                                            dy_vValue = dy_messdataarrayChannelmax(i, iChIndex)
                                        End If
                                        fkt_convertsetvalue(dy_format, dy_col + (fkt_colpos(CInt(Val(dy_ArrayChNo(iChIndex))), iChIndex) * 2 + 1), dy_row + dy_userdefrow + dy_lineno, dy_vValue, dy_bool)
                                    End If
                                End If
                                If dy_bool = True Then
                                    Exit For
                                End If
                            Next
                            ' Unlike the event layout, this closing call sits inside the
                            ' bWriteData block, so it applies only to rows that were written.
                            If dy_bool = False Then
                                fkt_convertsetvalue(dy_format, 0, 0, "", True)
                            End If
                        End If
                    Next i
                Case 2
                    dy_lineno = dy_lineno + 1
                    fkt_convertsetvalue(dy_format, dy_col + i, dy_row + dy_userdefrow + dy_lineno, "TLOG-Files are not jet implemented", dy_bool)
                Case Else
            End Select
' Reached both at the end of the channel block and through the jump taken when measurement data is
' off, so everything below runs on both paths.
writefile:
            ' The read handle is released before the buffer is written, and only when the open
            ' call set it.
            If (lHandle <> 0) Then yAdvData.cDllCXcloseReadFile(lHandle)

            ' The whole buffered report is written to gl_sDyTargetFile in one step. For CSV that
            ' is the .tmp name set at the start.
            fkt_convertwritefile(gl_sDyTargetFile, gl_sbCSVFileData)

            Select Case dy_format
                Case 0 'csv
                Case 1 'xls
            End Select
            'Callcorrectfunction -> if printing is true than call printing file
            If gl_bPrinter1 Then
                Select Case dy_format
                    Case 0 'csv
                        ' The text file is printed on the first printer in Arial 10, portrait or
                        ' landscape according to the global orientation flag.
                        dy_bStatusOK = clsPrinter.PrintTextFile(sTargetFile + ".tmp", gl_bPrinterorientationLand, gl_sPrinter1, "Arial", 10)
                    Case 1 'xls
                End Select
                ' The second printer is checked only inside the first-printer block, so it prints
                ' only when printer 1 is enabled too.
                If gl_bPrinter2 Then
                    Select Case dy_format
                        Case 0 'csv
                            dy_bStatusOK = clsPrinter.PrintTextFile(sTargetFile + ".tmp", gl_bPrinterorientationLand, gl_sPrinter2, "Arial", 10)
                        Case 1 'xls
                    End Select
                End If
            End If
        End If
    End Function

End Module
