' Fills a named-cell Excel template held in an EPPlus package from a recorder data file read
' through the yAdvData library: file and device info, batch data, channel headers and scales,
' measurement columns, alarms, events, audit trail and signatures. Each of the two public
' conversions clears the module fields, opens the source into lHandle and reads the header info
' into those shared fields. It then rejects a CRC-damaged file unless bManuel is set, writes cells
' by name through fkt_excelInsertAdvanced_EPP and fkt_excelInsertArrayAdvanced_EPP, and closes the
' handle on both the normal and the exception path. Both hand the still-open handle to
' fkt_DXADVconvertXLSALML_EPP for the list sections, so that call must come after the info read
' and before the close. That function also reads module state such as lLogNum and dy_strfkt.
' Per-channel arrays keep header labels at index 0 and the channels at 1..n.
Imports yadvdata
Imports OfficeOpenXml
Imports System.Text

''' <summary>
''' All Dim fields below are module-level and shared by the three functions, mostly as ByRef output
''' targets of the yAdvData getters, so conversions must run one at a time or they overwrite each
''' other's values.
''' </summary>
Module mod_convertexceltemplateDXADV_EPP

    ''' <summary>
    ''' Result code of the running conversion: reset to 0 at entry, set to 1 when a CRC-damaged file
    ''' is rejected, and turned into the function result with CShort at jump_closefile. The
    ''' exception path ignores it and returns Err.Erl instead.
    ''' </summary>
    Dim dy_iReturnValue As Integer

    'Definitionen aus OpenReadFile
    Dim lCRCStatus As Integer
    ''' <summary>
    ''' Trimmed and upper-cased, then compared with "DISPLAY FILE" to decide whether the max columns
    ''' are written; " Display File " matches, "Display" does not. The raw text also goes to the
    ''' "filetype" cell.
    ''' </summary>
    Dim sFileType As String
    ''' <summary>
    ''' Written to the cell named "recordertype".
    ''' </summary>
    Dim sDeviceType As String
    Dim sSerialNo As String
    ''' <summary>
    ''' When lCRCStatus &gt; 0 the marker " &lt;File damaged [CRC Error]&gt;" is appended before
    ''' this text goes to the "filemessage" cell, which can only happen when bManuel lets a damaged
    ''' file through.
    ''' </summary>
    Dim sFileMessage As String
    ''' <summary>
    ''' The measurement, math and extra channel counts are only ever used as a sum n. It sets the
    ''' header loops 1..n, the measurement loop 0..n-1 and the array upper bounds n+1; with 4
    ''' measurement, 2 math and 0 extra channels n = 6 and the arrays run from 0 to 7.
    ''' </summary>
    Dim lMeasChannelCount As Integer
    Dim lMathChannelCount As Integer
    Dim lExtChannelCount As Integer
    Dim lValidDataCount As Integer
    ''' <summary>
    ''' Parsed with CDate before the serial check, which uses the current culture; text it cannot
    ''' read throws InvalidCastException, lands in the Catch and makes that statement's label the
    ''' return value.
    ''' </summary>
    Dim sStartTime As String
    Dim sEndTime As String
    Dim sSampleRate As String
    Dim sTimeCorrect As String
    ''' <summary>
    ''' The combined trigger date-time, not the separate date and time parts, is what goes to the
    ''' "triggertime" cell.
    ''' </summary>
    Dim sTriggerDateTime As String
    Dim sTriggerDate As String
    Dim sTriggerTime As String
    ''' <summary>
    ''' Written to the cell named "triggerpoint".
    ''' </summary>
    Dim lTriggerNo As Integer
    Dim lUserInfo As Integer
    Dim sStartUser As String
    Dim sStopUser As String
    Dim sStartedBy As String
    Dim sStoppedBy As String
    Dim sStartingCond As String
    Dim sDividingCond As String
    Dim lGroupNum As Integer
    Dim lChInGrpNum As Integer
    Dim sGroupName As String
    ''' <summary>
    ''' lAlarmNum and lEventNum are passed ByRef into fkt_DXADVconvertXLSALML_EPP, where a zero
    ''' count skips the alarm or event list even when the matching global switch is on.
    ''' </summary>
    Dim lAlarmNum As Integer
    Dim lEventNum As Integer
    Dim lBlockNum As Integer
    Dim lAlarmON As Integer
    Dim lAlarmLevels As Integer
    ''' <summary>
    ''' Greater than zero means the file carries batch data; only then are the batch name, number,
    ''' application, actions and the numbered comment and text cells written.
    ''' </summary>
    Dim lBatchFlag As Integer
    Dim sBatchApplication As String
    Dim sBatchSupervisor As String
    Dim sBatchManager As String
    Dim sBatchName As String
    Dim lBatchNo As Integer
    ''' <summary>
    ''' These per-slot comment, text and user outputs are filled by cDXADVGetBatchInfo, while the
    ''' batchcomment and batchtext cells are written from the list that call returns, keyed by each
    ''' entry's number.
    ''' </summary>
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
    ''' Device channel number of the channel just read; formatted with "##0", so 7 becomes "7" and 0
    ''' becomes "0", never an empty string.
    ''' </summary>
    Dim iChannelNo As Short
    Dim sChannelName As String
    ''' <summary>
    ''' When the tag is non-empty it replaces the channel name in dy_ArrayChname, so the "chNname"
    ''' cell shows the tag instead of the name.
    ''' </summary>
    Dim sChannelTag As String
    Dim sChannelUnit As String
    Dim lChannelType As Integer
    Dim lChannelDecPoint As Integer
    ''' <summary>
    ''' Stored into the String array dy_ArrayzoneColor by implicit conversion, so the "chNcolor"
    ''' cell receives the number as text.
    ''' </summary>
    Dim lChannelColor As Integer
    Dim dChannelMinVal As Double
    Dim dChannelMaxVal As Double
    Dim lChannelyAxis As Integer
    ''' <summary>
    ''' Copied per channel into dy_ArrayLinearScaleFlag and written to "chNscaleflag" only when
    ''' gl_bScaleInfoInclusive is set.
    ''' </summary>
    Dim lChannellinScl As Integer
    Dim lChannellogMin As Integer
    Dim lChannellogMax As Integer
    Dim lChannelDataType As Integer
    ''' <summary>
    ''' Batch start and stop action and user, written to batchstartaction, batchstartuser,
    ''' batchstopaction and batchstopuser only when lBatchFlag &gt; 0.
    ''' </summary>
    Dim sBatchstartAction As String
    Dim sBatchStartUser As String
    Dim sBatchstopAction As String
    Dim sBatchStopUser As String


    ''' <summary>
    ''' Channel numbers as text in template order: index 0 holds the label "Channel No" and index k
    ''' the device number of the k-th channel. Cell names are built from Val of these entries, so
    ''' index 0 maps to "ch0". The array is also handed to fkt_DXADVconvertXLSALML_EPP.
    ''' </summary>
    Dim dy_ArrayChNo() As String
    Dim dy_lWriteDataNegativOffset As Integer

    ''' <summary>
    ''' Reallocated on each full conversion with upper bound n+1+4; for n = 3 that is 8, giving nine
    ''' elements, all 0.
    ''' </summary>
    Dim dy_ArrayChannelRow() As Integer
    Dim dy_ArrayChannelCol() As Integer
    Dim dy_ArrayChannelSheet() As Integer

    ''' <summary>
    ''' Same sizing as the channel position arrays above, reallocated at the same point of the full
    ''' conversion.
    ''' </summary>
    Dim dy_ArrayAlChannelRow() As Integer
    Dim dy_ArrayAlChannelCol() As Integer
    Dim dy_ArrayAlChannelSheet() As Integer

    ''' <summary>
    ''' Set to upper bound 7 by fkt_DXADVconvertXLSALML_EPP. Slots 1 to 7 receive the row, column
    ''' and sheet passed back by fkt_excelChanneldef_EPP for evscanno, evdate, evtime, evmessageno,
    ''' evmessage, evuser and evtype, and slot 0 stays 0.
    ''' </summary>
    Dim dy_ArrayAlrmChannelRow() As Integer
    Dim dy_ArrayAlrmChannelCol() As Integer
    Dim dy_ArrayAlrmChannelSheet() As Integer

    Dim dy_dateAlarmStatusarray(,) As String


    ''' <summary>
    ''' Per-channel scale values at the same 1-based index as dy_ArrayChNo; index 0 is never
    ''' assigned here, so with scale info enabled the "ch0..." scale cells receive zeros.
    ''' </summary>
    Dim dy_ArrayLinearScaleFlag() As Integer
    Dim dy_ArrayDisplayMin() As Double
    Dim dy_ArrayDisplayMax() As Double
    Dim dy_ArrayDisplayLogMin() As Integer 'Old structure
    Dim dy_ArrayDisplayLogMax() As Integer 'Old structure

    Dim dy_vValue As Object
    Dim sStartTimeMsec As String
    Dim sStartTimeEasy As String
    Dim sEndTimeEasy As String
    Dim sStartDate As String
    ''' <summary>
    ''' Handle from cDllDXADVOpenReadFile. sub_ClearValues does not reset it; cDllDXADVCloseFile is
    ''' called only when it is greater than zero, on the normal path and in the Catch.
    ''' </summary>
    Dim lHandle As Integer

    ''' <summary>
    ''' Numeric channel number used to build cell names such as "ch12name"; taken with Val from
    ''' dy_ArrayChNo, so the "Channel No" label at index 0 yields 0.
    ''' </summary>
    Dim dy_iChannelno As Short
    ''' <summary>
    ''' Operation log count; only the full conversion's info call writes it, and
    ''' fkt_DXADVconvertXLSALML_EPP reads it to gate the audit trail section. sub_ClearValues leaves
    ''' it untouched.
    ''' </summary>
    Dim lLogNum As Integer
    Dim lSignatureNum As Integer

    ''' <summary>
    ''' Resets the header, batch, alarm, event and channel outputs to "" or 0 at the start of each
    ''' conversion, so cells can't pick up text from a previously converted file. lHandle, the
    ''' arrays, sStartDate, sStartTimeMsec, the easy start and end times, lLogNum and lSignatureNum
    ''' are not part of this reset.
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


