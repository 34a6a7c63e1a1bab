' Fills an Excel template workbook from a recorder data file that the yAdvData reader opens. The
' workbook's named cells receive header, batch, channel, measurement, alarm, event, operating-log
' and signature values. fkt_DXPconvertXLSTPL and fkt_DXPconvertXLSTPLALML follow the same path:
' they reset the module fields, open the workbook, index its cell names and write the general
' cells. Then they open the source for a handle, read its info, and reject it on a CRC error
' unless called manually. Both pass the open handle to fkt_DXPconvertXLSALML for alarms, events,
' operating log and signatures, then close the handle and save unless print-only is set. The
' Private fields are scratch storage shared by all three functions and filled ByRef by the reader
' calls, so two conversions through this module must never overlap.
Imports yadvdata

Module mod_convertexceltemplateDXP
    ''' <summary>
    ''' Set by cDXPGetInfo. Both convert functions treat any value above 0 as a CRC error, which
    ''' either rejects the file or marks its message as damaged.
    ''' </summary>
    Private lCRCStatus As Integer
    Private sFileType As String
    Private lFileType As Integer
    Private sDeviceType As String
    Private sSerialNo As String
    Private sFileMessage As String
    Private lMeasChannelCount As Integer
    Private lMathChannelCount As Integer
    Private lExtChannelCount As Integer
    Private lValidDataCount As Integer
    Private sStartTime As String
    Private sEndTime As String
    Private sSampleRate As String
    Private sTimeCorrect As String
    Private sTriggerDateTime As String
    Private sTriggerDate As String
    Private sTriggerTime As String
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
    Private lBlockNum As Integer
    Private lAlarmON As Integer
    Private lOperatinglogNum As Integer
    Private lAlarmLevels As Integer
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
    Private lCommentNumbers As Integer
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
    Private lAlarmChannelNo As Integer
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
    Private lAlarmAckNo As Integer
    Private sAlarmAckDate As String
    Private sAlarmAckTime As String
    Private lAlarmAckUserFlag As Integer
    Private sAlarmAckUser As String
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
    Private iChannelNo As Short
    Private sChannelName As String
    Private sChannelTag As String
    Private sChannelUnit As String
    Private lChannelType As Integer
    Private lChannelDecPoint As Integer
    Private lChannelColor As Integer
    Private dChannelMinVal As Double
    Private dChannelMaxVal As Double
    Private lChannelyAxis As Integer
    Private lChannellinScl As Integer
    Private lChannellogMin As Integer
    Private lChannellogMax As Integer
    Private lChannelDataType As Integer
    Private sBatchstartAction As String
    Private sBatchStartUser As String
    Private sBatchstopAction As String
    Private sBatchStopUser As String
    Private sSignUser1 As String
    Private sSignSts1 As String
    Private sSignComment1 As String
    Private sSignDate1 As String
    Private sSignTime1 As String
    Private sSignHardw1 As String
    ''' <summary>
    ''' Index 0 holds the header label "Channel No". Indexes 1..N hold each channel's recorder
    ''' number formatted as text, and Val turns them back into numbers when cell names are built.
    ''' </summary>
    Private dy_ArrayChNo() As String
    Private dy_lWriteDataNegativOffset As Integer
    Private dy_ArrayChannelRow() As Integer
    Private dy_ArrayChannelCol() As Integer
    Private dy_ArrayChannelSheet() As Integer
    Private dy_ArrayLinearScaleFlag() As Integer
    ''' <summary>
    ''' Row, column and sheet anchors that fkt_excelchanneldef finds for the alarm, event and
    ''' operating-log columns. Each section resizes them with ReDim, which discards the previous
    ''' section's anchors, and slot 0 is never filled.
    ''' </summary>
    Private dy_ArrayAlrmChannelRow() As Integer
    Private dy_ArrayAlrmChannelCol() As Integer
    Private dy_ArrayAlrmChannelSheet() As Integer
    ''' <summary>
    ''' Reader handle from cDllDXPopenReadFile. The close steps test it for a value above 0, so 0
    ''' means no file is open.
    ''' </summary>
    Private lHandle As Integer
    ''' <summary>
    ''' Channel number used to build per-channel cell names. It is a Short taken from Val of the
    ''' formatted number, so "12" becomes 12.
    ''' </summary>
    Private dy_iChannelno As Short

    ''' <summary>
    ''' Resets every scalar field to 0 or an empty string, lHandle included, so the close checks
    ''' never act on a handle left over from an earlier failed call. The dy_ arrays are not reset
    ''' here because every path ReDims them before use.
    ''' </summary>
    Private Sub sub_ClearValues()
        lCRCStatus = 0
        sFileType = ""
        lFileType = 0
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
        lOperatinglogNum = 0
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
        lCommentNumbers = 0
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
        lAlarmAckNo = 0
        sAlarmAckDate = ""
        sAlarmAckTime = ""
        lAlarmAckUserFlag = 0
        sAlarmAckUser = ""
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
        sSignUser1 = ""
        sSignSts1 = ""
        sSignComment1 = ""
        sSignDate1 = ""
        sSignTime1 = ""
        sSignHardw1 = ""
        lHandle = 0
    End Sub
    ''' <summary>
    ''' Opens the target workbook (sTargetFile plus gl_sFileExtStr), fills its named cells from the
    ''' recorder file sSourceFile, and saves unless gl_bOptionOnlyPrintNotSave is set. It returns 0
    ''' normally and 1 when a CRC error rejects the file or after an error.
    ''' </summary>
    Function fkt_DXPconvertXLSTPL(ByRef ExcelApp As Microsoft.Office.Interop.Excel.Application, ByRef ExcelWBk As Microsoft.Office.Interop.Excel.Workbook, ByRef ExcelWS As Microsoft.Office.Interop.Excel.Worksheet, ByRef sSourceFile As String, ByRef sTargetFile As String, Optional ByRef bManuel As Boolean = False) As Short
        ' False converts to 0 as a Short. The caller sees 0 for a finished conversion and 1 for a
        ' file rejected on CRC or a failure.
        fkt_DXPconvertXLSTPL = False
        ' Turns True only after Workbooks.Open returns. The Catch saves only when it is True, so a
        ' failure before or during the open never tries to save a workbook that doesn't exist.
        Dim bWBkOpened As Boolean = False
        ' Starts with the method name, and only the Catch adds to it and logs it, appending the
        ' Err.Erl value and the exception texts.
        Dim sbStack As New System.Text.StringBuilder
        sbStack.Append("mod_convertexceltemplateDXP.fkt_DXPconvertXLSTPL").AppendLine()
10:
        Try
20:

            Dim e As Integer

            Dim strchbez01(), strchbez02(), strchbez03(), strchbez04(), strchbez05() As String
            Dim strchbez06(), strchbez07() As String
            Dim intchbez01(), intchbez02(), intchbez03(), intchbez04() As Integer
            Dim byte01() As Byte

30:


            ' The module fields keep their values between calls. Clearing them first keeps any
            ' value the reader doesn't set for this file from showing the previous file's data in
            ' the new workbook.
            Call sub_ClearValues()

40:
            ' The reader keeps values of its own, so it is reset as well before any read call on
            ' the new file.
            yAdvData.cDXPClearValues()

50:
            bSetObject = False

60:
            ' dy_errorstrfkt starts as this text and is replaced at each stage with a progress
            ' note appended. After a failure it tells which stage was reached last.
            dy_strfkt = "fkt_DXPconvertXLSTPL(" & sSourceFile & " " & sTargetFile & ")"

70:
            dy_errorstrfkt = dy_strfkt

80:
            dy_format = gl_iTargetformat

90:
            bSetObject = True

100:
            ' Hiding Excel and turning off events before the workbook opens keeps event handlers
            ' in the template from running during the open and the many cell writes.
            ExcelApp.Visible = False

110:
            ExcelApp.EnableEvents = False

120:
            ' The target path and the global extension are joined to form the file name. ExcelWBk
            ' is ByRef, so the caller gets this opened workbook back and can use it after the
            ' function returns.
            ExcelWBk = ExcelApp.Workbooks.Open(sTargetFile & gl_sFileExtStr)
            bWBkOpened = True

130:
            ' The first worksheet becomes the default sheet passed to every insert call. ExcelWS
            ' is ByRef, so the caller sees it as well.
            ExcelWS = CType(ExcelWBk.Worksheets(1), Microsoft.Office.Interop.Excel.Worksheet)

140:
            dy_errorstrfkt = dy_strfkt & " - " & "Datei öffnen abgeschlossen/Starte Konvertierung..."

150:
            ' Runs once per workbook before any named cell is written, and every insert below
            ' follows it.
            Call fkt_ExcelFindAllCellName(ExcelApp, ExcelWBk, ExcelWS)

160:
            ' These general cells are written before the source file is even opened. They
            ' therefore reach the saved workbook even when the file is later rejected on CRC.
            Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "filename", clsFU.GetFileNameOnly(sSourceFile, True))

170:
            Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef1", gl_sUserdef1)

180:
            Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef2", gl_sUserdef2)

190:
            Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef3", gl_sUserdef3)

200:
            Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef4", gl_sUserdef4)
210:
            Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "software", gl_sExeName & " " & gl_sExeVersion)

220:
            ' Opening the source yields lHandle, which every later reader call for this file
            ' needs. lFileType is passed to the call along with it.
            yAdvData.cDllDXPopenReadFile(sSourceFile, lFileType, lHandle)

230:
            ' Fills the header fields ByRef, among them the measurement and math channel counts
            ' that size all channel arrays and loops. The alarm, event and operating-log counts it
            ' returns drive fkt_DXPconvertXLSALML.
            yAdvData.cDXPGetInfo(lHandle, sSourceFile, lCRCStatus, sFileType, sDeviceType, sSerialNo,
                                 sFileMessage, lMeasChannelCount, lMathChannelCount, lValidDataCount,
                                 sStartTime, sEndTime, sSampleRate, sTimeCorrect,
                                 sTriggerDateTime, sTriggerDate, sTriggerTime, lTriggerNo, lUserInfo,
                                 sStartUser, sStopUser, sStartedBy, sStoppedBy,
                                 sStartingCond, sDividingCond, lGroupNum, lChInGrpNum, sGroupName,
                                 lAlarmNum, lEventNum, lBlockNum, lAlarmON, lAlarmLevels, lOperatinglogNum)

240:
            ' The batch info is read before the CRC check here. Its fields reach cells only when
            ' the check passes and lBatchFlag is above 0.
            yAdvData.cDXPGetBatchInfo(lHandle, sSourceFile,
                lBatchFlag, sBatchName, lBatchNo, sBatchApplication, sBatchSupervisor, sBatchManager,
                sBatchComment1, sBatchComment2, sBatchComment3,
                sBatchCMMTusername1, sBatchCMMTTime1, sBatchCMMTusername2, sBatchCMMTTime2, sBatchCMMTusername3, sBatchCMMTTime3, lCommentNumbers)



250:
            ' Rejection needs both a CRC error and a non-manual call. With bManuel True a damaged
            ' file is still converted, and its message gets a marker instead.
            If lCRCStatus > 0 And bManuel = False Then
260:
                dy_errorstrfkt = dy_strfkt & " - " & "CRC Error: Check file"

270:
                ' On rejection the function returns 1 and only the general cells are in the
                ' workbook. The handle is still closed and the workbook still saved by the steps
                ' after this If.
                fkt_DXPconvertXLSTPL = 1

280:
            Else
300:
                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "recordertype", sDeviceType)

310:
                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "serialno", sSerialNo)

320:
                ' Reached with a CRC error only when bManuel is True. A message "Data OK" becomes
                ' "Data OK <File damaged [CRC Error]>" in the filemessage cell.
                If lCRCStatus > 0 Then
                    sFileMessage &= " " & "<File damaged [CRC Error]>"
                End If

330:
                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "filemessage", sFileMessage)

340:
                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "starttime", sStartTime)

350:
                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "endtime", sEndTime)

360:
                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "timechange", sTimeCorrect)

370:
                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "startedby", sStartedBy)

380:
                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "stoppedby", sStoppedBy)

390:
                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "startingcond", sStartingCond)

400:
                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "dividingcond", sDividingCond)

410:
                ' Counts are passed as numbers rather than text, so the cells receive numeric
                ' values.
                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "measchannelcount", lMeasChannelCount)

420:
                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "mathchannelcount", lMathChannelCount)

430:
                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "validdatacount", lValidDataCount)

440:
                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "samplerate", sSampleRate)

450:
                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "triggertime", sTriggerDateTime)

460:
                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "triggerpoint", lTriggerNo)

470:
                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "groupname", sGroupName)

480:
                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "filetype", sFileType)


490:
                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "operatinglogcount", lOperatinglogNum)

500:
                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "alarmcount", lAlarmNum)

510:
                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "eventcount", lEventNum)

520:
                ' With no batch flag the batch cells are never touched and keep whatever the
                ' template holds.
                If lBatchFlag > 0 Then

530:
                    dy_errorstrfkt = dy_strfkt & " - " & "Daten werden jetzt convertiert...(Batchdaten)"

540:
                    Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchname", sBatchName)

550:
                    Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchno", lBatchNo)

560:
                    Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchcommentuser1", sBatchCMMTusername1)

570:
                    Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchcommenttime1", sBatchCMMTTime1)

580:
                    Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchcomment1", sBatchComment1)

590:
                    Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchcommentuser2", sBatchCMMTusername2)

600:
                    Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchcommenttime2", sBatchCMMTTime2)

610:
                    Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchcomment2", sBatchComment2)

620:
                    Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchcommentuser3", sBatchCMMTusername3)

630:
                    Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchcommenttime3", sBatchCMMTTime3)

640:
                    Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchcomment3", sBatchComment3)

650:
                    Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchapplication", sBatchApplication)

660:
                    Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchsupervisor", sBatchSupervisor)

670:
                    Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchmanager", sBatchManager)

680:
                End If

690:
                ' Each channel array gets upper bound N + 1, where N is the sum of the three
                ' counts. With 3 measurement and 2 math channels and no extended ones, the bound
                ' is 6. Index 0 then holds the header label, 1..5 the channels, and 6 stays
                ' unused.
                ReDim dy_ArrayChNo(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)

700:

                ReDim strchbez01(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
710:
                ReDim strchbez02(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
720:
                ReDim strchbez03(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
730:
                ReDim strchbez04(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
740:
                ReDim intchbez01(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
750:
                ReDim intchbez02(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
760:
                ReDim strchbez05(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
770:
                ReDim strchbez06(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
780:
                ReDim strchbez07(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
790:
                ReDim dy_ArrayLinearScaleFlag(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
800:
                ReDim intchbez04(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
810:
                ReDim byte01(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
820:
                ReDim intchbez03(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)

830:
                ReDim dy_ArrayChannelRow(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1 + 4)
840:
                ReDim dy_ArrayChannelCol(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1 + 4)
850:
                ReDim dy_ArrayChannelSheet(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1 + 4)

860:
                dy_datapos = 0

870:
                dy_readpos = gl_startposchanneldata

880:
                ' Index 0 of each array gets a column label. The name and unit loop starts at 1
                ' and skips these labels, while the scale loop starts at 0 and includes them.
                dy_ArrayChNo(0) = "Channel No"
890:
                strchbez01(0) = "Name"
900:
                strchbez02(0) = "Unit"
910:
                strchbez03(0) = "Scale min"
920:
                strchbez04(0) = "Scale max"
930:
                strchbez05(0) = "Zone min"
940:
                strchbez06(0) = "Zone max"
950:
                strchbez07(0) = "Color"

960:
                ' e counts from 1 so that index 0 keeps the labels, while the reader's channel
                ' index is zero-based. At e = 1 the call asks for channel 0, and its values land
                ' in slot 1 of every array.
                For e = 1 To lMathChannelCount + lMeasChannelCount + lExtChannelCount
970:
                    dy_errorstrfkt = dy_strfkt & " - " & "Daten werden jetzt convertiert...(Kanalheader definieren)"

980:
                    yAdvData.cDXPGetChDataInfo(lHandle, sSourceFile, e - 1, iChannelNo, sChannelName, sChannelTag, sChannelUnit, lChannelType, lChannelDecPoint,
                                                lChannelColor, dChannelMinVal, dChannelMaxVal, lChannelyAxis, lChannellinScl, lChannellogMin, lChannellogMax)

990:
                    intchbez04(e) = lChannelDecPoint

1000:
                    ' strchbez07 is a String array, so the integer color is stored as its decimal
                    ' text, and the scale limits below are likewise stored as text.
                    strchbez07(e) = lChannelColor

1010:
                    dy_ArrayLinearScaleFlag(e) = lChannellinScl

1020:
                    strchbez03(e) = dChannelMinVal

1030:
                    strchbez04(e) = dChannelMaxVal

1040:
                    intchbez01(e) = lChannellogMin

1050:
                    intchbez02(e) = lChannellogMax

1060:
                    ' The format "##0" gives no leading zeros, so channel 7 becomes "7" and 120
                    ' stays "120". This text feeds both the "CH7" cell value and the cell names
                    ' built below.
                    dy_ArrayChNo(e) = iChannelNo.ToString("##0")

1070:
                    strchbez02(e) = sChannelUnit

1080:
                    ' The tag wins whenever it is not empty. A channel with tag "T1" and name
                    ' "Inlet" shows "T1" in its name cell, and an empty tag falls back to "Inlet".
                    strchbez01(e) = IIf(Len(sChannelTag) > 0, sChannelTag, sChannelName)

1090:
                    System.Diagnostics.Debug.Print(sChannelName)

1100:
                Next

1110:
                dy_errorstrfkt = dy_strfkt & " - " & "Daten werden jetzt convertiert...(Messzeitpunkt aus dem Triggerpunkt bestimmen)"

1120:
                ' A zero trigger point is raised to 1, and the global keeps that value after this
                ' call returns.
                If gl_triggerpoint = 0 Then
                    gl_triggerpoint = 1
                End If

1130:


1140:

                Dim strgstr As String = mod_translate.Translate("insertvalue")
1150:
                ' Cell names come from the recorder channel number, not the loop index. If slot 1
                ' holds channel 12, Trim(Str(12)) drops the leading space Str adds, and the cells
                ' "ch12no", "ch12name" and "ch12unit" receive "CH12", the tag or name, and the
                ' unit.
                For e = 1 To lMathChannelCount + lMeasChannelCount + lExtChannelCount

1160:
                    dy_iChannelno = Val(dy_ArrayChNo(e))

1170:
                    Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "no", "CH" & dy_ArrayChNo(e))

1180:
                    Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "name", strchbez01(e))

1190:
                    Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "unit", strchbez02(e))

1200:
                Next


1210:
                If gl_bScaleInfoInclusive = True Then

1220:
                    ' This loop starts at 0. Val("Channel No") is 0, so the label row goes to
                    ' cells named "ch0color", "ch0scalemin" and so on, and a template can use
                    ' those names as column headings.
                    For e = 0 To lMathChannelCount + lMeasChannelCount + lExtChannelCount

1230:
                        dy_iChannelno = Val(dy_ArrayChNo(e))

1240:
                        Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "color", strchbez07(e))

1250:
                        Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "scaleflag", dy_ArrayLinearScaleFlag(e))

1260:
                        Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "scalemin", strchbez03(e))

1270:
                        Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "scalemax", strchbez04(e))

1280:
                        Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "zonemin", strchbez05(e))

1290:
                        Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "zonemax", strchbez06(e))

1300:
                        Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "logmin", intchbez01(e))

1310:
                        Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "logmax", intchbez02(e))

1320:
                    Next

1330:
                End If

1340:
                ' Measurement values are read and written only when this option is on. Otherwise
                ' no "meas..." or "chNdata" cell is touched.
                If gl_bMesurementdata Then
1350:
                    Dim agEASY As New List(Of cls_ListMeasurementValues)

1360:
                    Dim selectedChannelIndex As Integer = 0

1370:

1380:

1390:


1400:


1410:


1420:


1430:


1440:


1450:


1460:

1470:

1480:

1490:

1500:


1510:


                    ' One call returns the values of every channel as a single list in
                    ' gl_ListMeasurementValueFile, and each entry carries its ChannelIndex and
                    ' Channel. The demo flag is passed to the reader, which receives the global
                    ' date and time arrays ByRef.
                    gl_ListMeasurementValueFile = yAdvData.cDXPGetMeasDataEx(lHandle, sSourceFile, dy_messdatearray, dy_messtimearray, dy_messtimearrayeasy, dy_messtimearraymsec, Nothing, Nothing, AppStatus.bDemoVersion)

1520:
                    selectedChannelIndex = 0

1530:
                    ' The lambda captures the variable selectedChannelIndex, not its value.
                    ' FindAll runs at once, so the index must be set just before each FindAll, as
                    ' it is here and in the channel loop.
                    agEASY = gl_ListMeasurementValueFile.FindAll(Function(x) x.ChannelIndex = selectedChannelIndex)

1540:
                    ' All time columns come from channel index 0's entries only. Their row count
                    ' equals that channel's entry count, and Select keeps list order, so row k of
                    ' every time column describes the same entry.
                    Dim sTimeArray As String() = agEASY.Select(Function(Item) Item.sDate).ToArray

1550:
                    Dim sTimeArrayEasy As String() = agEASY.Select(Function(Item) Item.sTimeEasy).ToArray

1560:
                    Dim sTimeArrayMSec As String() = agEASY.Select(Function(Item) Item.sTime).ToArray
1570:

                    Dim sTimeMSecArray As String() = agEASY.Select(Function(Item) Item.sTimeMsec).ToArray
1580:


                    Dim maxLength As Long = sTimeArray.Length

1590:


1600:

                    Dim sDateTimeArray As String() = agEASY.Select(Function(Item) Item.sDateTime).ToArray

1610:
                    Dim dValueArray As Double()


1620:
                    Dim sDateTimeArray2D As String(,)

                    ' fkt_excelinsertArrayAdvanced takes two-dimensional arrays, so every
                    ' one-dimensional column is converted before it is written.
                    clsConvert.ConvertArray1DTo2D(sDateTimeArray, sDateTimeArray2D)

1630:
                    fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "measdatetime", sDateTimeArray2D)

1640:
                    Dim sTimeArray2D As String(,)

                    clsConvert.ConvertArray1DTo2D(sTimeArray, sTimeArray2D)

1650:
                    fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "measdate", sTimeArray2D)

1660:
                    Dim sTimeArrayEasy2D As String(,)

                    clsConvert.ConvertArray1DTo2D(sTimeArrayEasy, sTimeArrayEasy2D)

1670:
                    fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "meastimeeasy", sTimeArrayEasy2D)

1680:
                    Dim sTimeArrayMSec2D As String(,)

                    clsConvert.ConvertArray1DTo2D(sTimeArrayMSec, sTimeArrayMSec2D)

1690:
                    fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "meastime", sTimeArrayMSec2D)

1700:
                    Dim sTimeMSecArray2D As String(,)

                    clsConvert.ConvertArray1DTo2D(sTimeMSecArray, sTimeMSecArray2D)

1710:
                    fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "meastimemsec", sTimeMSecArray2D)

1720:
1730:

1740:

1760:
1770:

                    Dim sDateTimeArray2DLocalized As Date(,)

                    ' The same date-time strings go through the Date(,) overload. The
                    ' "measformat..." cells therefore receive date values, while the plain
                    ' "meas..." cells above receive the original text.
                    clsConvert.ConvertArray1DTo2D(sDateTimeArray, sDateTimeArray2DLocalized)

1780:
                    fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "measformatdatetime", sDateTimeArray2DLocalized)

1790:
                    Dim sTimeArray2DLocalized As Date(,)

                    clsConvert.ConvertArray1DTo2D(sTimeArray, sTimeArray2DLocalized)

1800:
                    fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "measformatdate", sTimeArray2DLocalized)

1810:
                    Dim sTimeArrayEasy2DLocalized As Date(,)

                    clsConvert.ConvertArray1DTo2D(sTimeArrayEasy, sTimeArrayEasy2DLocalized)

1820:
                    fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "measformattimeeasy", sTimeArrayEasy2DLocalized)

1830:
                    Dim sTimeArrayMSec2DLocalized As Date(,)

                    clsConvert.ConvertArray1DTo2D(sTimeArrayMSec, sTimeArrayMSec2DLocalized)

1840:
                    fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "measformattime", sTimeArrayMSec2DLocalized)

1850:

1860:
                    Dim sDateTimeMSecArray2DLocalized As Date(,)

                    ' Builds dates from the date-time text and the millisecond text together. Both
                    ' arrays come from the same channel-0 entries, so their rows pair up.
                    clsConvert.ConvertArray1DTo2DDateTimeMSec(sDateTimeArray, sTimeMSecArray, sDateTimeMSecArray2DLocalized)

1870:
                    fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "measformatdatetimemsec", sDateTimeMSecArray2DLocalized)

1880:
                    ' The loop runs over zero-based indexes 0..N-1, which match each entry's
                    ' ChannelIndex. With 5 channels it asks for indexes 0 through 4.
                    For iChannelIndex As Integer = 0 To lMathChannelCount + lMeasChannelCount + lExtChannelCount - 1
1890:
                        selectedChannelIndex = iChannelIndex

1900:
                        ' Each pass scans the whole list. Ten channels with 1000 entries each
                        ' means 10 scans of 10,000 entries, or 100,000 comparisons.
                        agEASY = gl_ListMeasurementValueFile.FindAll(Function(x) x.ChannelIndex = selectedChannelIndex)

1910:
                        Dim dValueMIN As Double() = agEASY.Select(Function(Item) Item.ValueMin).ToArray

1920:
                        Dim dValueMAX As Double() = agEASY.Select(Function(Item) Item.ValueMax).ToArray

1930:
                        ' Cell names use the Channel value stored in the measurement entries, not
                        ' the loop index: an entry with Channel 3 targets "ch3data". A channel
                        ' with no entries is skipped, and its cells stay as the template had them.
                        If agEASY.Count = 0 Then Continue For
                        Dim sSelectedChannelNo As String = "ch" & agEASY(0).Channel & "data"

1940:
                        ' Checking the name first skips the 2-D conversion and the write when the
                        ' template has no such cell.
                        If fkt_CellNameExist(sSelectedChannelNo) Then
1950:
                            ' The "data" cell and the "min" cell below both receive the minimum
                            ' values, so a template can use either name.
                            dValueArray = dValueMIN

1960:
                            Dim dValueMINArray2D As Double(,)

                            clsConvert.ConvertArray1DTo2D(dValueArray, dValueMINArray2D)

1970:
                            fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, sSelectedChannelNo, dValueMINArray2D)
1980:

                        End If

1990:
                        sSelectedChannelNo = "ch" & agEASY(0).Channel & "min"
2000:
                        If fkt_CellNameExist(sSelectedChannelNo) Then
2010:
                            dValueArray = dValueMIN

2020:
                            Dim dValueMINArray2D As Double(,)

                            clsConvert.ConvertArray1DTo2D(dValueArray, dValueMINArray2D)

2030:
                            fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, sSelectedChannelNo, dValueMINArray2D)
2040:
                        End If

2050:
                        ' Only display files get a "max" column. The file type is compared after
                        ' Trim and UCase, so " display file" also matches.
                        If UCase(Trim(sFileType)) = "DISPLAY FILE" Then
2060:
                            sSelectedChannelNo = "ch" & agEASY(0).Channel & "max"
2070:
                            If fkt_CellNameExist(sSelectedChannelNo) Then
2080:
                                dValueArray = dValueMAX

2090:
                                Dim dValueMAXArray2D As Double(,)

                                clsConvert.ConvertArray1DTo2D(dValueArray, dValueMAXArray2D)

2100:
                                fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, sSelectedChannelNo, dValueMAXArray2D)
2110:

                            End If
2120:
                        End If
2130:
                    Next

2140:
                End If


2150:
                ' Signatures are written only inside this call. In this function they therefore
                ' need the events or alarm option to be on as well as the signature option.
                If gl_bInsertEvents = True Or gl_bInsertAlarm = True Then
2160:
                    Call fkt_DXPconvertXLSALML(ExcelApp, ExcelWBk, ExcelWS, lHandle, sSourceFile,
                                                   lAlarmNum, lEventNum, lOperatinglogNum)
2170:
                End If

2180:
                ' The first sheet of the active workbook is activated just before the save, so the
                ' saved file opens on it.
                ExcelApp.ActiveWorkbook.Sheets(1).Activate()
            End If


2190:
            ' Setting lHandle to 0 after closing keeps the Catch from closing the same handle
            ' again if the save below throws.
            If lHandle > 0 Then
                yAdvData.cDllDXPcloseReadFile(lHandle)
                lHandle = 0
            End If

2200:
            ' With print-only set, nothing is saved, and the filled workbook stays open in
            ' ExcelWBk for the caller.
            If gl_bOptionOnlyPrintNotSave = False Then

                ExcelWBk.Save()
            End If


2210:
        Catch ex As Exception
2220:
            ' The handle is closed if it is still open. lHandle is not zeroed here, but
            ' sub_ClearValues zeroes it at the start of the next call.
            If lHandle > 0 Then
                yAdvData.cDllDXPcloseReadFile(lHandle)
            End If

2230:
            ' The Err.Erl value is logged ahead of the exception text to help locate the failing
            ' step.
            sbStack.Append(String.Concat("Error line: ", CType(Err.Erl, String))).AppendLine()

            ' The Catch also saves an opened workbook unless print-only is set, so whatever was
            ' written before the failure is kept.
            If gl_bOptionOnlyPrintNotSave = False AndAlso bWBkOpened Then
                ' A nested Try keeps a failed save from replacing the first exception. The save
                ' error is added to the same log entry instead.
                Try
                    ExcelWBk.Save()
                Catch exSave As Exception
                    sbStack.Append(exSave.ToString).AppendLine()
                End Try
            End If

            sbStack.Append(ex.ToString).AppendLine()

            ' The method name, the Err.Erl value, any save error and the exception text go out as
            ' one error entry.
            clsLog.Eventlog(sbStack, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)


2260:
            ' A failure sets the global gl_dontcopySourcefile and returns 1, the same code as a
            ' CRC rejection.
            gl_dontcopySourcefile = True
            fkt_DXPconvertXLSTPL = 1


2270:
        End Try

    End Function
    ''' <summary>
    ''' Follows the same open, read, check and save path as fkt_DXPconvertXLSTPL and returns 0 or 1
    ''' by the same rules. It writes only the general and header cells and always calls
    ''' fkt_DXPconvertXLSALML, and it writes no batch cells, channel headers or measurement values.
    ''' </summary>
    Function fkt_DXPconvertXLSTPLALML(ByRef ExcelApp As Microsoft.Office.Interop.Excel.Application, ByRef ExcelWBk As Microsoft.Office.Interop.Excel.Workbook, ByRef ExcelWS As Microsoft.Office.Interop.Excel.Worksheet, ByRef sSourceFile As String, ByRef sTargetFile As String, Optional ByRef bManuel As Boolean = False) As Short
        ' False converts to 0 for the Short result, which stays 0 unless a CRC rejection or a
        ' failure sets 1.
        fkt_DXPconvertXLSTPLALML = False
        ' Turns True only after the workbook opens. The Catch uses it to decide whether a save is
        ' possible.
        Dim bWBkOpened As Boolean = False
        Dim sbStack As New System.Text.StringBuilder
        sbStack.Append("mod_convertexceltemplateDXP.fkt_DXPconvertXLSTPLALML").AppendLine()
        Try

