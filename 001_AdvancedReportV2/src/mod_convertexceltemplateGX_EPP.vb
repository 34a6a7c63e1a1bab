Imports OfficeOpenXml
Imports System.Text
Imports yadvdata

''' <summary>
''' Fills an EPPlus workbook template from a GX/GP recorder file (GEV, GDS, GSE, GSD) read through
''' yAdvData, in the same way and under the same placeholder names as the CX converter. The file is
''' read with the calls that mod_convert_GX makes. All file values live in module fields shared by
''' every call, so each entry point calls sub_ClearValues before it reads a new file.
''' </summary>
Module mod_convertexceltemplateGX_EPP
    ''' <summary>
    ''' Result of the running conversion: each entry point sets it to 0 at its start and to 1 only
    ''' when lCRCStatus is above zero and bManuel is False. The normal return converts it to Int16,
    ''' while an exception returns 1 directly without reading it.
    ''' </summary>
    Private dy_iReturnValue As Integer

    'FileInfo Variablen (cGXGetInfo)
    Private lCRCStatus As Integer
    ''' <summary>
    ''' Compared after Trim and UCase, so " display file " also matches "DISPLAY FILE". Only for
    ''' that type are the chNmax placeholders written with ValueMax; for any other type they are not
    ''' written. The untrimmed text itself goes to "filetype".
    ''' </summary>
    Private sFileType As String
    Private sDeviceType As String
    Private sSerialNo As String
    ''' <summary>
    ''' Written to "filemessage". sub_InsertFileInfo appends the CRC damage note to this field
    ''' itself, not to a copy, so the note stays here until sub_ClearValues runs for the next file.
    ''' </summary>
    Private sFileMessage As String
    ''' <summary>
    ''' The sum of the measured, math and external channel counts bounds the per-channel value loop.
    ''' With 8 measured, 2 math and 0 external channels, indexes 0 to 9 are read. With all three at
    ''' 0 the loop runs from 0 to -1 and writes no channel values.
    ''' </summary>
    Private lMeasChannelCount As Integer
    Private lMathChannelCount As Integer
    Private lExtChannelCount As Integer
    ''' <summary>
    ''' Header count of valid samples, written only to "validdatacount". The measured value arrays
    ''' take their length from the data list, not from this number.
    ''' </summary>
    Private lValidDataCount As Integer
    ''' <summary>
    ''' Start time as text. sub_ReadFileInfo converts it to a Date for the licence check, so text
    ''' that cannot be read as a date throws there, and the entry point returns 1 before any file
    ''' header placeholder is written.
    ''' </summary>
    Private sStartTime As String
    Private sEndTime As String
    Private sSampleRate As String
    Private sTimeCorrect As String
    ''' <summary>
    ''' This combined value, not sTriggerDate or sTriggerTime, fills the "triggertime" placeholder.
    ''' </summary>
    Private sTriggerDateTime As String
    Private sTriggerDate As String
    Private sTriggerTime As String
    ''' <summary>
    ''' Trigger sample number, placed in "triggerpoint".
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
    ''' <summary>
    ''' Header alarm count. It fills "alarmcount" and is the loop bound for cGXGetAlarmInfo, which
    ''' is called with indexes 0 to lAlarmNum - 1. At 0 the alarm placeholders are not even looked
    ''' up.
    ''' </summary>
    Private lAlarmNum As Integer
    ''' <summary>
    ''' Header event count, used the same way for "eventcount" and for the cGXGetEventInfo indexes 0
    ''' to lEventNum - 1.
    ''' </summary>
    Private lEventNum As Integer
    Private lBlockNum As Integer
    Private lAlarmON As Integer
    Private lAlarmLevels As Integer
    Private sStartDate As String
    Private sStartTimeMsec As String
    Private sMeasureTime As String
    Private sSampleTime As String
    Private sTime As String
    Private sEndTimeMsec As String
    Private lStartSerial As Integer
    Private lEndSerial As Integer
    Private lZoneAbbreviations As Integer
    Private lLogDigit As Integer
    Private lImageNum As Integer
    Private lAddInfo As Integer

    'BatchInfo Variablen (cGXGetBatchInfo)
    Private lBatchFlag As Integer
    ''' <summary>
    ''' Batch values reach the sheet only when lBatchFlag is above zero. The numbered batchcommentN
    ''' and batchtextN placeholders are filled from the list cGXGetBatchInfo returns rather than
    ''' from these numbered fields.
    ''' </summary>
    Private sBatchName As String
    Private lBatchNo As Integer
    Private sBatchApplication As String
    Private sBatchComment1 As String
    Private sBatchComment2 As String
    Private sBatchComment3 As String
    Private sBatchstartAction As String
    Private sBatchStartUser As String
    Private sBatchstopAction As String
    Private sBatchStopUser As String
    Private sBatchTextTitel1 As String
    Private sBatchText1 As String
    Private sBatchTextTitel2 As String
    Private sBatchText2 As String
    Private sBatchTextTitel3 As String
    Private sBatchText3 As String
    Private sBatchTextTitel4 As String
    Private sBatchText4 As String
    Private sBatchTextTitel5 As String
    Private sBatchText5 As String
    Private sBatchTextTitel6 As String
    Private sBatchText6 As String
    Private sBatchInfo1 As String
    Private sBatchInfo2 As String

    'AlarmInfo Variablen (cGXGetAlarmInfo, one alarm at a time)
    Private lAlarmChannelNo As Integer
    ''' <summary>
    ''' Overwritten by every cGXGetAlarmInfo call, so they hold one alarm at a time. Each alarm is
    ''' written to its eight columns before the next index is read, and after the loop the fields
    ''' keep the last alarm.
    ''' </summary>
    Private lAlarmStartNo As Integer
    Private sAlarmStartDate As String
    Private sAlarmStartTime As String
    Private sAlarmType As String
    Private sAlarmTypeShort As String
    Private lAlarmLevel As Integer
    Private sAlarmAction As String

    'EventInfo Variablen (cGXGetEventInfo, one event at a time)
    Private lEventScanNo As Integer
    ''' <summary>
    ''' Same pattern as the alarm fields, refreshed by each cGXGetEventInfo call. Seven of them
    ''' (scan number, date, time, message number, message text, user and data type) go to the event
    ''' table.
    ''' </summary>
    Private sEventDate As String
    Private sEventTime As String
    Private sEventDataType As String
    Private lEventMessageNo As Integer
    Private lEventInfo As Integer
    Private sEventStr As String
    Private sEventUser As String
    Private sEventActDate As String
    Private sEventActTime As String
    Private sEventActDataType As String

    ''' <summary>
    ''' Positions of the alarm and event table placeholders, looked up before the rows are written.
    ''' </summary>
    Private dy_ArrayAlrmChannelRow() As Integer
    ''' <summary>
    ''' Index 0 stays unused: indexes 1 to 8 hold the alarm column positions and 1 to 7 the event
    ''' column positions. ReDim without Preserve clears the arrays, so the event lookup starts from
    ''' zeros rather than from the alarm positions.
    ''' </summary>
    Private dy_ArrayAlrmChannelCol() As Integer
    ''' <summary>
    ''' Each column keeps its own sheet index from the placeholder lookup and passes it to
    ''' fkt_excelinsertfest_EPP, so the columns of one table need not share a sheet or a start row.
    ''' Row offsets count from each column's own placeholder.
    ''' </summary>
    Private dy_ArrayAlrmChannelSheet() As Integer

    ''' <summary>
    ''' Read handle from cDllGXOpenReadFile; 0 means no file is open, so the close calls skip it.
    ''' </summary>
    Private lHandle As Integer

#Region "convert XL-Template GX"

    ''' <summary>
    ''' Resets the file, batch, alarm and event fields, so a value the next read leaves untouched
    ''' shows as empty or zero instead of the previous file's value.
    ''' </summary>
    Private Sub sub_ClearValues()
        ' Clearing lCRCStatus matters most. If the next read left it unchanged, a positive value
        ' from a damaged file would make the next file fail the CRC test or carry the damage note.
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
        ' Zero counts skip the alarm and event tables unless cGXGetInfo delivers new counts.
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
        'BatchInfo Variablen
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
        'AlarmInfo Variablen
        lAlarmChannelNo = 0
        lAlarmStartNo = 0
        sAlarmStartDate = ""
        sAlarmStartTime = ""
        sAlarmType = ""
        sAlarmTypeShort = ""
        lAlarmLevel = 0
        sAlarmAction = ""
        'EventInfo Variablen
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

        ' Clearing the handle lets the lHandle > 0 guards in the entry points skip the close when
        ' the open fails before storing a handle, instead of closing the previous file's handle a
        ' second time.
        lHandle = 0
    End Sub

    ''' <summary>
    ''' Opens the file, reads its header and, as mod_convert_GX does, checks the licence against the
    ''' file's start time, which sets AppStatus.bDemoVersion for the readers.
    ''' </summary>
    Private Sub sub_ReadFileInfo(ByRef sSourceFile As String)
        ' The handle stored here is used by every later yAdvData call of the conversion. The
        ' calling entry point closes it on its normal path and in its Catch block; this sub never
        ' closes it.
        yAdvData.cDllGXOpenReadFile(sSourceFile, lHandle)
        ' Fills all header fields at once. The counts read here (channels, alarms, events) later
        ' decide how much data the entry points request.
        yAdvData.cGXGetInfo(lHandle, sSourceFile, lCRCStatus, sFileType, sDeviceType, sSerialNo, sFileMessage, lMeasChannelCount, lMathChannelCount, lExtChannelCount, lValidDataCount,
                            sStartTime, sEndTime, sSampleRate, sTimeCorrect, sTriggerDateTime, sTriggerDate, sTriggerTime, lTriggerNo, lUserInfo,
                            sStartUser, sStopUser, sStartedBy, sStoppedBy, sStartingCond, sDividingCond, lGroupNum, lChInGrpNum, sGroupName, lAlarmNum,
                            lEventNum, lBlockNum, lAlarmON, lAlarmLevels, sStartDate, sStartTimeMsec, sMeasureTime, sSampleTime, sTime, sEndTimeMsec,
                            lStartSerial, lEndSerial, lZoneAbbreviations, lLogDigit, lImageNum, lAddInfo)

        ' Visual Basic's implicit String to Date conversion follows the current culture. A start
        ' time that does not parse throws InvalidCastException, which the caller's Catch logs and
        ' turns into return value 1.
        Dim d1 As Date
        d1 = sStartTime
        ' AppStatus.bDemoVersion is global and is set anew for each file. cGXGetMeasDataEx,
        ' cGXGetLogInfoEx and cGXGetSignEx receive it later, so those reads follow the licence
        ' result for this file's start time.
        AppStatus.bDemoVersion = Not fkt_SerialCheckOK(d1, "", "")
    End Sub

    ''' <summary>
    ''' Writes the file header placeholders that the GX file has (no control channels, control or
    ''' PV events). Each placeholder is written once.
    ''' </summary>
    Private Sub sub_InsertFileInfo(ByRef ExcelAppEPP As OfficeOpenXml.ExcelPackage, ByRef ExcelWBk As OfficeOpenXml.ExcelWorkbook, ByRef ExcelWS As OfficeOpenXml.ExcelWorksheet)
        ' Each call names a placeholder and a value; the template decides where, or whether, each
        ' value appears. Both entry points call this sub only after the CRC test has passed or
        ' been overridden.
        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "recordertype", sDeviceType)
        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "serialno", sSerialNo)
        ' Example: a recorder message "Stopped" becomes "Stopped <File damaged [CRC Error]>". An
        ' empty message gives the note after a single leading space.
        If lCRCStatus > 0 Then
            ' Reached with a CRC error only when bManuel is True: the report is still produced.
            sFileMessage = sFileMessage & " <File damaged [CRC Error]>"
        End If
        ' Written after the CRC branch above, so the placeholder holds the message with the note
        ' when the file was damaged.
        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "filemessage", sFileMessage)
        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "starttime", sStartTime)
        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "endtime", sEndTime)
        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "timechange", sTimeCorrect)
        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "startedby", sStartedBy)
        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "stoppedby", sStoppedBy)
        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "startingcond", sStartingCond)
        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "dividingcond", sDividingCond)
        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measchannelcount", lMeasChannelCount)
        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "mathchannelcount", lMathChannelCount)
        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "extchannelcount", lExtChannelCount)
        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "validdatacount", lValidDataCount)
        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "samplerate", sSampleRate)
        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "triggertime", sTriggerDateTime)
        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "triggerpoint", lTriggerNo)
        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "groupname", sGroupName)
        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "filetype", sFileType)
        ' These are the file header counts. When enabled, the alarm and event tables written later
        ' have exactly this many rows, because the same values bound their loops.
        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alarmcount", lAlarmNum)
        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "eventcount", lEventNum)
    End Sub

    ''' <summary>
    ''' Converts one GX recorder file into the template and returns 0 on success. It returns 1 on a
    ''' CRC error, unless bManuel is True, and 1 on any exception, after logging the last line label
    ''' reached. ExcelWS is replaced by the first worksheet.
    ''' </summary>
    Public Function fkt_GXconvertXLSTPL_EPP(ByRef ExcelAppEPP As OfficeOpenXml.ExcelPackage, ByRef ExcelWBk As OfficeOpenXml.ExcelWorkbook, ByRef ExcelWS As OfficeOpenXml.ExcelWorksheet, ByRef sSourceFile As String, ByRef sTargetFile As String, Optional ByRef bManuel As Boolean = False) As Int16
        ' Channel number formatted "##0", the number part of placeholder names such as "ch12data".
        Dim sChannelNo As String
        ' Each entry's iChannelNo, not its list position, builds the header names. Channel 7 gives
        ' "7", so ch7no receives "CH7", and ch7name and ch7unit receive the tag and unit. With
        ' gl_bScaleInfoInclusive, ch7color, ch7scaleflag, ch7scalemin and ch7scalemax are added.
        Dim listChannelInfo As List(Of yadvdata.cls_ListChannelInfo)
        ' One list holds both kinds of batch row. Entries with lBatchCommentNo above zero fill
        ' batchcommentuserN, batchcommenttimeN and batchcommentN; entries with lBatchTextNo above
        ' zero fill batchtextN. A comment row numbered 2 with date D and time T gives
        ' batchcommenttime2 = "D T".
        Dim listBatchData As List(Of yadvdata.cls_ListBatchData)
        ' Reset for each channel index from gl_ListMeasurementValueFile. Its first element's
        ' Channel names the chN placeholders, so an index with no samples makes
        ' ListMeasurementValues(0) throw ArgumentOutOfRangeException, which ends the conversion
        ' through the Catch block.
        Dim ListMeasurementValues As List(Of yadvdata.cls_ListMeasurementValues)
        Dim ChannelName As String
        ' Text time columns are taken once, from channel index 0, and reused for all channels.
        ' Each holds one element per sample of that channel, in list order.
        Dim arDate() As String
        Dim arTimeEasy() As String
        Dim arTime() As String
        Dim arTimeMsec() As String
        Dim arDateTime() As String
        ' Values of the current channel in sample order. Element k lines up with element k of the
        ' time arrays only if every channel index has as many samples as channel index 0.
        Dim ValueMin() As Double
        Dim ValueMax() As Double
        ' Date counterparts of the text arrays, produced by clsConvert for the measformat
        ' placeholders. The text versions are written first, so if a conversion throws, the text
        ' columns are already in the sheet.
        Dim ArrDateTime() As Date
        Dim ArrDate() As Date
        Dim ArrTime() As Date
        Dim ArrTimeEasy() As Date
        ' Built from arDateTime and arTimeMsec at the same index, so each element combines a
        ' sample's date-time text with its millisecond text.
        Dim ArrDateTimeMsec() As Date
        'InfoTool
        Dim sOutput As New System.Text.StringBuilder
        ' The buffer starts with the function name. Only the Catch block adds the last label
        ' passed and the exception text, so nothing is logged on success.
        sOutput.Append("mod_convertexceltemplateGX_EPP.fkt_GXconvertXLSTPL_EPP").AppendLine()