#Region "XLSX/XML/CSV D Advanced"


    ''' <summary>
    ''' Converts one source file into the already loaded template. Returns 0 on success, 1 when the
    ''' CRC status is set and bManuel is False, and the Err.Erl label reached when an exception
    ''' occurs. bManuel lets a damaged file through and only marks it in "filemessage". ExcelWS is
    ''' ByRef and is replaced with ExcelWBk.Worksheets(1), so the caller's variable changes.
    ''' sTargetFile only appears in the progress text held in dy_strfkt.
    ''' </summary>
    Public Function fkt_DXADVconvertXLSTPL_EPP(ByRef ExcelAppEPP As ExcelPackage, ByRef ExcelWBk As ExcelWorkbook, ByRef ExcelWS As ExcelWorksheet, ByRef sSourceFile As String, ByRef sTargetFile As String, Optional ByRef bManuel As Boolean = False) As Short

        ' Collects the event log text: the qualified function name first, then the Err.Erl label
        ' and the exception text if the Catch runs.
        Dim strResult As New StringBuilder
        strResult.Append("mod_convertexceltemplateDXADV_EPP.fkt_DXADVconvertXLSTPL_EPP").AppendLine()

10:     Dim intI As Integer

        ' Everything through jump_closefile runs in one Try, so an exception from the yAdvData
        ' calls, the EPPlus writes or the conversions goes to the Catch, which closes the handle
        ' and logs.
        Try

20:         Dim lValue As Integer
            ' Channel position: 1..n when walking the per-channel arrays, while
            ' cDXADVGetChDataInfo takes the zero-based position lNo - 1. lValue plays the same
            ' role for the ChannelIndex filter in the measurement section.
            Dim lNo As Integer
            ' Recording start parsed from sStartTime and passed to fkt_SerialCheckOK;
            ' AppStatus.bDemoVersion becomes True when that check returns False, and the flag is
            ' passed to each yAdvData list getter afterwards.
            Dim dStartTime As Date

            'Deklarationen

            Dim objClsBatchData As yadvdata.cls_ListBatchData
            ' Batch list from cDXADVGetBatchInfo, filtered twice: once for entries with
            ' lBatchCommentNo > 0 and once for entries with lBatchTextNo > 0. Entries numbered 0
            ' produce no cell.
            Dim listBatchData As List(Of yadvdata.cls_ListBatchData)
            ' Holds the current filter result and is reused for the text entries after the comment
            ' loop. A comment numbered 2 fills "batchcommentuser2", "batchcommenttime2" (date, a
            ' space, then time) and "batchcomment2"; a text numbered 3 fills "batchtext3".
            Dim listCommentData As List(Of yadvdata.cls_ListBatchData)

            ' Local per-channel arrays sized n+1 like the module arrays, with header labels at
            ' index 0. For example, channel position 1 with device number 3, tag "TT1" and unit
            ' "degC" gives ChNo "3" and writes "ch3no" = "CH3", "ch3name" = "TT1" and "ch3unit" =
            ' "degC".
            Dim dy_ArrayChname() As String
            Dim dy_ArrayChUnit() As String
            ' Only index 0 of the zone limit and color arrays is given a label here. The scale
            ' loop starts at 0, so "ch0zonemin", "ch0zonemax" and "ch0color" receive "Zone min",
            ' "Zone max" and "Color" when scale info is included.
            Dim dy_ArrayLowerZoneLimit() As String
            Dim dy_ArrayUpperZoneLimit() As String
            Dim dy_ArrayzoneColor() As String

            ' Receives each channel's decimal point count at the same index as the other channel
            ' arrays.
            Dim dy_ArrayDecimal() As Integer
            Dim dy_ArraysDatatype() As Integer

            Dim alChannelOnZero() As Integer

            '
            'Initialisieren
            '
30:         sub_ClearValues()
            ' The reset comes before anything is read, so no cell below can carry a previous
            ' file's values. The filename, userdef and software cells that follow are written
            ' before the source is opened and before the CRC check, so they are already in the
            ' workbook when a damaged file is rejected.
            dy_iReturnValue = 0

40:         bSetObject = False

50:         dy_strfkt = "fkt_DXADVconvertXLSTPL(" & sSourceFile & " " & sTargetFile & ")"
60:         dy_errorstrfkt = dy_strfkt

70:         dy_format = CShort(gl_iTargetformat)

80:         bSetObject = True

            '
120:        ExcelWS = ExcelWBk.Worksheets(1)
130:        dy_errorstrfkt = dy_strfkt & " - Datei öffnen abgeschlossen/Starte Konvertierung..."
            '
140:        fkt_ExcelFindAllCellName_EPP(ExcelAppEPP, ExcelWBk, ExcelWS)

            'Write File name
150:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "filename", clsFU.GetFileNameOnly(sSourceFile, True), Nothing)

            'Write Userdefined field 1-4
160:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "userdef1", gl_sUserdef1, Nothing)
170:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "userdef2", gl_sUserdef2, Nothing)
180:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "userdef3", gl_sUserdef3, Nothing)
190:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "userdef4", gl_sUserdef4, Nothing)

            'Write software name
200:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "software", gl_sExeName & " " & gl_sExeVersion, Nothing)

            '*************************************************************************************************
            'Module: Info , Messages: Datei- Informationen, eventuell vorhandene Warn- oder Fehlermeldungen ausgeben
            '*************************************************************************************************

210:        yAdvData.cDllDXADVOpenReadFile(sSourceFile, lHandle)

220:        yAdvData.cDXADVGetInfo(lHandle, sSourceFile, lCRCStatus, sFileType, sDeviceType, sSerialNo, sFileMessage, lMeasChannelCount, lMathChannelCount, lExtChannelCount, lValidDataCount,
                                     sStartTime, sEndTime, sSampleRate, sTimeCorrect, sTriggerDateTime, sTriggerDate, sTriggerTime,
                                     lTriggerNo, lUserInfo, sStartUser, sStopUser, sStartedBy, sStoppedBy, sStartingCond, sDividingCond,
                                     lGroupNum, lChInGrpNum, sGroupName, lAlarmNum, lEventNum, lBlockNum, lAlarmON, lAlarmLevels, sStartDate, sStartTimeMsec, sStartTimeEasy, sEndTimeEasy, lLogNum, lSignatureNum)

            '______________________________________________________________________________
230:        dStartTime = CDate(sStartTime)
240:        AppStatus.bDemoVersion = Not fkt_SerialCheckOK(dStartTime, "", "")

260:        listBatchData = New List(Of yadvdata.cls_ListBatchData)

            'Get Batchinfo
270:        listBatchData = yAdvData.cDXADVGetBatchInfo(lHandle, sSourceFile, lBatchFlag, sBatchName, lBatchNo, sBatchApplication, sBatchComment1, sBatchComment2, sBatchComment3,
                  sBatchstartAction, sBatchStartUser, sBatchstopAction, sBatchStopUser, sBatchText1, sBatchText2, sBatchText3, sBatchText4, sBatchText5, sBatchText6, sBatchText7, sBatchText8, sBatchCMMTusername1, sBatchCMMTTime1,
                                                 sBatchCMMTusername2, sBatchCMMTTime2, sBatchCMMTusername3, sBatchCMMTTime3)

            ' CRC damaged?
280:        If lCRCStatus > 0 And Not bManuel Then
290:            dy_errorstrfkt = dy_strfkt & " - CRC Error: Check file"
300:            dy_iReturnValue = 1
310:            GoTo jump_closefile
320:        End If

            'Write recordertype
330:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "recordertype", sDeviceType, Nothing)

            'Write serialno
340:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "serialno", sSerialNo, Nothing)
            'Write CRC Status in filemessage
350:        If lCRCStatus > 0 Then sFileMessage = sFileMessage & " <File damaged [CRC Error]>"
360:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "filemessage", sFileMessage, Nothing)

            'Write start time
370:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "starttime", sStartTime, Nothing)

            'Write end time
380:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "endtime", sEndTime, Nothing)

            'Write timechange
390:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "timechange", sTimeCorrect, Nothing)

            'Write startedby
400:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "startedby", sStartedBy, Nothing)

            'Write stoppedby
410:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "stoppedby", sStoppedBy, Nothing)

            'Write startingcond
420:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "startingcond", sStartingCond, Nothing)

            'Write dividingcond
430:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "dividingcond", sDividingCond, Nothing)

            'Write measchannelcount
440:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measchannelcount", lMeasChannelCount, Nothing)

            'Write mathchannelcount
450:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "mathchannelcount", lMathChannelCount, Nothing)

            'Write extchannelcount
460:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "extchannelcount", lExtChannelCount, Nothing)

            'Write validdatacount
470:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "validdatacount", lValidDataCount, Nothing)

            'Write samplerate
480:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "samplerate", sSampleRate, Nothing)

            'Write triggertime
490:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "triggertime", sTriggerDateTime, Nothing)

            'Write triggerno
500:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "triggerpoint", lTriggerNo, Nothing)

            'Write groupname
510:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "groupname", sGroupName, Nothing)

            'Write filetype
520:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "filetype", sFileType, Nothing)

            'Write alarmcount
530:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alarmcount", lAlarmNum, Nothing)

            'Write eventcount
540:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "eventcount", lEventNum, Nothing)

            'Write operatinglogcount
550:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "operatinglogcount", lLogNum, Nothing)

560:        If lBatchFlag > 0 Then

570:            dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Batchdaten)"

                'Write others batch informations

580:            fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchname", sBatchName, Nothing)
590:            fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchno", lBatchNo, Nothing)
600:            fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchapplication", sBatchApplication, Nothing)

610:            fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchstartaction", sBatchstartAction, Nothing)
620:            fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchstartuser", sBatchStartUser, Nothing)
630:            fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchstopaction", sBatchstopAction, Nothing)
640:            fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchstopuser", sBatchStopUser, Nothing)

                'Write batchcomment
650:            listCommentData = New List(Of yadvdata.cls_ListBatchData)

660:            listCommentData = listBatchData.FindAll(Function(y As yadvdata.cls_ListBatchData) y.lBatchCommentNo > 0)

670:            For Each objClsBatchData In listCommentData

680:                fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchcommentuser" & objClsBatchData.lBatchCommentNo.ToString, objClsBatchData.sbatchCoomentUser, Nothing)

690:                fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchcommenttime" & objClsBatchData.lBatchCommentNo.ToString, objClsBatchData.sBatchCommentDate & " " & objClsBatchData.sBatchCommentTime, Nothing)

700:                fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchcomment" & objClsBatchData.lBatchCommentNo.ToString, objClsBatchData.sBatchComment, Nothing)

710:            Next

                'Write batchtext
720:            listCommentData = listBatchData.FindAll(Function(y As yadvdata.cls_ListBatchData) y.lBatchTextNo > 0)

730:            For Each objClsBatchData In listCommentData

740:                fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchtext" & objClsBatchData.lBatchTextNo.ToString, objClsBatchData.sbatchText, Nothing)

750:            Next

760:        End If

            '*************************************************************************************************
            'Definieren von Formaten und Dimensionen für die weitere Verarbeitung
            '*************************************************************************************************
            'Definiere Array für Kanalnamen und Einheiten und Stufen
            'UBound ist die oberste Position im Array, deshalb width+1
770:        dy_ArrayChNo = New String(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1) {}
780:        ReDim dy_ArrayChname(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
790:        ReDim dy_ArrayChUnit(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
800:        ReDim dy_ArrayDisplayMin(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
810:        ReDim dy_ArrayDisplayMax(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
820:        ReDim dy_ArrayDisplayLogMin(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
830:        ReDim dy_ArrayDisplayLogMax(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
840:        ReDim dy_ArrayLowerZoneLimit(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
850:        ReDim dy_ArrayUpperZoneLimit(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
860:        ReDim dy_ArrayzoneColor(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
870:        ReDim dy_ArrayLinearScaleFlag(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
880:        ReDim dy_ArrayDecimal(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
890:        ReDim dy_ArraysDatatype(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
900:        ReDim alChannelOnZero(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
            '
            'Definiere Array für Spaltenposition in Zieldatei

            'UBound ist die oberste Position im Array, deshalb width+1
910:        ReDim dy_ArrayChannelRow(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1 + 4)
920:        ReDim dy_ArrayChannelCol(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1 + 4)
930:        ReDim dy_ArrayChannelSheet(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1 + 4)

940:        ReDim dy_ArrayAlChannelRow(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1 + 4)
950:        ReDim dy_ArrayAlChannelCol(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1 + 4)
960:        ReDim dy_ArrayAlChannelSheet(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1 + 4)
            '
970:        dy_datapos = 0
980:        dy_readpos = gl_startposchanneldata
            '*************************************************************************************************


990:        dy_ArrayChNo(0) = "Channel No"
1000:       dy_ArrayChname(0) = "Name"
1010:       dy_ArrayChUnit(0) = "Unit"
1020:       dy_ArrayLowerZoneLimit(0) = "Zone min"
1030:       dy_ArrayUpperZoneLimit(0) = "Zone max"
1040:       dy_ArrayzoneColor(0) = "Color"
            '
1050:       For lNo = 1 To lMathChannelCount + lMeasChannelCount + lExtChannelCount

1060:           dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Kanalheader definieren)"

1070:           yAdvData.cDXADVGetChDataInfo(lHandle, sSourceFile, lNo - 1, iChannelNo, sChannelName, sChannelTag, sChannelUnit, lChannelType, lChannelDecPoint, lChannelColor, dChannelMinVal, dChannelMaxVal, lChannelyAxis, lChannellinScl, lChannellogMin, lChannellogMax, lChannelDataType)

                ' write to array
1080:           dy_ArrayDecimal(lNo) = lChannelDecPoint
1090:           dy_ArrayzoneColor(lNo) = lChannelColor
1100:           dy_ArrayLinearScaleFlag(lNo) = lChannellinScl
1110:           dy_ArrayDisplayMin(lNo) = dChannelMinVal
1120:           dy_ArrayDisplayMax(lNo) = dChannelMaxVal
1130:           dy_ArrayDisplayLogMin(lNo) = lChannellogMin
1140:           dy_ArrayDisplayLogMax(lNo) = lChannellogMax
                '
1150:           dy_ArrayChNo(lNo) = iChannelNo.ToString("##0")
1160:           dy_ArrayChUnit(lNo) = sChannelUnit
1170:           dy_ArraysDatatype(lNo) = lChannelDataType
1180:           dy_ArrayChname(lNo) = IIf(Len(sChannelTag) > 0, sChannelTag, sChannelName)
1190:           Debug.Print(sChannelName)
1200:       Next

            'Insert channel-informations
1210:       dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Messzeitpunkt aus dem Triggerpunkt bestimmen)"

            '*************************************************************************************************

            'Write Channelno in Header
1220:       Dim sInsertValue As String
1230:       sInsertValue = mod_translate.Translate("insertvalue", "")

1240:       For lNo = 1 To lMathChannelCount + lMeasChannelCount + lExtChannelCount

1250:           dy_iChannelno = Val(dy_ArrayChNo(lNo))

1260:           fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & dy_iChannelno.ToString & "no", "CH" & dy_ArrayChNo(lNo), Nothing)

1270:           fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & dy_iChannelno.ToString & "name", dy_ArrayChname(lNo), Nothing)
1280:           fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & dy_iChannelno.ToString & "unit", dy_ArrayChUnit(lNo), Nothing)
1290:       Next

            'Insert Scaleinfo
1300:       If gl_bScaleInfoInclusive Then

1310:           For lNo = 0 To lMathChannelCount + lMeasChannelCount + lExtChannelCount

1320:               dy_iChannelno = Val(dy_ArrayChNo(lNo))

1330:               fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & dy_iChannelno.ToString & "color", dy_ArrayzoneColor(lNo), Nothing)

1340:               fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & dy_iChannelno.ToString & "scaleflag", dy_ArrayLinearScaleFlag(lNo), Nothing)
1350:               fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & dy_iChannelno.ToString & "scalemin", dy_ArrayDisplayMin(lNo), Nothing)
1360:               fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & dy_iChannelno.ToString & "scalemax", dy_ArrayDisplayMax(lNo), Nothing)
1370:               fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & dy_iChannelno.ToString & "zonemin", dy_ArrayLowerZoneLimit(lNo), Nothing)
1380:               fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & dy_iChannelno.ToString & "zonemax", dy_ArrayUpperZoneLimit(lNo), Nothing)
1390:               fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & dy_iChannelno.ToString & "logmin", dy_ArrayDisplayLogMin(lNo), Nothing)
1400:               fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & dy_iChannelno.ToString & "logmax", dy_ArrayDisplayLogMax(lNo), Nothing)
1410:           Next

1420:       End If 'gl_bScaleInfoInclusive

            '##############################################################################################################
            'Insert Channelmeasdata
            '##############################################################################################################
1430:       If Not gl_bMesurementdata Then GoTo jump_measidata

            ' This section runs only when gl_bMesurementdata is set; otherwise the code jumps
            ' straight to alarms and events. Each channel's slice is taken with FindAll on
            ' ChannelIndex. FindAll runs its predicate at once, so the lambda sees lValue as set
            ' just before the call. The time columns come from channel index 0 only. Row k of a
            ' data column therefore lines up with row k of the time columns only while that
            ' channel has the same sample count and order as channel 0. Each channel is tried
            ' under two name forms: "chN" with the device number, and the channel name from its
            ' first entry. The "data" and "min" forms both receive ValueMin, and ValueMax goes to
            ' the "max" forms only for display files. A channel with no values is skipped and
            ' gets no data cells written.
            Dim listMeasurementValues As List(Of yadvdata.cls_ListMeasurementValues)

            '*************************************************************************************************
            'Lese Messzeichen zur Kanalnummer

1440:       listMeasurementValues = New List(Of yadvdata.cls_ListMeasurementValues)
1450:       lValue = 0

            'Bereiche vorbelegen Datum, Uhrzeit, Min, Max, Alarm
1460:       Dim dy_measDate() As String
1470:       Dim dy_measTimeEasy() As String
1480:       Dim dy_measTime() As String
1490:       Dim dy_measTimeMsec() As String
1500:       Dim dy_measDateTime() As String
1510:       Dim dy_measvaluemin() As Double
1520:       Dim dy_measvaluemax() As Double
1530:       Dim dy_measAlarmChannelvalue() As Integer
1540:       Dim dy_measAlarmChannelvalue2D(,) As Integer
1550:       Dim dy_measvalue() As Double
1560:       Dim arrayname As String
1570:       Dim lMeasDataCount As Long
1580:       Dim arrayDateTime() As Date
1590:       Dim arraydate() As Date
1600:       Dim arraytimeeasy() As Date
1610:       Dim arraytime() As Date
            ' Date arrays filled by the clsConvert helpers from the string columns of channel
            ' index 0; arraytimemsec combines the date-time text with the millisecond text. The
            ' full value list lands in the global gl_ListMeasurementValueFile, so it stays
            ' reachable after this function returns.
            Dim arraytimemsec() As Date

            ' Export Data from Target to File
            '*************************************************************************************************
1620:       gl_ListMeasurementValueFile = yAdvData.cDXADVGetMeasDataEx(lHandle, sSourceFile, dy_messdatearray, dy_messtimearray, dy_messtimearrayeasy, dy_messtimearraymsec, Nothing, Nothing, AppStatus.bDemoVersion)
            '
1630:       lValue = 0
1640:       listMeasurementValues = gl_ListMeasurementValueFile.FindAll(Function(y As yadvdata.cls_ListMeasurementValues) y.ChannelIndex = lValue)

1650:       dy_measDate = (From i In listMeasurementValues Select i.sDate).ToArray
1660:       dy_measTimeEasy = (From i In listMeasurementValues Select i.sTimeEasy).ToArray
1670:       dy_measTime = (From i In listMeasurementValues Select i.sTime).ToArray
1680:       dy_measTimeMsec = (From i In listMeasurementValues Select i.sTimeMsec).ToArray
1690:       lMeasDataCount = dy_measDate.Length
            '
1710:       dy_measDateTime = (From i In listMeasurementValues Select i.sDateTime).ToArray

1720:       fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measdatetime", dy_measDateTime)
1730:       fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measdate", dy_measDate)
1740:       fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "meastimeeasy", dy_measTimeEasy)
1750:       fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "meastime", dy_measTime)
1760:       fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "meastimemsec", dy_measTimeMsec)
            '
1810:       clsConvert.ConvertArrayStrToDateTime(dy_measDateTime, arrayDateTime)
1820:       fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measformatdatetime", arrayDateTime)
1830:       clsConvert.ConvertArrayStrToDateTime(dy_measDate, arraydate)
1840:       fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measformatdate", arraydate)
1850:       clsConvert.ConvertArrayStrToDateTime(dy_measTimeEasy, arraytimeeasy)
1860:       fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measformattimeeasy", arraytimeeasy)
1870:       clsConvert.ConvertArrayStrToDateTime(dy_measTime, arraytime)
1880:       fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measformattime", arraytime)

            'Write msec
1900:       clsConvert.ConvertArrayStrToDateTimeMSec(dy_measDateTime, dy_measTimeMsec, arraytimemsec)
1910:       fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measformatdatetimemsec", arraytimemsec)

1920:       For intI = 0 To lMathChannelCount + lMeasChannelCount + lExtChannelCount - 1

1930:           lValue = intI
                'Channel value
1940:           listMeasurementValues = gl_ListMeasurementValueFile.FindAll(Function(y As yadvdata.cls_ListMeasurementValues) y.ChannelIndex = lValue)

                'min
1950:           dy_measvaluemin = (From i In listMeasurementValues Select i.ValueMin).ToArray

                'max
1960:           dy_measvaluemax = (From i In listMeasurementValues Select i.ValueMax).ToArray

                'special option alarm status
1970:           dy_measAlarmChannelvalue = (From i In listMeasurementValues Select i.AlarmStatus).ToArray
                ' This guard must stay before the first listMeasurementValues(0) access; indexing
                ' an empty List throws, which the Catch would turn into an error return for the
                ' whole file. Names come from the entry's Channel and sChannelName, while the
                ' filter uses the zero-based ChannelIndex. Channel 5 named "Temp" tries "ch5data",
                ' "ch5min", "ch5al", "Tempdata", "Tempmin" and "Tempal", and for display files
                ' also "ch5max" and "Tempmax". Each write happens only if fkt_CellNameExist finds
                ' that name.
                If listMeasurementValues.Count = 0 Then Continue For

                'define name
1980:           arrayname = "ch" & listMeasurementValues(0).Channel.ToString & "data"
1990:           If fkt_CellNameExist(arrayname) Then
2000:               dy_measvalue = dy_measvaluemin
2010:               fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, arrayname, dy_measvalue)
2020:           End If

2030:           arrayname = "ch" & listMeasurementValues(0).Channel.ToString & "min"
2040:           If fkt_CellNameExist(arrayname) Then
2050:               dy_measvalue = dy_measvaluemin
2060:               fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, arrayname, dy_measvalue)
2070:           End If

2080:           arrayname = "ch" & listMeasurementValues(0).Channel.ToString & "al"
2090:           If fkt_CellNameExist(arrayname) Then
2100:               clsConvert.ConvertArray1DTo2D(dy_measAlarmChannelvalue, dy_measAlarmChannelvalue2D)
2110:               fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, arrayname, dy_measAlarmChannelvalue)
2120:           End If

                'Fall 1. Vorhanden, dann diesen Namen nutzen. Fall 2. nicht vorhanden dann Alternative verwenden
2130:           arrayname = listMeasurementValues(0).sChannelName.ToString & "data"
2140:           If fkt_CellNameExist(arrayname) Then
2150:               dy_measvalue = dy_measvaluemin
2160:               fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, arrayname, dy_measvalue)
2170:           End If

2180:           arrayname = listMeasurementValues(0).sChannelName.ToString & "min"
2190:           If fkt_CellNameExist(arrayname) Then
2200:               dy_measvalue = dy_measvaluemin
2210:               fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, arrayname, dy_measvalue)
2220:           End If

2230:           arrayname = listMeasurementValues(0).sChannelName.ToString & "al"
2240:           If fkt_CellNameExist(arrayname) Then
2250:               fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, arrayname, dy_measAlarmChannelvalue)
2260:           End If

2270:           If UCase(Trim(sFileType)) = "DISPLAY FILE" Then
                    'Wert max in array übertragen wenn im Port definiert
2280:               arrayname = "ch" & listMeasurementValues(0).Channel.ToString & "max"
2290:               If fkt_CellNameExist(arrayname) Then
2300:                   dy_measvalue = dy_measvaluemax
2310:                   fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, arrayname, dy_measvalue)
2320:               End If

2330:               arrayname = listMeasurementValues(0).sChannelName.ToString & "max"
2340:               If fkt_CellNameExist(arrayname) Then
2350:                   dy_measvalue = dy_measvaluemax
2360:                   fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, arrayname, dy_measvalue)
2370:               End If

2380:           End If ' ucase("display file")

2390:       Next ' Channels

            '*************************************************************************************************
            'Daten importieren und verarbeiten
            '*************************************************************************************************
jump_measidata:

2400:       If gl_bInsertEvents Or gl_bInsertAlarm Then
2410:           fkt_DXADVconvertXLSALML_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, lHandle, sSourceFile, lAlarmNum, lEventNum, dy_ArrayChNo)
2420:       End If

' Common exit for the CRC rejection and the normal path: the handle is closed and dy_iReturnValue,
' 0 or 1, becomes the result.
jump_closefile:
2440:       If lHandle > 0 Then yAdvData.cDllDXADVCloseFile(lHandle)
2460:       fkt_DXADVconvertXLSTPL_EPP = CShort(dy_iReturnValue)

        Catch ex As Exception
2480:       If lHandle > 0 Then yAdvData.cDllDXADVCloseFile(lHandle)
            ' The handle was closed first; the Err.Erl label and the exception text follow the
            ' function name in the log entry, which is written as an Error event. After that,
            ' gl_dontcopySourcefile is set to True and the label becomes the return value.
            strResult.Append("Error line: " & Err.Erl).AppendLine()
            strResult.Append(ex.ToString).AppendLine()
            clsLog.Eventlog(strResult, cls_Nlog.EventFunction.Events0Main, Diagnostics.EventLogEntryType.Error, True)
2520:       gl_dontcopySourcefile = True
2530:       fkt_DXADVconvertXLSTPL_EPP = CShort(Err.Erl)
        End Try

    End Function

    ''' <summary>
    ''' Variant for the alarm/event workbook. It writes the file and device cells up to
    ''' "alarmcount" and the alarm and event lists, but no batch, channel, scale or measurement
    ''' cells. The easy start and end times, log count and signature count are passed as literals,
    ''' so this call leaves the module's values for them as they were. The return codes are the
    ''' same as for fkt_DXADVconvertXLSTPL_EPP.
    ''' </summary>
    Public Function fkt_DXADVconvertXLSTPLALML_EPP(ByRef ExcelAppEPP As ExcelPackage, ByRef ExcelWBk As ExcelWorkbook, ByRef ExcelWS As ExcelWorksheet, ByRef sSourceFile As String, ByRef sTargetFile As String, Optional ByRef bManuel As Boolean = False) As Short

        ' Same log header scheme as the full conversion, with this function's name.
        Dim strResult As New StringBuilder
        strResult.Append("mod_convertexceltemplateDXADV_EPP.fkt_DXADVconvertXLSTPLALML_EPP").AppendLine()