20:

            Call sub_ClearValues()

30:
            yAdvData.cDXPClearValues()

40:
            bSetObject = False

50:
            dy_strfkt = "fkt_DXPconvertXLSTPLALML(" & sSourceFile & " " & sTargetFile & ")"

60:
            dy_errorstrfkt = dy_strfkt

            dy_format = gl_iTargetformat

80:

            ExcelApp.Visible = False
            ExcelApp.EnableEvents = False
            ' ExcelWBk and ExcelWS are ByRef, so the caller gets back the workbook and first sheet
            ' opened here.
            ExcelWBk = ExcelApp.Workbooks.Open(sTargetFile & gl_sFileExtStr)
            bWBkOpened = True

            ExcelWS = CType(ExcelWBk.Worksheets(1), Microsoft.Office.Interop.Excel.Worksheet)

160:
            dy_errorstrfkt = dy_strfkt & " - " & "Datei öffnen abgeschlossen/Starte Konvertierung..."

170:
            Call fkt_ExcelFindAllCellName(ExcelApp, ExcelWBk, ExcelWS)
180:


200:
            ' These general cells are written before the source opens, so they are saved even when
            ' the CRC check rejects the file.
            Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "filename", clsFU.GetFileNameOnly(sSourceFile, True))

250:
            Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef1", gl_sUserdef1)

