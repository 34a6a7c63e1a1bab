' Turns one recorder file into report rows: yAdvData DXP calls read the file, batch, signature,
' alarm, event, operating-log, channel and sample data, and fkt_convertsetvalue places each value
' by column and row before fkt_convertwritefile writes the result, which may then be printed.
' Control runs top to bottom through a single function. Header and metadata rows come first, then
' optional alarm, message, operating-log and batch tables, then channel header rows and sample
' rows whose layout depends on the file type. Rows are placed by the shared counter dy_lineno plus
' dy_row and dy_userdefrow, and most inputs and outputs live in module-level fields shared with
' the rest of mod_convert. cDXPGetInfo must run before any block that reads its fields, the
' channel info loop before cDXPGetMeasData, and the file write before printing and before the
' handle is closed.
Partial Module mod_convert

#Region "Fkt DY-->Convert to CSV/XLS/TLOG(ASCII-File)"

    ''' <summary>
    ''' Returns 0 when it runs to its end and 1 on a scheduled CRC stop or any caught exception; the
    ''' normal path never assigns the result, so the Short default of 0 is what comes back.
    ''' sSourceFile is handed to every yAdvData read call, sTargetFile is the base of the .tmp
    ''' output and the printed file, and bManuel decides whether a damaged file is still converted.
    ''' Nearly all working state lives in module-level dy_ and gl_ fields, so two calls running at
    ''' once would share it.
    ''' </summary>
    Public Function fkt_DXPconvertCSVXLS(ByRef sSourceFile As String, ByRef sTargetFile As String, Optional ByRef bManuel As Boolean = False) As Short
        Dim dy_autonummer As Integer
        Dim iLjj As Integer
        Dim sFileInfo As String
        Dim dy_ary() As String
        Dim dy_ArrayChannelUnit() As String
        Dim dy_ArrayChannelScaleMin() As String
        Dim dy_ArrayChannelScaleMax() As String
        Dim dy_ArrayZoneMin() As String
        Dim dy_ArrayZoneMax() As String
        Dim dy_ArrayChannelColor() As String
        Dim bDispPos() As Integer
        Dim byBit() As Byte
        Dim iChPos() As Integer
        Dim sInsertValue As String
        Dim dy_timechk As String

        'SET DEFAULT VALUES
        Call sub_ClearValues()
        ' Both resets run before the Try block, so an exception thrown by either one is not caught
        ' by this function's Catch and goes straight to the caller instead of becoming a return
        ' value of 1.
        yAdvData.cDXPClearValues()
        Try
            ' dy_strFkt names the call together with both file paths; each later stage copies it
            ' into dy_errorstrfkt with a stage text appended, so dy_errorstrfkt holds the last
            ' stage that was started when something fails.
            dy_strFkt = "fkt_DXPconvertCSVXLS(" & sSourceFile & " " & sTargetFile & ")"
            dy_errorstrfkt = dy_strFkt

            'Select file type
            dy_format = gl_iTargetformat
            ' Only format 0 prepares output here: it points gl_sDyTargetFile at sTargetFile plus
            ' .tmp and empties gl_sbCSVFileData, the buffer that fkt_convertwritefile writes at
            ' the end. Clearing it keeps text from an earlier call out of this file. Format 1 and
            ' all other values set neither field in this method.
            Select Case dy_format
                Case 0
                    gl_sDyTargetFile = sTargetFile & ".tmp"
                    gl_sbCSVFileData.Clear()
                Case 1

                Case Else

            End Select

            'start convert
            dy_errorstrfkt = dy_strFkt & " - Datei erstellen abgeschlossen/Daten werden jetzt convertiert..."
            'init FU
            dy_lineno = 0
            ' Every cell row below is computed as dy_row + dy_userdefrow + dy_lineno: dy_row is
            ' the configured start row, dy_userdefrow the space taken by user-defined lines, and
            ' dy_lineno the running counter each block advances before it writes. Dropping any of
            ' the three terms from a call would make that block overwrite another block's rows.
            dy_row = gl_iStartRow
            dy_col = gl_iStartCol
            'filename
            dy_pos = InStrRev(sSourceFile, "\")
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_lineno, "Filename")
            ' The value comes from gl_sTargetnamebinfile and gl_sSourceFileExt passed through
            ' clsFU.GetFileNameOnly, not from sSourceFile itself.
            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_lineno, clsFU.GetFileNameOnly(gl_sTargetnamebinfile & "." & gl_sSourceFileExt, True), True)

            ' dy_userdefrow ends as the number of the highest filled user-defined line, not as a
            ' count of filled lines. Example: with dy_row = 1 and only gl_sUserDef1 and
            ' gl_sUserDef3 set, those texts go to rows 2 and 4, dy_userdefrow becomes 3, and
            ' Software lands on 1 + 3 + 1 = 5, leaving row 3 empty. With none set, Software sits
            ' directly below Filename.
            dy_userdefrow = 0
            'User Defined 1
            If Len(gl_sUserDef1) > 0 Then
                ' The four user lines use fixed offsets 1 to 4 from dy_row instead of dy_lineno,
                ' which is still 0 at this point, and they pass no trailing True flag.
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + 1, gl_sUserDef1)
                dy_userdefrow = 1
            End If

            'User Defined 2
            If Len(gl_sUserDef2) > 0 Then
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + 2, gl_sUserDef2)
                dy_userdefrow = 2
            End If

            'User Defined 3
            If Len(gl_sUserDef3) > 0 Then
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + 3, gl_sUserDef3)
                dy_userdefrow = 3
            End If

            'User Defined 4
            If Len(gl_sUserDef4) > 0 Then
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + 4, gl_sUserDef4)
                dy_userdefrow = 4
            End If

            ' Each block advances dy_lineno before writing, the pattern all later blocks follow; a
            ' block that skipped the increment would write into the row of the block before it.
            dy_lineno = dy_lineno + 1
            'software
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Software")
            ' Each label/value pair passes True only with its last cell, and every header row
            ' below keeps this two-call pattern.
            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, gl_sExeName & " " & gl_sExeVersion, True)

            'Read File Info
            yAdvData.cDXPGetInfo(lHandle, sSourceFile, lCRCStatus, sFileType, sDeviceType, sSerialNo, sFileMessage, lMeasChannelCount, lMathChannelCount, lValidDataCount, sStartTime, sEndTime, sSampleRate, sTimeCorrect, sTriggerDateTime, sTriggerDate, sTriggerTime, lTriggerNo, lUserInfo, sStartUser, sStopUser, sStartedBy, sStoppedBy, sStartingCond, sDividingCond, lGroupNum, lChInGrpNum, sGroupName, lAlarmNum, lEventNum, lBlockNum, lAlarmON, lAlarmLevels, lOperatinglogNum)

            'Read Batch Info
            yAdvData.cDXPGetBatchInfo(lHandle, sSourceFile, lBatchFlag, sBatchName, lBatchNo, sBatchApplication, sBatchSupervisor, sBatchManager, sBatchComment1, sBatchComment2, sBatchComment3, sBatchCMMTusername1, sBatchCMMTTime1, sBatchCMMTusername2, sBatchCMMTTime2, sBatchCMMTusername3, sBatchCMMTTime3, lCommentNumbers)

            ' Scheduled runs stop on a CRC error and return 1. With bManuel = True, conversion
            ' goes on, and the damage is shown in the File Message row instead. The And evaluates
            ' both operands. An exception also returns 1; every other exit returns the default 0.
            If lCRCStatus > 0 And bManuel = False Then
                'Damaged and Scheduled
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "File damaged [CRC Error]", True)
                'exit file
                Select Case dy_format
                    Case 0

                    Case 1

                End Select
                ' This return happens before fkt_convertwritefile, so none of the rows built so
                ' far reach the target file in this call. That includes the damage note just
                ' above, which was written to the Software row's first column because dy_lineno
                ' had not moved yet.
                fkt_DXPconvertCSVXLS = 1
                Exit Function
            End If

            ' From here on, every header value comes from the fields that were passed to
            ' cDXPGetInfo and cDXPGetBatchInfo above. Those two calls must therefore stay ahead of
            ' this block.
            dy_lineno = dy_lineno + 1
            'recorder type
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Recorder")
            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sDeviceType, True)

            dy_lineno = dy_lineno + 1
            'serialno
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Serial No.")
            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sSerialNo, True)

            dy_lineno = dy_lineno + 1
            'file message
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "File Message")
            ' Only manual runs can still have a positive lCRCStatus here, because scheduled runs
            ' have already returned. The marker is appended to the recorder's own message rather
            ' than replacing it, so a message "OK" becomes "OK <File damaged [CRC Error]>".
            If lCRCStatus > 0 Then sFileMessage = sFileMessage & " <File damaged [CRC Error]>"
            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sFileMessage, True)

            Select Case sFileType
                Case Else
                    ' The Select has only a Case Else, so every file type is shown exactly as it
                    ' was read, and sFileInfo is simply a copy of sFileType.
                    sFileInfo = sFileType
            End Select
            dy_lineno = dy_lineno + 1
            'file type
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "File")
            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sFileInfo, True)
            dy_lineno = dy_lineno + 1
            'file start date
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Start Time")
            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sStartTime, True)
            dy_lineno = dy_lineno + 1
            'file enddate
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "End Time")
            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sEndTime, True)
            dy_lineno = dy_lineno + 1
            'file time correction
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Time Change")
            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sTimeCorrect, True)
            dy_lineno = dy_lineno + 1
            'file started by
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Started by")
            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sStartedBy, True)
            dy_lineno = dy_lineno + 1
            'file stopped by
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Stopped by")
            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sStoppedBy, True)
            dy_lineno = dy_lineno + 1
            'file starting cond.
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Starting Cond.")
            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sStartingCond, True)
            dy_lineno = dy_lineno + 1
            'file dividing cond.
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Dividing Cond.")
            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sDividingCond, True)

            ' The measured and math channel counts shown here also bound the channel loops and the
            ' array contents further down. lExtChannelCount enters only the array sizes and is
            ' never shown.
            dy_lineno = dy_lineno + 1
            'Number of channels
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Number of Mess-Channels")
            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lMeasChannelCount, True)

            dy_lineno = dy_lineno + 1
            'number of math channels
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Number of Math-Channels")
            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lMathChannelCount, True)

            dy_lineno = dy_lineno + 1
            'number of datasets
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Number of Data")
            ' lValidDataCount is also the number of samples the data loops iterate over, before
            ' time selection filters any of them out.
            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lValidDataCount, True)

            dy_lineno = dy_lineno + 1
            'sample rate
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Sample Rate")
            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sSampleRate, True)

            'check sample rate (>1sec)
            If fkt_NachKommaWertvorhanden(sSampleRate) = False Then
                dy_bSamplerateSec = True
            End If

            dy_lineno = dy_lineno + 1
            'trigger timestamp
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Trigger Time")
            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sTriggerDateTime, True)
            dy_lineno = dy_lineno + 1
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Trigger Point")
            ' lTriggerNo shown here is the same number later used as the serial number of the
            ' synthetic trigger row appended after the message table.
            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lTriggerNo, True)
            dy_lineno = dy_lineno + 1
            'group name
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Group Name")
            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sGroupName, True)

            If gl_bInsertSignature = True Then
                ' Exactly three signature slots, indexes 0 to 2, are read whenever
                ' gl_bInsertSignature is set, whatever the file holds. Each slot becomes one row
                ' whose value joins date and time, user, status, comment and hardware with " / ".
                For dy_autonummer = 0 To 2
                    'read signature info
                    yAdvData.cDXPGetSignData(lHandle, sSourceFile, dy_autonummer, sSignUser1, sSignSts1, sSignComment1, sSignDate1, sSignTime1, sSignHardw1)
                    'set signature info
                    dy_signature = sSignDate1 & " " & sSignTime1 & " / " & sSignUser1 & " / " & sSignSts1 & " / " & sSignComment1 & " / " & sSignHardw1
                    dy_lineno = dy_lineno + 1
                    ' Str gives non-negative numbers a leading space, so Trim is needed. Index 0
                    ' becomes Str(1) = " 1", trimmed to "1", which gives the label "Signature 1".
                    Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Signature " & Trim(Str(dy_autonummer + 1)))
                    Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, dy_signature, True)
                Next
            End If

            dy_lineno = dy_lineno + 1
            'Number of alarms
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Alarms")
            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lAlarmNum, True)
            ' And does not short-circuit, so both sides are always evaluated. With lAlarmNum = 0,
            ' or with gl_bInsertAlarm off, the count row above is still written but no table
            ' follows.
            If lAlarmNum > 0 And gl_bInsertAlarm = True Then
                dy_errorstrfkt = dy_strFkt & " - Daten werden jetzt convertiert...(Alarme)"
                dy_lineno = dy_lineno + 1
                ' A single space at dy_col + 3 makes a spacer row before the table. The header row
                ' that follows fixes fourteen columns, dy_col to dy_col + 13, and every alarm row
                ' below fills them in the same order.
                Call fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, " ", True)
                dy_lineno = dy_lineno + 1
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Channel")
                Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, "Level")
                Call fkt_convertsetvalue(dy_format, dy_col + 2, dy_row + dy_userdefrow + dy_lineno, "Type")
                Call fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, "Date occurence")
                Call fkt_convertsetvalue(dy_format, dy_col + 4, dy_row + dy_userdefrow + dy_lineno, "Time occurence")
                Call fkt_convertsetvalue(dy_format, dy_col + 5, dy_row + dy_userdefrow + dy_lineno, "Serial no. occurence")
                Call fkt_convertsetvalue(dy_format, dy_col + 6, dy_row + dy_userdefrow + dy_lineno, "Date release")
                Call fkt_convertsetvalue(dy_format, dy_col + 7, dy_row + dy_userdefrow + dy_lineno, "Time release")
                Call fkt_convertsetvalue(dy_format, dy_col + 8, dy_row + dy_userdefrow + dy_lineno, "Serial no. release")
                Call fkt_convertsetvalue(dy_format, dy_col + 9, dy_row + dy_userdefrow + dy_lineno, "Serial no. ackn.")
                Call fkt_convertsetvalue(dy_format, dy_col + 10, dy_row + dy_userdefrow + dy_lineno, "Date ackn.")
                Call fkt_convertsetvalue(dy_format, dy_col + 11, dy_row + dy_userdefrow + dy_lineno, "Time ackn.")
                Call fkt_convertsetvalue(dy_format, dy_col + 12, dy_row + dy_userdefrow + dy_lineno, "User ackn.")
                Call fkt_convertsetvalue(dy_format, dy_col + 13, dy_row + dy_userdefrow + dy_lineno, "User flag ackn.", True)

                dy_readpos = 320 + (gl_noofchannels * 64)
                ' Alarms are read one at a time with zero-based indexes 0 to lAlarmNum - 1. Each
                ' call refills the same shared lAlarm and sAlarm fields, so each row must be
                ' written before the next read overwrites them.
                For dy_autonummer = 0 To lAlarmNum - 1
                    yAdvData.cDXPGetAlarmInfo(lHandle, sSourceFile, dy_autonummer, lAlarmChannelNo, lAlarmStartNo, sAlarmStartDate, sAlarmStartTime, lAlarmEndNo, sAlarmEndDate, sAlarmEndTime, sAlarmType, sAlarmTypeShort, lAlarmLevel, lAlarmAckNo, sAlarmAckDate, sAlarmAckTime, lAlarmAckUserFlag, sAlarmAckUser)
                    dy_lineno = dy_lineno + 1
                    Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, lAlarmChannelNo)
                    Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lAlarmLevel)
                    Call fkt_convertsetvalue(dy_format, dy_col + 2, dy_row + dy_userdefrow + dy_lineno, sAlarmType)
                    Call fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, sAlarmStartDate)
                    Call fkt_convertsetvalue(dy_format, dy_col + 4, dy_row + dy_userdefrow + dy_lineno, sAlarmStartTime)
                    ' The occurrence serial number is left out only for the first alarm, index 0;
                    ' every later alarm fills dy_col + 5. Example: with three alarms, the rows for
                    ' indexes 1 and 2 carry lAlarmStartNo, and the row for index 0 leaves that
                    ' cell unwritten.
                    If (dy_autonummer > 0) Then
                        Call fkt_convertsetvalue(dy_format, dy_col + 5, dy_row + dy_userdefrow + dy_lineno, lAlarmStartNo)
                    End If
                    Call fkt_convertsetvalue(dy_format, dy_col + 6, dy_row + dy_userdefrow + dy_lineno, sAlarmEndDate)
                    Call fkt_convertsetvalue(dy_format, dy_col + 7, dy_row + dy_userdefrow + dy_lineno, sAlarmEndTime)
                    ' The release serial number is written only when the alarm has a release time.
                    ' For an alarm with an empty sAlarmEndTime, dy_col + 8 stays unwritten, while
                    ' its empty release date and time cells are still written.
                    If Len(sAlarmEndTime) > 0 Then
                        Call fkt_convertsetvalue(dy_format, dy_col + 8, dy_row + dy_userdefrow + dy_lineno, lAlarmEndNo)
                    End If
                    Call fkt_convertsetvalue(dy_format, dy_col + 9, dy_row + dy_userdefrow + dy_lineno, lAlarmAckNo)
                    Call fkt_convertsetvalue(dy_format, dy_col + 10, dy_row + dy_userdefrow + dy_lineno, sAlarmAckDate)
                    Call fkt_convertsetvalue(dy_format, dy_col + 11, dy_row + dy_userdefrow + dy_lineno, sAlarmAckTime)
                    Call fkt_convertsetvalue(dy_format, dy_col + 12, dy_row + dy_userdefrow + dy_lineno, sAlarmAckUser)
                    Call fkt_convertsetvalue(dy_format, dy_col + 13, dy_row + dy_userdefrow + dy_lineno, lAlarmAckUserFlag, True)
                Next
                ' A closing row holding a single space separates the alarm table from the Messages
                ' line.
                dy_lineno = dy_lineno + 1
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, " ", True)
            End If

            dy_lineno = dy_lineno + 1
            'Number of events/messages
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Messages")
            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lEventNum, True)
            ' Messages need at least one event and the gl_bInsertEvents switch. The same switch
            ' also gates the operating log further down.
            If lEventNum > 0 And gl_bInsertEvents = True Then
                dy_errorstrfkt = dy_strFkt & " - Daten werden jetzt convertiert...(Meldungen)"
                dy_lineno = dy_lineno + 1
                ' An empty spacer row comes first, then the seven-column header from dy_col to
                ' dy_col + 6, whose order each event row below follows.
                Call fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, "", True)
                dy_lineno = dy_lineno + 1
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Serial no.")
                Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, "Date")
                Call fkt_convertsetvalue(dy_format, dy_col + 2, dy_row + dy_userdefrow + dy_lineno, "Time")
                Call fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, "Message No")
                Call fkt_convertsetvalue(dy_format, dy_col + 4, dy_row + dy_userdefrow + dy_lineno, "Message")
                Call fkt_convertsetvalue(dy_format, dy_col + 5, dy_row + dy_userdefrow + dy_lineno, "User")
                Call fkt_convertsetvalue(dy_format, dy_col + 6, dy_row + dy_userdefrow + dy_lineno, "Type", True)

                dy_readpos = 320 + (gl_noofchannels * 64) + (dy_alarmcounter * 28)
                ' Here dy_lineno is advanced before the read, unlike in the alarm loop, but the
                ' result is the same: one row per event for indexes 0 to lEventNum - 1, each read
                ' into the shared lEvent and sEvent fields.
                For dy_autonummer = 0 To lEventNum - 1
                    dy_lineno = dy_lineno + 1
                    yAdvData.cDXPGetEventInfo(lHandle, sSourceFile, dy_autonummer, lEventScanNo, sEventDate, sEventTime, sEventDataType, lEventMessageNo, lEventUserInfo, sEventStr, sEventUser)
                    Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, lEventScanNo)
                    Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sEventDate)
                    Call fkt_convertsetvalue(dy_format, dy_col + 2, dy_row + dy_userdefrow + dy_lineno, sEventTime)
                    Call fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, lEventMessageNo)
                    Call fkt_convertsetvalue(dy_format, dy_col + 4, dy_row + dy_userdefrow + dy_lineno, sEventStr)
                    Call fkt_convertsetvalue(dy_format, dy_col + 5, dy_row + dy_userdefrow + dy_lineno, sEventUser)
                    Call fkt_convertsetvalue(dy_format, dy_col + 6, dy_row + dy_userdefrow + dy_lineno, sEventDataType, True)
                Next
                dy_lineno = dy_lineno + 1
                ' After the real events, a synthetic trigger row is appended. Its serial number is
                ' lTriggerNo, its date and time come from sTriggerDate and sTriggerTime, the
                ' message number is 0, the text is "Trigger", the user is empty and the type is
                ' "None". It appears only when the table itself is written, that is, with at least
                ' one event.
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, lTriggerNo)
                Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sTriggerDate)
                Call fkt_convertsetvalue(dy_format, dy_col + 2, dy_row + dy_userdefrow + dy_lineno, sTriggerTime)
                Call fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, 0)
                Call fkt_convertsetvalue(dy_format, dy_col + 4, dy_row + dy_userdefrow + dy_lineno, "Trigger")
                Call fkt_convertsetvalue(dy_format, dy_col + 5, dy_row + dy_userdefrow + dy_lineno, "")
                Call fkt_convertsetvalue(dy_format, dy_col + 6, dy_row + dy_userdefrow + dy_lineno, "None", True)
                dy_lineno = dy_lineno + 1
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, " ", True)
            End If

            dy_lineno = dy_lineno + 1
            'Number of operating log entries
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Operating Log Count")
            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lOperatinglogNum, True)
            ' The operating log reuses gl_bInsertEvents as its switch; this method has no separate
            ' flag for it.
            If lOperatinglogNum > 0 And gl_bInsertEvents = True Then
                dy_errorstrfkt = dy_strFkt & " - Daten werden jetzt convertiert...(insertoperationlogs)"
                ' VB array bounds are upper indexes, so each array holds lOperatinglogNum + 1
                ' elements. The loop below reads indexes 0 to lOperatinglogNum - 1 and leaves the
                ' last element untouched. Because the arrays are declared inside this If block,
                ' they exist only while this file is being converted.
                Dim sOLogUsername(lOperatinglogNum) As String
                Dim sOLogTitle(lOperatinglogNum) As String
                Dim lOLogType(lOperatinglogNum) As Integer
                Dim lOLogSerialOccurence(lOperatinglogNum) As Integer
                Dim lOLogSerialDevice(lOperatinglogNum) As Integer
                Dim lOLogDataEvent(lOperatinglogNum) As Integer
                Dim sOLogTypeBef(lOperatinglogNum) As String
                Dim sOLogTypeAft(lOperatinglogNum) As String
                Dim sOLogTypeShortBef(lOperatinglogNum) As String
                Dim sOLogTypeShortAft(lOperatinglogNum) As String
                dy_lineno = dy_lineno + 1
                Call fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, "", True)
                dy_lineno = dy_lineno + 1
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "ope log no.")
                Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, "opelognoserial")
                Call fkt_convertsetvalue(dy_format, dy_col + 2, dy_row + dy_userdefrow + dy_lineno, "opeconfigserial")
                Call fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, "opedatano No")
                Call fkt_convertsetvalue(dy_format, dy_col + 4, dy_row + dy_userdefrow + dy_lineno, "Date")
                Call fkt_convertsetvalue(dy_format, dy_col + 5, dy_row + dy_userdefrow + dy_lineno, "Time")
                Call fkt_convertsetvalue(dy_format, dy_col + 6, dy_row + dy_userdefrow + dy_lineno, "opeinputtype")
                Call fkt_convertsetvalue(dy_format, dy_col + 7, dy_row + dy_userdefrow + dy_lineno, "opeaction")
                Call fkt_convertsetvalue(dy_format, dy_col + 8, dy_row + dy_userdefrow + dy_lineno, "opeactionshort")
                Call fkt_convertsetvalue(dy_format, dy_col + 9, dy_row + dy_userdefrow + dy_lineno, "opeusername", True)
                ' Unlike alarms and events, the whole log comes back in one call into ten parallel
                ' arrays. Element i of each array describes the same entry, so the loop below only
                ' needs to index them.
                yAdvData.cDXPGetOperatingLogInf(lHandle, sSourceFile, lOperatinglogNum, sOLogUsername, sOLogTitle, lOLogType, lOLogSerialOccurence, lOLogSerialDevice, lOLogDataEvent, sOLogTypeBef, sOLogTypeAft, sOLogTypeShortBef, sOLogTypeShortAft)
                For dy_autonummer = 0 To lOperatinglogNum - 1
                    '' NUR FÜR DEMO VERSIONEN GÜLTIG
                    If AppStatus.bDemoVersion = True And (Right(Str(dy_autonummer), 1) = "0" OrElse Right(Str(dy_autonummer), 1) = "3" OrElse Right(Str(dy_autonummer), 1) = "6" OrElse Right(Str(dy_autonummer), 1) = "8") Then
                        ' Right(Str(n), 1) is the last decimal digit of n. In the demo build,
                        ' entries whose index ends in 0, 3, 6 or 8 keep their first six cells but
                        ' show DEMO in the last four. Example: index 13 gives " 13", last digit
                        ' "3", so that row is masked; index 14 is written in full.
                        dy_lineno = dy_lineno + 1
                        Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, lOLogType(dy_autonummer))
                        Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lOLogSerialOccurence(dy_autonummer))
                        Call fkt_convertsetvalue(dy_format, dy_col + 2, dy_row + dy_userdefrow + dy_lineno, lOLogSerialDevice(dy_autonummer))
                        Call fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, lOLogDataEvent(dy_autonummer))
                        Call fkt_convertsetvalue(dy_format, dy_col + 4, dy_row + dy_userdefrow + dy_lineno, sOLogUsername(dy_autonummer))
                        Call fkt_convertsetvalue(dy_format, dy_col + 5, dy_row + dy_userdefrow + dy_lineno, sOLogTitle(dy_autonummer))
                        Call fkt_convertsetvalue(dy_format, dy_col + 6, dy_row + dy_userdefrow + dy_lineno, "DEMO")
                        Call fkt_convertsetvalue(dy_format, dy_col + 7, dy_row + dy_userdefrow + dy_lineno, "DEMO")
                        Call fkt_convertsetvalue(dy_format, dy_col + 8, dy_row + dy_userdefrow + dy_lineno, "DEMO")
                        Call fkt_convertsetvalue(dy_format, dy_col + 9, dy_row + dy_userdefrow + dy_lineno, "DEMO", True)
                    Else
                        dy_lineno = dy_lineno + 1
                        Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, lOLogType(dy_autonummer))
                        Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lOLogSerialOccurence(dy_autonummer))
                        Call fkt_convertsetvalue(dy_format, dy_col + 2, dy_row + dy_userdefrow + dy_lineno, lOLogSerialDevice(dy_autonummer))
                        Call fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, lOLogDataEvent(dy_autonummer))
                        Call fkt_convertsetvalue(dy_format, dy_col + 4, dy_row + dy_userdefrow + dy_lineno, sOLogUsername(dy_autonummer))
                        Call fkt_convertsetvalue(dy_format, dy_col + 5, dy_row + dy_userdefrow + dy_lineno, sOLogTitle(dy_autonummer))
                        Call fkt_convertsetvalue(dy_format, dy_col + 6, dy_row + dy_userdefrow + dy_lineno, sOLogTypeBef(dy_autonummer))
                        Call fkt_convertsetvalue(dy_format, dy_col + 7, dy_row + dy_userdefrow + dy_lineno, sOLogTypeAft(dy_autonummer))
                        Call fkt_convertsetvalue(dy_format, dy_col + 8, dy_row + dy_userdefrow + dy_lineno, sOLogTypeShortBef(dy_autonummer))
                        Call fkt_convertsetvalue(dy_format, dy_col + 9, dy_row + dy_userdefrow + dy_lineno, sOLogTypeShortAft(dy_autonummer), True)
                    End If
                Next
                dy_lineno = dy_lineno + 1
                Call fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, "", True)
            End If

            ' Batch rows appear only when lBatchFlag, filled by cDXPGetBatchInfo, is positive.
            ' They carry the batch name and number, three groups of comment user, time and text,
            ' and three header lines taken from sBatchApplication, sBatchSupervisor and
            ' sBatchManager.
            If lBatchFlag > 0 Then
                dy_errorstrfkt = dy_strFkt & " - Daten werden jetzt convertiert...(Batchdaten)"
                dy_lineno = dy_lineno + 1
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Batchname")
                Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sBatchName, True)
                dy_lineno = dy_lineno + 1
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Batchno")
                Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lBatchNo, True)
                dy_lineno = dy_lineno + 1
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Batch Comment User 1")
                Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sBatchCMMTusername1, True)
                dy_lineno = dy_lineno + 1
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Batch Comment Time 1")
                Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sBatchCMMTTime1, True)
                dy_lineno = dy_lineno + 1
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Batch Comment 1")
                Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sBatchComment1, True)
                dy_lineno = dy_lineno + 1
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Batch Comment User 2")
                Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sBatchCMMTusername2, True)
                dy_lineno = dy_lineno + 1
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Batch Comment Time 2")
                Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sBatchCMMTTime2, True)
                dy_lineno = dy_lineno + 1
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Batch Comment 2")
                Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sBatchComment2, True)
                dy_lineno = dy_lineno + 1
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Batch Comment User 3")
                Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sBatchCMMTusername3, True)
                dy_lineno = dy_lineno + 1
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Batch Comment Time 3")
                Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sBatchCMMTTime3, True)
                dy_lineno = dy_lineno + 1
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Batch Comment 3")
                Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sBatchComment3, True)
                strTemp = Space(16)
                dy_lineno = dy_lineno + 1
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Header 1")
                Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sBatchApplication, True)
                dy_lineno = dy_lineno + 1
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Header 2")
                Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sBatchSupervisor, True)
                dy_lineno = dy_lineno + 1
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Header 3")
                Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sBatchManager, True)

            End If

            ' All per-channel arrays share one upper bound, N + 1, where N = lMathChannelCount +
            ' lMeasChannelCount + lExtChannelCount. Index 0 holds the row caption, slots 1 to math
            ' + meas hold channels, and the rest stays empty. Example: 4 measured, 2 math and no
            ' extension channels give bound 7, so eight slots: the caption, six channels and one
            ' spare.
            ReDim dy_ArrayChNo(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
            ReDim dy_ary(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
            ReDim dy_ArrayChannelUnit(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
            ReDim dy_ArrayChannelScaleMin(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
            ReDim dy_ArrayChannelScaleMax(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
            ReDim dy_ArrayZoneMin(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
            ReDim dy_ArrayZoneMax(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
            ReDim dy_ArrayChannelColor(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)

            'Start Point for Channel Data
            ReDim dy_ArrayLinearScaleFlag(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
            ReDim bDispPos(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
            ReDim byBit(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
            ReDim iChPos(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
            dy_datapos = 0
            dy_readpos = gl_startposchanneldata

            ' Slot 0 of each array is the caption printed in the first column of its header row.
            ' The header loops start at index 0, so the caption also passes through the same
            ' column logic as the channels.
            dy_ArrayChNo(0) = "Channel No"
            dy_ary(0) = "Name"
            dy_ArrayChannelUnit(0) = "Unit"
            dy_ArrayChannelScaleMin(0) = "Scale min"
            dy_ArrayChannelScaleMax(0) = "Scale max"
            dy_ArrayZoneMin(0) = "Zone min"
            dy_ArrayZoneMax(0) = "Zone max"
            dy_ArrayChannelColor(0) = "Color"

            ' Channels are read with zero-based indexes (dy_autonummer - 1) and stored one slot
            ' higher, so slot k describes the k-th channel the library returns. Only measured and
            ' math channels are read. bDispPos keeps each channel's decimal places, which are
            ' later passed to cDXPGetMeasData.
            For dy_autonummer = 1 To lMathChannelCount + lMeasChannelCount
                dy_errorstrfkt = dy_strFkt & " - Daten werden jetzt convertiert...(Kanalheader definieren)"
                yAdvData.cDXPGetChDataInfo(lHandle, sSourceFile, dy_autonummer - 1, iChannelNo, sChannelName, sChannelTag, sChannelUnit, lChannelType, lChannelDecPoint, lChannelColor, dChannelMinVal, dChannelMaxVal, lChannelyAxis, lChannellinScl, lChannellogMin, lChannellogMax)

                'decimal point per channel
                bDispPos(dy_autonummer) = lChannelDecPoint
                'color
                dy_ArrayChannelColor(dy_autonummer) = lChannelColor
                'linear scale/straight line/LogTyp.0=straight line/1=angular line
                dy_ArrayLinearScaleFlag(dy_autonummer) = lChannellinScl
                'scale min/max
                dy_ArrayChannelScaleMin(dy_autonummer) = dChannelMinVal
                dy_ArrayChannelScaleMax(dy_autonummer) = dChannelMaxVal
                'get only numeric values with 3 digits
                dy_ArrayChNo(dy_autonummer) = iChannelNo.ToString("##0")
                dy_ArrayChannelUnit(dy_autonummer) = sChannelUnit
                ' When a channel has a tag, the tag replaces the channel name as the caption in
                ' the Name row.
                dy_ary(dy_autonummer) = IIf(Len(sChannelTag) > 0, sChannelTag, sChannelName)
                ' Debug.Print writes only to the debug output in debug builds and does not affect
                ' the report.
                Debug.Print(dy_ary(dy_autonummer))
            Next

            dy_errorstrfkt = dy_strFkt & " - Daten werden jetzt convertiert...(Messzeitpunkt aus dem Triggerpunkt bestimmen)"
            ' The time arrays get lValidDataCount as their upper bound and are read at
            ' dy_autonummer - 1 by the data loops. The two value tables are two-dimensional,
            ' sample by channel, with one extra row and two extra columns. They are read with the
            ' sample number itself (1 to lValidDataCount) and channel slots 1 to math + meas.
            ReDim dy_messdatetimearray(lValidDataCount)
            ReDim dy_messdatearray(lValidDataCount)
            ReDim dy_messtimearray(lValidDataCount)
            ReDim dy_messtimearrayeasy(lValidDataCount)
            ReDim dy_messtimearraymsec(lValidDataCount)
            ReDim dy_messdataarrayChannelmin(lValidDataCount + 1, lMathChannelCount + lMeasChannelCount + 2)
            ReDim dy_messdataarrayChannelmax(lValidDataCount + 1, lMathChannelCount + lMeasChannelCount + 2)

            ' The first entries are seeded from dy_TriggerDate and dy_TriggerTime. The date is the
            ' first 10 characters of the joined text and the time the last 8, so a value shaped
            ' like yyyy/mm/dd hh:mm:ss splits cleanly. cDXPGetMeasData later receives these same
            ' arrays.
            dy_messdatetimearray(0) = dy_TriggerDate & " " & dy_TriggerTime
            dy_messdatetimearray(1) = dy_messdatetimearray(0)
            dy_messdatearray(1) = Left(dy_messdatetimearray(1), 10)
            dy_messtimearray(1) = Right(dy_messdatetimearray(1), 8)

            ' A trigger point of 0 is treated as 1; any other value is kept as it is.
            If gl_triggerpoint = 0 Then gl_triggerpoint = 1
            'hole kanalnummer ermittlung
            dy_maxChannel = 0
            For K = 0 To UBound(gl_sArrayChannelcsv)
                If Val(gl_sArrayChannelcsv(K)) > dy_maxChannel Then dy_maxChannel = Val(gl_sArrayChannelcsv(K))
                If dy_maxChannel = 0 Then
                    'doofer workaround, maximal 600 werte werden kanäle geladen und auf der temperatur ausgewertet
                    'andere schriebweisen zB Value (In * 1)+123 oder *2(TAG1+TAG2)/2
                    'ist hier nicht vorgesehen!!
                    dy_maxChannel = 600
                End If
            Next

            sInsertValue = Translate("insertvalue", "")

            ' The file type is trimmed and upper-cased before matching. EVENT FILE writes one
            ' value column per channel, and DISPLAY FILE writes two, min and max. A type that
            ' matches no Case writes no channel table, but the header block above still reaches
            ' the output file.
            Select Case UCase(Trim(sFileType)) '' Meldung oder Daten auswerten
                Case "EVENT FILE"
                    dy_errorstrfkt = dy_strFkt & " - Daten werden jetzt convertiert...(KanalKopfDaten schreiben *.dev)"
                    ' dy_bool ends each channel row. It turns True at the channel whose number
                    ' equals dy_maxChannel, that cell is written with True, and the loop exits. If
                    ' no channel matches, the call after the loop, with column 0, row 0 and an
                    ' empty value, passes the True instead. Example: with channels 1 to 10 and
                    ' dy_maxChannel = 5, channels 1 to 5 are written and the row ends at channel
                    ' 5.
                    dy_bool = False
                    dy_lineno = dy_lineno + 1
                    Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, dy_ArrayChNo(0), dy_bool)
                    'schreibausgabe der channel nummern in first row
                    For dy_autonummer = 0 To lMathChannelCount + lMeasChannelCount
                        If Val(dy_ArrayChNo(dy_autonummer)) = dy_maxChannel Then dy_bool = True
                        If dy_autonummer = 0 Then
                            ' Index 0 holds the caption, which is written again at dy_col + 2·p,
                            ' with p = fkt_colpos(0, 0), besides the copy already at dy_col.
                            ' Channel cells go to dy_col + p + 1, so in an event file each shown
                            ' channel takes one column. fkt_showchannel decides by channel number
                            ' whether a channel is written at all.
                            Call fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(dy_autonummer))), dy_autonummer) * 2, _
                                                           dy_row + dy_userdefrow + dy_lineno, dy_ArrayChNo(dy_autonummer), dy_bool)
                        End If
                        If fkt_showchannel(CInt(Val(dy_ArrayChNo(dy_autonummer)))) Then Call fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(dy_autonummer))), dy_autonummer) + 1, dy_row + dy_userdefrow + dy_lineno, dy_ArrayChNo(dy_autonummer), dy_bool)
                        If dy_bool = True Then Exit For
                    Next
                    If dy_bool = False Then Call fkt_convertsetvalue(dy_format, 0, 0, "", True) 'korrektur ist ein notfall
                    '### scaling informationen ###
                    If gl_bScaleInfoInclusive Then
                        ' The four optional scaling rows follow the same loop pattern, and each
                        ' one resets dy_bool and advances dy_lineno. In order they are color,
                        ' linear-scale flag, scale minimum and scale maximum, each captioned from
                        ' slot 0 of its array.
                        dy_bool = False
                        dy_lineno = dy_lineno + 1
                        Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, dy_ArrayChannelColor(0), dy_bool)
                        For dy_autonummer = 0 To lMathChannelCount + lMeasChannelCount
                            If Val(dy_ArrayChNo(dy_autonummer)) = dy_maxChannel Then dy_bool = True
                            If dy_autonummer = 0 Then
                                Call fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(dy_autonummer))), dy_autonummer) * 2, dy_row + dy_userdefrow + dy_lineno, dy_ArrayChannelColor(dy_autonummer), dy_bool)
                            End If
                            If fkt_showchannel(CInt(Val(dy_ArrayChNo(dy_autonummer)))) Then Call fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(dy_autonummer))), dy_autonummer) + 1, dy_row + dy_userdefrow + dy_lineno, dy_ArrayChannelColor(dy_autonummer), dy_bool)
                            If dy_bool = True Then Exit For
                        Next
                        If dy_bool = False Then Call fkt_convertsetvalue(dy_format, 0, 0, "", True)

                        dy_bool = False
                        dy_lineno = dy_lineno + 1
                        Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, dy_ArrayLinearScaleFlag(0), dy_bool)
                        For dy_autonummer = 0 To lMathChannelCount + lMeasChannelCount
                            If Val(dy_ArrayChNo(dy_autonummer)) = dy_maxChannel Then dy_bool = True
                            If dy_autonummer = 0 Then
                                Call fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(dy_autonummer))), dy_autonummer) * 2, dy_row + dy_userdefrow + dy_lineno, dy_ArrayLinearScaleFlag(dy_autonummer), dy_bool)
                            End If
                            If fkt_showchannel(CInt(Val(dy_ArrayChNo(dy_autonummer)))) Then Call fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(dy_autonummer))), dy_autonummer) + 1, dy_row + dy_userdefrow + dy_lineno, dy_ArrayLinearScaleFlag(dy_autonummer), dy_bool)
                            If dy_bool = True Then Exit For
                        Next
                        If dy_bool = False Then Call fkt_convertsetvalue(dy_format, 0, 0, "", True)

                        dy_bool = False
                        dy_lineno = dy_lineno + 1
                        Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, dy_ArrayChannelScaleMin(0), dy_bool)
                        For dy_autonummer = 0 To lMathChannelCount + lMeasChannelCount
                            If Val(dy_ArrayChNo(dy_autonummer)) = dy_maxChannel Then dy_bool = True
                            If dy_autonummer = 0 Then
                                Call fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(dy_autonummer))), dy_autonummer) * 2, dy_row + dy_userdefrow + dy_lineno, dy_ArrayChannelScaleMin(dy_autonummer), dy_bool)
                            End If
                            If fkt_showchannel(CInt(Val(dy_ArrayChNo(dy_autonummer)))) Then Call fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(dy_autonummer))), dy_autonummer) + 1, dy_row + dy_userdefrow + dy_lineno, dy_ArrayChannelScaleMin(dy_autonummer), dy_bool)
                            If dy_bool = True Then Exit For
                        Next
                        If dy_bool = False Then Call fkt_convertsetvalue(dy_format, 0, 0, "", True)

                        dy_bool = False
                        dy_lineno = dy_lineno + 1
                        Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, dy_ArrayChannelScaleMax(0), dy_bool)
                        For dy_autonummer = 0 To lMathChannelCount + lMeasChannelCount
                            If Val(dy_ArrayChNo(dy_autonummer)) = dy_maxChannel Then dy_bool = True
                            If dy_autonummer = 0 Then
                                Call fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(dy_autonummer))), dy_autonummer) * 2, dy_row + dy_userdefrow + dy_lineno, dy_ArrayChannelScaleMax(dy_autonummer), dy_bool)
                            End If
                            If fkt_showchannel(CInt(Val(dy_ArrayChNo(dy_autonummer)))) Then Call fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(dy_autonummer))), dy_autonummer) + 1, dy_row + dy_userdefrow + dy_lineno, dy_ArrayChannelScaleMax(dy_autonummer), dy_bool)
                            If dy_bool = True Then Exit For
                        Next
                        If dy_bool = False Then Call fkt_convertsetvalue(dy_format, 0, 0, "", True)
                        '### endscaling info ###
                    End If

                    dy_bool = False
                    dy_lineno = dy_lineno + 1
                    ' The Name and Unit rows have no extra index-0 write; their caption goes only
                    ' to dy_col, and the loop writes channel cells alone.
                    Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, dy_ary(0), dy_bool)
                    For dy_autonummer = 0 To lMathChannelCount + lMeasChannelCount
                        If Val(dy_ArrayChNo(dy_autonummer)) = dy_maxChannel Then dy_bool = True
                        If fkt_showchannel(CInt(Val(dy_ArrayChNo(dy_autonummer)))) Then Call fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(dy_autonummer))), dy_autonummer) + 1, dy_row + dy_userdefrow + dy_lineno, dy_ary(dy_autonummer), dy_bool)
                        If dy_bool = True Then Exit For
                    Next
                    If dy_bool = False Then Call fkt_convertsetvalue(dy_format, 0, 0, "", True)

                    dy_bool = False
                    dy_lineno = dy_lineno + 1
                    Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, dy_ArrayChannelUnit(0), dy_bool)
                    For dy_autonummer = 0 To lMathChannelCount + lMeasChannelCount
                        If Val(dy_ArrayChNo(dy_autonummer)) = dy_maxChannel Then dy_bool = True
                        If fkt_showchannel(CInt(Val(dy_ArrayChNo(dy_autonummer)))) Then Call fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(dy_autonummer))), dy_autonummer) + 1, dy_row + dy_userdefrow + dy_lineno, dy_ArrayChannelUnit(dy_autonummer), dy_bool)
                        If dy_bool = True Then Exit For
                    Next
                    If dy_bool = False Then Call fkt_convertsetvalue(dy_format, 0, 0, "", True)

                    ' Sample values are written only when gl_bMesurementdata is set; otherwise the
                    ' table ends with the header rows. The column header row puts "date" and
                    ' "time" in the first two columns and "value" above each shown channel.
                    If gl_bMesurementdata = True Then
                        dy_bool = False
                        dy_lineno = dy_lineno + 1
                        Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "date")
                        Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, "time")
                        For dy_autonummer = 0 To lMathChannelCount + lMeasChannelCount
                            If Val(dy_ArrayChNo(dy_autonummer)) = dy_maxChannel Then dy_bool = True
                            If fkt_showchannel(CInt(Val(dy_ArrayChNo(dy_autonummer)))) Then Call fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(dy_autonummer))), dy_autonummer) + 1, dy_row + dy_userdefrow + dy_lineno, "value", dy_bool)
                            If dy_bool = True Then Exit For
                        Next
                        If dy_bool = False Then Call fkt_convertsetvalue(dy_format, 0, 0, "", True)

                        dy_errorstrfkt = dy_strFkt & " - Daten werden jetzt convertiert...(Messwerte lesen/schreiben *.dev)"
                        ' cDXPGetMeasData fills the date, time and value arrays in one call,
                        ' guided by the channel numbers in dy_ArrayChNo and the decimal places in
                        ' bDispPos. Its last argument is True here and False in the display-file
                        ' branch.
                        yAdvData.cDXPGetMeasData(lHandle, sSourceFile, dy_ArrayChNo, lValidDataCount, bDispPos, dy_messdatearray, dy_messtimearray, dy_messtimearrayeasy, dy_messtimearraymsec, dy_messdataarrayChannelmin, dy_messdataarrayChannelmax, True)

                        ' Each kept sample gets its own row, with date and time first. The time
                        ' arrays are read at dy_autonummer - 1, and the value table at
                        ' dy_autonummer and channel slot iLjj.
                        For dy_autonummer = 1 To lValidDataCount
                            dy_errorstrfkt = dy_strFkt & " - Daten werden jetzt convertiert...(Messwerte)"
                            iLjj = 0 'Channel/Pos
                            dy_datamin = ""
                            dy_datamax = ""
                            dy_bool = False

                            'Timeselection?
                            If gl_btimeselection = True Then
                                ' With time selection on, the first 8 characters of the sample's
                                ' time are passed to sub_CompStartStopTime together with the
                                ' configured start and stop times, and the decision comes back in
                                ' bWriteData. A skipped sample does not advance dy_lineno, so
                                ' filtered samples leave no empty rows.
                                dy_timechk = Left(dy_messtimearray(dy_autonummer - 1), 8)
                                Call sub_CompStartStopTime(dy_timechk, gl_sTimestart, gl_sTimestop, bWriteData)
                            Else
                                bWriteData = True
                            End If

                            If bWriteData = True Then
                                dy_lineno = dy_lineno + 1
                                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, dy_messdatearray(dy_autonummer - 1), False)
                                Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, dy_messtimearrayeasy(dy_autonummer - 1), False)
                                ' The time with milliseconds goes to the same column as the plain
                                ' time, dy_col + 1, and replaces it.
                                If gl_bMsectimestamp = True Then
                                    Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, dy_messtimearray(dy_autonummer - 1), False)
                                End If

                                For iLjj = 1 To lMathChannelCount + lMeasChannelCount
                                    If Val(dy_ArrayChNo(iLjj)) = dy_maxChannel Then dy_bool = True

                                    If fkt_showchannel(CInt(Val(dy_ArrayChNo(iLjj)))) = True Then
                                        ' Demo masking for samples: rows whose sample number ends
                                        ' in 0 or 5 show DEMO in every shown channel. Example:
                                        ' samples 10, 15 and 20 are masked, while 11 to 14 are
                                        ' written. Here And evaluates both sides, unlike the
                                        ' OrElse used in the operating log.
                                        If AppStatus.bDemoVersion = True And (Right(Str(dy_autonummer), 1) = "0" Or Right(Str(dy_autonummer), 1) = "5") Then
                                            Call fkt_convertsetvalue(dy_format, dy_col + (fkt_colpos(CInt(Val(dy_ArrayChNo(iLjj))), iLjj) + 1), dy_row + dy_userdefrow + dy_lineno, "DEMO", dy_bool)
                                        Else
                                            Call fkt_convertsetvalue(dy_format, dy_col + (fkt_colpos(CInt(Val(dy_ArrayChNo(iLjj))), iLjj) + 1), dy_row + dy_userdefrow + dy_lineno, dy_messdataarrayChannelmin(dy_autonummer, iLjj), dy_bool)
                                        End If
                                    End If
                                    If dy_bool = True Then Exit For
                                Next
                            End If
                            ' The closing call runs only for written samples, because a skipped
                            ' sample never started a row.
                            If dy_bool = False And bWriteData = True Then Call fkt_convertsetvalue(dy_format, 0, 0, "", True)
                        Next
                    End If

                ' Display files repeat the event-file layout but give each channel two cells: min
                ' at dy_col + 2·p and max at dy_col + 2·p + 1, with p taken from fkt_colpos.
                ' Example: p = 3 puts min in dy_col + 6 and max in dy_col + 7, where an event file
                ' would put its single value in dy_col + 4.
                Case "DISPLAY FILE"
                    'Mit Datum Uhrzeit, Seriennummber und Messageno
                    dy_errorstrfkt = dy_strFkt & " - Daten werden jetzt convertiert...(KanalKopfDaten schreiben *.dds)"
                    dy_bool = False
                    dy_lineno = dy_lineno + 1
                    Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, dy_ArrayChNo(0), dy_bool)
                    For dy_autonummer = 0 To lMathChannelCount + lMeasChannelCount
                        If Val(dy_ArrayChNo(dy_autonummer)) = dy_maxChannel Then dy_bool = True
                        If dy_autonummer = 0 Then
                            Call fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(dy_autonummer))), dy_autonummer) * 2, _
                                                       dy_row + dy_userdefrow + dy_lineno, dy_ArrayChNo(dy_autonummer), dy_bool)
                        End If
                        ' Here the channel-number cell uses the same 2·p column as the min cell
                        ' below it, so each number sits above its min/max pair.
                        If fkt_showchannel(CInt(Val(dy_ArrayChNo(dy_autonummer)))) Then Call fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(dy_autonummer))), dy_autonummer) * 2, _
                                                                                                               dy_row + dy_userdefrow + dy_lineno, dy_ArrayChNo(dy_autonummer), dy_bool)
                        If dy_bool = True Then Exit For
                    Next

                    If dy_bool = False Then Call fkt_convertsetvalue(dy_format, 0, 0, "", True) 'korrektur ist ein notfall

                    '### scaling informationen ###
                    If gl_bScaleInfoInclusive = True Then
                        dy_bool = False
                        dy_lineno = dy_lineno + 1
                        Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, dy_ArrayChannelColor(0), dy_bool)
                        For dy_autonummer = 0 To lMathChannelCount + lMeasChannelCount
                            If Val(dy_ArrayChNo(dy_autonummer)) = dy_maxChannel Then dy_bool = True
                            If dy_autonummer = 0 Then
                                Call fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(dy_autonummer))), dy_autonummer) * 2, _
                                                          dy_row + dy_userdefrow + dy_lineno, dy_ArrayChannelColor(dy_autonummer), dy_bool)
                            End If
                            If fkt_showchannel(CInt(Val(dy_ArrayChNo(dy_autonummer)))) Then Call fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(dy_autonummer))), dy_autonummer) * 2, _
                                                                                                                    dy_row + dy_userdefrow + dy_lineno, dy_ArrayChannelColor(dy_autonummer), dy_bool)
                            If dy_bool = True Then Exit For
                        Next
                        If dy_bool = False Then Call fkt_convertsetvalue(dy_format, 0, 0, "", True)

                        dy_bool = False
                        dy_lineno = dy_lineno + 1
                        Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, dy_ArrayLinearScaleFlag(0), dy_bool)
                        For dy_autonummer = 0 To lMathChannelCount + lMeasChannelCount
                            If Val(dy_ArrayChNo(dy_autonummer)) = dy_maxChannel Then dy_bool = True
                            If dy_autonummer = 0 Then
                                Call fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(dy_autonummer))), dy_autonummer) * 2, _
                                                          dy_row + dy_userdefrow + dy_lineno, dy_ArrayLinearScaleFlag(dy_autonummer), dy_bool)
                            End If
                            If fkt_showchannel(CInt(Val(dy_ArrayChNo(dy_autonummer)))) Then Call fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(dy_autonummer))), dy_autonummer) * 2, _
                                                                                                                    dy_row + dy_userdefrow + dy_lineno, dy_ArrayLinearScaleFlag(dy_autonummer), dy_bool)
                            If dy_bool = True Then Exit For
                        Next
                        If dy_bool = False Then Call fkt_convertsetvalue(dy_format, 0, 0, "", True)

                        dy_bool = False
                        dy_lineno = dy_lineno + 1
                        Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, dy_ArrayChannelScaleMin(0), dy_bool)
                        For dy_autonummer = 0 To lMathChannelCount + lMeasChannelCount
                            If Val(dy_ArrayChNo(dy_autonummer)) = dy_maxChannel Then dy_bool = True
                            If dy_autonummer = 0 Then
                                Call fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(dy_autonummer))), dy_autonummer) * 2, _
                                                         dy_row + dy_userdefrow + dy_lineno, dy_ArrayChannelScaleMin(dy_autonummer), dy_bool)
                            End If
                            If fkt_showchannel(CInt(Val(dy_ArrayChNo(dy_autonummer)))) Then Call fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(dy_autonummer))), dy_autonummer) * 2, _
                                                           dy_row + dy_userdefrow + dy_lineno, dy_ArrayChannelScaleMin(dy_autonummer), dy_bool)
                            If dy_bool = True Then Exit For
                        Next
                        If dy_bool = False Then Call fkt_convertsetvalue(dy_format, 0, 0, "", True)

                        dy_bool = False
                        dy_lineno = dy_lineno + 1
                        Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, dy_ArrayChannelScaleMax(0), dy_bool)
                        For dy_autonummer = 0 To lMathChannelCount + lMeasChannelCount
                            If Val(dy_ArrayChNo(dy_autonummer)) = dy_maxChannel Then dy_bool = True
                            If dy_autonummer = 0 Then
                                Call fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(dy_autonummer))), dy_autonummer) * 2, dy_row + dy_userdefrow + dy_lineno, dy_ArrayChannelScaleMax(dy_autonummer), dy_bool)
                            End If
                            If fkt_showchannel(CInt(Val(dy_ArrayChNo(dy_autonummer)))) Then Call fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(dy_autonummer))), dy_autonummer) * 2, dy_row + dy_userdefrow + dy_lineno, dy_ArrayChannelScaleMax(dy_autonummer), dy_bool)
                            If dy_bool = True Then Exit For
                        Next
                        If dy_bool = False Then Call fkt_convertsetvalue(dy_format, 0, 0, "", True)
                        '### endscaling info ###
                    End If


                    dy_bool = False
                    dy_lineno = dy_lineno + 1
                    Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, dy_ary(0), dy_bool)
                    For dy_autonummer = 0 To lMathChannelCount + lMeasChannelCount
                        If Val(dy_ArrayChNo(dy_autonummer)) = dy_maxChannel Then dy_bool = True
                        If fkt_showchannel(CInt(Val(dy_ArrayChNo(dy_autonummer)))) Then Call fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(dy_autonummer))), dy_autonummer) * 2, _
                                                                                                                dy_row + dy_userdefrow + dy_lineno, dy_ary(dy_autonummer), dy_bool)
                        If dy_bool = True Then Exit For
                    Next
                    If dy_bool = False Then Call fkt_convertsetvalue(dy_format, 0, 0, "", True)


                    dy_bool = False
                    dy_lineno = dy_lineno + 1
                    Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, dy_ArrayChannelUnit(0), dy_bool)
                    For dy_autonummer = 0 To lMathChannelCount + lMeasChannelCount
                        If Val(dy_ArrayChNo(dy_autonummer)) = dy_maxChannel Then dy_bool = True
                        If fkt_showchannel(CInt(Val(dy_ArrayChNo(dy_autonummer)))) Then Call fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(dy_autonummer))), dy_autonummer) * 2, dy_row + dy_userdefrow + dy_lineno, dy_ArrayChannelUnit(dy_autonummer), dy_bool)
                        If dy_bool = True Then Exit For
                    Next
                    If dy_bool = False Then Call fkt_convertsetvalue(dy_format, 0, 0, "", True)

                    If gl_bMesurementdata = True Then
                        dy_bool = False
                        dy_lineno = dy_lineno + 1
                        Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "date")
                        Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, "time")
                        For dy_autonummer = 0 To lMathChannelCount + lMeasChannelCount
                            If Val(dy_ArrayChNo(dy_autonummer)) = dy_maxChannel Then dy_bool = True
                            If fkt_showchannel(CInt(Val(dy_ArrayChNo(dy_autonummer)))) Then
                                ' min is written without the row-end flag and max with dy_bool, so
                                ' a row can end only on the max column of the last channel
                                ' written.
                                Call fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(dy_autonummer))), dy_autonummer) * 2, dy_row + dy_userdefrow + dy_lineno, "min", False)
                                Call fkt_convertsetvalue(dy_format, dy_col + fkt_colpos(CInt(Val(dy_ArrayChNo(dy_autonummer))), dy_autonummer) * 2 + 1, dy_row + dy_userdefrow + dy_lineno, "max", dy_bool)
                            End If
                            If dy_bool = True Then Exit For
                        Next
                        If dy_bool = False Then Call fkt_convertsetvalue(dy_format, 0, 0, "", True)

                        dy_errorstrfkt = dy_strFkt & " - Daten werden jetzt convertiert...(Messwerte lesen/schreiben *.dds)"
                        yAdvData.cDXPGetMeasData(lHandle, sSourceFile, dy_ArrayChNo, lValidDataCount, bDispPos, dy_messdatearray, dy_messtimearray, dy_messtimearrayeasy, dy_messtimearraymsec, dy_messdataarrayChannelmin, dy_messdataarrayChannelmax, False)

                        ' Same loop as in the event branch, except that each shown channel takes
                        ' its min from dy_messdataarrayChannelmin and its max from
                        ' dy_messdataarrayChannelmax at the same sample and channel slot.
                        For dy_autonummer = 1 To lValidDataCount
                            'Select start and stop date
                            iLjj = 0 'Channel/Pos
                            dy_datamin = ""
                            dy_datamax = ""
                            dy_bool = False

                            'Timeselection?
                            If gl_btimeselection = True Then
                                dy_timechk = Left(dy_messtimearray(dy_autonummer - 1), 8)
                                Call sub_CompStartStopTime(dy_timechk, gl_sTimestart, gl_sTimestop, bWriteData)
                            Else
                                bWriteData = True
                            End If

                            If bWriteData = True Then
                                dy_lineno = dy_lineno + 1
                                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, dy_messdatearray(dy_autonummer - 1), False)
                                Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, dy_messtimearrayeasy(dy_autonummer - 1), False)
                                If gl_bMsectimestamp = True Then Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, dy_messtimearray(dy_autonummer - 1), False)
                                For iLjj = 1 To lMathChannelCount + lMeasChannelCount
                                    If Val(dy_ArrayChNo(iLjj)) = dy_maxChannel Then dy_bool = True
                                    If fkt_showchannel(CInt(Val(dy_ArrayChNo(iLjj)))) = True Then
                                        ' In demo builds, both cells of a masked sample show DEMO,
                                        ' and only the max cell carries dy_bool.
                                        If AppStatus.bDemoVersion = True And (Right(Str(dy_autonummer), 1) = "0" Or Right(Str(dy_autonummer), 1) = "5") Then
                                            Call fkt_convertsetvalue(dy_format, dy_col + (fkt_colpos(CInt(Val(dy_ArrayChNo(iLjj))), iLjj) * 2), dy_row + dy_userdefrow + dy_lineno, "DEMO", False)
                                            Call fkt_convertsetvalue(dy_format, dy_col + (fkt_colpos(CInt(Val(dy_ArrayChNo(iLjj))), iLjj) * 2 + 1), dy_row + dy_userdefrow + dy_lineno, "DEMO", dy_bool)
                                        Else
                                            Call fkt_convertsetvalue(dy_format, dy_col + (fkt_colpos(CInt(Val(dy_ArrayChNo(iLjj))), iLjj) * 2), dy_row + dy_userdefrow + dy_lineno, dy_messdataarrayChannelmin(dy_autonummer, iLjj), False)
                                            Call fkt_convertsetvalue(dy_format, dy_col + (fkt_colpos(CInt(Val(dy_ArrayChNo(iLjj))), iLjj) * 2 + 1), dy_row + dy_userdefrow + dy_lineno, dy_messdataarrayChannelmax(dy_autonummer, iLjj), dy_bool)

                                        End If
                                    End If
                                    If dy_bool = True Then Exit For
                                Next
                                ' Unlike the event branch, this closing call sits inside the
                                ' bWriteData block, so it too runs only for samples that started a
                                ' row.
                                If dy_bool = False Then Call fkt_convertsetvalue(dy_format, 0, 0, "", True)
                            End If
                        Next

                    End If
                Case "2"
                    dy_lineno = dy_lineno + 1
                    Call fkt_convertsetvalue(dy_format, dy_col + dy_autonummer, dy_row + dy_userdefrow + dy_lineno, "TLOG-Files are not jet implemented", dy_bool)

                Case Else

            End Select

            ' The buffer is written to gl_sDyTargetFile once, after every block has run. An
            ' exception anywhere above leaves the target unwritten, and the Catch then returns 1.
            Call fkt_convertwritefile(gl_sDyTargetFile, gl_sbCSVFileData)

            'exit file
            If lHandle > 0 Then
                ' The handle is closed only when it is positive, both here and in the Catch. On
                ' the normal path it is closed after the write and before printing.
                yAdvData.cDllDXPcloseReadFile(lHandle)
            End If
            Select Case dy_format
                Case 0

                Case 1

                Case Else

            End Select

            'start printer
            If gl_bPrinter1 = True Then
                'print output file per printer
                Select Case dy_format
                    ' Printing reads sTargetFile plus .tmp, the path format 0 wrote to, so it must
                    ' come after fkt_convertwritefile. Only format 0 prints, and the printer
                    ' result goes to dy_bStatusOK without changing the return value.
                    Case 0
                        'textfile
                        dy_bStatusOK = clsPrinter.PrintTextFile(sTargetFile & ".tmp", gl_bPrinterorientationLand, gl_sPrinter1, "Arial", 10)

                    Case 1
                        'excel

                    Case Else
                        'allways textfile
                End Select
            End If

            ' The second printer is handled independently of the first, so with both flags set the
            ' same file is printed once for each printer name.
            If gl_bPrinter2 = True Then
                'print output file per printer
                Select Case dy_format
                    Case 0
                        'textfile
                        dy_bStatusOK = clsPrinter.PrintTextFile(sTargetFile & ".tmp", gl_bPrinterorientationLand, gl_sPrinter2, "Arial", 10)

                    Case 1
                        'excel

                    Case Else
                        'allways textfile
                End Select
            End If

        Catch ex As Exception
            ' Every exception inside the Try ends here: the handle is closed when positive and the
            ' function returns 1. Rows already in gl_sbCSVFileData are not written on this path.
            If lHandle > 0 Then
                yAdvData.cDllDXPcloseReadFile(lHandle)
            End If
            fkt_DXPconvertCSVXLS = 1
            Select Case dy_format
                Case 0

                Case 1

                Case Else

            End Select
        End Try
    End Function

#End Region

End Module