10:     Dim lNo As Integer

        ' cDXADVGetBatchInfo is still called here, and its returned list is discarded. No serial
        ' check runs, so the list getters receive whatever AppStatus.bDemoVersion was last set to.
        ' fkt_DXADVconvertXLSALML_EPP is called without testing gl_bInsertEvents or
        ' gl_bInsertAlarm, so the switches inside it alone decide which lists are filled.
        Try

30:         Dim dy_ArrayChname() As String
            ' In this variant the channel loop fills only the module array dy_ArrayChNo; these
            ' local arrays get their index-0 labels or stay empty, and the module display arrays
            ' are reallocated to zeros.
            Dim dy_ArrayChUnit() As String
            Dim dy_ArrayLowerZoneLimit() As String
            Dim dy_ArrayUpperZoneLimit() As String
            Dim dy_ArrayzoneColor() As String
            Dim dy_ArrayDecimal() As Integer
            Dim bArrayBo() As Byte
            Dim dy_ArraysDatatype() As Integer

            'Initialisieren

60:         sub_ClearValues()
            ' Reset before the file is opened; the filename, userdef and software cells are
            ' written before the open, while every other header cell here is written only after
            ' the CRC check has passed.
            dy_iReturnValue = 0

70:         bSetObject = False
80:         dy_strfkt = "fkt_DXADVconvertXLSTPLALML_EPP(" & sSourceFile & " " & sTargetFile & ")"
            '