10:
        ' General placeholders (file name, user fields, software) are written before the file is
        ' opened, so they are present even when the CRC test sets return value 1. Batch info is
        ' read before that test but written only after it. Audit trail and signatures are reached
        ' only when alarms or events are enabled, and the called function checks each table's own
        ' flag again.
        Try
20:         dy_iReturnValue = 0
40:         sub_ClearValues()
50:         bSetObject = False
60:         dy_strfkt = "fkt_GXconvertXLSTPL(" & sSourceFile & " " & sTargetFile & ")"
70:         dy_errorstrfkt = dy_strfkt
80:         dy_format = CShort(gl_iTargetformat)
100:        bSetObject = True
150:        ExcelWS = ExcelWBk.Worksheets(1)
160:        dy_errorstrfkt = dy_strfkt & " - Datei öffnen abgeschlossen/Starte Konvertierung..."
            'ausgefüllte Zellen finden
170:        Call fkt_ExcelFindAllCellName_EPP(ExcelAppEPP, ExcelWBk, ExcelWS)
180:        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "filename", clsFU.GetFileNameOnly(sSourceFile, True))
190:        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "userdef1", gl_sUserdef1)
200:        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "userdef2", gl_sUserdef2)
210:        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "userdef3", gl_sUserdef3)
220:        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "userdef4", gl_sUserdef4)
230:        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "software", gl_sExeName & " " & gl_sExeVersion)
240:        sub_ReadFileInfo(sSourceFile)

            '<batch...>