260:
            Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef2", gl_sUserdef2)

270:
            Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef3", gl_sUserdef3)

280:
            Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef4", gl_sUserdef4)

290:
            Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "software", gl_sExeName & " " & gl_sExeVersion)


300:
            ' The handle from this open is needed by every reader call below and by
            ' fkt_DXPconvertXLSALML.
            yAdvData.cDllDXPopenReadFile(sSourceFile, lFileType, lHandle)


310:
            yAdvData.cDXPGetInfo(lHandle, sSourceFile, lCRCStatus, sFileType, sDeviceType, sSerialNo,
                                 sFileMessage, lMeasChannelCount, lMathChannelCount, lValidDataCount,
                                 sStartTime, sEndTime, sSampleRate, sTimeCorrect,
                                 sTriggerDateTime, sTriggerDate, sTriggerTime, lTriggerNo, lUserInfo,
                                 sStartUser, sStopUser, sStartedBy, sStoppedBy,
                                 sStartingCond, sDividingCond, lGroupNum, lChInGrpNum, sGroupName,
                                 lAlarmNum, lEventNum, lBlockNum, lAlarmON, lAlarmLevels, lOperatinglogNum)

320:
            ' The same rejection rule applies, a CRC error on a non-manual call. Unlike the other
            ' function, the batch info is read only after the check passes.
            If lCRCStatus > 0 And bManuel = False Then