90:         dy_errorstrfkt = dy_strfkt
100:        dy_format = CShort(gl_iTargetformat)
110:

130:        bSetObject = True

            '*************************************************************************************************
            'Module: Info , Messages: Datei- Informationen, eventuell vorhandene Warn- oder Fehlermeldungen ausgeben
            '*************************************************************************************************

190:        ExcelWS = ExcelWBk.Worksheets(1)
200:        dy_errorstrfkt = dy_strfkt & " - Datei öffnen abgeschlossen/Starte Konvertierung..."

            'Write File name
220:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "filename", clsFU.GetFileNameOnly(sSourceFile, True), Nothing)

            'Write Userdefined field 1-4
230:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "userdef1", gl_sUserdef1, Nothing)
240:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "userdef2", gl_sUserdef2, Nothing)
250:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "userdef3", gl_sUserdef3, Nothing)
260:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "userdef4", gl_sUserdef4, Nothing)

            'Write software name
270:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "software", gl_sExeName & " " & gl_sExeVersion, Nothing)

280:        yAdvData.cDllDXADVOpenReadFile(sSourceFile, lHandle)
290:        yAdvData.cDXADVGetInfo(lHandle, sSourceFile, lCRCStatus, sFileType, sDeviceType, sSerialNo, sFileMessage, lMeasChannelCount, lMathChannelCount, lExtChannelCount, lValidDataCount,
                                     sStartTime, sEndTime, sSampleRate, sTimeCorrect, sTriggerDateTime, sTriggerDate, sTriggerTime,
                                     lTriggerNo, lUserInfo, sStartUser, sStopUser, sStartedBy, sStoppedBy, sStartingCond, sDividingCond,
                                     lGroupNum, lChInGrpNum, sGroupName, lAlarmNum, lEventNum, lBlockNum, lAlarmON, lAlarmLevels, sStartDate, sStartTimeMsec, "", "", 0, 0)

            '______________________________________________________________________________
            'Get Batchinfo