260:        listBatchData = yAdvData.cGXGetBatchInfo(lHandle, sSourceFile, lBatchFlag, sBatchName, lBatchNo, sBatchApplication, sBatchComment1, sBatchComment2,
                                                     sBatchComment3, sBatchstartAction, sBatchStartUser, sBatchstopAction, sBatchStopUser, sBatchTextTitel1, sBatchText1,
                                                     sBatchTextTitel2, sBatchText2, sBatchTextTitel3, sBatchText3, sBatchTextTitel4, sBatchText4,
                                                     sBatchTextTitel5, sBatchText5, sBatchTextTitel6, sBatchText6, sBatchInfo1, sBatchInfo2)

270:        If lCRCStatus > 0 And bManuel = False Then
280:            dy_errorstrfkt = dy_strfkt & " - CRC Error: Check file"
290:            dy_iReturnValue = 1
            Else
320:            sub_InsertFileInfo(ExcelAppEPP, ExcelWBk, ExcelWS)
570:            If lBatchFlag > 0 Then
580:                dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Batchdaten)"
590:                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchname", sBatchName)
600:                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchno", lBatchNo)
610:                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchapplication", sBatchApplication)
620:                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchstartaction", sBatchstartAction)
630:                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchstartuser", sBatchStartUser)
640:                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchstopaction", sBatchstopAction)
650:                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchstopuser", sBatchStopUser)
                    '<batchcomment(user|time)N>