330:
                dy_errorstrfkt = dy_strfkt & " - " & "CRC Error: Check file"

340:
                fkt_DXPconvertXLSTPLALML = 1

350:
            Else

370:
                ' The batch fields are filled, but this function writes none of them to cells.
                yAdvData.cDXPGetBatchInfo(lHandle, sSourceFile,
                lBatchFlag, sBatchName, lBatchNo, sBatchApplication, sBatchSupervisor, sBatchManager,
                sBatchComment1, sBatchComment2, sBatchComment3,
                sBatchCMMTusername1, sBatchCMMTTime1, sBatchCMMTusername2, sBatchCMMTTime2, sBatchCMMTusername3, sBatchCMMTTime3, lCommentNumbers)


380:
                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "recordertype", sDeviceType)


390:
                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "serialno", sSerialNo)


400:
                ' A manual call on a damaged file appends the marker, so "Data OK" becomes "Data
                ' OK <File damaged [CRC Error]>".
                If lCRCStatus > 0 Then sFileMessage &= " " & "<File damaged [CRC Error]>"


410:
                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "filemessage", sFileMessage)


420:
                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "starttime", sStartTime)


430:
                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "endtime", sEndTime)


440:
                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "timechange", sTimeCorrect)


450:
                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "startedby", sStartedBy)