300:        yAdvData.cDXADVGetBatchInfo(lHandle, sSourceFile, lBatchFlag, sBatchName, lBatchNo, sBatchApplication, sBatchComment1, sBatchComment2, sBatchComment3,
                  sBatchstartAction, sBatchStartUser, sBatchstopAction, sBatchStopUser, sBatchText1, sBatchText2, sBatchText3, sBatchText4, sBatchText5, sBatchText6, sBatchText7, sBatchText8, sBatchCMMTusername1, sBatchCMMTTime1,
                                                 sBatchCMMTusername2, sBatchCMMTTime2, sBatchCMMTusername3, sBatchCMMTTime3)


310:        If lCRCStatus > 0 And Not bManuel Then
320:            dy_errorstrfkt = dy_strfkt & " - CRC Error: Check file"
330:            dy_iReturnValue = 1
340:            GoTo jump_closefile
350:        End If ' lCRCStatus > 0
            '

            '*****************************************************************************************************
            'Definieren von Formaten und Dimensionen für die weitere Verarbeitung
            '*****************************************************************************************************
            'Definiere Array für Kanalnamen und Einheiten und Stufen
            'UBound ist die oberste Position im Array, deshalb width+1
360:        dy_ArrayChNo = New String(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1) {}
370:        ReDim dy_ArrayChname(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
380:        ReDim dy_ArrayChUnit(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
390:        ReDim dy_ArrayDisplayMin(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
400:        ReDim dy_ArrayDisplayMax(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
410:        ReDim dy_ArrayDisplayLogMin(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
420:        ReDim dy_ArrayDisplayLogMax(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
430:        ReDim dy_ArrayLowerZoneLimit(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
440:        ReDim dy_ArrayUpperZoneLimit(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
450:        ReDim dy_ArrayzoneColor(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
460:        ReDim dy_ArrayLinearScaleFlag(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
470:        ReDim dy_ArrayDecimal(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
480:        ReDim bArrayBo(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
490:        ReDim dy_ArraysDatatype(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)

500:        dy_datapos = 0
510:        dy_readpos = gl_startposchanneldata
            '*************************************************************************************************
            ' Reading channel informations
            '*************************************************************************************************

520:        dy_ArrayChNo(0) = "Channel No"
530:        dy_ArrayChname(0) = "Name"
540:        dy_ArrayChUnit(0) = "Unit"
550:        dy_ArrayLowerZoneLimit(0) = "Zone min"
560:        dy_ArrayUpperZoneLimit(0) = "Zone max"
570:        dy_ArrayzoneColor(0) = "Color"
            '
580:        For lNo = 1 To lMathChannelCount + lMeasChannelCount + lExtChannelCount

590:            dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Kanalheader definieren)"

600:            yAdvData.cDXADVGetChDataInfo(lHandle, sSourceFile, lNo - 1, iChannelNo, sChannelName, sChannelTag, sChannelUnit, lChannelType, lChannelDecPoint, lChannelColor, dChannelMinVal, dChannelMaxVal, lChannelyAxis, lChannellinScl, lChannellogMin, lChannellogMax, lChannelDataType)

610:            dy_ArrayChNo(lNo) = iChannelNo.ToString("##0")
620:        Next

            'Write recordertype
630:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "recordertype", sDeviceType, Nothing)

            'Write serialno
640:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "serialno", sSerialNo, Nothing)
            'Write CRC Status in filemessage
650:        If lCRCStatus > 0 Then sFileMessage = sFileMessage & " <File damaged [CRC Error]>"
660:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "filemessage", sFileMessage, Nothing)

            'Write start time
670:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "starttime", sStartTime, Nothing)

            'Write end time
680:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "endtime", sEndTime, Nothing)

            'Write timechange
690:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "timechange", sTimeCorrect, Nothing)

            'Write startedby
700:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "startedby", sStartedBy, Nothing)

            'Write stoppedby
710:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "stoppedby", sStoppedBy, Nothing)

            'Write startingcond
720:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "startingcond", sStartingCond, Nothing)

            'Write dividingcond
730:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "dividingcond", sDividingCond, Nothing)

            'Write measchannelcount
740:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measchannelcount", lMeasChannelCount, Nothing)

            'Write mathchannelcount
750:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "mathchannelcount", lMathChannelCount, Nothing)

            'Write extchannelcount
760:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "extchannelcount", lExtChannelCount, Nothing)

            'Write validdatacount
770:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "validdatacount", lValidDataCount, Nothing)

            'Write samplerate
780:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "samplerate", sSampleRate, Nothing)

            'Write triggertime
790:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "triggertime", sTriggerDateTime, Nothing)

            'Write triggerno
800:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "triggerpoint", lTriggerNo, Nothing)

            'Write groupname
810:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "groupname", sGroupName, Nothing)

            'Write filetype
820:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "filetype", sFileType, Nothing)

            'Write alarmcount
830:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alarmcount", lAlarmNum, Nothing)
            ' the alarm and event lists, for which this workbook is made (as in the other families)
            fkt_DXADVconvertXLSALML_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, lHandle, sSourceFile, lAlarmNum, lEventNum, dy_ArrayChNo)

' Also reached by the CRC branch, so a rejected file still has its handle closed and returns 1
' with no channel numbers read and no device or count cells written.
jump_closefile:
1420:       If lHandle > 0 Then yAdvData.cDllDXADVCloseFile(lHandle)
            fkt_DXADVconvertXLSTPLALML_EPP = CShort(dy_iReturnValue)

        Catch ex As Exception
1490:       If lHandle > 0 Then yAdvData.cDllDXADVCloseFile(lHandle)
            ' Error path mirrors the full conversion: the handle is closed, the label and
            ' exception are logged, gl_dontcopySourcefile is set and the label is returned.
            strResult.Append("Error line: " & Err.Erl).AppendLine()
            strResult.Append(ex.ToString).AppendLine()
            clsLog.Eventlog(strResult, cls_Nlog.EventFunction.Events0Main, Diagnostics.EventLogEntryType.Error, True)
