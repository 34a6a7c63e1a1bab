Imports System.IO
Imports NLog

Imports yadvdata

''' <summary>
''' Holds the state of one conversion in module fields. Module fields are shared by every caller, so
''' conversions must run one after another; a second call while one is running would overwrite the
''' first call's header values and file handle.
''' </summary>
Module mod_convert_GX
    ''' <summary>
    ''' Receives the return value of clsPrinter.PrintTextFile in the print branches of
    ''' fkt_GXconvertCSV. When both printers are enabled for format 0, the second printer's result
    ''' replaces the first's, so only the last print attempt of the last pass is kept here.
    ''' </summary>
    Dim dy_bStatusOK As Boolean
    ''' <summary>
    ''' Filled from the file header by cGXGetInfo. Any value above zero ends the current pass after
    ''' the Filename and Software rows, without writing its target file, and makes fkt_GXconvertCSV
    ''' return 100.
    ''' </summary>
    Dim lCRCStatus As Integer
    ''' <summary>
    ''' Filled by cGXGetInfo and written unchanged to the File row. After Trim and UCase it is
    ''' compared with "DISPLAY FILE", which switches the channel columns to the min/max layout. With
    ''' dy_col 1, channel 1 then takes columns 3 and 4 and channel 2 takes columns 5 and 6. In the
    ''' normal layout channel 1 takes column 3 and channel 2 takes column 4.
    ''' </summary>
    Dim sFileType As String
    ''' <summary>
    ''' Written as the value of the Device Type row, straight after the CRC check of the pass.
    ''' </summary>
    Dim sDeviceType As String
    ''' <summary>
    ''' Written as the value of the Serial No. row.
    ''' </summary>
    Dim sSerialNo As String
    ''' <summary>
    ''' Written as the value of the File Message row. When lCRCStatus is above zero, the text "
    ''' &lt;File damaged [CRC Error]&gt;" is appended before it is written.
    ''' </summary>
    Dim sFileMessage As String
    Dim sFileStatus As String
    ''' <summary>
    ''' The measurement, math and external channel counts are only written to the header rows. The
    ''' channels that are actually exported come from gl_sArrayChannelcsv, not from these counts.
    ''' </summary>
    Dim lMeasChannelCount As Integer
    Dim lMathChannelCount As Integer
    Dim lCtrlChannelCount As Integer
    Dim lExtChannelCount As Integer
    ''' <summary>
    ''' Only reported as "Number of Data". The number of rows in the measurement block comes from
    ''' the sample list of the first channel, because with a variable sample rate the two can
    ''' differ.
    ''' </summary>
    Dim lValidDataCount As Integer
    Dim sValidDataCount As String
    ''' <summary>
    ''' The start and end date and the millisecond parts are filled by cGXGetInfo together with the
    ''' other header values. The rows use sStartTime and sEndTime.
    ''' </summary>
    Dim sStartDate As String
    Dim sEndDate As String
    ''' <summary>
    ''' Besides being written to the Start Time row, this string is converted implicitly to a Date
    ''' (d1) and passed to fkt_SerialCheckOK, whose result sets AppStatus.bDemoVersion. If the text
    ''' cannot be converted to a Date, the exception reaches the outer handler, the file is closed
    ''' and the function returns 100.
    ''' </summary>
    Dim sStartTime As String
    ''' <summary>
    ''' Written as the value of the End Time row, two rows after Start Time, with the Start Serial
    ''' row in between.
    ''' </summary>
    Dim sEndTime As String
    Dim sStartTimeMsec As String
    Dim sEndTimeMsec As String
    ''' <summary>
    ''' Written to the Sample Rate row, followed by a literal "sec" cell. When
    ''' fkt_NachKommaWertvorhanden returns False for this text, dy_bSamplerateSec is set to True.
    ''' </summary>
    Dim sSampleRate As String
    ''' <summary>
    ''' Written as the value of the Time Correction row.
    ''' </summary>
    Dim sTimeCorrect As String
    ''' <summary>
    ''' Written to the Trigger Time row. The separate date and time fields below are used for the
    ''' extra trigger row that follows the message list.
    ''' </summary>
    Dim sTriggerDateTime As String
    ''' <summary>
    ''' Together with sTriggerTime and lTriggerNo, it fills the row written after the last message.
    ''' That row has "None" in the Info column, "Trigger" in the Message column and an empty User
    ''' cell. sub_ClearValues does not reset these trigger fields, so each pass relies on cGXGetInfo
    ''' for them.
    ''' </summary>
    Dim sTriggerDate As String
    Dim sTriggerTime As String
    ''' <summary>
    ''' Used twice in the output: as the Trigger Point row value, and as the Serial no. cell of the
    ''' trigger row that closes the message list when messages are exported.
    ''' </summary>
    Dim lTriggerNo As Integer
    Dim lUserInfo As Integer
    Dim sStartUser As String
    Dim sStopUser As String
    ''' <summary>
    ''' sStartedBy, sStoppedBy, sStartingCond and sDividingCond each fill one header row, in that
    ''' order. sStartUser and sStopUser are filled by the same header read but do not appear in the
    ''' output.
    ''' </summary>
    Dim sStartedBy As String
    Dim sStoppedBy As String
    Dim sStartingCond As String
    Dim sDividingCond As String
    ''' <summary>
    ''' Reset by sub_ClearValues and filled by cGXGetInfo. In the export only sGroupName appears, in
    ''' the Group Name row.
    ''' </summary>
    Dim lGroupNum As Integer
    Dim lChInGrpNum As Integer
    ''' <summary>
    ''' The Group Name row shows the name read from the file header. In group mode the target file
    ''' suffix comes from list_of_groups instead, so the two names come from different reader calls.
    ''' </summary>
    Dim sGroupName As String
    ''' <summary>
    ''' Written to the Alarms row in every pass. It is also the bound of the alarm loop, which reads
    ''' indexes 0 to lAlarmNum - 1, but only when gl_bInsertAlarm is set. At zero, only the count
    ''' row is written, without heading or blank separator rows.
    ''' </summary>
    Dim lAlarmNum As Integer
    ''' <summary>
    ''' Written to the Messages row in every pass. When it is above zero and gl_bInsertEvents is
    ''' set, it bounds the message loop over indexes 0 to lEventNum - 1. The heading row, the
    ''' trigger row and the blank row are written only in that case.
    ''' </summary>
    Dim lEventNum As Integer
    Dim lUserFlag As Integer
    Dim lUnitNum As Integer
    ''' <summary>
    ''' The long alarm type goes into the Type column. sAlarmTypeShort is filled by the same
    ''' cGXGetAlarmInfo call but is not written.
    ''' </summary>
    Dim sAlarmType As String
    Dim sAlarmTypeShort As String
    Dim sAlarmStatus As String
    ''' <summary>
    ''' This field and the other alarm fields read by cGXGetAlarmInfo are overwritten on each loop
    ''' index and written straight out. The columns are, in order: channel, level, type, date, time,
    ''' serial no. and action. Alarm rows follow the reader's index order.
    ''' </summary>
    Dim lAlarmChannelNo As Integer
    Dim lAlarmLevel As Integer
    Dim dAlarmOnValue As Double
    Dim dAlarmOffValue As Double
    Dim lAlarmStartNo As Integer
    Dim lAlarmEndNo As Integer
    Dim sAlarmStartDate As String
    Dim sAlarmStartTime As String
    Dim sAlarmEndDate As String
    Dim sAlarmEndTime As String
    Dim sAlarmAction As String
    Dim sAlarmAckAction As String
    Dim lAlarmAckNo As Integer
    Dim sAlarmAckDate As String
    Dim sAlarmAckTime As String
    Dim sAlarmAckUserFlag As String
    Dim lAlarmAckUserFlag As Integer
    ''' <summary>
    ''' When above zero after cGXGetBatchInfo, this enables the batch block: the Batchname, Batchno
    ''' and Application rows, then one row per comment and one row per text entry from the returned
    ''' list. sub_ClearValues does not reset it.
    ''' </summary>
    Dim lBatchFlag As Integer
    ''' <summary>
    ''' Written as the value of the Application row in the batch block.
    ''' </summary>
    Dim sBatchApplication As String
    Dim sBatchSupervisor As String
    Dim sBatchManager As String
    ''' <summary>
    ''' sBatchName and lBatchNo fill the Batchname and Batchno rows, which come first in the batch
    ''' block.
    ''' </summary>
    Dim sBatchName As String
    Dim lBatchNo As Integer
    Dim sBatchCommentUser As String
    Dim sBatchCommentTime As String
    ''' <summary>
    ''' The three comment strings are filled by cGXGetBatchInfo, but the Batch Comment rows are
    ''' built from the returned list. Only entries whose lBatchCommentNo is above zero are used,
    ''' each with its own date, time, text and user.
    ''' </summary>
    Dim sBatchComment1 As String
    Dim sBatchComment2 As String
    Dim sBatchComment3 As String
    Dim lBatchCommentCount As Integer
    ''' <summary>
    ''' The batch start and stop actions and users are filled by cGXGetBatchInfo; none of them is
    ''' written to the output.
    ''' </summary>
    Dim sBatchstartAction As String
    Dim sBatchStartUser As String
    Dim sBatchstopAction As String
    Dim sBatchStopUser As String
    ''' <summary>
    ''' This field and the message fields below are overwritten by cGXGetEventInfo for each message
    ''' index. They fill the columns in heading order: scan no. (Serial no.), date, time, the local
    ''' lEventInfo (Info), message no., message text, user, data type (Type), then the act. date,
    ''' act. time and act. data type.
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
    Dim lBlockNum As Integer
    Dim lAlarmON As Integer
    Dim lAlarmLevels As Integer
    Dim lCtrlEventNum As Integer
    Dim lPVEventNum As Integer
    Dim lMarkColor As Integer
    Dim sMarkDataType As String
    Dim iMarkGroup As Short
    Dim sMarkMessage As String
    Dim iMarkType As Short
    Dim sMarkString As String
    Dim sMarkDate As String
    Dim sMarkTime As String
    Dim lMarkNo As Integer
    Dim iChannelNo As Short
    Dim sChannelComment As String
    Dim sChannelTag As String
    Dim sChannelUnit As String
    Dim lChannelType As Integer
    Dim lChannelDecPoint As Integer
    Dim lChannelColor As Integer
    Dim dChannelMinVal As Double
    Dim dChannelMaxVal As Double
    Dim lChannellogMin As Integer
    Dim lChannellogMax As Integer
    Dim lChannelDataType As Integer
    Dim dChannelOriginMin As Double
    Dim dChannelOriginMax As Double
    Dim dChannelRangeMin As Double
    Dim dChannelRangeMax As Double
    Dim sChannelName As String
    Dim lChannelyAxis As Integer
    Dim lChannellinScl As Integer
    Dim dy_bSamplerateSec As Boolean
    ''' <summary>
    ''' This field and dy_vValue below are hidden by locals of the same names inside the measurement
    ''' block of fkt_GXconvertCSV, so the header loops there never change them.
    ''' </summary>
    Dim dy_vSampleRate As Object
    ''' <summary>
    ''' Set by cDllGXOpenReadFile and passed to every reader call in the pass. It is closed at the
    ''' end of each pass, including after a CRC error, and again in the outer handler. The field is
    ''' not set back to 0 after closing; sub_ClearValues does that at the start of the next pass.
    ''' </summary>
    Dim lHandle As Integer
    Dim dy_vValue As Object

    ''' <summary>
    ''' The loops in fkt_GXconvertCSV declare their own i and j with As Integer, which hide these
    ''' fields for the length of each loop.
    ''' </summary>
    Dim i As Integer
    Dim j As Integer

    Dim iFileType As Short
    Dim iFileStatus As Short
    Dim lDst As Integer
    Dim lPost As Integer
    Dim sStartReason As String
    Dim sCreator As String
    Dim sStopReason As String
    Dim sPost As String

    Dim lAlarmPerCh As Integer
    Dim lTimeChg As Integer

    Dim lChannelNum As Integer        '// テープに記録してあるチャネル数
    Dim lDispChNumPerGroup As Integer '// １グループに対する表示チャネル数
    Dim lMarkNum As Integer           '// テープに記録してあるマーク数
    Dim lRefFileNum As Integer        '// リファレンスファイル番号

    Dim lChannelNo As Integer

    Dim min As Double
    Dim max As Double
    Dim tripAShow As Integer
    Dim minPos As Integer
    Dim maxPos As Integer
    Dim tripBShow As Integer
    Dim tripA As Double
    Dim tripB As Double
    Dim sessionNo As Integer
    Dim unitType As Integer
    Dim fifoNum As Integer
    Dim FIFOType As Integer
    Dim FIFOstatus As Integer
    Dim lInterval As Integer
    Dim FIFOstartmsec As Integer
    Dim dataNum As Integer
    Dim recordStep As Integer
    Dim FIFOstartTime As Integer
    Dim FIFOendTime As Integer
    Dim FIFOendmsec As Integer
    Dim FIFOchannelNum As Integer

    Dim lChIndex As Integer
    Dim lChType As Integer                 ' チャネルの種類
    Dim sTagNo As String                   ' TAG名
    Dim sTagComment As String              ' TAGコメント
    Dim sUnit As String                    ' 単位
    Dim fifoChNo As Integer
    Dim unitNo As Integer
    Dim fifoNo As Integer
    Dim decimalPoint As Integer
    Dim dRangeMin As Double
    Dim dOriginMin As Double
    Dim dOriginMax As Double
    Dim dRangeMax As Double
    Dim alarmType As Integer
    Dim dOnValue As Double
    Dim dOffValue As Double

    Dim sTimeDate As String
    Dim sTimeTime As String

    Dim dy_ArrayChNo() As String
    Dim dy_iChannelno As Short

    ' // die Endung dieser Datei
    Public dy_sFileExt As String

    ''' <summary>
    ''' Runs at the start of every pass, before the reader fills anything. A field the reader does
    ''' not fill then shows as empty or zero instead of carrying the previous file's or group's
    ''' value.
    ''' </summary>
    Private Sub sub_ClearValues()
        '//-------------------------------
        '// neue Datei einlesen
        '// alle Werte löschen

        lCRCStatus = 0
        ' Fields not reset here, such as the trigger values, lBatchFlag, the batch strings and the
        ' per-alarm and per-message fields, keep the previous pass's values unless a reader call
        ' in this pass assigns them.
        sFileType = ""
        sDeviceType = ""
        sSerialNo = ""
        sFileMessage = ""
        ' The channel counts are reset even though the exported channels come from
        ' gl_sArrayChannelcsv. The Number of ... rows then show 0 for any count the header read
        ' leaves unset.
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

        ' lAlarmNum and lEventNum bound the alarm and message loops. Starting them at 0 means only
        ' the header read of the current pass can open those loops.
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

        ' Zero means no file is open. The close calls at the end of a pass and in the error
        ' handler are skipped for a handle of 0.
        lHandle = 0          '// File handle

    End Sub
    ''' <summary>
    ''' Converts one recorder file into CSV text. The text is collected in gl_sbCSVFileData, written
    ''' to gl_sDyTargetFile and then optionally printed. Returns 0 when the pass loop completes, and
    ''' 100 when a source file reports a CRC error or an exception reaches the outer handler; that handler first closes an open handle
    ''' and logs the exception together with the last numeric line label reached (Err.Erl).
    ''' </summary>
    Public Function fkt_GXconvertCSV(ByRef sSourceFile As String, ByRef sTargetFile As String, Optional ByRef bManuel As Boolean = False) As Short
10:     Dim sb As New Text.StringBuilder

        ' Stays 0 unless the outer handler or the CRC branch sets 100. The CRC branch closes the
        ' file and goes on with the next group.
        Dim iErr As Short

        ' Filled by cGXGetInfo. The serials, time zone, log digit and image count are written to
        ' the header rows as numbers. These locals are declared outside the group loop, so they
        ' are not cleared between passes.
        Dim lStartSerial As Integer
        ' Written to the End Serial row, just after End Time. It pairs with lStartSerial, which
        ' follows Start Time.
        Dim lEndSerial As Integer
        Dim lZoneAbbreviations As Integer
        Dim lLogDigit As Integer
        Dim lImageNum As Integer
        Dim lAddInfo As Integer
        ' Filled once per message by cGXGetEventInfo and written to the Info column. Each
        ' iteration overwrites it.
        Dim lEventInfo As Integer

20:     sb.Append("mod_convert_GX.fkt_GXconvertCSV").AppendLine()

30:     iErr = 0
40:     Try

80:         Dim sFileNamePart As String = ""
            ' sTargetFile is ByRef and is replaced in group mode, so the untouched base name is
            ' kept here. Each pass then builds a single suffix instead of stacking them. With base
            ' "C:\out\rep" and groups "A" and "B", the passes write "C:\out\rep_A.tmp" and
            ' "C:\out\rep_B.tmp", not "C:\out\rep_A_B.tmp". After return, the caller's variable
            ' holds the last group's name.
            Dim sBaseTarget As String = sTargetFile
90:         Dim iferstableeinsetzen As Integer = 1 ' Setze den Wert 1 der das Ergebnis der Schleife bestimmt 
100:        Dim list_of_groups As New List(Of cls_ListGroups)
110:        If gl_bEachGroupAFile = True Then
120:            list_of_groups = yAdvData.cGXGetGroupInfoEx(0, sSourceFile)
130:            iferstableeinsetzen = list_of_groups.Count
140:        End If

150:        For k = 1 To iferstableeinsetzen ' hier wird zuerst die Zahl der Gruppen überprüft um entsprechend zu bestimmen, wie oft die Macro für jede Gruppe geloopt 
                ' muss 
160:            If gl_bEachGroupAFile = True Then ' hier wird geprüft, ob die Option ausgewält ist, falls ja wird nur die Schleife ausgeführt 
170:                sTargetFile = sBaseTarget & "_" & list_of_groups(k - 1).sGroupName
180:                sFileNamePart = list_of_groups(k - 1).sGroupChannelList
190:                gl_sArrayChannelcsv = sFileNamePart.Split(",")
200:            End If

210:            Call sub_ClearValues()
220:            Call yAdvData.cGXClearValues()

230:            dy_strfkt = "fkt_CXconvertCSV(" & sSourceFile & " " & sTargetFile & ")"
240:            dy_errorstrfkt = dy_strfkt
                '//---------------------------------
                '//Neue Datei oder an bereits vorhandene anhängen
250:            dy_format = CShort(gl_iTargetformat)

260:            Select Case dy_format
                    ' Only format 0 sets the temporary target name and clears the CSV buffer.
                    ' Because the buffer is cleared on every pass, each group's report holds only
                    ' that group's rows.
                    Case 0
                        '// Neue Datei erstellen
270:                    gl_sDyTargetFile = CStr(sTargetFile) & ".tmp"

                        '5.0.0.0
280:                    Call gl_sbCSVFileData.Clear()
290:                Case 1

300:                Case Else
                        '//noch kein Format
310:            End Select
320:            dy_errorstrfkt = CStr(dy_strfkt) & " - " & "Datei erstellen abgeschlossen/Daten werden jetzt convertiert..."

                '//-------------------------------------
                '// File löschen falls vorhanden
330:            If clsFU.FileExists(gl_sDyTargetFile) Then
340:                Call clsFU.DeleteFile(gl_sDyTargetFile, True)
350:            End If

                '//-----------------------------------------
                '// Variablen initialisieren
360:            dy_lineno = 0      '// Zeilen Nummer NUR FÜR ARRAY ZÄHLER
370:            dy_row = gl_iStartRow   '// Startposition der Datei von der Exelvorlage
380:            dy_col = gl_iStartCol   '// Startposition der Datei von der Exelvorlage
390:            dy_pos = InStrRev(sSourceFile, "\")
                '//-------------------------------------------
                '// Kopfdaten zuerst eintragen
400:            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_lineno, "Filename")
410:            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_lineno, clsFU.GetFileNameOnly(gl_sTargetnamebinfile & "." & gl_sSourceFileExt, True), True)
                '// Addin-Status
420:            Call AddStatus(">>> Add Header data...", True)

                '//--------------------------------------------
                '// Benutzerdefinierte Felder einlesen
                '//----------------------------------------
430:            dy_userdefrow = 0       '// Anzahl Benutzerdefinierter Felder
440:            If Len(gl_sUserdef1) > 0 Then
450:                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + 1, gl_sUserdef1)
460:                dy_userdefrow = 1
470:            End If
480:            If Len(gl_sUserdef2) > 0 Then
490:                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + 2, gl_sUserdef2)
500:                dy_userdefrow = 2
510:            End If
520:            If Len(gl_sUserdef3) > 0 Then
530:                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + 3, gl_sUserdef3)
540:                dy_userdefrow = 3
550:            End If
560:            If Len(gl_sUserdef4) > 0 Then
570:                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + 4, gl_sUserdef4)
580:                dy_userdefrow = 4
590:            End If
                '//--------------------------------------------
                '// Programm Name und Version eintragen
600:            dy_lineno = dy_lineno + 1
610:            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Software")
620:            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, gl_sExeName & " " & gl_sExeVersion, True)
                '//--------------------------------------------
                '// File Öffnen
630:            Call yAdvData.cDllGXOpenReadFile(sSourceFile, lHandle)

640:            Dim sTime As String = ""
650:            Dim sSampleTime As String = ""
660:            Dim sMeasureTime As String = ""
                '// File Header lesen
700:            Call yAdvData.cGXGetInfo(lHandle, sSourceFile, lCRCStatus, sFileType, sDeviceType, sSerialNo, sFileMessage, lMeasChannelCount, lMathChannelCount, lExtChannelCount, lValidDataCount, _
                                         sStartTime, sEndTime, sSampleRate, sTimeCorrect, sTriggerDateTime, sTriggerDate, sTriggerTime, lTriggerNo, lUserInfo, _
                                         sStartUser, sStopUser, sStartedBy, sStoppedBy, sStartingCond, sDividingCond, lGroupNum, lChInGrpNum, sGroupName, lAlarmNum, _
                                         lEventNum, lBlockNum, lAlarmON, lAlarmLevels, sStartDate, sStartTimeMsec, sMeasureTime, sSampleTime, sTime, sEndTimeMsec, _
                                         lStartSerial, lEndSerial, lZoneAbbreviations, lLogDigit, lImageNum, lAddInfo)

                ''// Initiales Datum für das InitialisierungsModul ergänzen
                Dim d1 As Date
710:            d1 = sStartTime
720:            AppStatus.bDemoVersion = Not fkt_SerialCheckOK(d1, "", "")

                '//-----------------------------------------
                '// Zusätzliche File Info lesen:
730:            Dim sBatchTextTitel1 As String = ""
740:            Dim sBatchText1 As String = ""
750:            Dim sBatchTextTitel2 As String = ""
760:            Dim sBatchText2 As String = ""
770:            Dim sBatchTextTitel3 As String = ""
780:            Dim sBatchText3 As String = ""
790:            Dim sBatchTextTitel4 As String = ""
800:            Dim sBatchText4 As String = ""
810:            Dim sBatchTextTitel5 As String = ""
820:            Dim sBatchTextTitel6 As String = ""
830:            Dim sBatchInfo1 As String = ""
840:            Dim sBatchText5 As String = ""
850:            Dim sBatchText6 As String = ""
860:            Dim sBatchInfo2 As String = ""

                '// Batch lesen
880:            Dim list_of_Batch As New List(Of cls_ListBatchData)
890:            list_of_Batch = yAdvData.cGXGetBatchInfo(lHandle, sSourceFile, lBatchFlag, sBatchName, lBatchNo, sBatchApplication, sBatchComment1, sBatchComment2, _
                                               sBatchComment3, sBatchstartAction, sBatchStartUser, sBatchstopAction, sBatchStopUser, sBatchTextTitel1, sBatchText1, _
                                               sBatchTextTitel2, sBatchText2, _
                                               sBatchTextTitel3, sBatchText3, sBatchTextTitel4, sBatchText4, _
                                               sBatchTextTitel5, sBatchText5, sBatchTextTitel6, sBatchText6, sBatchInfo1, sBatchInfo2)

                '//---------------------------------------------
                '//CRC Überprüfung
900:            If lCRCStatus > 0 Then
910:                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "File damaged [CRC Error]", True)
                    ' The CRC row is written at the current dy_lineno, which is not advanced
                    ' first, so it shares the row index of the Software row. Nothing later in the
                    ' loop resets iErr, so one damaged pass makes the whole call return 100 even
                    ' if later groups convert.
                    iErr = 100
920:                GoTo 5370
930:            End If

                '//--------------------------------------------
                '// Device Type
940:            dy_lineno = dy_lineno + 1
950:            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Device Type")
960:            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sDeviceType, True)

                '//--------------------------------------------
                '// Serial No.
970:            dy_lineno = dy_lineno + 1
980:            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Serial No.")
990:            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sSerialNo, True)

                '//--------------------------------------------
                '// File Mmessage        Die Meldung ob die Daten OK, oder Korrigiert wurden,
                '//                      bzw. ob die Setzeit geändert wurde
1000:           dy_lineno = dy_lineno + 1
1010:           Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "File Message")

                '//----------------------------------------
                '// Kommentar für CRC Probleme ergänzen
1020:           If lCRCStatus > 0 Then sFileMessage = sFileMessage & " <File damaged [CRC Error]>"

1030:           Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sFileMessage, True)

                '//--------------------------------------------------------
                '// neue File Infos bis zur RecordNo ausgeben
                '// Version 0.5.0.25
1050:           Dim sExportFile As String = sFileType

                'Datei;Dateityp;Zeitzone
1060:           dy_lineno = dy_lineno + 1
1070:           Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "File")
1080:           Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sExportFile, True)

1090:           dy_lineno = dy_lineno + 1
1100:           Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Start Time")
1110:           Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sStartTime, True)

1120:           dy_lineno = dy_lineno + 1
1130:           Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Start Serial")
1140:           Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lStartSerial, True)

1150:           dy_lineno = dy_lineno + 1
1160:           Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "End Time")
1170:           Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sEndTime, True)

1180:           dy_lineno = dy_lineno + 1
1190:           Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "End Serial")
1200:           Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lEndSerial, True)

1210:           dy_lineno = dy_lineno + 1
1220:           Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Time Zone")
1230:           Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lZoneAbbreviations, True)

1240:           dy_lineno = dy_lineno + 1
1250:           Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Time Correction")
1260:           Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sTimeCorrect, True)

1270:           dy_lineno = dy_lineno + 1
1280:           Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Started by")
1290:           Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sStartedBy, True)

1300:           dy_lineno = dy_lineno + 1
1310:           Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Stopped by")
1320:           Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sStoppedBy, True)

1330:           dy_lineno = dy_lineno + 1
1340:           Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Starting Cond.")
1350:           Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sStartingCond, True)

1360:           dy_lineno = dy_lineno + 1
1370:           Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Dividing Cond.")
1380:           Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sDividingCond, True)

                '//**************
                ' Log Digit
1390:           dy_lineno = dy_lineno + 1
1400:           Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Log. Digit")
1410:           Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lLogDigit, True)

                '// Anzahl der Messkanäle
1420:           dy_lineno = dy_lineno + 1
1430:           Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Number of Mess-Channels")
1440:           Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lMeasChannelCount, True)

                '// Anzahl der Rechenkanäle
1450:           dy_lineno = dy_lineno + 1
1460:           Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Number of Math-Channels")
1470:           Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lMathChannelCount, True)


1480:           dy_lineno = dy_lineno + 1
1490:           Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Number of Ext-Channels")
1500:           Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lExtChannelCount, True)

1510:           dy_lineno = dy_lineno + 1
1520:           Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Number of Data")
1530:           Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lValidDataCount, True)

                '//***********
                ' Sampleratefaktor mit sec. aufzeichnen
1540:           dy_lineno = dy_lineno + 1
1550:           Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Sample Rate")
1560:           Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sSampleRate)
1570:           Call fkt_convertsetvalue(dy_format, dy_col + 2, dy_row + dy_userdefrow + dy_lineno, "sec", True)

1580:           If Not fkt_NachKommaWertvorhanden(sSampleRate) Then dy_bSamplerateSec = True


1590:           dy_lineno = dy_lineno + 1
1600:           Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Trigger Time")
1610:           Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sTriggerDateTime, True)

1620:           dy_lineno = dy_lineno + 1
1630:           Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Trigger Point")
1640:           Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lTriggerNo, True)

                '//---------------------------------------
                '// Group Name auslesen
1650:           dy_lineno = dy_lineno + 1
1660:           Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Group Name")
1670:           Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sGroupName, True)

1680:           dy_lineno = dy_lineno + 1
1690:           Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Image Num")
1700:           Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lImageNum, True)

                '//--------------------------------------------
                '// Naativ zugriff für die SIGNATUREs abfragen
1710:           If gl_bInsertSignature = True Then
                    'Anzahl der gefundenen Signaturen auslesen.
1720:               Dim list_Sign As New List(Of cls_ListSign)
1740:               list_Sign = yAdvData.cGXGetSignEx(lHandle, sSourceFile, AppStatus.bDemoVersion)
1750:               For Each Sign As cls_ListSign In list_Sign
1760:                   dy_lineno = dy_lineno + 1
1770:                   Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Signature" & Sign.SignNo.ToString)
1780:                   Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, Sign.sSignDate)
1790:                   Call fkt_convertsetvalue(dy_format, dy_col + 2, dy_row + dy_userdefrow + dy_lineno, Sign.sSignTime)
1800:                   Call fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, Sign.sSignUser)
1810:                   Call fkt_convertsetvalue(dy_format, dy_col + 4, dy_row + dy_userdefrow + dy_lineno, Sign.sSignStatus)
1820:                   Call fkt_convertsetvalue(dy_format, dy_col + 5, dy_row + dy_userdefrow + dy_lineno, Sign.sSignComment, True)
1830:               Next
1840:           End If
                '###################################################
                '//------------------------------------------
                '// Gruppen Kanäle aufzeichnen
                '//----------------------------------------
1860:           Dim list_ch_info As New List(Of cls_ListChannelInfo)
1870:           Dim temp_list_ch_info As New List(Of cls_ListChannelInfo)
1880:           If gl_sArrayChannelcsv(0) = 0 Then ' hier wird geprüft ob nur ein Kanal aufgezeichnet werden soll oder alle, falls die channelnummer 0 ist, werden alle 
                    'Kanäle selektiert
1890:               temp_list_ch_info = yAdvData.cGXGetChDataInfoEx(lHandle, sSourceFile)
1900:           Else
                    '///////////////////// hier werden die Kanäle, die in der Maske festgelegt sind, durchsucht
                    '// aber die suche ist nicht CaseSensitive, deshalb wird immer abgefragt ob die Rechercheergebnis mit dem Exakt gefundenen 
                    'Kanalnamen übereinstimmmt 
1910:               list_ch_info = yAdvData.cGXGetChDataInfoEx(lHandle, sSourceFile)
1930:               Dim temp_Array_channelno As String() = gl_sArrayChannelcsv.Clone ' hier wird die Liste der gewünchsten Kanalanzahl geklont 
1940:               For i As Integer = 0 To temp_Array_channelno.Length - 1
1950:                   Dim ch_info As cls_ListChannelInfo = list_ch_info.Find(Function(y) y.iChannelNo = CInt(temp_Array_channelno(i))) ' siehe oben 
1960:                   If Not IsNothing(ch_info) Then
1970:                       temp_list_ch_info.Add(ch_info)
1980:                   End If

1990:               Next
2000:           End If

                '/////////////////// Liste wird durchsucht

2010:           ReDim gl_sArrayChannelcsv(temp_list_ch_info.Count - 1)
                ' hier wird überprüft, welche Kanäle aufgezeichnet werden müssen und deshalb werden nur diese aufgezeichnet, nicht mehr alle 

2020:           For j As Integer = 0 To temp_list_ch_info.Count - 1
2030:               gl_sArrayChannelcsv(j) = temp_list_ch_info(j).iChannelNo.ToString
2040:           Next

                '//------------------------------
                '// Eintragen
                '//-------------------------------
2050:           dy_lineno = dy_lineno + 1
2060:           Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Alarms")
2070:           Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lAlarmNum, True)

                '//--------------------------------------------
                '// Alarme auslesen
2080:           If lAlarmNum > 0 And gl_bInsertAlarm Then

                    '//---------------------------
                    '// Addin-Status
2090:               Call AddStatus(">>> Add Alarm data...", True)
2100:               dy_errorstrfkt = CStr(dy_strfkt) & " - " & "Daten werden jetzt convertiert...(Alarme)"
                    '4.7.0.0
                    '//----------------------------
                    '// Trennzeile ergänzen
2110:               dy_lineno = dy_lineno + 1
2120:               Call fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, " ", True)

                    '//----------------------------
                    '// Überschrift ergänzen
2130:               dy_lineno = dy_lineno + 1
2140:               Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Channel")
2150:               Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, "Level")
2160:               Call fkt_convertsetvalue(dy_format, dy_col + 2, dy_row + dy_userdefrow + dy_lineno, "Type")
2170:               Call fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, "Date occurence")
2180:               Call fkt_convertsetvalue(dy_format, dy_col + 4, dy_row + dy_userdefrow + dy_lineno, "Time occurence")
2190:               Call fkt_convertsetvalue(dy_format, dy_col + 5, dy_row + dy_userdefrow + dy_lineno, "Serial no. occurence")
2200:               Call fkt_convertsetvalue(dy_format, dy_col + 6, dy_row + dy_userdefrow + dy_lineno, "Action", True)

                    '//-----------------------------------
                    '// Alarm auslesen und eintragen
2210:               For iC = 0 To lAlarmNum - 1
                        '// Alarm Infos auslesen, siehe API Beschreibung
2220:                   Call yAdvData.cGXGetAlarmInfo(lHandle, sSourceFile, iC, lAlarmChannelNo, lAlarmStartNo, sAlarmStartDate, sAlarmStartTime, sAlarmType, sAlarmTypeShort, lAlarmLevel, sAlarmAction)

                        '//-----------------------------------
                        '// Zwischenanzeigen in der Liste und in Logdatei für Online Anzeige
2230:                   dy_lineno = dy_lineno + 1
2240:                   Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, lAlarmChannelNo)
2250:                   Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lAlarmLevel)
2260:                   Call fkt_convertsetvalue(dy_format, dy_col + 2, dy_row + dy_userdefrow + dy_lineno, sAlarmType)
2270:                   Call fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, sAlarmStartDate)
2280:                   Call fkt_convertsetvalue(dy_format, dy_col + 4, dy_row + dy_userdefrow + dy_lineno, sAlarmStartTime)
2290:                   Call fkt_convertsetvalue(dy_format, dy_col + 5, dy_row + dy_userdefrow + dy_lineno, lAlarmStartNo)
2300:                   Call fkt_convertsetvalue(dy_format, dy_col + 6, dy_row + dy_userdefrow + dy_lineno, sAlarmAction, True)

2310:               Next

                    '//----------------------------
                    '// Trennzeile ergänzen
2320:               dy_lineno = dy_lineno + 1
2330:               Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, " ", True)

2340:           End If

                '//------------------------------
                '// Eintragen
                '//-------------------------------
2350:           dy_lineno = dy_lineno + 1
2360:           Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Messages")
2370:           Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lEventNum, True)

                '//----------------------------------------------
                '// Meldungen auslesen
2380:           If lEventNum > 0 And gl_bInsertEvents Then

                    '//---------------------------
                    '// Addin-Status
2390:               Call AddStatus(">>> Add Events data...", True)
2400:               dy_errorstrfkt = CStr(dy_strfkt) & " - " & "Daten werden jetzt convertiert...(Meldungen)"

                    '//----------------------------
                    '// Trennzeile ergänzen
2410:               dy_lineno = dy_lineno + 1
2420:               Call fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, "", True)

                    '//-----------------------------
                    '// Überschrift eintragen
2430:               dy_lineno = dy_lineno + 1
2440:               Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Serial no.")
2450:               Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, "Date")
2460:               Call fkt_convertsetvalue(dy_format, dy_col + 2, dy_row + dy_userdefrow + dy_lineno, "Time")
2470:               Call fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, "Info")
2480:               Call fkt_convertsetvalue(dy_format, dy_col + 4, dy_row + dy_userdefrow + dy_lineno, "Message No")
2490:               Call fkt_convertsetvalue(dy_format, dy_col + 5, dy_row + dy_userdefrow + dy_lineno, "Message")
2500:               Call fkt_convertsetvalue(dy_format, dy_col + 6, dy_row + dy_userdefrow + dy_lineno, "User")
2510:               Call fkt_convertsetvalue(dy_format, dy_col + 7, dy_row + dy_userdefrow + dy_lineno, "Type")
2520:               Call fkt_convertsetvalue(dy_format, dy_col + 8, dy_row + dy_userdefrow + dy_lineno, "Act. Date")
2530:               Call fkt_convertsetvalue(dy_format, dy_col + 9, dy_row + dy_userdefrow + dy_lineno, "Act. Time")
2540:               Call fkt_convertsetvalue(dy_format, dy_col + 10, dy_row + dy_userdefrow + dy_lineno, "Act. Data Type", True)

                    '//------------------------------
                    '// Meldungen auslesen
2560:               For iC = 0 To lEventNum - 1
2570:                   dy_lineno = dy_lineno + 1

                        '//----------------------------------------
                        '// Daten auslesen
2580:                   Call yAdvData.cGXGetEventInfo(lHandle, sSourceFile, iC, lEventScanNo, sEventDate, sEventTime, sEventDataType, lEventMessageNo, _
                                                      lEventInfo, sEventStr, sEventUser, sEventActDate, sEventActTime, sEventActDataType)

2590:                   Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, lEventScanNo)
2600:                   Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sEventDate)
2610:                   Call fkt_convertsetvalue(dy_format, dy_col + 2, dy_row + dy_userdefrow + dy_lineno, sEventTime)
2620:                   Call fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, lEventInfo)
2630:                   Call fkt_convertsetvalue(dy_format, dy_col + 4, dy_row + dy_userdefrow + dy_lineno, lEventMessageNo)
2640:                   Call fkt_convertsetvalue(dy_format, dy_col + 5, dy_row + dy_userdefrow + dy_lineno, sEventStr)
2650:                   Call fkt_convertsetvalue(dy_format, dy_col + 6, dy_row + dy_userdefrow + dy_lineno, sEventUser)
2660:                   Call fkt_convertsetvalue(dy_format, dy_col + 7, dy_row + dy_userdefrow + dy_lineno, sEventDataType)
2670:                   Call fkt_convertsetvalue(dy_format, dy_col + 8, dy_row + dy_userdefrow + dy_lineno, sEventActDate)
2680:                   Call fkt_convertsetvalue(dy_format, dy_col + 9, dy_row + dy_userdefrow + dy_lineno, sEventActTime)
2690:                   Call fkt_convertsetvalue(dy_format, dy_col + 10, dy_row + dy_userdefrow + dy_lineno, sEventActDataType, True)


2700:               Next

                    '//---------------------------------
                    '// Trennzeile ergänzen
2710:               dy_lineno = dy_lineno + 1
2720:               Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, lTriggerNo)
2730:               Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sTriggerDate)
2740:               Call fkt_convertsetvalue(dy_format, dy_col + 2, dy_row + dy_userdefrow + dy_lineno, sTriggerTime)
2750:               Call fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, "None")
2760:               Call fkt_convertsetvalue(dy_format, dy_col + 5, dy_row + dy_userdefrow + dy_lineno, "Trigger")
2770:               Call fkt_convertsetvalue(dy_format, dy_col + 6, dy_row + dy_userdefrow + dy_lineno, "", True)
2780:               dy_lineno = dy_lineno + 1
2790:               Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, " ", True)

2800:           End If

                '//-----------------------------
                '// Batch aufzeichnen
2810:           If lBatchFlag > 0 Then

                    '//---------------------------
                    '// Addin-Status
2820:               Call AddStatus(">>> Add Batch data...", True)

                    '//----------------------------
                    '// Batch Name ergänzen
2830:               dy_lineno = dy_lineno + 1
2840:               Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Batchname")
2850:               Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sBatchName, True)

2860:               dy_lineno = dy_lineno + 1
2870:               Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Batchno")
2880:               Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lBatchNo, True)

                    '//---------------------------
                    '// 4.7.0.2,4.7.0.18
2890:               strTemp = Space(16)

2900:               dy_lineno = dy_lineno + 1
2910:               Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Application")
2920:               Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sBatchApplication, True)

                    '//-------------------------------------
                    '// Batch Comments
2930:               Dim list_batchcomment As New List(Of cls_ListBatchData)
2940:               list_batchcomment = list_of_Batch.FindAll(Function(y) y.lBatchCommentNo > 0)
2950:               For Each batch As cls_ListBatchData In list_batchcomment
2960:                   dy_lineno = dy_lineno + 1
2970:                   Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Batch Comment " & batch.lBatchCommentNo.ToString)
2980:                   Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, batch.sBatchCommentDate)
2990:                   Call fkt_convertsetvalue(dy_format, dy_col + 2, dy_row + dy_userdefrow + dy_lineno, batch.sBatchCommentTime)
3000:                   Call fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, batch.sBatchComment)
3010:                   Call fkt_convertsetvalue(dy_format, dy_col + 4, dy_row + dy_userdefrow + dy_lineno, batch.sbatchCoomentUser, True)

3020:               Next

                    '//--------------------------------------
                    '// Textblock Auslesen (siehe auch Batchinfo)
3030:               list_batchcomment = list_of_Batch.FindAll(Function(y) y.lBatchTextNo > 0)
3040:               For Each batch As cls_ListBatchData In list_batchcomment
3050:                   dy_lineno = dy_lineno + 1
3060:                   Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Batch Text " & batch.lBatchTextNo)
3070:                   Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, batch.sBatchTextTitel)
3080:                   Call fkt_convertsetvalue(dy_format, dy_col + 2, dy_row + dy_userdefrow + dy_lineno, batch.sbatchText, True)
3090:               Next

3100:           End If

                '//------------------------------------------
                '// Audittrail
3110:           If gl_bInsertAudittrail = True Then

                    '//---------------------------------
                    '// Addin-Status
3120:               Call AddStatus(">>> Add Audit Trail data...", True)
3130:               dy_errorstrfkt = CStr(dy_strfkt) & " - " & "Daten werden jetzt convertiert...(Audit Trail)"

                    '//----------------------------------
                    '// Trennzeile ergänzen
3140:               dy_lineno = dy_lineno + 1
3150:               Call fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, " ", True)

                    '//--------------------
                    '// Tabellenüberschrift ergänzen
3160:               dy_lineno = dy_lineno + 1
3170:               Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Log No")
3180:               Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, "Serial no. occurence")
3190:               Call fkt_convertsetvalue(dy_format, dy_col + 2, dy_row + dy_userdefrow + dy_lineno, "Date")
3200:               Call fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, "Time")
3210:               Call fkt_convertsetvalue(dy_format, dy_col + 4, dy_row + dy_userdefrow + dy_lineno, "User")
3220:               Call fkt_convertsetvalue(dy_format, dy_col + 5, dy_row + dy_userdefrow + dy_lineno, "Action")
3230:               Call fkt_convertsetvalue(dy_format, dy_col + 6, dy_row + dy_userdefrow + dy_lineno, "Factor")
3240:               Call fkt_convertsetvalue(dy_format, dy_col + 7, dy_row + dy_userdefrow + dy_lineno, "Description")
3250:               Call fkt_convertsetvalue(dy_format, dy_col + 8, dy_row + dy_userdefrow + dy_lineno, "Sub-Description", True)

                    '//--------------------
                    '// Audittrail auslesen
3260:               Dim listLogInfo As List(Of cls_ListLog) = New List(Of cls_ListLog)
3280:               listLogInfo = yAdvData.cGXGetLogInfoEx(lHandle, sSourceFile, AppStatus.bDemoVersion)
                    '//------------------
                    '// Audittrails eintragen
3290:               For Each itm As cls_ListLog In listLogInfo
3300:                   dy_lineno = dy_lineno + 1
3310:                   Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Log " & itm.LogNo.ToString)
3320:                   Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, itm.logSerial)
3330:                   Call fkt_convertsetvalue(dy_format, dy_col + 2, dy_row + dy_userdefrow + dy_lineno, itm.sLogDate)
3340:                   Call fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, itm.sLogTimeWithMsec)
3350:                   Call fkt_convertsetvalue(dy_format, dy_col + 4, dy_row + dy_userdefrow + dy_lineno, itm.sLogUser)
3360:                   Call fkt_convertsetvalue(dy_format, dy_col + 5, dy_row + dy_userdefrow + dy_lineno, itm.sLogAction)
3370:                   Call fkt_convertsetvalue(dy_format, dy_col + 6, dy_row + dy_userdefrow + dy_lineno, itm.sLogFactor)
3380:                   Call fkt_convertsetvalue(dy_format, dy_col + 7, dy_row + dy_userdefrow + dy_lineno, itm.sLogStr)
3390:                   Call fkt_convertsetvalue(dy_format, dy_col + 8, dy_row + dy_userdefrow + dy_lineno, itm.sLogStrSub, True)
3400:               Next

3410:           End If 'If gl_bInsertAudittrail

                '//--------------------------------------------------------
                '// Messdaten exportieren
3420:           dy_errorstrfkt = CStr(dy_strfkt) & " - " & "Daten werden jetzt convertiert...(Messzeitpunkt aus dem Triggerpunkt bestimmen)"
                '4.7.0.6 28.04.2016
3430:           If gl_bMesurementdata = False Then
                Else
                    '//---------------------------------------
                    '// Addin-Status
3440:               Call AddStatus(">>> Add Measurement data...", True)

                    '//-------------------------------------
                    '// Messdaten greifen
                    '//---------------------------------------
3450:               Dim dy_vValue As Object
3460:               Dim dy_vSampleRate As Object
3470:               Dim DisplayFile_Load As Boolean = False
                    '//-----------------------
                    '// Dataype erkennen und abweichenden Ablauf starten
3480:               If UCase(Trim(sFileType)) = "DISPLAY FILE" Then
3490:                   DisplayFile_Load = True
3500:               End If


3510:               gl_ListMeasurementValueFile = yAdvData.cGXGetMeasDataEx(lHandle, sSourceFile, dy_messdatearray, dy_messtimearray, dy_messtimearrayeasy, dy_messtimearraymsec, gl_sArrayChannelcsv, , _
                                                                            AppStatus.bDemoVersion)

                    '//--------------------------------
                    '// Überschrift Ergänzen in Zeitauflage
3520:               dy_bool = False

3530:               dy_lineno = dy_lineno + 1
3540:               Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, Translate("channelno", "Channel No"), dy_bool)

3550:               For iC = 1 To gl_sArrayChannelcsv.Length
3560:                   If gl_sArrayChannelcsv.Length = 1 Then dy_bool = True

                        '4.9.0.0
3570:                   dy_vValue = gl_sArrayChannelcsv(iC - 1)
3580:                   dy_vSampleRate = ""

3590:                   If DisplayFile_Load Then
3600:                       Call fkt_convertsetvalue(dy_format, dy_col + (iC * 2), dy_row + dy_userdefrow + dy_lineno, dy_vValue)
3610:                       Call fkt_convertsetvalue(dy_format, dy_col + (iC * 2) + 1, dy_row + dy_userdefrow + dy_lineno, dy_vSampleRate, dy_bool)
3620:                   Else
3630:                       Call fkt_convertsetvalue(dy_format, dy_col + 1 + iC, dy_row + dy_userdefrow + dy_lineno, dy_vValue, dy_bool)
3640:                   End If
3650:               Next iC

3660:               If Not dy_bool Then Call fkt_convertsetvalue(dy_format, 0, 0, "", True)

                    '//------------------------------
                    '// Scaleinfo mit auslesen
3670:               If gl_bScaleInfoInclusive Then
                        '//-------------------
                        '// Channel Color
3680:                   dy_bool = False

3690:                   dy_lineno = dy_lineno + 1
3700:                   Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, Translate("channelcolor", "Channel Color"), dy_bool)

3710:                   For iC = 1 To gl_sArrayChannelcsv.Length
3720:                       If gl_sArrayChannelcsv.Length = 1 Then dy_bool = True

                            '4.9.0.0
3730:                       dy_vValue = temp_list_ch_info(iC - 1).iChannelColor
3740:                       dy_vSampleRate = ""

3750:                       If DisplayFile_Load Then
3760:                           Call fkt_convertsetvalue(dy_format, dy_col + (iC * 2), dy_row + dy_userdefrow + dy_lineno, dy_vValue)
3770:                           Call fkt_convertsetvalue(dy_format, dy_col + (iC * 2) + 1, dy_row + dy_userdefrow + dy_lineno, dy_vSampleRate, dy_bool)
3780:                       Else
3790:                           Call fkt_convertsetvalue(dy_format, dy_col + 1 + iC, dy_row + dy_userdefrow + dy_lineno, dy_vValue, dy_bool)
3800:                       End If
3810:                   Next iC

3820:                   If Not dy_bool Then Call fkt_convertsetvalue(dy_format, 0, 0, "", True)

                        '//-------------------
                        '// Linear Scale Flag
3830:                   dy_bool = False

3840:                   dy_lineno = dy_lineno + 1
3850:                   Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, Translate("linearscaleflag", "Linear Scale Flag"), dy_bool)

3860:                   For iC = 1 To gl_sArrayChannelcsv.Length
3870:                       If gl_sArrayChannelcsv.Length = 1 Then dy_bool = True
                            '4.9.0.0
3880:                       dy_vValue = temp_list_ch_info(iC - 1).iChannellinScl
3890:                       dy_vSampleRate = ""

3900:                       If DisplayFile_Load Then
3910:                           Call fkt_convertsetvalue(dy_format, dy_col + (iC * 2), dy_row + dy_userdefrow + dy_lineno, dy_vValue)
3920:                           Call fkt_convertsetvalue(dy_format, dy_col + (iC * 2) + 1, dy_row + dy_userdefrow + dy_lineno, dy_vSampleRate, dy_bool)
3930:                       Else
3940:                           Call fkt_convertsetvalue(dy_format, dy_col + 1 + iC, dy_row + dy_userdefrow + dy_lineno, dy_vValue, dy_bool)
3950:                       End If
3960:                   Next iC

3970:                   If Not dy_bool Then Call fkt_convertsetvalue(dy_format, 0, 0, "", True)

                        '//-------------------------
                        '// Bereichsuntergrenze
3980:                   dy_bool = False

3990:                   dy_lineno = dy_lineno + 1
4000:                   Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, Translate("channelscalemin", "Channel Scale Min"), dy_bool)

4010:                   For iC = 1 To gl_sArrayChannelcsv.Length
4020:                       If gl_sArrayChannelcsv.Length = 1 Then dy_bool = True

                            '4.9.0.0
4030:                       dy_vValue = temp_list_ch_info(iC - 1).dChannelMin
4040:                       dy_vSampleRate = ""

4050:                       If DisplayFile_Load Then
4060:                           Call fkt_convertsetvalue(dy_format, dy_col + (iC * 2), dy_row + dy_userdefrow + dy_lineno, dy_vValue)
4070:                           Call fkt_convertsetvalue(dy_format, dy_col + (iC * 2) + 1, dy_row + dy_userdefrow + dy_lineno, dy_vSampleRate, dy_bool)
4080:                       Else
4090:                           Call fkt_convertsetvalue(dy_format, dy_col + 1 + iC, dy_row + dy_userdefrow + dy_lineno, dy_vValue, dy_bool)
4100:                       End If
4110:                   Next iC

4120:                   If Not dy_bool Then Call fkt_convertsetvalue(dy_format, 0, 0, "", True)

                        '//-------------------------
                        '// Bereichsobergrenze
4130:                   dy_bool = False

4140:                   dy_lineno = dy_lineno + 1
4150:                   Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, Translate("channelscalemax", "Channel Scale Max"), dy_bool)

4160:                   For iC = 1 To gl_sArrayChannelcsv.Length
4170:                       If gl_sArrayChannelcsv.Length = 1 Then dy_bool = True

                            '4.9.0.0
4180:                       dy_vValue = temp_list_ch_info(iC - 1).dChannelMax
4190:                       dy_vSampleRate = ""

4200:                       If DisplayFile_Load Then
4210:                           Call fkt_convertsetvalue(dy_format, dy_col + (iC * 2), dy_row + dy_userdefrow + dy_lineno, dy_vValue)
4220:                           Call fkt_convertsetvalue(dy_format, dy_col + (iC * 2) + 1, dy_row + dy_userdefrow + dy_lineno, dy_vSampleRate, dy_bool)
4230:                       Else
4240:                           Call fkt_convertsetvalue(dy_format, dy_col + 1 + iC, dy_row + dy_userdefrow + dy_lineno, dy_vValue, dy_bool)
4250:                       End If
4260:                   Next iC

4270:                   If Not dy_bool Then Call fkt_convertsetvalue(dy_format, 0, 0, "", True)
4280:               End If

                    '//-------------------------
                    '// Namen ausgeben oder TAGs ?
4290:               dy_bool = False

4300:               dy_lineno = dy_lineno + 1
4310:               Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, Translate("channelname", "Channel Name"), dy_bool)

4320:               For iC = 1 To gl_sArrayChannelcsv.Length
4330:                   If gl_sArrayChannelcsv.Length = 1 Then dy_bool = True

                        '4.9.0.0
4340:                   dy_vValue = temp_list_ch_info(iC - 1).sChannelTag
4350:                   dy_vSampleRate = ""

4360:                   If DisplayFile_Load Then
4370:                       Call fkt_convertsetvalue(dy_format, dy_col + (iC * 2), dy_row + dy_userdefrow + dy_lineno, dy_vValue)
4380:                       Call fkt_convertsetvalue(dy_format, dy_col + (iC * 2) + 1, dy_row + dy_userdefrow + dy_lineno, dy_vSampleRate, dy_bool)
4390:                   Else
4400:                       Call fkt_convertsetvalue(dy_format, dy_col + 1 + iC, dy_row + dy_userdefrow + dy_lineno, dy_vValue, dy_bool)
4410:                   End If
4420:               Next iC

4430:               If Not dy_bool Then Call fkt_convertsetvalue(dy_format, 0, 0, "", True)

                    '//-------------------------
                    '// Units
4440:               dy_bool = False

4450:               dy_lineno = dy_lineno + 1
4460:               Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, Translate("unit", "Unit"), dy_bool)

4470:               For iC = 1 To gl_sArrayChannelcsv.Length
4480:                   If gl_sArrayChannelcsv.Length = 1 Then dy_bool = True

                        '4.9.0.0
4490:                   dy_vValue = temp_list_ch_info(iC - 1).sChannelUnit
4500:                   dy_vSampleRate = ""


4510:                   If DisplayFile_Load Then
4520:                       Call fkt_convertsetvalue(dy_format, dy_col + (iC * 2), dy_row + dy_userdefrow + dy_lineno, dy_vValue)
4530:                       Call fkt_convertsetvalue(dy_format, dy_col + (iC * 2) + 1, dy_row + dy_userdefrow + dy_lineno, dy_vSampleRate, dy_bool)
4540:                   Else
4550:                       Call fkt_convertsetvalue(dy_format, dy_col + 1 + iC, dy_row + dy_userdefrow + dy_lineno, dy_vValue, dy_bool)
4560:                   End If
4570:               Next iC

4580:               If Not dy_bool Then Call fkt_convertsetvalue(dy_format, 0, 0, "", True)


                    '//----------------------------------------------------
                    '// Spalten für Min/Max Display Einstellung eintragen
4590:               dy_bool = False

4600:               dy_lineno = dy_lineno + 1
4610:               Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "date")
4620:               Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, "time")

4630:               For iC = 1 To gl_sArrayChannelcsv.Length
4640:                   If gl_sArrayChannelcsv.Length = 1 Then dy_bool = True
4650:                   dy_vValue = "min"
4660:                   dy_vSampleRate = "max"
4670:                   If DisplayFile_Load Then
4680:                       Call fkt_convertsetvalue(dy_format, dy_col + (iC * 2), dy_row + dy_userdefrow + dy_lineno, dy_vValue)
4690:                       Call fkt_convertsetvalue(dy_format, dy_col + (iC * 2) + 1, dy_row + dy_userdefrow + dy_lineno, dy_vSampleRate, dy_bool)
4700:                   Else
                            '4.9.0.0
4710:                       dy_vValue = "value"
4720:                       Call fkt_convertsetvalue(dy_format, dy_col + 1 + iC, dy_row + dy_userdefrow + dy_lineno, dy_vValue, dy_bool)
4730:                   End If
4740:               Next iC

4750:               If Not dy_bool Then Call fkt_convertsetvalue(dy_format, 0, 0, "", True)

4770:               Dim list_Chunk As New List(Of cls_ListMeasurementValues)
4780:               Dim Chunk3 As New List(Of cls_ListMeasurementValues)
4790:               Dim el As New cls_ListMeasurementValues

                    ' The row count of the measurement block, taken from the samples of the first
                    ' channel that appears in gl_ListMeasurementValueFile. If that channel has
                    ' 3600 samples, dataArray gets 3600 rows indexed 0 to 3599. An empty list
                    ' gives no rows.
                    Dim lDatenanzahl As Integer

                    '// Liste bereitstellen für die kanäle, die geprüfet werden müssen, um später die 
                    'gesamten Daten
                    '// richtig aufteilen zu können und auch korrekt auf die Kanäle zu verteilen
4840:               Dim list_channel As New List(Of String)


                    '//-------------------------- Array channelno
                    Dim assign_ch As Integer

4850:               Dim dy_ArrayChNoIndex As Integer = 0
4860:               list_channel.Clear()

4870:               For dy_ArrayChNoIndex = 0 To gl_ListMeasurementValueFile.Count - 1

4880:                   If IsNothing(list_channel.Find(Function(y) y = gl_ListMeasurementValueFile(dy_ArrayChNoIndex).Channel.ToString)) Then
4890:                       list_channel.Add(gl_ListMeasurementValueFile(dy_ArrayChNoIndex).Channel.ToString)
4900:                   End If
4910:               Next

                    '// Kanal wird deklariert, um anschließend die die Daten nach Kanal gefiltert zu extrahieren und aufzuzeiichnen
4930:               If list_channel.Count > 0 Then assign_ch = Convert.ToInt32(list_channel(0))

                    '//-------------------------------- End of Array channelno

                    'ValidDataCount gegen MeasurementFile Count austausche, da falls ein variabler Sampletakt vorliegt, Countdateanzahl nicht
                    'der vorhandenen Datenanzahl entspricht

4940:               list_Chunk = gl_ListMeasurementValueFile.FindAll(Function(y) y.Channel = assign_ch) ' here first chunk is created as no linq Query


4950:               Dim sZeiten() As String = (From Item In list_Chunk Select Item.sDate).ToArray
4960:               Dim sZeiten_easy() As String = (From Item In list_Chunk Select Item.sTimeEasy).ToArray
4970:               Dim sZeiten1() As String = (From Item In list_Chunk Select sTimeItem = Item.sTime).ToArray
4980:               Dim sZeitenmsec() As String = (From Item In list_Chunk Select Item.sTimeMsec).ToArray

4990:               lDatenanzahl = sZeiten.Length


                    '//-----------------------------------------------------
                    '// Messdaten in CSV zusammen fügen
                    '//----------------------------------------------------

5000:               Dim dataArray(lDatenanzahl - 1) As String
                    ' One entry per sample of the current channel. Entries are matched to
                    ' dataArray rows by position, so every channel is expected to have the same
                    ' number and order of samples as the first channel. fkt_convertAddArrayToArray
                    ' is called once per column, in the same order as the header row above: date,
                    ' time, then for each channel min (and max for a display file).
                    Dim dblValueMin() As Double
                    ' Filled only when the file is a display file, from ValueMax of the same
                    ' channel chunk. It supplies the second column of each channel, which matches
                    ' the "max" heading written beside "min".
                    Dim dblValueMax() As Double

5020:               Dim iCh As Integer = 0

                    ' Catch variable of the inner Try in the channel loop. That handler only
                    ' rethrows, so the outer handler logs the original exception with its stack
                    ' trace and Err.Erl.
                    Dim ex As Exception
                    ' Row index used when copying dataArray into gl_sbCSVFileData, one text line
                    ' per row.
                    Dim hor As Integer

                    '4.7.0.2
5030:               Call fkt_convertAddArrayToArray(sZeiten, dataArray)


                    '4.7.0.2

                    '//-----------------------------------
                    '// Zeitangabe ergänzen
5040:               If gl_bMsectimestamp Then
5050:                   Call fkt_convertAddArrayToArray(sZeiten1, dataArray)
5060:               Else
5070:                   Call fkt_convertAddArrayToArray(sZeiten_easy, dataArray)
5080:               End If


                    '//-------------------------------------------------------------
                    '// Alle Daten bis zum Ende einfügen
5090:               For iCh = 0 To list_channel.Count - 1

                        ' The number of passes follows the distinct channels found in the
                        ' measurement data, while the column order follows gl_sArrayChannelcsv.
                        ' Any exception while adding one channel, such as an index past the end of
                        ' gl_sArrayChannelcsv or a sample count that differs from the first channel,
                        ' is passed on to the outer handler. Each pass scans the whole measurement list, so the time
                        ' grows with channels times samples.
                        Try
5100:                       assign_ch = Convert.ToInt32(gl_sArrayChannelcsv(iCh))

5110:                       list_Chunk = gl_ListMeasurementValueFile.FindAll(Function(y) y.Channel = assign_ch)
5120:                       dblValueMin = (From Item In list_Chunk Select Item.ValueMin).ToArray
                            ' Guards the match by position between a channel's samples and the
                            ' dataArray rows. If the first channel has 3600 samples and channel 5
                            ' has 3599, this throws "Channel 5 has 3599 samples, expected 3600".
                            ' The outer handler then closes the file, logs the error and returns
                            ' 100; the pass writes no target file, and any remaining groups are
                            ' skipped. When lDatenanzahl is 0, only channels with no samples pass.
                            If dblValueMin.Length <> lDatenanzahl Then Throw New InvalidDataException("Channel " & assign_ch.ToString() & " has " & dblValueMin.Length.ToString() & " samples, expected " & lDatenanzahl.ToString())
5130:                       Call fkt_convertAddArrayToArray(dblValueMin, dataArray)

5140:                       If DisplayFile_Load Then
5150:                           dblValueMax = (From Item In list_Chunk Select Item.ValueMax).ToArray
5160:                           Call fkt_convertAddArrayToArray(dblValueMax, dataArray)
5170:                       End If
                        Catch ex
                            ' Rethrowing without an operand keeps the original stack trace.
                            ' Because the outer Catch sits outside the group loop, this ends the
                            ' whole conversion, not just the current channel or group.
                            Throw
                        End Try
5180:               Next iCh

                    '//-----------------------------------------------------
                    '// Daten in den Datenstream eintragen
5190:               For hor = 0 To dataArray.Count - 1
5200:                   Call gl_sbCSVFileData.Append(dataArray(hor)).AppendLine()
5210:               Next

                    '//---------------------------------
                    '// Addin-Status
5220:               Call AddStatus(">>> Add 1 of [" & lDatenanzahl.ToString() & "] data", True)
5230:               Call AddStatus(">>> Add " & lDatenanzahl.ToString() & " of [" & lDatenanzahl.ToString() & "] data", True)
                End If


                '//-------------------------------------------------
                '// Messdaten int a xls übertragen lassen
5240:           Call fkt_convertwritefile(gl_sDyTargetFile, gl_sbCSVFileData)

                '//----------------------------------------------------------------
                '// Printer 1 :
5250:           If gl_bPrinter1 Then

5260:               Select Case dy_format
                        ' Prints sTargetFile & ".tmp", which is the file just written for format
                        ' 0. In group mode this name carries the group suffix of this
                        ' pass.
                        Case 0  '//csv
                            '///     Auf drucker sdrucken
5270:                       Call AddStatus(">>> Print to " & gl_sPrinter1 & "...", True)

                            '///         originaldatei für den drucker das .tmp entfernen
5280:                       dy_bStatusOK = clsPrinter.PrintTextFile(sTargetFile & ".tmp", gl_bPrinterorientationLand, gl_sPrinter1, "Arial", 10)

5290:                   Case 1 '//xls

5300:                   Case Else
                            '//noch kein Format
                            GoTo weiter1
                    End Select

                    '.kann NICHT in der gleichen Datei gedruckt werden, da nicht als Blattscheibgeschüzt
weiter1:
                End If

                '//----------------------------------------------------------------
                '// Printer 2 :
5310:           If gl_bPrinter2 Then
5320:               Select Case dy_format
                        ' Prints the same file as printer 1, independently of it. A print job on
                        ' printer 1 does not stop this one.
                        Case 0  '//csv
                            '///     Auf drucker sdrucken
5330:                       Call AddStatus(">>> Print to " & gl_sPrinter2 & "...", True)

                            '///         originaldatei für den drucker das .tmp entfernen
5340:                       dy_bStatusOK = clsPrinter.PrintTextFile(sTargetFile & ".tmp", gl_bPrinterorientationLand, gl_sPrinter2, "Arial", 10)

5350:                   Case 1 '//xls

5360:                   Case Else
                            '//noch kein Format
                            GoTo weiter2
                    End Select
' Target of the Case Else jump in the printer 2 block. It lies directly after End Select, so
' formats other than 0 print nothing here, the same as format 1. Control then reaches the close of
' the file handle for this pass.
weiter2:
                End If

5370:           If lHandle <> 0 Then Call yAdvData.cDllGXCloseFile(lHandle)

5380:       Next
5390:   Catch ex As Exception
5400:       If lHandle <> 0 Then Call yAdvData.cDllGXCloseFile(lHandle)
5410:       sb.Append("Error line: " & Err.Erl()).AppendLine()
5420:       sb.Append(ex.ToString()).AppendLine()
5430:       clsLog.Eventlog(sb, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
5440:       iErr = 100
5450:   End Try

        'return when success
5460:   Return iErr
' No statement jumps to this label; every path leaves the function through the Return above.
ENDE:
    End Function

End Module