460:
                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "stoppedby", sStoppedBy)


470:
                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "startingcond", sStartingCond)


480:
                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "dividingcond", sDividingCond)


490:
                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "measchannelcount", lMeasChannelCount)


500:
                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "mathchannelcount", lMathChannelCount)


510:
                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "validdatacount", lValidDataCount)


520:
                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "samplerate", sSampleRate)


530:
                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "triggertime", sTriggerDateTime)


540:
                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "triggerpoint", lTriggerNo)


550:
                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "groupname", sGroupName)


560:
                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "filetype", sFileType)


570:
                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "operatinglogcount", lOperatinglogNum)

580:
                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "alarmcount", lAlarmNum)

590:
                Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "eventcount", lEventNum)

600:
                ' The call is made for every accepted file, whatever the options. Each section
                ' inside checks its own option and count.
                Call fkt_DXPconvertXLSALML(ExcelApp, ExcelWBk, ExcelWS, lHandle, sSourceFile,
                                               lAlarmNum, lEventNum, lOperatinglogNum)
            End If

1210:
            ' The handle is closed and zeroed before the save, so a save failure doesn't make the
            ' Catch close it twice.
            If lHandle > 0 Then
                yAdvData.cDllDXPcloseReadFile(lHandle)
                lHandle = 0
            End If


            ' With print-only set, the workbook stays open and unsaved for the caller.
            If gl_bOptionOnlyPrintNotSave = False Then
                ExcelWBk.Save()
            End If

        Catch ex As Exception