1570:       gl_dontcopySourcefile = True
            fkt_DXADVconvertXLSTPLALML_EPP = CShort(Err.Erl)
        End Try

    End Function


    ''' <summary>
    ''' Writes the list sections into the worksheet from the open handle: alarms when lAlarmNum &gt;
    ''' 0 and gl_bInsertAlarm, the "eventcount" cell unconditionally, events when lEventNum &gt; 0
    ''' and gl_bInsertEvents, the audit trail when lLogNum &gt; 0 and gl_bInsertAudittrail, and
    ''' signatures whenever gl_bInsertSignature is set. Each list becomes one array per field in
    ''' list order, so row k of every column belongs to the same entry. The lHandle parameter
    ''' shadows the module field of the same name.
    ''' </summary>
    Public Function fkt_DXADVconvertXLSALML_EPP(ByRef ExcelAppEPP As ExcelPackage, ByRef ExcelWBk As ExcelWorkbook, ByRef ExcelWS As ExcelWorksheet, ByRef lHandle As Integer, ByRef sFileName As String, ByRef lAlarmNum As Integer, ByRef lEventNum As Integer, ByRef lAlarmChannelArray() As String) As Boolean

        ' The log header names the module without the _EPP suffix and puts the source file name on
        ' its own line.
        Dim strResult As New StringBuilder
        strResult.Append("mod_convertexceltemplateDXADV.fkt_DXADVconvertXLSALML_EPP").AppendLine()
        strResult.Append(sFileName).AppendLine()

        ' No handle is closed here; both callers own lHandle and close it after this returns. On
        ' an exception the sections not yet reached are skipped, and the function still returns
        ' True.
        Try

            '***************************************************************************************************************
            'Insert Alarm-Data
            ' Get Alarmdata
            '*************************************************************************************************
            Dim listAlarmValues As List(Of yadvdata.cls_ListAlarmValues)

            dy_lineno = 0 'Include/Import Alarm if not null only

            ' With a zero count the alarm columns are left as the template has them, even when
            ' gl_bInsertAlarm is on.
            If lAlarmNum > 0 And gl_bInsertAlarm Then

                listAlarmValues = New List(Of yadvdata.cls_ListAlarmValues)

                ' The New list above is replaced by the library's list. The nine alarm columns are
                ' projected from it in list order, so channel, name, level, start number, type,
                ' date, time and status stay on one row; "alstatus" receives sAlarmAction.
                listAlarmValues = yAdvData.cDXADVGetAlarmInfoEx(lHandle, sFileName, AppStatus.bDemoVersion)

                'Write alchannelno
                fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alchannelno", (From i In listAlarmValues Select i.lAlarmChannelNo).ToArray)

                'Write alchannelname
                fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alchannelname", (From i In listAlarmValues Select i.sAlarmChannelName).ToArray)

                'Write allevel
                fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "allevel", (From i In listAlarmValues Select i.lAlarmLevel).ToArray)

                'Write alstartno
                fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alstartno", (From i In listAlarmValues Select i.lAlarmStartNo).ToArray)

                'Write altype
                fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "altype", (From i In listAlarmValues Select i.sAlarmType).ToArray)

                'Write altypeshort
                fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "altypeshort", (From i In listAlarmValues Select i.sAlarmTypeShort).ToArray)

                'Write alstartdate
                fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alstartdate", (From i In listAlarmValues Select i.sAlarmStartDate).ToArray)

                'Write alstarttime
                fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alstarttime", (From i In listAlarmValues Select i.sAlarmStartTime).ToArray)

                'Write alstatus
                fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alstatus", (From i In listAlarmValues Select i.sAlarmAction).ToArray)

            End If


            'Write eventcount
            fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "eventcount", lEventNum, Nothing)

            'found which cells are include in excelTarget
            '*************************************************************************************************
            ReDim dy_ArrayAlrmChannelRow(7)
            ' ReDim discards earlier contents, so positions from a previous call are cleared
            ' before fkt_excelChanneldef_EPP fills slots 1 to 7. This runs whether or not events
            ' are exported.
            ReDim dy_ArrayAlrmChannelCol(7)
            ReDim dy_ArrayAlrmChannelSheet(7)

            'Write evscanno
            fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "evscanno", dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), dy_ArrayAlrmChannelSheet(1))

            'Write evdate
            fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "evdate", dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), dy_ArrayAlrmChannelSheet(2))

            'Write evtime
            fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "evtime", dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), dy_ArrayAlrmChannelSheet(3))

            'Write evmessageno
            fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "evmessageno", dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), dy_ArrayAlrmChannelSheet(4))

            'Write evmessage
            fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "evmessage", dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), dy_ArrayAlrmChannelSheet(5))

            'Write evuser
            fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "evuser", dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), dy_ArrayAlrmChannelSheet(6))

            'Write evtype
            fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "evtype", dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), dy_ArrayAlrmChannelSheet(7))

            ' Events need both a nonzero count and gl_bInsertEvents; the progress text builds on
            ' dy_strfkt as set by the calling conversion.
            If lEventNum > 0 And gl_bInsertEvents Then

                dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Meldungen)"

                ' One array per event field, each projected from ListEvents in the same order;
                ' "evtimemsec" is written too, though it has no slot among the seven positions
                ' looked up above.
                Dim ListEvents As List(Of yadvdata.cls_ListEvents)
                Dim lEventScanNoArray() As Integer
                Dim sEventActDateArray() As String
                Dim sEventActTimeArray() As String
                Dim sEventActTimeMSecArray() As String
                Dim lEventMessageNoArray() As Integer
                Dim sEventStrArray() As String
                Dim sEventUserArray() As String
                Dim sEventActDataTypeArray() As String