660:                For Each objClsBatchData As yadvdata.cls_ListBatchData In listBatchData.FindAll(Function(y) y.lBatchCommentNo > 0)
670:                    Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchcommentuser" & objClsBatchData.lBatchCommentNo.ToString, objClsBatchData.sbatchCoomentUser)
680:                    Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchcommenttime" & objClsBatchData.lBatchCommentNo.ToString, objClsBatchData.sBatchCommentDate & " " & objClsBatchData.sBatchCommentTime)
690:                    Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchcomment" & objClsBatchData.lBatchCommentNo.ToString, objClsBatchData.sBatchComment)
                    Next
                    '<batchtextN>
700:                For Each objClsBatchData As yadvdata.cls_ListBatchData In listBatchData.FindAll(Function(y) y.lBatchTextNo > 0)
710:                    Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchtext" & objClsBatchData.lBatchTextNo.ToString, objClsBatchData.sbatchText)
                    Next
                End If

                'Kanalheader
970:            dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Kanalheader definieren)"
980:            listChannelInfo = yAdvData.cGXGetChDataInfoEx(lHandle, sSourceFile)
1400:           For Each ch As yadvdata.cls_ListChannelInfo In listChannelInfo
1410:               sChannelNo = ch.iChannelNo.ToString("##0")
                    '<ch<Channelno>no>