1330:
            ' The Catch closes a handle that is still open. sub_ClearValues zeroes the field on
            ' the next call.
            If lHandle > 0 Then
                yAdvData.cDllDXPcloseReadFile(lHandle)
            End If


            sbStack.Append(String.Concat("Error line: ", CType(Err.Erl, String))).AppendLine()

            ' Whatever was written before the failure is saved, provided the workbook opened. A
            ' failed save is logged instead of hiding the first exception.
            If gl_bOptionOnlyPrintNotSave = False AndAlso bWBkOpened Then
                Try
                    ExcelWBk.Save()
                Catch exSave As Exception
                    sbStack.Append(exSave.ToString).AppendLine()
                End Try
            End If

            sbStack.Append(ex.ToString).AppendLine()

            clsLog.Eventlog(sbStack, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)


            ' Failure is reported both through the global and through the return code 1.
            gl_dontcopySourcefile = True
            fkt_DXPconvertXLSTPLALML = 1


        End Try

    End Function
    ''' <summary>
    ''' Writes alarm, event, operating-log and signature rows through a reader handle the caller has
    ''' opened. It neither opens nor closes the file and never saves the workbook. The ByRef lHandle
    ''' and count parameters hide the module fields of the same names. Its return value is never
    ''' assigned, and the callers here ignore it.
    ''' </summary>
    Function fkt_DXPconvertXLSALML(ByRef ExcelApp As Microsoft.Office.Interop.Excel.Application,
                                    ByRef ExcelWBk As Microsoft.Office.Interop.Excel.Workbook,
                                    ByRef ExcelWS As Microsoft.Office.Interop.Excel.Worksheet,
                                    ByRef lHandle As Integer, ByRef sSourceFile As String,
                                    ByRef lAlarmNum As Integer, ByRef lEventNum As Integer,
                                    ByRef lOpeLogNum As Integer)
        Dim sbStack As New System.Text.StringBuilder
        sbStack.Append("mod_convertexceltemplateDXP.fkt_DXPconvertXLSALML").AppendLine()
        ' Any exception in any section ends the whole method, so sections after the failing one
        ' are skipped.
        Try

20:
            dy_strfkt = "fkt_DXPconvertXLSALML(" & sSourceFile & ")"

30:
            dy_errorstrfkt = dy_strfkt

40:
            ' Alarms are written only when there are some and the alarm option matches "1".
            ' Otherwise the alarm columns stay as the template has them.
            If lAlarmNum > 0 And gl_bInsertAlarm = "1" Then
50:

60:



70:
                ' Bound 17 leaves room, but only slots 1..14 receive anchors for the fourteen
                ' alarm columns.
                ReDim dy_ArrayAlrmChannelRow(17)
80:
                ReDim dy_ArrayAlrmChannelCol(17)
90:
                ReDim dy_ArrayAlrmChannelSheet(17)

100:
                ' Each named column header is looked up once, and its row, column and sheet are
                ' stored in the slot with the same number. All records below reuse these anchors.
                Call fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "alchannelno", dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), dy_ArrayAlrmChannelSheet(1))

110:
                Call fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "allevel", dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), dy_ArrayAlrmChannelSheet(2))

120:
                Call fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "altype", dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), dy_ArrayAlrmChannelSheet(3))

130:
                Call fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "altypeshort", dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), dy_ArrayAlrmChannelSheet(4))

140:
                Call fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "alstartdate", dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), dy_ArrayAlrmChannelSheet(5))

150:
                Call fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "alstarttime", dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), dy_ArrayAlrmChannelSheet(6))

160:
                Call fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "alstartno", dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), dy_ArrayAlrmChannelSheet(7))

170:
                Call fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "alenddate", dy_ArrayAlrmChannelRow(8), dy_ArrayAlrmChannelCol(8), dy_ArrayAlrmChannelSheet(8))

180:
                Call fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "alendtime", dy_ArrayAlrmChannelRow(9), dy_ArrayAlrmChannelCol(9), dy_ArrayAlrmChannelSheet(9))

190:
                Call fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "alendno", dy_ArrayAlrmChannelRow(10), dy_ArrayAlrmChannelCol(10), dy_ArrayAlrmChannelSheet(10))

200:
                Call fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "alackdate", dy_ArrayAlrmChannelRow(11), dy_ArrayAlrmChannelCol(11), dy_ArrayAlrmChannelSheet(11))

210:
                Call fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "alacktime", dy_ArrayAlrmChannelRow(12), dy_ArrayAlrmChannelCol(12), dy_ArrayAlrmChannelSheet(12))

220:
                Call fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "alackno", dy_ArrayAlrmChannelRow(13), dy_ArrayAlrmChannelCol(13), dy_ArrayAlrmChannelSheet(13))

230:
                Call fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "alackuser", dy_ArrayAlrmChannelRow(14), dy_ArrayAlrmChannelCol(14), dy_ArrayAlrmChannelSheet(14))

240:
                ' One reader call per alarm with a zero-based index. Each call overwrites the
                ' shared alarm fields, so the values must be written before the next call.
                For e As Integer = 0 To lAlarmNum - 1
250:
                    yAdvData.cDXPGetAlarmInfo(lHandle, sSourceFile, e,
                                                            lAlarmChannelNo, lAlarmStartNo, sAlarmStartDate, sAlarmStartTime,
                                                            lAlarmEndNo, sAlarmEndDate, sAlarmEndTime, sAlarmType, sAlarmTypeShort,
                                                            lAlarmLevel, lAlarmAckNo, sAlarmAckDate, sAlarmAckTime, lAlarmAckUserFlag, sAlarmAckUser)

260:
                    ' In demo mode every fifth record is masked. Str(e) gives " 0", " 5", " 10",
                    ' and so on, and only a last digit of 0 or 5 matches, so records 0, 5 and 10
                    ' (written with e + 1 as 1, 6 and 11) get "DEMO" in the last three columns.
                    If AppStatus.bDemoVersion And ((Right(Str(e), 1) = "0") Or (Right(Str(e), 1) = "5")) Then
270:
                        ' Each record passes e + 1 along with the column's anchor, so alarm 0 goes
                        ' with 1 and alarm 4 with 5.
                        Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), lAlarmChannelNo, e + 1, 0, dy_ArrayAlrmChannelSheet(1))
280:
                        Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), lAlarmLevel, e + 1, 0, dy_ArrayAlrmChannelSheet(2))
290:
                        Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), sAlarmType, e + 1, 0, dy_ArrayAlrmChannelSheet(3))
300:
                        Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), sAlarmTypeShort, e + 1, 0, dy_ArrayAlrmChannelSheet(4))
310:
                        Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), sAlarmStartDate, e + 1, 0, dy_ArrayAlrmChannelSheet(5))
320:
                        Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), sAlarmStartTime, e + 1, 0, dy_ArrayAlrmChannelSheet(6))
330:
                        Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), lAlarmStartNo, e + 1, 0, dy_ArrayAlrmChannelSheet(7))
340:
                        Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(8), dy_ArrayAlrmChannelCol(8), sAlarmEndDate, e + 1, 0, dy_ArrayAlrmChannelSheet(8))