590:            ListEvents = New List(Of yadvdata.cls_ListEvents)

                'Get Info
                '**************
640:            ListEvents = yAdvData.cDXADVGetEventInfoEx(lHandle, sFileName, AppStatus.bDemoVersion)

650:            lEventScanNoArray = (From i In ListEvents Select i.lEventScanNo).ToArray
                'Write evscanno

670:            fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "evscanno", lEventScanNoArray)

                'Write evdate
680:            sEventActDateArray = (From i In ListEvents Select i.sEventActDate).ToArray

700:            fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "evdate", sEventActDateArray)

                'Write evtime
710:            sEventActTimeArray = (From i In ListEvents Select i.sEventActTime).ToArray

730:            fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "evtime", sEventActTimeArray)

                'Write evtimemsec
740:            sEventActTimeMSecArray = (From i In ListEvents Select i.sEventActTimeWithMsec).ToArray

760:            fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "evtimemsec", sEventActTimeMSecArray)

                'Write evmessageno
770:            lEventMessageNoArray = (From i In ListEvents Select i.lEventMessageNo).ToArray

790:            fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "evmessageno", lEventMessageNoArray)

                'Write evmessage
800:            sEventStrArray = (From i In ListEvents Select i.sEventStr).ToArray

820:            fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "evmessage", sEventStrArray)

                'Write evuser
830:            sEventUserArray = (From i In ListEvents Select i.sEventUser).ToArray

850:            fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "evuser", sEventUserArray)

                'Write evtype
860:            sEventActDataTypeArray = (From i In ListEvents Select i.sEventActDataType).ToArray

880:            fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "evtype", sEventActDataTypeArray)

            End If

            '*************************************************************************************************
            'Insert Audittrail
            '*************************************************************************************************

            If lLogNum > 0 And gl_bInsertAudittrail Then

                ' The count tested just above is the module field lLogNum, not a parameter; this
                ' New list is replaced by the cDXADVGetLogInfoEx result.
                Dim listLog As New List(Of yadvdata.cls_ListLog)

                Dim lLogNoArray() As Integer
                Dim sLogDateArray() As String
                Dim sLogTimeArray() As String
                Dim sLogTimeWithMSecArray() As String
                Dim sLogFactorArray() As String
                Dim sLogActionArray() As String
                Dim sLogUserArray() As String
                Dim lLogSerialArray() As Integer
                Dim sLogStringArray() As String
                Dim sLogStringSubArray() As String

                ' Eleven columns are written from the log list in list order: number, date, time,
                ' time with milliseconds, input type, action, user, serial, string, sub-string,
                ' and "opedatano", which repeats LogNo.
                listLog = yAdvData.cDXADVGetLogInfoEx(lHandle, sFileName, AppStatus.bDemoVersion)

                'Write opelogno
                lLogNoArray = (From i In listLog Select i.LogNo).ToArray
                fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "opelogno", lLogNoArray)

                'Write opedate
                sLogDateArray = (From i In listLog Select i.sLogDate).ToArray
                fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "opedate", sLogDateArray)

                'Write opetime
                sLogTimeArray = (From i In listLog Select i.sLogTime).ToArray
                fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "opetime", sLogTimeArray)

                'Write opetimewithmsec
                sLogTimeWithMSecArray = (From i In listLog Select i.sLogTimeWithMsec).ToArray
                fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "opetimewithmsec", sLogTimeWithMSecArray)

                'Write opeinputtype
                sLogFactorArray = (From i In listLog Select i.sLogFactor).ToArray
                ' The "opeinputtype" column is filled from sLogFactor.
                fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "opeinputtype", sLogFactorArray)

                'Write opeaction
                sLogActionArray = (From i In listLog Select i.sLogAction).ToArray
                fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "opeaction", sLogActionArray)

                'Write opeusername
                sLogUserArray = (From i In listLog Select i.sLogUser).ToArray
                fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "opeusername", sLogUserArray)

                'Write opelognoserial
                lLogSerialArray = (From i In listLog Select i.logSerial).ToArray
                fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "opelognoserial", lLogSerialArray)

                'Write opestring
                sLogStringArray = (From i In listLog Select i.sLogStr).ToArray
                fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "opestring", sLogStringArray)

                'Write opestringsub
                sLogStringSubArray = (From i In listLog Select i.sLogStrSub).ToArray
                fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "opestringsub", sLogStringSubArray)

                'Write opedatano
                Dim lLogDataNo() As Integer
                ' Same LogNo values as "opelogno", written again under the "opedatano" name.
                lLogDataNo = (From i In listLog Select i.LogNo).ToArray
                fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "opedatano", lLogDataNo)

            End If

            'Insert signature parameter
            If gl_bInsertSignature Then
                ' No count is checked before the signatures are fetched, so an empty list from
                ' cDXADVFAGetSignEx just writes no signature cells.
                Dim ListSignature As List(Of yadvdata.cls_ListSign)
                ListSignature = New List(Of yadvdata.cls_ListSign)

                ListSignature = yAdvData.cDXADVFAGetSignEx(lHandle, sFileName, AppStatus.bDemoVersion)

                ' Each signature fills six single cells suffixed with its SignNo; SignNo 2 fills
                ' "signname2", "signdate2", "signtime2", "signcomment2", "signhardw2" (written as
                ' "") and "signsts2".
                For Each objlistSignature As yadvdata.cls_ListSign In ListSignature

                    'Write signname
                    fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "signname" & objlistSignature.SignNo.ToString, objlistSignature.sSignUser, Nothing)

                    'Write signdate
                    fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "signdate" & objlistSignature.SignNo.ToString, objlistSignature.sSignDate, Nothing)

                    'Write signtime
                    fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "signtime" & objlistSignature.SignNo.ToString, objlistSignature.sSignTime, Nothing)

                    'Write signcomment
                    fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "signcomment" & objlistSignature.SignNo.ToString, objlistSignature.sSignComment, Nothing)

                    'Write signhardw
                    fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "signhardw" & objlistSignature.SignNo.ToString, "", Nothing)

                    'Write signsts
                    fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "signsts" & objlistSignature.SignNo.ToString, objlistSignature.sSignStatus, Nothing)

                Next ' Sig

            End If

        Catch ex As Exception
            ' The Catch logs the label and exception text without rethrowing, so execution
            ' continues to Return True.
            strResult.Append("Error line: " & Err.Erl).AppendLine()
            strResult.Append(ex.ToString).AppendLine()
            clsLog.Eventlog(strResult, cls_Nlog.EventFunction.Events0Main, Diagnostics.EventLogEntryType.Error, True)
        End Try

        'Insert Alarm, Events and Audittrail for all dataformats
        Return True

    End Function

#End Region


End Module