1420:               Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & sChannelNo & "no", "CH" & sChannelNo)
                    '<ch<Channelno>name>
1430:               Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & sChannelNo & "name", ch.sChannelTag)
                    '<ch<Channelno>unit>
1440:               Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & sChannelNo & "unit", ch.sChannelUnit)
                    '<scaleinfo>
1460:               If gl_bScaleInfoInclusive = True Then
1490:                   Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & sChannelNo & "color", CStr(ch.iChannelColor))
1500:                   Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & sChannelNo & "scaleflag", ch.iChannellinScl)
1510:                   Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & sChannelNo & "scalemin", ch.dChannelMin)
1520:                   Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & sChannelNo & "scalemax", ch.dChannelMax)
                    End If
                Next

                '<measdata table>
1590:           If gl_bMesurementdata Then
                    ' The FindAll predicates read mi when FindAll runs, so mi is set before each
                    ' call. Channel index 0 supplies the time columns for all rows. chNdata and
                    ' chNmin both receive ValueMin, chNmax is written only for a "DISPLAY FILE".
                    Dim mi As Integer = 0
1760:               gl_ListMeasurementValueFile = yAdvData.cGXGetMeasDataEx(lHandle, sSourceFile, dy_messdatearray, dy_messtimearray, dy_messtimearrayeasy, dy_messtimearraymsec, Nothing, Nothing, AppStatus.bDemoVersion)

1770:               mi = 0
1780:               ListMeasurementValues = gl_ListMeasurementValueFile.FindAll(Function(y) y.ChannelIndex = mi)
1790:               arDate = ListMeasurementValues.Select(Function(Item) Item.sDate).ToArray
1800:               arTimeEasy = ListMeasurementValues.Select(Function(Item) Item.sTimeEasy).ToArray
1810:               arTime = ListMeasurementValues.Select(Function(Item) Item.sTime).ToArray
1820:               arTimeMsec = ListMeasurementValues.Select(Function(Item) Item.sTimeMsec).ToArray
1840:               arDateTime = ListMeasurementValues.Select(Function(Item) Item.sDateTime).ToArray

1870:               Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measdatetime", arDateTime)
1900:               Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measdate", arDate)
1920:               Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "meastimeeasy", arTimeEasy)
1940:               Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "meastime", arTime)
1960:               Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "meastimemsec", arTimeMsec)

                    'ToArray With Datevalues (Date needed)
2010:               Call clsConvert.ConvertArrayStrToDateTime(arDateTime, ArrDateTime)
2020:               Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measformatdatetime", ArrDateTime)
2030:               Call clsConvert.ConvertArrayStrToDateTime(arDate, ArrDate)
2040:               Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measformatdate", ArrDate)
2050:               Call clsConvert.ConvertArrayStrToDateTime(arTimeEasy, ArrTimeEasy)
2060:               Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measformattimeeasy", ArrTimeEasy)
2070:               Call clsConvert.ConvertArrayStrToDateTime(arTime, ArrTime)
2080:               Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measformattime", ArrTime)
2100:               Call clsConvert.ConvertArrayStrToDateTimeMSec(arDateTime, arTimeMsec, ArrDateTimeMsec)
2110:               Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measformatdatetimemsec", ArrDateTimeMsec)

2120:               For iIndex As Integer = 0 To lMathChannelCount + lMeasChannelCount + lExtChannelCount - 1
2130:                   mi = iIndex
2140:                   ListMeasurementValues = gl_ListMeasurementValueFile.FindAll(Function(y) y.ChannelIndex = mi)
2150:                   ValueMin = ListMeasurementValues.Select(Function(Item) Item.ValueMin).ToArray
2160:                   ValueMax = ListMeasurementValues.Select(Function(Item) Item.ValueMax).ToArray

2170:                   ChannelName = "ch" & ListMeasurementValues(0).Channel & "data"
2200:                   Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, ChannelName, ValueMin)
2210:                   ChannelName = "ch" & ListMeasurementValues(0).Channel & "min"
2240:                   Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, ChannelName, ValueMin)