350:
                        Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(9), dy_ArrayAlrmChannelCol(9), sAlarmEndTime, e + 1, 0, dy_ArrayAlrmChannelSheet(9))
360:
                        Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(10), dy_ArrayAlrmChannelCol(10), lAlarmEndNo, e + 1, 0, dy_ArrayAlrmChannelSheet(10))
370:
                        Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(11), dy_ArrayAlrmChannelCol(11), sAlarmAckDate, e + 1, 0, dy_ArrayAlrmChannelSheet(11))
380:
                        Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(12), dy_ArrayAlrmChannelCol(12), "DEMO", e + 1, 0, dy_ArrayAlrmChannelSheet(12))
390:
                        Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(13), dy_ArrayAlrmChannelCol(13), "DEMO", e + 1, 0, dy_ArrayAlrmChannelSheet(13))
400:
                        Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(14), dy_ArrayAlrmChannelCol(14), "DEMO", e + 1, 0, dy_ArrayAlrmChannelSheet(14))

410:
                    Else
420:
                        ' Outside demo mode, and for demo records not picked above, all fourteen
                        ' columns get the reader's values.
                        Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), lAlarmChannelNo, e + 1, 0, dy_ArrayAlrmChannelSheet(1))
430:
                        Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), lAlarmLevel, e + 1, 0, dy_ArrayAlrmChannelSheet(2))
440:
                        Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), sAlarmType, e + 1, 0, dy_ArrayAlrmChannelSheet(3))
450:
                        Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), sAlarmTypeShort, e + 1, 0, dy_ArrayAlrmChannelSheet(4))
460:
                        Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), sAlarmStartDate, e + 1, 0, dy_ArrayAlrmChannelSheet(5))
470:
                        Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), sAlarmStartTime, e + 1, 0, dy_ArrayAlrmChannelSheet(6))
480:
                        Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), lAlarmStartNo, e + 1, 0, dy_ArrayAlrmChannelSheet(7))
490:
                        Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(8), dy_ArrayAlrmChannelCol(8), sAlarmEndDate, e + 1, 0, dy_ArrayAlrmChannelSheet(8))
500:
                        Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(9), dy_ArrayAlrmChannelCol(9), sAlarmEndTime, e + 1, 0, dy_ArrayAlrmChannelSheet(9))
510:
                        Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(10), dy_ArrayAlrmChannelCol(10), lAlarmEndNo, e + 1, 0, dy_ArrayAlrmChannelSheet(10))
520:
                        Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(11), dy_ArrayAlrmChannelCol(11), sAlarmAckDate, e + 1, 0, dy_ArrayAlrmChannelSheet(11))
530:
                        Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(12), dy_ArrayAlrmChannelCol(12), sAlarmAckTime, e + 1, 0, dy_ArrayAlrmChannelSheet(12))
540:
                        Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(13), dy_ArrayAlrmChannelCol(13), lAlarmAckNo, e + 1, 0, dy_ArrayAlrmChannelSheet(13))
550:
                        Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(14), dy_ArrayAlrmChannelCol(14), sAlarmAckUser, e + 1, 0, dy_ArrayAlrmChannelSheet(14))
560:
                    End If
570:
                Next
580:
            End If


590:
            ' Events need both a positive count and the events option.
            If lEventNum > 0 And gl_bInsertEvents = True Then

600:
                dy_errorstrfkt = dy_strfkt & " - " & "Daten werden jetzt convertiert...(Meldungen)"

610:


620:

630:
                ' ReDim without Preserve discards the alarm anchors found above. The event section
                ' then fills slots 1..7 with its own seven columns.
                ReDim dy_ArrayAlrmChannelRow(7)
640:
                ReDim dy_ArrayAlrmChannelCol(7)
650:
                ReDim dy_ArrayAlrmChannelSheet(7)

660:
                Call fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "evscanno", dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), dy_ArrayAlrmChannelSheet(1))

670:
                Call fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "evdate", dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), dy_ArrayAlrmChannelSheet(2))

680:
                Call fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "evtime", dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), dy_ArrayAlrmChannelSheet(3))

690:
                Call fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "evmessageno", dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), dy_ArrayAlrmChannelSheet(4))

700:
                Call fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "evmessage", dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), dy_ArrayAlrmChannelSheet(5))

710:
                Call fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "evuser", dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), dy_ArrayAlrmChannelSheet(6))

720:
                Call fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "evtype", dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), dy_ArrayAlrmChannelSheet(7))

730:
                For e As Integer = 0 To lEventNum - 1
740:
                    ' The global dy_lineno grows by one per event, and this method never resets
                    ' it.
                    dy_lineno += 1


750:
                    ' One reader call per event, and each call overwrites the shared event fields
                    ' before they are written.
                    yAdvData.cDXPGetEventInfo(lHandle, sSourceFile, e,
                                                                lEventScanNo, sEventDate, sEventTime, sEventDataType, lEventMessageNo, lEventUserInfo, sEventStr, sEventUser)

760:
                    ' Event e is written with e + 1 next to each anchor, as in the alarm section.
                    Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), lEventScanNo, e + 1, 0, dy_ArrayAlrmChannelSheet(1))

770:
                    Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), sEventDate, e + 1, 0, dy_ArrayAlrmChannelSheet(2))

780:
                    Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), sEventTime, e + 1, 0, dy_ArrayAlrmChannelSheet(3))
790:
                    Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), lEventMessageNo, e + 1, 0, dy_ArrayAlrmChannelSheet(4))

800:
                    Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), sEventStr, e + 1, 0, dy_ArrayAlrmChannelSheet(5))

810:
                    Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), sEventUser, e + 1, 0, dy_ArrayAlrmChannelSheet(6))

820:
                    Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), sEventDataType, e + 1, 0, dy_ArrayAlrmChannelSheet(7))

830:
                Next

840:
            End If

850:
            ' The operating log is controlled by the events option too, so turning events off also
            ' drops the operating log.
            If lOpeLogNum > 0 And gl_bInsertEvents = True Then

860:

870:

880:
                ' A Dim with lOpeLogNum as upper bound gives N + 1 elements. With 4 log entries
                ' the arrays hold indexes 0..4, the loop uses 0..3, and index 4 is spare.
                Dim sArrayAuditTrailInst(lOpeLogNum) As String
890:
                Dim sArrayAuditTrailSerial(lOpeLogNum) As String
900:
                Dim lArrayAuditTrailUnixTimeDate(lOpeLogNum) As Integer
910:
                Dim lArrayAuditTrailMSecCnt(lOpeLogNum) As Integer
920:
                Dim lArrayAuditTrailConfigSerial(lOpeLogNum) As Integer
930:
                Dim lArrayAuditTrailDataNo(lOpeLogNum) As Integer
940:
                Dim sArrayAuditTrailMsgText(lOpeLogNum) As String
950:
                Dim sArrayAuditTrailMsgTextShort(lOpeLogNum) As String
960:
                Dim sArrayAuditTrailUserName(lOpeLogNum) As String
970:
                Dim sArrayAuditTrailNumVar(lOpeLogNum) As String

980:
                ' The arrays are resized again, which discards the event anchors, and only slots
                ' 1..10 are filled for the ten log columns.
                ReDim dy_ArrayAlrmChannelRow(17)
990:
                ReDim dy_ArrayAlrmChannelCol(17)
1000:
                ReDim dy_ArrayAlrmChannelSheet(17)

1010:
                Call fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "opelogno", dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), dy_ArrayAlrmChannelSheet(1))