2250:                   If UCase(Trim(sFileType)) = "DISPLAY FILE" Then
2260:                       ChannelName = "ch" & ListMeasurementValues(0).Channel & "max"
2290:                       Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, ChannelName, ValueMax)
                        End If
                    Next
                End If

2330:           If gl_bInsertEvents Or gl_bInsertAlarm Then
                    'Bis<alarmdata row>
2340:               Call fkt_GXconvertXLSALML_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, lHandle, sSourceFile, lAlarmNum, lEventNum)
                End If
            End If

2370:       If lHandle > 0 Then yAdvData.cDllGXCloseFile(lHandle)

        Catch ex As Exception
2400:       If lHandle > 0 Then yAdvData.cDllGXCloseFile(lHandle)
            ' Err.Erl reports the last numeric label executed in this function, so the log shows
            ' which step failed. An unlabelled statement reports the label before it.
            sOutput.Append("Error line: " & Err.Erl).AppendLine()
            ' ex.ToString adds the exception type, message and stack trace to the buffer.
            sOutput.Append(ex.ToString()).AppendLine()
            ' The whole buffer is logged as one error event under Events0Main.
            clsLog.Eventlog(sOutput, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
2440:       gl_dontcopySourcefile = True
            ' This Return leaves before the final Return, so dy_iReturnValue is not used on the
            ' exception path. The handle was already closed at the start of this block.
            Return 1
        End Try

        ' Only 0 or 1 can reach here, since dy_iReturnValue takes no other value in this module.
        ' The Boolean from fkt_GXconvertXLSALML_EPP is not read, so a failure logged inside it
        ' still returns 0.
        Return CShort(dy_iReturnValue)

    End Function

    ''' <summary>
    ''' Variant for the separate alarm/event workbook: writes the file header placeholders and then
    ''' the alarm, event, audit trail and signature tables, no channels or measured values. Returns
    ''' 0, 1 on a CRC error unless bManuel is True, and 1 on any exception.
    ''' </summary>
    Public Function fkt_GXconvertXLSTPLALML_EPP(ByRef ExcelAppEPP As OfficeOpenXml.ExcelPackage, ByRef ExcelWBk As OfficeOpenXml.ExcelWorkbook, ByRef ExcelWS As OfficeOpenXml.ExcelWorksheet, ByRef sSourceFile As String, ByRef sTargetFile As String, Optional ByRef bManuel As Boolean = False) As Int16
        Dim sOutput As New System.Text.StringBuilder
        ' Names this entry point in the log, because its labels overlap those of the full
        ' conversion.
        sOutput.Append("mod_convertexceltemplateGX_EPP.fkt_GXconvertXLSTPLALML_EPP").AppendLine()
10:
        ' Same steps as the full conversion up to the CRC test, but no batch info, channel headers
        ' or measured values are read. The handle is closed on both the normal and the exception
        ' path.
        Try
20:         sub_ClearValues()
30:         dy_iReturnValue = 0
40:         bSetObject = False
50:         dy_strfkt = "fkt_GXconvertXLSTPLALML(" & sSourceFile & " " & sTargetFile & ")"
60:         dy_errorstrfkt = dy_strfkt
70:         dy_format = CShort(gl_iTargetformat)
80:
90:         bSetObject = True
100:        ExcelWS = ExcelWBk.Worksheets(1)
110:        dy_errorstrfkt = dy_strfkt & " - Datei öffnen abgeschlossen/Starte Konvertierung..."
130:        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "filename", clsFU.GetFileNameOnly(sSourceFile, True))
140:        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "userdef1", gl_sUserdef1)
150:        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "userdef2", gl_sUserdef2)
160:        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "userdef3", gl_sUserdef3)
170:        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "userdef4", gl_sUserdef4)
180:        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "software", gl_sExeName & " " & gl_sExeVersion)
190:        sub_ReadFileInfo(sSourceFile)

200:        If lCRCStatus > 0 And bManuel = False Then
210:            dy_errorstrfkt = dy_strfkt & " - CRC Error: Check file"
220:            dy_iReturnValue = 1
            Else
230:            sub_InsertFileInfo(ExcelAppEPP, ExcelWBk, ExcelWS)
                ' The flags are tested inside; the handle stays owned by this function.
240:            fkt_GXconvertXLSALML_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, lHandle, sSourceFile, lAlarmNum, lEventNum)
            End If

250:        If lHandle > 0 Then yAdvData.cDllGXCloseFile(lHandle)

        Catch ex As Exception
260:        If lHandle > 0 Then yAdvData.cDllGXCloseFile(lHandle)
            ' Labels in this function restart at 10, so the label number alone does not tell the
            ' two entry points apart; the function name added to sOutput first does.
            sOutput.Append("Error line: " & Err.Erl).AppendLine()
            sOutput.Append(ex.ToString()).AppendLine()
            clsLog.Eventlog(sOutput, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
270:        gl_dontcopySourcefile = True
            ' Same exception contract as the full conversion: return 1 with gl_dontcopySourcefile
            ' set.
            Return 1
        End Try

        ' Either 0 or 1. The result of fkt_GXconvertXLSALML_EPP is not checked, so errors logged
        ' inside it still give 0 here.
        Return CShort(dy_iReturnValue)

    End Function

    ''' <summary>
    ''' Writes the alarm table (gl_bInsertAlarm, lAlarmNum &gt; 0), the event table (gl_bInsertEvents,
    ''' lEventNum &gt; 0), the audit trail (gl_bInsertAudittrail) and the signatures
    ''' (gl_bInsertSignature) through the handle the caller opened and closes. Alarm and event rows
    ''' go below their placeholders, entry i at row offset i + 1. Returns False after logging an
    ''' exception.
    ''' </summary>
    Public Function fkt_GXconvertXLSALML_EPP(ByRef ExcelAppEPP As OfficeOpenXml.ExcelPackage, ByRef ExcelWBk As OfficeOpenXml.ExcelWorkbook, ByRef ExcelWS As OfficeOpenXml.ExcelWorksheet, ByRef lHandle As Int32, ByRef sSourceFile As String, ByRef lAlarmNum As Int32, ByRef lEventNum As Int32) As Boolean
        ' Zero-based entry index handed to the yAdvData readers. The row offset is i + 1, so alarm
        ' 0 goes one row below each column's placeholder and alarm 4 goes five rows below.
        Dim i As Integer
        Dim sOutput As New System.Text.StringBuilder
        sOutput.Append("mod_convertexceltemplateGX_EPP.fkt_GXconvertXLSALML_EPP").AppendLine()
        ' The source file is logged as well, since this function runs under both entry points and
        ' its labels overlap theirs.
        sOutput.Append(sSourceFile).AppendLine()
10:
        ' dy_strfkt and dy_errorstrfkt are overwritten with this function's name, so the caller's
        ' values are gone after it returns. dy_lineno starts at 0 and rises by one for each event
        ' read, never for alarms. Placeholder positions are looked up only for a table that will
        ' be written. Audit trail columns are written only when the log list has entries.
        Try
20:         dy_strfkt = "fkt_GXconvertXLSALML_EPP(" & sSourceFile & ")"
30:         dy_errorstrfkt = dy_strfkt
40:         dy_lineno = 0

            '=========================
            'message Sheet(Alarmdata)
            '=========================
50:         If lAlarmNum > 0 And gl_bInsertAlarm Then
60:             dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Alarme)"
80:             ReDim dy_ArrayAlrmChannelRow(8)
90:             ReDim dy_ArrayAlrmChannelCol(8)
100:            ReDim dy_ArrayAlrmChannelSheet(8)
110:            Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alchannelno", dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), dy_ArrayAlrmChannelSheet(1))
120:            Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "allevel", dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), dy_ArrayAlrmChannelSheet(2))
130:            Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "altype", dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), dy_ArrayAlrmChannelSheet(3))
140:            Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "altypeshort", dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), dy_ArrayAlrmChannelSheet(4))
150:            Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alstartdate", dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), dy_ArrayAlrmChannelSheet(5))
160:            Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alstarttime", dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), dy_ArrayAlrmChannelSheet(6))
170:            Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alstartno", dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), dy_ArrayAlrmChannelSheet(7))
180:            Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alaction", dy_ArrayAlrmChannelRow(8), dy_ArrayAlrmChannelCol(8), dy_ArrayAlrmChannelSheet(8))
190:            For i = 0 To lAlarmNum - 1
200:                yAdvData.cGXGetAlarmInfo(lHandle, sSourceFile, i, lAlarmChannelNo, lAlarmStartNo, sAlarmStartDate, sAlarmStartTime, sAlarmType, sAlarmTypeShort, lAlarmLevel, sAlarmAction)
210:                fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), lAlarmChannelNo, i + 1, 0, dy_ArrayAlrmChannelSheet(1))
220:                fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), lAlarmLevel, i + 1, 0, dy_ArrayAlrmChannelSheet(2))
230:                fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), sAlarmType, i + 1, 0, dy_ArrayAlrmChannelSheet(3))
240:                fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), sAlarmTypeShort, i + 1, 0, dy_ArrayAlrmChannelSheet(4))
250:                fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), sAlarmStartDate, i + 1, 0, dy_ArrayAlrmChannelSheet(5))
260:                fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), sAlarmStartTime, i + 1, 0, dy_ArrayAlrmChannelSheet(6))
270:                fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), lAlarmStartNo, i + 1, 0, dy_ArrayAlrmChannelSheet(7))
280:                fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(8), dy_ArrayAlrmChannelCol(8), sAlarmAction, i + 1, 0, dy_ArrayAlrmChannelSheet(8))
                Next i
            End If

            '==================
            'event Sheet
            '==================