1020:
                Call fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "opelognoserial", dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), dy_ArrayAlrmChannelSheet(2))

1030:
                Call fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "opeconfigserial", dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), dy_ArrayAlrmChannelSheet(3))

1040:
                Call fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "opedatano", dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), dy_ArrayAlrmChannelSheet(4))

1050:
                Call fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "opedate", dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), dy_ArrayAlrmChannelSheet(5))

1060:
                Call fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "opetime", dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), dy_ArrayAlrmChannelSheet(6))

1070:
                Call fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "opeinputtype", dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), dy_ArrayAlrmChannelSheet(7))

1080:
                Call fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "opeaction", dy_ArrayAlrmChannelRow(8), dy_ArrayAlrmChannelCol(8), dy_ArrayAlrmChannelSheet(8))

1090:
                Call fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "opeactionshort", dy_ArrayAlrmChannelRow(9), dy_ArrayAlrmChannelCol(9), dy_ArrayAlrmChannelSheet(9))

1100:
                Call fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "opeusername", dy_ArrayAlrmChannelRow(10), dy_ArrayAlrmChannelCol(10), dy_ArrayAlrmChannelSheet(10))

1110:
                ' A single bulk call fills all ten arrays for every log entry, so the loop below
                ' makes no further reader calls.
                yAdvData.cDXPGetOperatingLogInf(lHandle, sSourceFile, lOpeLogNum, sArrayAuditTrailInst, sArrayAuditTrailSerial, lArrayAuditTrailUnixTimeDate, lArrayAuditTrailMSecCnt,
                                           lArrayAuditTrailConfigSerial, lArrayAuditTrailDataNo, sArrayAuditTrailMsgText, sArrayAuditTrailMsgTextShort,
                                           sArrayAuditTrailUserName, sArrayAuditTrailNumVar)


1120:
                For e As Integer = 0 To lOpeLogNum - 1
1130:
                    ' The demo rule matches the alarm section. Records 0, 5, 10 and so on keep
                    ' their first six columns and get "DEMO" in columns 7 to 10, the message texts
                    ' and the user name.
                    If AppStatus.bDemoVersion And ((Right(Str(e), 1) = "0") Or (Right(Str(e), 1) = "5")) Then

1140:
                        ' Anchors and arrays pair up by slot number: slot 1 takes
                        ' lArrayAuditTrailUnixTimeDate, slot 5 takes sArrayAuditTrailInst, and
                        ' slot 9 takes the user name.
                        Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), lArrayAuditTrailUnixTimeDate(e), e + 1, 0, dy_ArrayAlrmChannelSheet(1))

1150:
                        Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), lArrayAuditTrailMSecCnt(e), e + 1, 0, dy_ArrayAlrmChannelSheet(2))

1160:
                        Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), lArrayAuditTrailConfigSerial(e), e + 1, 0, dy_ArrayAlrmChannelSheet(3))

1170:
                        Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), lArrayAuditTrailDataNo(e), e + 1, 0, dy_ArrayAlrmChannelSheet(4))

1180:
                        Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), sArrayAuditTrailInst(e), e + 1, 0, dy_ArrayAlrmChannelSheet(5))

1190:
                        Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), sArrayAuditTrailSerial(e), e + 1, 0, dy_ArrayAlrmChannelSheet(6))

1200:
                        Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), "DEMO", e + 1, 0, dy_ArrayAlrmChannelSheet(7))

1210:
                        Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(8), dy_ArrayAlrmChannelCol(8), "DEMO", e + 1, 0, dy_ArrayAlrmChannelSheet(8))

1220:
                        Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(9), dy_ArrayAlrmChannelCol(9), "DEMO", e + 1, 0, dy_ArrayAlrmChannelSheet(9))

1230:
                        Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(10), dy_ArrayAlrmChannelCol(10), "DEMO", e + 1, 0, dy_ArrayAlrmChannelSheet(10))

1240:
                    Else
1250:
                        ' Outside the demo masking, all ten columns get the values the bulk call
                        ' returned for entry e.
                        Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), lArrayAuditTrailUnixTimeDate(e), e + 1, 0, dy_ArrayAlrmChannelSheet(1))

1260:
                        Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), lArrayAuditTrailMSecCnt(e), e + 1, 0, dy_ArrayAlrmChannelSheet(2))

1270:
                        Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), lArrayAuditTrailConfigSerial(e), e + 1, 0, dy_ArrayAlrmChannelSheet(3))

1280:
                        Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), lArrayAuditTrailDataNo(e), e + 1, 0, dy_ArrayAlrmChannelSheet(4))

1290:
                        Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), sArrayAuditTrailInst(e), e + 1, 0, dy_ArrayAlrmChannelSheet(5))

1300:
                        Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), sArrayAuditTrailSerial(e), e + 1, 0, dy_ArrayAlrmChannelSheet(6))

1310:
                        Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), sArrayAuditTrailMsgText(e), e + 1, 0, dy_ArrayAlrmChannelSheet(7))

1320:
                        Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(8), dy_ArrayAlrmChannelCol(8), sArrayAuditTrailMsgTextShort(e), e + 1, 0, dy_ArrayAlrmChannelSheet(8))

1330:
                        Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(9), dy_ArrayAlrmChannelCol(9), sArrayAuditTrailUserName(e), e + 1, 0, dy_ArrayAlrmChannelSheet(9))
1340:

                        Call fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(10), dy_ArrayAlrmChannelCol(10), sArrayAuditTrailNumVar(e), e + 1, 0, dy_ArrayAlrmChannelSheet(10))
1350:

                    End If


1360:
                Next

1370:
            End If

1380:
            ' Exactly three signature slots are read, whatever the file holds, when the signature
            ' option is on.
            If gl_bInsertSignature = True Then

1390:
                ' e runs 0..2 for the reader, while the cell-name suffix is e + 1, so slot 0 goes
                ' to "signname1" and slot 2 to "signname3".
                For e As Integer = 0 To 2

1400:
                    ' Each call overwrites the same six fields, so every slot's values are written
                    ' before the next slot is read.
                    yAdvData.cDXPGetSignData(lHandle, sSourceFile, e, sSignUser1, sSignSts1, sSignComment1, sSignDate1, sSignTime1, sSignHardw1)

1410:
                    ' Trim removes the leading space Str gives positive numbers, so the name is
                    ' "signname1" rather than "signname 1".
                    Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "signname" & Trim(Str(e + 1)), sSignUser1)

1420:
                    Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "signdate" & Trim(Str(e + 1)), sSignDate1)

1430:
                    Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "signtime" & Trim(Str(e + 1)), sSignTime1)

1440:
                    Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "signcomment" & Trim(Str(e + 1)), sSignComment1)

1450:
                    Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "signhardw" & Trim(Str(e + 1)), sSignHardw1)

1460:
                    Call fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "signsts" & Trim(Str(e + 1)), sSignSts1)

1470:
                Next e

1480:
            End If

        Catch ex As Exception
            ' The exception is logged and not rethrown. The caller therefore goes on to close the
            ' handle, save and return as if this call had succeeded, and the only trace of the
            ' failure is this flag.
            gl_dontcopySourcefile = True

            ' The log entry holds the method name, the Err.Erl value and the exception text, and
            ' is written as one error event.
            sbStack.Append(String.Concat("Error line: ", CType(Err.Erl, String))).AppendLine()
            sbStack.Append(ex.ToString).AppendLine()

            clsLog.Eventlog(sbStack, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)

        End Try
    End Function
End Module