460:        If lEventNum > 0 And gl_bInsertEvents Then
470:            dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Meldungen)"
480:            ReDim dy_ArrayAlrmChannelRow(7)
490:            ReDim dy_ArrayAlrmChannelCol(7)
500:            ReDim dy_ArrayAlrmChannelSheet(7)
510:            Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "evscanno", dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), dy_ArrayAlrmChannelSheet(1))
520:            Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "evdate", dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), dy_ArrayAlrmChannelSheet(2))
530:            Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "evtime", dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), dy_ArrayAlrmChannelSheet(3))
540:            Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "evmessageno", dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), dy_ArrayAlrmChannelSheet(4))
550:            Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "evmessage", dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), dy_ArrayAlrmChannelSheet(5))
560:            Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "evuser", dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), dy_ArrayAlrmChannelSheet(6))
570:            Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "evtype", dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), dy_ArrayAlrmChannelSheet(7))
610:            For i = 0 To lEventNum - 1
620:                dy_lineno = dy_lineno + 1
630:                yAdvData.cGXGetEventInfo(lHandle, sSourceFile, i, lEventScanNo, sEventDate, sEventTime, sEventDataType, lEventMessageNo,
                                             lEventInfo, sEventStr, sEventUser, sEventActDate, sEventActTime, sEventActDataType)
640:                fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), lEventScanNo, i + 1, 0, dy_ArrayAlrmChannelSheet(1))
650:                fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), sEventDate, i + 1, 0, dy_ArrayAlrmChannelSheet(2))
660:                fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), sEventTime, i + 1, 0, dy_ArrayAlrmChannelSheet(3))
670:                fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), lEventMessageNo, i + 1, 0, dy_ArrayAlrmChannelSheet(4))
680:                fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), sEventStr, i + 1, 0, dy_ArrayAlrmChannelSheet(5))
690:                fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), sEventUser, i + 1, 0, dy_ArrayAlrmChannelSheet(6))
700:                fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), sEventDataType, i + 1, 0, dy_ArrayAlrmChannelSheet(7))
                Next i
            End If

            '==================
            'Audittrail
            '==================
800:        If gl_bInsertAudittrail Then
810:            dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Audit Trail)"
820:            Dim listLogInfo As List(Of yadvdata.cls_ListLog) = yAdvData.cGXGetLogInfoEx(lHandle, sSourceFile, AppStatus.bDemoVersion)
840:            If listLogInfo.Count > 0 Then
850:                fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "opelogno", (From itm In listLogInfo Select itm.LogNo).ToArray)
860:                fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "opelognoserial", (From itm In listLogInfo Select itm.logSerial).ToArray)
870:                fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "opedate", (From itm In listLogInfo Select itm.sLogDate).ToArray)
880:                fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "opetime", (From itm In listLogInfo Select itm.sLogTime).ToArray)
890:                fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "opetimewithmsec", (From itm In listLogInfo Select itm.sLogTimeWithMsec).ToArray)
900:                fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "opeusername", (From itm In listLogInfo Select itm.sLogUser).ToArray)
910:                fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "opeaction", (From itm In listLogInfo Select itm.sLogAction).ToArray)
920:                fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "opeinputtype", (From itm In listLogInfo Select itm.sLogFactor).ToArray)
930:                fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "opestring", (From itm In listLogInfo Select itm.sLogStr).ToArray)
940:                fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "opestringsub", (From itm In listLogInfo Select itm.sLogStrSub).ToArray)
950:                fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "opedatano", (From itm In listLogInfo Select itm.LogNo).ToArray)
                End If
            End If

            '==================
            'Signature
            '==================
1000:       If gl_bInsertSignature Then
1010:           For Each Sign As yadvdata.cls_ListSign In yAdvData.cGXGetSignEx(lHandle, sSourceFile, AppStatus.bDemoVersion)
1020:               fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "signname" & Sign.SignNo.ToString, Sign.sSignUser)
1030:               fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "signdate" & Sign.SignNo.ToString, Sign.sSignDate)
1040:               fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "signtime" & Sign.SignNo.ToString, Sign.sSignTime)
1050:               fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "signcomment" & Sign.SignNo.ToString, Sign.sSignComment)
1060:               fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "signsts" & Sign.SignNo.ToString, Sign.sSignStatus)
                Next
            End If

        Catch ex As Exception
            ' Any exception stops all later sections. For example, a failure while reading event 3
            ' leaves the alarm table and events 0 to 2 in the sheet, but no audit trail or
            ' signatures.
            sOutput.Append("Error line: " & Err.Erl).AppendLine()
            sOutput.Append(ex.ToString()).AppendLine()
            clsLog.Eventlog(sOutput, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
            ' The caller still holds and closes the handle. Neither entry point checks this value,
            ' so the event log is the only record of the failure.
            Return False
        End Try

        ' Also True when no section was enabled or both counts were 0, since then nothing ran.
        Return True

    End Function

#End Region

End Module
