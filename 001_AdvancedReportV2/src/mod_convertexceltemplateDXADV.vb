Imports System.Text
Imports yadvdata

''' <summary>
''' Fills an Excel template (Interop, "Excel Classic") from one DX Advanced recorder file, in the
''' way mod_convertexceltemplateDXADV_NetOffice does through NetOffice. All header, batch and
''' channel values sit in module fields, so only one conversion can run at a time, and
''' sub_ClearValues resets the scalar fields at the start of each converter.
''' </summary>
Module mod_convertexceltemplateDXADV

    ''' <summary>
    ''' The result both converters return on the normal path: 0, or 1 after the CRC abort.
    ''' </summary>
    Dim dy_iReturnValue As Int32

    ''' <summary>
    ''' Set by cDXADVGetInfo, and any value above 0 counts as a CRC error. In unattended mode
    ''' (bManuel False) the converters jump to their end label and return 1. In manual mode they go
    ''' on and append " &lt;File damaged [CRC Error]&gt;" to the file message. For example, with a
    ''' value of 2 and bManuel False, the saved workbook holds only the cells written before the
    ''' check: filename, userdef1 to userdef4 and software.
    ''' </summary>
    Dim lCRCStatus As Int32
    ''' <summary>
    ''' Written to "filetype". The main converter compares it after Trim and UCase with "DISPLAY
    ''' FILE", and only on a match does it fill the "...max" columns of each channel.
    ''' </summary>
    Dim sFileType As String
    ''' <summary>
    ''' Written to the "recordertype" cell by both converters.
    ''' </summary>
    Dim sDeviceType As String
    ''' <summary>
    ''' Written to the "serialno" cell by both converters.
    ''' </summary>
    Dim sSerialNo As String
    ''' <summary>
    ''' Written to "filemessage", after the CRC suffix has been appended whenever lCRCStatus is
    ''' above 0.
    ''' </summary>
    Dim sFileMessage As String
    ''' <summary>
    ''' The sum N of the measurement, math and external channel counts sizes every channel array and
    ''' bounds every channel loop. With 4 measurement, 2 math and 0 external channels, N is 6.
    ''' ReDim(N + 1) then gives indices 0 to 7, the header loops run 1 to 6, and the value loop runs
    ''' ChannelIndex 0 to 5.
    ''' </summary>
    Dim lMeasChannelCount As Int32
    Dim lMathChannelCount As Int32
    Dim lExtChannelCount As Int32
    ''' <summary>
    ''' Only written to the "validdatacount" cell. The number of value rows comes from the list that
    ''' cDXADVGetMeasDataEx returns, not from this count.
    ''' </summary>
    Dim lValidDataCount As Int32
    ''' <summary>
    ''' The main converter turns this text into a Date with CType for the demo check. Text that
    ''' cannot be read as a date raises there, so the Catch closes the file, saves the workbook and
    ''' returns the numeric label of that conversion step.
    ''' </summary>
    Dim sStartTime As String
    ''' <summary>
    ''' Written to the "endtime" cell.
    ''' </summary>
    Dim sEndTime As String
    ''' <summary>
    ''' Written as text to the "samplerate" cell.
    ''' </summary>
    Dim sSampleRate As String
    ''' <summary>
    ''' Written to the "timechange" cell.
    ''' </summary>
    Dim sTimeCorrect As String
    ''' <summary>
    ''' The combined trigger date and time, written to the "triggertime" cell.
    ''' </summary>
    Dim sTriggerDateTime As String
    Dim sTriggerDate As String
    Dim sTriggerTime As String
    ''' <summary>
    ''' Written to the "triggerpoint" cell.
    ''' </summary>
    Dim lTriggerNo As Int32
    Dim lUserInfo As Int32
    Dim sStartUser As String
    Dim sStopUser As String
    ''' <summary>
    ''' Written to the "startedby" cell.
    ''' </summary>
    Dim sStartedBy As String
    ''' <summary>
    ''' Written to the "stoppedby" cell.
    ''' </summary>
    Dim sStoppedBy As String
    ''' <summary>
    ''' Written to the "startingcond" cell.
    ''' </summary>
    Dim sStartingCond As String
    ''' <summary>
    ''' Written to the "dividingcond" cell.
    ''' </summary>
    Dim sDividingCond As String
    Dim lGroupNum As Int32
    Dim lChInGrpNum As Int32
    ''' <summary>
    ''' Written to the "groupname" cell.
    ''' </summary>
    Dim sGroupName As String
    ''' <summary>
    ''' Written to "alarmcount". It is passed on to fkt_DXADVconvertXLSALML, where a value of 0
    ''' skips the whole alarm list even when gl_bInsertAlarm is on.
    ''' </summary>
    Dim lAlarmNum As Int32
    ''' <summary>
    ''' Passed to fkt_DXADVconvertXLSALML. That function writes it to "eventcount" in every case and
    ''' reads the event list only when it is above 0.
    ''' </summary>
    Dim lEventNum As Int32
    Dim lBlockNum As Int32
    Dim lAlarmON As Int32
    Dim lAlarmLevels As Int32
    Dim sStartDate As String
    Dim sStartTimeMsec As String
    Dim sStartTimeEasy As String
    Dim sEndTimeEasy As String
    ''' <summary>
    ''' Besides "operatinglogcount", it gates the operating log part of fkt_DXADVconvertXLSALML
    ''' together with gl_bInsertAudittrail. The list writer reads this module field directly instead
    ''' of taking a parameter.
    ''' </summary>
    Dim lLogNum As Int32        ' Number of operating log entries
    ''' <summary>
    ''' The signature part of fkt_DXADVconvertXLSALML does not test this count. It writes whatever
    ''' entries cDXADVFAGetSignEx returns.
    ''' </summary>
    Dim lSignatureNum As Int32  ' Number of signatures

    ''' <summary>
    ''' When above 0, the main converter writes the batch cells. At 0 no batch cell is touched, so
    ''' any template text in those cells stays.
    ''' </summary>
    Dim lBatchFlag As Int32
    Dim sBatchApplication As String
    Dim sBatchName As String
    Dim lBatchNo As Int32
    ''' <summary>
    ''' In the main converter the "batchcomment&lt;n&gt;" and "batchtext&lt;n&gt;" cells are filled
    ''' from the list that cDXADVGetBatchInfo returns. That list is keyed by lBatchCommentNo and
    ''' lBatchTextNo, not by these numbered fields.
    ''' </summary>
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
    Dim sBatchstartAction As String
    Dim sBatchStartUser As String
    Dim sBatchstopAction As String
    Dim sBatchStopUser As String

    ''' <summary>
    ''' Formatted with "##0" into dy_ArrayChNo. Channel 7 becomes "7", and 0 still gives "0",
    ''' because the last digit is mandatory. That text later forms the number inside the cell names.
    ''' </summary>
    Dim iChannelNo As Int16            ' Channel number
    ''' <summary>
    ''' Used for the "ch&lt;n&gt;name" cell only when the tag name is empty.
    ''' </summary>
    Dim sChannelName As String      ' Channel name (e.g. "T1")
    Dim sChannelTag As String        ' Channel tagname
    ''' <summary>
    ''' Copied into sUnitText and written to "ch&lt;n&gt;unit".
    ''' </summary>
    Dim sChannelUnit As String         ' Channel unit (e.g. "°C")
    Dim lChannelType As Int32       ' Datatype of channel data
    Dim lChannelDecPoint As Int32   ' Decimal places (e.g. 2 for "25.43")
    ''' <summary>
    ''' Stored in sColorText as its decimal text and written to "ch&lt;n&gt;color" when scale info
    ''' is included.
    ''' </summary>
    Dim lChannelColor As Int32        ' Channel color
    ''' <summary>
    ''' Copied into dy_ArrayDisplayMin and written to "ch&lt;n&gt;scalemin" when
    ''' gl_bScaleInfoInclusive is on.
    ''' </summary>
    Dim dChannelMinVal As Double ' Minimum end value
    Dim dChannelMaxVal As Double ' Maximum end value
    Dim lChannelyAxis As Int32        ' Channel on different or same Y-axis
    ''' <summary>
    ''' Copied into dy_ArrayLinearScaleFlag and written to "ch&lt;n&gt;scaleflag".
    ''' </summary>
    Dim lChannellinScl As Int32       ' Linear or logarithmic axis scaling
    ''' <summary>
    ''' This field and the next feed the "ch&lt;n&gt;logmin" and "ch&lt;n&gt;logmax" cells through
    ''' the display log arrays.
    ''' </summary>
    Dim lChannellogMin As Int32       ' Logarithmic minimum end value
    Dim lChannellogMax As Int32       ' Logarithmic maximum end value
    Dim lChannelDataType As Int32  ' Channel data type

    ''' <summary>
    ''' Slot 0 holds the label "Channel No", slots 1 to N the recorder channel numbers as text.
    ''' </summary>
    Dim dy_ArrayChNo() As String
    ''' <summary>
    ''' These five arrays use the same slots as dy_ArrayChNo. Slot 0 is never assigned here, so it
    ''' keeps its default of 0. When scale info is included, that 0 goes to "ch0scaleflag",
    ''' "ch0scalemin" and the other "ch0..." names, next to the text labels.
    ''' </summary>
    Dim dy_ArrayLinearScaleFlag() As Int32
    Dim dy_ArrayDisplayMin() As Double
    Dim dy_ArrayDisplayMax() As Double
    Dim dy_ArrayDisplayLogMin() As Int32
    Dim dy_ArrayDisplayLogMax() As Int32

    ''' <summary>
    ''' Read handle from cDllDXADVOpenReadFile. Every exit path closes it only when it is above 0.
    ''' </summary>
    Dim lHandle As Int32
    ''' <summary>
    ''' Holds CShort(Val(...)) of a dy_ArrayChNo entry. Val reads only the leading number, so slot
    ''' 0's "Channel No" gives 0 and its labels land on the "ch0..." names, while slot 3 holding
    ''' "12" addresses "ch12...".
    ''' </summary>
    Dim dy_iChannelno As Int16

    ''' <summary>
    ''' Resets the result and the scalar fields, so that a field the reader leaves unset does not
    ''' carry a value over from the previous file. lLogNum and lSignatureNum are set by the reader
    ''' of the main converter only.
    ''' </summary>
    Private Sub sub_ClearValues()
        ' The CRC abort sets this field to 1 and the field outlives each call, so it must return
        ' to 0 before a new file is read.
        dy_iReturnValue = 0
        ' Strings go back to empty and numbers to 0. A value the reader leaves unset therefore
        ' shows up as blank or 0 in the template instead of as data from the previous file.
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
        sStartTimeEasy = ""
        sEndTimeEasy = ""

        lBatchFlag = 0
        sBatchApplication = ""
        sBatchName = ""
        lBatchNo = 0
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
        sBatchstartAction = ""
        sBatchStartUser = ""
        sBatchstopAction = ""
        sBatchStopUser = ""

        ' The channel fields are overwritten for each channel by cDXADVGetChDataInfo. Resetting
        ' them matters only when the file has no channels at all.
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
    End Sub

    ''' <summary>
    ''' Opens the copy of the template, sTargetFile &amp; gl_sFileExtStr, in ExcelApp and fills it
    ''' with header, batch, channel, measurement, alarm, event, log and signature data from
    ''' sSourceFile. The workbook is saved unless print-only mode is on. The return value is 0 on
    ''' the normal path (1 after a CRC abort) and the failing step's label after an exception.
    ''' </summary>
    Function fkt_DXADVconvertXLSTPL(ByRef ExcelApp As Microsoft.Office.Interop.Excel.Application, _
                                    ByRef ExcelWBk As Microsoft.Office.Interop.Excel.Workbook, _
                                    ByRef ExcelWS As Microsoft.Office.Interop.Excel.Worksheet, _
                                    ByRef sSourceFile As String, _
                                    ByRef sTargetFile As String, Optional ByRef bManuel As Boolean = False) As Int16

        ' The log text is collected here and sent to clsLog only from the Catch, together with the
        ' failing label and the exception.
        Dim sMsg As New StringBuilder
        sMsg.Append("mod_convertexceltemplateDXADV.fkt_DXADVconvertXLSTPL").AppendLine()

        ' Runs 1 to N to match the array slots. The reader is asked for index lChannelLoop - 1, so
        ' array slot 1 is reader channel 0.
        Dim lChannelLoop As Int32
        ' The file's start time as a Date, passed to fkt_SerialCheckOK. The negated result becomes
        ' the global AppStatus.bDemoVersion, which every reader in this module receives and which
        ' fkt_convertAddArrayToArray also checks.
        Dim InputDidEnterDateTime As Date

        ' The tag name when present, otherwise the channel name, per slot. Slot 0 holds "Name",
        ' and slot n goes to "ch<n>name".
        Dim sChannelText() As String
        Dim sUnitText() As String
        ' Only slot 0 ("Zone min") is assigned. The array is written to "ch<n>zonemin" only when
        ' gl_bScaleInfoInclusive is on, and the next array to "ch<n>zonemax".
        Dim sMinGroupText() As String
        Dim sMaxGroupText() As String
        ' Holds the color integer as text, with "Color" in slot 0.
        Dim sColorText() As String

        ' Built per channel, both from the recorder channel number and from the channel name. Each
        ' name is checked with fkt_CellNameExist first, so a name missing from the template is
        ' skipped. For channel 7 named "T1", the candidates are "ch7data", "ch7min", "ch7al",
        ' "T1data", "T1min" and "T1al".
        Dim sFieldname As String

        ' These five text arrays come from the entries with ChannelIndex 0, so the date and time
        ' columns have exactly as many rows as the first channel has samples.
        Dim sMeasDateTimeArray() As String
        Dim sMeasDateArray() As String
        Dim sMeasTimeEasyArray() As String
        Dim sMeasTimeArray() As String
        ' Also combined with sMeasDateTimeArray by ConvertArray1DTo2DDateTimeMSec to build the
        ' "measformatdatetimemsec" dates.
        Dim sMeasTimeMsecArray() As String

        ' The Interop helpers write column blocks, so each column is made two-dimensional first.
        Dim sArray2D(,) As String
        ' The same text columns converted to Date. The "measformat..." cells then hold date values
        ' that Excel can format, while the plain "meas..." cells keep the text.
        Dim dateArray2D(,) As Date
        ' Reused for every channel. It holds the ValueMin column for the "data" and "min" names,
        ' and for a display file it is then overwritten with ValueMax for the "max" names. Because
        ' it is refilled before each channel's inserts, no channel sees another channel's values.
        Dim dValueArray2D(,) As Double
        ' The AlarmStatus column of a channel, written to the "ch<n>al" and "<name>al" cells.
        Dim lStatusArray2D(,) As Int32

        ' Projected from the entries of one ChannelIndex, in list order, so row i of the min, max
        ' and status columns belongs to the same sample as row i of the date column.
        Dim dValueMinArray() As Double
        Dim dValueMaxArray() As Double
        Dim lStatusArray() As Int32

        ' Walks ChannelIndex 0 to N-1 and reports progress at 0, 15, 30 and so on. The progress
        ' call has its own Try, so a status failure cannot stop the conversion. A ChannelIndex
        ' with no entries makes lstMeasurementValues(0) raise, and the outer Catch then ends the
        ' conversion.
        Dim iMaxCounter As Int32

        ' The steps run in this order. Open the template copy hidden with events off, collect its
        ' cell names, write the header cells and open the source. Read file info, decide the demo
        ' flag and read batch info, then abort on CRC error when unattended. After that, write the
        ' header and batch values, the channel headers and optional scale cells, the date/time and
        ' value columns, and the alarm, event and log lists. Finally close the source and save.
        ' Every insert depends on the names that fkt_ExcelFindAllCellName collected, so that call
        ' must come first.
        Try
50:         sub_ClearValues()
60:         bSetObject = False
70:         dy_strfkt = "fkt_DXADVconvertXLSTPL(" & sSourceFile & " " & sTargetFile & ")"
80:         dy_errorstrfkt = dy_strfkt
90:         dy_format = gl_iTargetformat
100:        bSetObject = True
110:        ExcelApp.Visible = False
120:        ExcelApp.EnableEvents = False
130:        ExcelWBk = ExcelApp.Workbooks.Open(sTargetFile & gl_sFileExtStr)
140:        ExcelWS = ExcelWBk.Worksheets(1)
150:        dy_errorstrfkt = dy_strfkt & " - Datei öffnen abgeschlossen/Starte Konvertierung..."

            ' Every insert below addresses cells by the names collected here.
160:        fkt_ExcelFindAllCellName(ExcelApp, ExcelWBk, ExcelWS)

170:        AddStatus(">>> Add header data...", True)
180:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "filename", clsFU.GetFileNameOnly(sSourceFile))
190:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef1", gl_sUserdef1)
200:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef2", gl_sUserdef2)
210:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef3", gl_sUserdef3)
220:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef4", gl_sUserdef4)
230:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "software", gl_sExeName & " " & gl_sExeVersion)

240:        yAdvData.cDllDXADVOpenReadFile(sSourceFile, lHandle)
250:        yAdvData.cDXADVGetInfo(lHandle, sSourceFile, lCRCStatus, sFileType, _
            sDeviceType, sSerialNo, sFileMessage, lMeasChannelCount, _
            lMathChannelCount, lExtChannelCount, lValidDataCount, sStartTime, _
            sEndTime, sSampleRate, sTimeCorrect, sTriggerDateTime, _
            sTriggerDate, sTriggerTime, lTriggerNo, lUserInfo, sStartUser, _
            sStopUser, sStartedBy, sStoppedBy, sStartingCond, sDividingCond, _
            lGroupNum, lChInGrpNum, sGroupName, lAlarmNum, lEventNum, _
            lBlockNum, lAlarmON, lAlarmLevels, sStartDate, sStartTimeMsec, _
            sStartTimeEasy, sEndTimeEasy, lLogNum, lSignatureNum)

            ' The demo flag depends on the file's start time and is passed to every data reader
            ' below.
260:        InputDidEnterDateTime = CType(sStartTime, Date)
270:        AppStatus.bDemoVersion = Not fkt_SerialCheckOK(InputDidEnterDateTime, "", "")

290:        Dim lstBatchData As New List(Of cls_ListBatchData)
300:        lstBatchData = yAdvData.cDXADVGetBatchInfo(lHandle, sSourceFile, lBatchFlag, sBatchName, lBatchNo, sBatchApplication, sBatchComment1, sBatchComment2, sBatchComment3, sBatchstartAction, sBatchStartUser, sBatchstopAction, sBatchStopUser, sBatchText1, sBatchText2, sBatchText3, sBatchText4, sBatchText5, sBatchText6, sBatchText7, sBatchText8, sBatchCMMTusername1, sBatchCMMTTime1, sBatchCMMTusername2, sBatchCMMTTime2, sBatchCMMTusername3, sBatchCMMTTime3)

            ' A CRC error stops the conversion only in unattended mode; the workbook is still
            ' saved with the cells written so far.
310:        If lCRCStatus > 0 And Not bManuel Then
320:            dy_errorstrfkt = dy_strfkt & " - CRC Error: Check file"
330:            dy_iReturnValue = 1
340:            GoTo LDY_M_XLSFILE_END
            End If

360:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "recordertype", sDeviceType)
370:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "serialno", sSerialNo)
380:        If lCRCStatus > 0 Then sFileMessage = sFileMessage & " <File damaged [CRC Error]>"
390:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "filemessage", sFileMessage)
400:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "starttime", sStartTime)
410:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "endtime", sEndTime)
420:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "timechange", sTimeCorrect)
430:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "startedby", sStartedBy)
440:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "stoppedby", sStoppedBy)
450:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "startingcond", sStartingCond)
460:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "dividingcond", sDividingCond)
470:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "measchannelcount", lMeasChannelCount)
480:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "mathchannelcount", lMathChannelCount)
490:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "extchannelcount", lExtChannelCount)
500:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "validdatacount", lValidDataCount)
510:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "samplerate", sSampleRate)
520:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "triggertime", sTriggerDateTime)
530:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "triggerpoint", lTriggerNo)
540:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "groupname", sGroupName)
550:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "filetype", sFileType)
560:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "alarmcount", lAlarmNum)
570:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "eventcount", lEventNum)
580:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "operatinglogcount", lLogNum)

            ' Batch cells are filled only when the file carries batch data.
590:        If (lBatchFlag > 0) Then
600:            AddStatus(">>> Add batch data...", True)
610:            dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Batchdaten)"
620:            fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchname", sBatchName)
630:            fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchno", lBatchNo)
640:            fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchapplication", sBatchApplication)
650:            fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchstartaction", sBatchstartAction)
660:            fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchstartuser", sBatchStartUser)
670:            fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchstopaction", sBatchstopAction)
680:            fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchstopuser", sBatchStopUser)

                ' The comment or text number becomes the cell-name suffix: comment 2 fills
                ' "batchcommentuser2", "batchcommenttime2" and "batchcomment2", text 5
                ' "batchtext5".
690:            Dim lstBatchComment As New List(Of cls_ListBatchData)
700:            lstBatchComment = lstBatchData.FindAll(Function(y) y.lBatchCommentNo > 0)
710:            For Each clsBatchData As cls_ListBatchData In lstBatchComment
720:                fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchcommentuser" & clsBatchData.lBatchCommentNo.ToString, clsBatchData.sbatchCoomentUser)
730:                fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchcommenttime" & clsBatchData.lBatchCommentNo.ToString, clsBatchData.sBatchCommentDate & " " & clsBatchData.sBatchCommentTime)
740:                fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchcomment" & clsBatchData.lBatchCommentNo.ToString, clsBatchData.sBatchComment)
750:            Next
760:            lstBatchComment = lstBatchData.FindAll(Function(y) y.lBatchTextNo > 0)
770:            For Each clsBatchData As cls_ListBatchData In lstBatchComment
780:                fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "batchtext" & clsBatchData.lBatchTextNo.ToString, clsBatchData.sbatchText)
790:            Next
800:        End If

            ' Slot 0 holds the column label and slots 1 to N the channels.
810:        ReDim dy_ArrayChNo(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
820:        ReDim sChannelText(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
830:        ReDim sUnitText(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
840:        ReDim dy_ArrayDisplayMin(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
850:        ReDim dy_ArrayDisplayMax(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
860:        ReDim dy_ArrayDisplayLogMin(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
870:        ReDim dy_ArrayDisplayLogMax(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
880:        ReDim sMinGroupText(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
890:        ReDim sMaxGroupText(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
900:        ReDim sColorText(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
910:        ReDim dy_ArrayLinearScaleFlag(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)

1030:       dy_ArrayChNo(0) = "Channel No"
1040:       sChannelText(0) = "Name"
1050:       sUnitText(0) = "Unit"
1060:       sMinGroupText(0) = "Zone min"
1070:       sMaxGroupText(0) = "Zone max"
1080:       sColorText(0) = "Color"

1090:       AddStatus(">>> Add channel header ...", True)
1100:       For lChannelLoop = 1 To lMathChannelCount + lMeasChannelCount + lExtChannelCount
1110:           dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Kanalheader definieren)"
                ' The reader counts channels from 0, the arrays from 1.
1120:           yAdvData.cDXADVGetChDataInfo(lHandle, sSourceFile, lChannelLoop - 1, iChannelNo, sChannelName, sChannelTag, sChannelUnit, lChannelType, lChannelDecPoint, lChannelColor, dChannelMinVal, dChannelMaxVal, lChannelyAxis, lChannellinScl, lChannellogMin, lChannellogMax, lChannelDataType)
1140:           sColorText(lChannelLoop) = lChannelColor
1150:           dy_ArrayLinearScaleFlag(lChannelLoop) = lChannellinScl
1160:           dy_ArrayDisplayMin(lChannelLoop) = dChannelMinVal
1170:           dy_ArrayDisplayMax(lChannelLoop) = dChannelMaxVal
1180:           dy_ArrayDisplayLogMin(lChannelLoop) = lChannellogMin
1190:           dy_ArrayDisplayLogMax(lChannelLoop) = lChannellogMax
1200:           dy_ArrayChNo(lChannelLoop) = iChannelNo.ToString("##0")
1210:           sUnitText(lChannelLoop) = sChannelUnit
                ' A non-empty tag name takes precedence over the channel name.
1230:           sChannelText(lChannelLoop) = IIf(Len(sChannelTag) > 0, sChannelTag, sChannelName)
1250:       Next

1290:       For lChannelLoop = 1 To lMathChannelCount + lMeasChannelCount + lExtChannelCount
                ' Channel 12, for example, fills "ch12no" with "CH12", "ch12name" and "ch12unit".
1300:           dy_iChannelno = CShort(Val(dy_ArrayChNo(lChannelLoop)))
1310:           fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & dy_iChannelno.ToString & "no", "CH" & dy_ArrayChNo(lChannelLoop))
1320:           fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & dy_iChannelno.ToString & "name", sChannelText(lChannelLoop))
1330:           fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & dy_iChannelno.ToString & "unit", sUnitText(lChannelLoop))
1340:       Next
1350:       If gl_bScaleInfoInclusive Then
                ' Starts at slot 0, so the labels go to the "ch0..." names.
1360:           For lChannelLoop = 0 To lMathChannelCount + lMeasChannelCount + lExtChannelCount
1370:               dy_iChannelno = CShort(Val(dy_ArrayChNo(lChannelLoop)))
1380:               fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & dy_iChannelno.ToString & "color", sColorText(lChannelLoop))
1390:               fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & dy_iChannelno.ToString & "scaleflag", dy_ArrayLinearScaleFlag(lChannelLoop))
1400:               fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & dy_iChannelno.ToString & "scalemin", dy_ArrayDisplayMin(lChannelLoop))
1410:               fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & dy_iChannelno.ToString & "scalemax", dy_ArrayDisplayMax(lChannelLoop))
1420:               fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & dy_iChannelno.ToString & "zonemin", sMinGroupText(lChannelLoop))
1430:               fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & dy_iChannelno.ToString & "zonemax", sMaxGroupText(lChannelLoop))
1440:               fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & dy_iChannelno.ToString & "logmin", dy_ArrayDisplayLogMin(lChannelLoop))
1450:               fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & dy_iChannelno.ToString & "logmax", dy_ArrayDisplayLogMax(lChannelLoop))
1460:           Next
1470:       End If

            ' With measurement data switched off the conversion continues with alarms and events.
1480:       If (gl_bMesurementdata = False) Then
                ' Skips the date/time columns and all channel value columns. The alarm, event, log
                ' and signature part still runs.
                GoTo LDY_M_XLSFILE_ALARM
            End If

1490:       Dim lstMeasurementValues As New List(Of cls_ListMeasurementValues)
1500:       Dim lMeasurementValuesPosition As Int32 = 0

            ' One call reads the values of all channels; the date and time columns come from the
            ' entries of ChannelIndex 0.
1670:       gl_ListMeasurementValueFile = yAdvData.cDXADVGetMeasDataEx(lHandle, sSourceFile, dy_messdatearray, dy_messtimearray, dy_messtimearrayeasy, dy_messtimearraymsec, Nothing, Nothing, AppStatus.bDemoVersion)
1680:       lMeasurementValuesPosition = 0
1690:       lstMeasurementValues = gl_ListMeasurementValueFile.FindAll(Function(y) y.ChannelIndex = lMeasurementValuesPosition)
1700:       sMeasDateArray = lstMeasurementValues.Select(Function(y) y.sDate).ToArray
1710:       sMeasTimeEasyArray = lstMeasurementValues.Select(Function(y) y.sTimeEasy).ToArray
1720:       sMeasTimeArray = lstMeasurementValues.Select(Function(y) y.sTime).ToArray
1730:       sMeasTimeMsecArray = lstMeasurementValues.Select(Function(y) y.sTimeMsec).ToArray
1750:       AddStatus(">>> Add Date/Time data...", True)
1770:       sMeasDateTimeArray = lstMeasurementValues.Select(Function(y) y.sDateTime).ToArray
1775:       clsConvert.ConvertArray1DTo2D(sMeasDateTimeArray, sArray2D)
1780:       fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "measdatetime", sArray2D)
1785:       clsConvert.ConvertArray1DTo2D(sMeasDateArray, sArray2D)
1790:       fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "measdate", sArray2D)
1795:       clsConvert.ConvertArray1DTo2D(sMeasTimeEasyArray, sArray2D)
1800:       fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "meastimeeasy", sArray2D)
1805:       clsConvert.ConvertArray1DTo2D(sMeasTimeArray, sArray2D)
1810:       fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "meastime", sArray2D)
1815:       clsConvert.ConvertArray1DTo2D(sMeasTimeMsecArray, sArray2D)
1820:       fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "meastimemsec", sArray2D)

            ' The "measformat..." names get real date and time values.
1870:       clsConvert.ConvertArray1DTo2D(sMeasDateTimeArray, dateArray2D)
1880:       fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "measformatdatetime", dateArray2D)
1890:       clsConvert.ConvertArray1DTo2D(sMeasDateArray, dateArray2D)
1900:       fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "measformatdate", dateArray2D)
1910:       clsConvert.ConvertArray1DTo2D(sMeasTimeEasyArray, dateArray2D)
1920:       fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "measformattimeeasy", dateArray2D)
1930:       clsConvert.ConvertArray1DTo2D(sMeasTimeArray, dateArray2D)
1940:       fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "measformattime", dateArray2D)
1960:       clsConvert.ConvertArray1DTo2DDateTimeMSec(sMeasDateTimeArray, sMeasTimeMsecArray, dateArray2D)
1970:       fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "measformatdatetimemsec", dateArray2D)
1980:       AddStatus(">>> Add total Channel count " & Str(lMathChannelCount + lMeasChannelCount + lExtChannelCount) & "...", True)

            ' ChannelIndex runs from 0 to N-1. Cells are named after the recorder channel number
            ' ("ch7data", "ch7min", "ch7al") and after the channel name ("T1data", ...); a name
            ' missing from the template is skipped.
1990:       For iMaxCounter = 0 To lMathChannelCount + lMeasChannelCount + lExtChannelCount - 1
2000:           Try
2010:               If iMaxCounter Mod 15 = 0 Then
2020:                   AddStatus(">>> Add Measurment Channel count " & Str(iMaxCounter) & " of [" & Str(lMathChannelCount + lMeasChannelCount + lExtChannelCount) & "]...", True)
2030:               End If
2040:           Catch ex As Exception
2050:           End Try
2060:           lMeasurementValuesPosition = iMaxCounter
2070:           lstMeasurementValues = gl_ListMeasurementValueFile.FindAll(Function(y) y.ChannelIndex = lMeasurementValuesPosition)
2080:           dValueMinArray = lstMeasurementValues.Select(Function(y) y.ValueMin).ToArray
2090:           dValueMaxArray = lstMeasurementValues.Select(Function(y) y.ValueMax).ToArray
2100:           lStatusArray = lstMeasurementValues.Select(Function(y) y.AlarmStatus).ToArray
2105:           clsConvert.ConvertArray1DTo2D(dValueMinArray, dValueArray2D)
2106:           clsConvert.ConvertArray1DTo2D(lStatusArray, lStatusArray2D)
2110:           sFieldname = "ch" & lstMeasurementValues(0).Channel.ToString & "data"
2120:           If fkt_CellNameExist(sFieldname) Then
2140:               fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, sFieldname, dValueArray2D)
2150:           End If
2160:           sFieldname = "ch" & lstMeasurementValues(0).Channel.ToString & "min"
2170:           If fkt_CellNameExist(sFieldname) Then
2190:               fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, sFieldname, dValueArray2D)
2200:           End If
2210:           sFieldname = "ch" & lstMeasurementValues(0).Channel.ToString & "al"
2220:           If fkt_CellNameExist(sFieldname) Then
2240:               fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, sFieldname, lStatusArray2D)
2250:           End If
2260:           sFieldname = lstMeasurementValues(0).sChannelName.ToString & "data"
2270:           If fkt_CellNameExist(sFieldname) Then
2290:               fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, sFieldname, dValueArray2D)
2300:           End If
2310:           sFieldname = lstMeasurementValues(0).sChannelName.ToString & "min"
2320:           If fkt_CellNameExist(sFieldname) Then
2340:               fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, sFieldname, dValueArray2D)
2350:           End If
2360:           sFieldname = lstMeasurementValues(0).sChannelName.ToString & "al"
2370:           If fkt_CellNameExist(sFieldname) Then
2380:               fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, sFieldname, lStatusArray2D)
2390:           End If

                ' Maximum values only for a display file.
2400:           If UCase(Trim(sFileType)) = "DISPLAY FILE" Then
2405:               clsConvert.ConvertArray1DTo2D(dValueMaxArray, dValueArray2D)
2410:               sFieldname = "ch" & lstMeasurementValues(0).Channel.ToString & "max"
2420:               If fkt_CellNameExist(sFieldname) Then
2440:                   fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, sFieldname, dValueArray2D)
2450:               End If
2460:               sFieldname = lstMeasurementValues(0).sChannelName.ToString & "max"
2470:               If fkt_CellNameExist(sFieldname) Then
2490:                   fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, sFieldname, dValueArray2D)
2500:               End If
2510:           End If
2520:       Next
2530:       AddStatus(">>> Add Measurment Channel count " & Str(lMathChannelCount + lMeasChannelCount + lExtChannelCount) & " of [" & Str(lMathChannelCount + lMeasChannelCount + lExtChannelCount) & "]...", True)

' Reached after the value columns or by the jump when measurement data is switched off.
LDY_M_XLSFILE_ALARM:
            ' The list writer checks each option again.
2540:       If gl_bInsertEvents Or gl_bInsertAlarm Then
2550:           fkt_DXADVconvertXLSALML(ExcelApp, ExcelWBk, ExcelWS, lHandle, sSourceFile, lAlarmNum, lEventNum, dy_ArrayChNo)
2560:       End If

            ' The first sheet is activated so that the saved workbook opens on it.
2570:       ExcelWBk.Sheets(1).Activate()

' Both the normal end and the CRC abort arrive here.
LDY_M_XLSFILE_END:
2580:       If (lHandle > 0) Then Call yAdvData.cDllDXADVCloseFile(lHandle)
2590:       If Not gl_bOptionOnlyPrintNotSave Then ExcelWBk.Save()
2600:       fkt_DXADVconvertXLSTPL = dy_iReturnValue

        Catch ex As Exception
            ' Even after an exception the file is closed and the partly filled workbook saved.
2620:       If (lHandle > 0) Then Call yAdvData.cDllDXADVCloseFile(lHandle)
2630:       If Not gl_bOptionOnlyPrintNotSave Then ExcelWBk.Save()
2640:       gl_dontcopySourcefile = True
            ' Err.Erl is the last numeric label passed; it is logged and returned.
2650:       sMsg.Append("Error line: " & Err.Erl).AppendLine()
2660:       sMsg.Append(ex.ToString()).AppendLine()
2670:       clsLog.Eventlog(sMsg, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
2680:       fkt_DXADVconvertXLSTPL = CShort(Err.Erl)
        End Try

    End Function

    ''' <summary>
    ''' The variant for the separate alarm/event workbook: it opens sTargetFile &amp;
    ''' gl_sFileExtStr in ExcelApp and writes the header cells, "alarmcount" and the alarm and
    ''' event lists, as the NetOffice variant does.
    ''' </summary>
    Function fkt_DXADVconvertXLSTPLALML(ByRef ExcelApp As Microsoft.Office.Interop.Excel.Application, _
                                        ByRef ExcelWBk As Microsoft.Office.Interop.Excel.Workbook, _
                                        ByRef ExcelWS As Microsoft.Office.Interop.Excel.Worksheet, _
                                        ByRef sSourceFile As String, _
                                        ByRef sTargetFile As String, _
                                        Optional ByRef bManuel As Boolean = False) As Int16

        ' Collects the log text and is sent to clsLog only when an exception reaches the Catch.
        Dim sMsg As New StringBuilder
        sMsg.Append("mod_convertexceltemplateDXADV.fkt_DXADVconvertXLSTPLALML").AppendLine()
        ' Used only to fill dy_ArrayChNo, which fkt_DXADVconvertXLSALML receives as its channel
        ' array. No channel header cells are written in this variant.
        Dim lChannelLoop As Int32

        ' Follows the main converter up to the CRC check. It then builds only the channel number
        ' list, writes the header cells and "alarmcount", and hands over to the list writer. It
        ' skips the demo check, the batch cells, the channel headers and the measurement data.
        Try
60:         sub_ClearValues()
70:         bSetObject = False
80:         dy_strfkt = "fkt_DXADVconvertXLSTPLALML(" & sSourceFile & " " & sTargetFile & ")"
90:         dy_errorstrfkt = dy_strfkt
100:        dy_format = gl_iTargetformat
110:
130:        bSetObject = True
170:        ExcelApp.Visible = False
            ' With events off, workbook event code in the template does not run while it is opened
            ' and filled. Visible False keeps the Excel window hidden during the conversion.
            ExcelApp.EnableEvents = False
180:        ExcelWBk = ExcelApp.Workbooks.Open(sTargetFile & gl_sFileExtStr)
190:        ExcelWS = ExcelWBk.Worksheets(1)
200:        dy_errorstrfkt = dy_strfkt & " - Datei öffnen abgeschlossen/Starte Konvertierung..."
210:        fkt_ExcelFindAllCellName(ExcelApp, ExcelWBk, ExcelWS)

220:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "filename", clsFU.GetFileNameOnly(sSourceFile))
230:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef1", gl_sUserdef1)
240:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef2", gl_sUserdef2)
250:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef3", gl_sUserdef3)
260:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef4", gl_sUserdef4)
270:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "software", gl_sExeName & " " & gl_sExeVersion)

280:        yAdvData.cDllDXADVOpenReadFile(sSourceFile, lHandle)
290:        yAdvData.cDXADVGetInfo(lHandle, sSourceFile, lCRCStatus, sFileType, _
            sDeviceType, sSerialNo, sFileMessage, lMeasChannelCount, _
            lMathChannelCount, lExtChannelCount, lValidDataCount, sStartTime, _
            sEndTime, sSampleRate, sTimeCorrect, sTriggerDateTime, _
            sTriggerDate, sTriggerTime, lTriggerNo, lUserInfo, sStartUser, _
            sStopUser, sStartedBy, sStoppedBy, sStartingCond, sDividingCond, _
            lGroupNum, lChInGrpNum, sGroupName, lAlarmNum, lEventNum, _
            lBlockNum, lAlarmON, lAlarmLevels, sStartDate, sStartTimeMsec, _
            "", "", 0, 0)
300:        yAdvData.cDXADVGetBatchInfo(lHandle, sSourceFile, lBatchFlag, sBatchName, lBatchNo, sBatchApplication, sBatchComment1, sBatchComment2, sBatchComment3, sBatchstartAction, sBatchStartUser, sBatchstopAction, sBatchStopUser, sBatchText1, sBatchText2, sBatchText3, sBatchText4, sBatchText5, sBatchText6, sBatchText7, sBatchText8, sBatchCMMTusername1, sBatchCMMTTime1, sBatchCMMTusername2, sBatchCMMTTime2, sBatchCMMTusername3, sBatchCMMTTime3)

310:        If (lCRCStatus > 0 And Not bManuel) Then
320:            dy_errorstrfkt = dy_strfkt & " - CRC Error: Check file"
330:            dy_iReturnValue = 1
340:            GoTo LDY_M_XLSAML_END
            End If

360:        ReDim dy_ArrayChNo(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
520:        dy_ArrayChNo(0) = "Channel No"
580:        For lChannelLoop = 1 To lMathChannelCount + lMeasChannelCount + lExtChannelCount
590:            dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Kanalheader definieren)"
600:            yAdvData.cDXADVGetChDataInfo(lHandle, sSourceFile, lChannelLoop - 1, iChannelNo, sChannelName, sChannelTag, sChannelUnit, lChannelType, lChannelDecPoint, lChannelColor, dChannelMinVal, dChannelMaxVal, lChannelyAxis, lChannellinScl, lChannellogMin, lChannellogMax, lChannelDataType)
610:            dy_ArrayChNo(lChannelLoop) = iChannelNo.ToString("##0")
620:        Next

630:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "recordertype", sDeviceType)
640:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "serialno", sSerialNo)
650:        If lCRCStatus > 0 Then sFileMessage = sFileMessage & " <File damaged [CRC Error]>"
660:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "filemessage", sFileMessage)
670:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "starttime", sStartTime)
680:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "endtime", sEndTime)
690:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "timechange", sTimeCorrect)
700:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "startedby", sStartedBy)
710:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "stoppedby", sStoppedBy)
720:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "startingcond", sStartingCond)
730:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "dividingcond", sDividingCond)
740:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "measchannelcount", lMeasChannelCount)
750:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "mathchannelcount", lMathChannelCount)
760:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "extchannelcount", lExtChannelCount)
770:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "validdatacount", lValidDataCount)
780:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "samplerate", sSampleRate)
790:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "triggertime", sTriggerDateTime)
800:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "triggerpoint", lTriggerNo)
810:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "groupname", sGroupName)
820:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "filetype", sFileType)
830:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "alarmcount", lAlarmNum)
            ' the alarm and event lists, for which this workbook is made (as in the other families)
            fkt_DXADVconvertXLSALML(ExcelApp, ExcelWBk, ExcelWS, lHandle, sSourceFile, lAlarmNum, lEventNum, dy_ArrayChNo)

' Both the normal end and the CRC abort arrive here.
LDY_M_XLSAML_END:
1420:       If (lHandle > 0) Then Call yAdvData.cDllDXADVCloseFile(lHandle)
1440:       If Not gl_bOptionOnlyPrintNotSave Then ExcelWBk.Save()
            ' Returns 0 after a normal run, or 1 when the unattended CRC check jumped to the end
            ' label.
            fkt_DXADVconvertXLSTPLALML = dy_iReturnValue

        Catch ex As Exception
1490:       If (lHandle > 0) Then Call yAdvData.cDllDXADVCloseFile(lHandle)
1510:       If Not gl_bOptionOnlyPrintNotSave Then ExcelWBk.Save()
            ' By this point the source file has been closed when its handle is above 0, and the
            ' partly filled workbook has been saved unless print-only mode is on.
            sMsg.Append("Error line: " & Err.Erl).AppendLine()
            sMsg.Append(ex.ToString()).AppendLine()
            ' The error is logged and not raised again. The caller sees it only through the return
            ' value.
            clsLog.Eventlog(sMsg, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
1570:       gl_dontcopySourcefile = True
            ' Returns the last numeric label passed before the failure, as Int16. This lets the
            ' caller tell an error result apart from 0 and from the CRC result 1.
            fkt_DXADVconvertXLSTPLALML = CShort(Err.Erl)
        End Try

    End Function

    ''' <summary>
    ''' Writes the alarm list, event count, event list, operating log and signatures into the
    ''' named columns. Each part runs only when its option is on and, apart from the signatures,
    ''' only when its count is above 0; the log count lLogNum comes from the main converter.
    ''' Errors are logged and not raised again; the result is always True.
    ''' </summary>
    Function fkt_DXADVconvertXLSALML(ByRef ExcelApp As Microsoft.Office.Interop.Excel.Application, _
                                     ByRef ExcelWBk As Microsoft.Office.Interop.Excel.Workbook, _
                                     ByRef ExcelWS As Microsoft.Office.Interop.Excel.Worksheet, _
                                     ByRef lHandle As Int32, _
                                     ByRef sFileName As String, _
                                     ByRef lAlarmNum As Int32, _
                                     ByRef lEventNum As Int32, _
                                     ByRef lAlarmChannelArray() As String) As Boolean

        ' The source file name is added below the function name, so a logged failure shows which
        ' recorder file it came from.
        Dim sMsg As New StringBuilder
        sMsg.Append("mod_convertexceltemplateDXADV.fkt_DXADVconvertXLSALML").AppendLine()
        sMsg.Append(sFileName).AppendLine()

        ' Element i of every column belongs to the same alarm, event or log entry.
        Dim sArray2D(,) As String
        ' Holds the Int32 columns: alarm channel numbers, levels and start numbers, event scan and
        ' message numbers, and log numbers. The string columns go through sArray2D.
        Dim lArray2D(,) As Int32

        ' Each part fetches its list once, then projects one property per column, converts it to a
        ' one-column 2D array and inserts it under a fixed cell name. A failure in a later part
        ' leaves the earlier columns already written in the workbook.
        Try
10:         dy_lineno = 0

            ' Alarms
20:         If lAlarmNum > 0 And gl_bInsertAlarm Then
30:             Dim lstAlarmValues As List(Of cls_ListAlarmValues) = yAdvData.cDXADVGetAlarmInfoEx(lHandle, sFileName, AppStatus.bDemoVersion)
40:             clsConvert.ConvertArray1DTo2D(lstAlarmValues.Select(Function(Item) Item.lAlarmChannelNo).ToArray, lArray2D)
50:             fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "alchannelno", lArray2D)
60:             clsConvert.ConvertArray1DTo2D(lstAlarmValues.Select(Function(Item) Item.sAlarmChannelName).ToArray, sArray2D)
70:             fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "alchannelname", sArray2D)
80:             clsConvert.ConvertArray1DTo2D(lstAlarmValues.Select(Function(Item) Item.lAlarmLevel).ToArray, lArray2D)
90:             fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "allevel", lArray2D)
100:            clsConvert.ConvertArray1DTo2D(lstAlarmValues.Select(Function(Item) Item.lAlarmStartNo).ToArray, lArray2D)
110:            fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "alstartno", lArray2D)
120:            clsConvert.ConvertArray1DTo2D(lstAlarmValues.Select(Function(Item) Item.sAlarmType).ToArray, sArray2D)
130:            fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "altype", sArray2D)
140:            clsConvert.ConvertArray1DTo2D(lstAlarmValues.Select(Function(Item) Item.sAlarmTypeShort).ToArray, sArray2D)
150:            fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "altypeshort", sArray2D)
160:            clsConvert.ConvertArray1DTo2D(lstAlarmValues.Select(Function(Item) Item.sAlarmStartDate).ToArray, sArray2D)
170:            fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "alstartdate", sArray2D)
180:            clsConvert.ConvertArray1DTo2D(lstAlarmValues.Select(Function(Item) Item.sAlarmStartTime).ToArray, sArray2D)
190:            fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "alstarttime", sArray2D)
                ' The "alstatus" cells receive the action text of each alarm.
200:            clsConvert.ConvertArray1DTo2D(lstAlarmValues.Select(Function(Item) Item.sAlarmAction).ToArray, sArray2D)
210:            fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "alstatus", sArray2D)
220:        End If

            ' The event count is written even when events are off or the file has none.
230:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "eventcount", lEventNum)

            ' Events
240:        If lEventNum > 0 And gl_bInsertEvents Then
250:            dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Meldungen)"
260:            Dim lstEvents As List(Of cls_ListEvents) = yAdvData.cDXADVGetEventInfoEx(lHandle, sFileName, AppStatus.bDemoVersion)
270:            clsConvert.ConvertArray1DTo2D(lstEvents.Select(Function(Item) Item.lEventScanNo).ToArray, lArray2D)
280:            fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "evscanno", lArray2D)
290:            clsConvert.ConvertArray1DTo2D(lstEvents.Select(Function(Item) Item.sEventActDate).ToArray, sArray2D)
300:            fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "evdate", sArray2D)
310:            clsConvert.ConvertArray1DTo2D(lstEvents.Select(Function(Item) Item.sEventActTime).ToArray, sArray2D)
320:            fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "evtime", sArray2D)
330:            clsConvert.ConvertArray1DTo2D(lstEvents.Select(Function(Item) Item.sEventActTimeWithMsec).ToArray, sArray2D)
340:            fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "evtimemsec", sArray2D)
350:            clsConvert.ConvertArray1DTo2D(lstEvents.Select(Function(Item) Item.lEventMessageNo).ToArray, lArray2D)
360:            fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "evmessageno", lArray2D)
370:            clsConvert.ConvertArray1DTo2D(lstEvents.Select(Function(Item) Item.sEventStr).ToArray, sArray2D)
380:            fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "evmessage", sArray2D)
390:            clsConvert.ConvertArray1DTo2D(lstEvents.Select(Function(Item) Item.sEventUser).ToArray, sArray2D)
400:            fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "evuser", sArray2D)
410:            clsConvert.ConvertArray1DTo2D(lstEvents.Select(Function(Item) Item.sEventActDataType).ToArray, sArray2D)
420:            fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "evtype", sArray2D)
430:        End If

            ' Operating log
440:        If (lLogNum > 0 And gl_bInsertAudittrail) Then
450:            Dim lstLog As List(Of cls_ListLog) = yAdvData.cDXADVGetLogInfoEx(lHandle, sFileName, AppStatus.bDemoVersion)
460:            clsConvert.ConvertArray1DTo2D(lstLog.Select(Function(Item) Item.LogNo).ToArray, lArray2D)
470:            fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "opelogno", lArray2D)
480:            clsConvert.ConvertArray1DTo2D(lstLog.Select(Function(Item) Item.sLogDate).ToArray, sArray2D)
490:            fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "opedate", sArray2D)
500:            clsConvert.ConvertArray1DTo2D(lstLog.Select(Function(Item) Item.sLogTime).ToArray, sArray2D)
510:            fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "opetime", sArray2D)
520:            clsConvert.ConvertArray1DTo2D(lstLog.Select(Function(Item) Item.sLogTimeWithMsec).ToArray, sArray2D)
530:            fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "opetimewithmsec", sArray2D)
540:            clsConvert.ConvertArray1DTo2D(lstLog.Select(Function(Item) Item.sLogFactor).ToArray, sArray2D)
550:            fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "opeinputtype", sArray2D)
560:            clsConvert.ConvertArray1DTo2D(lstLog.Select(Function(Item) Item.sLogAction).ToArray, sArray2D)
570:            fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "opeaction", sArray2D)
580:            clsConvert.ConvertArray1DTo2D(lstLog.Select(Function(Item) Item.sLogUser).ToArray, sArray2D)
590:            fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "opeusername", sArray2D)
600:            clsConvert.ConvertArray1DTo2D(lstLog.Select(Function(Item) Item.logSerial).ToArray, lArray2D)
610:            fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "opelognoserial", lArray2D)
620:            clsConvert.ConvertArray1DTo2D(lstLog.Select(Function(Item) Item.sLogStr).ToArray, sArray2D)
630:            fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "opestring", sArray2D)
640:            clsConvert.ConvertArray1DTo2D(lstLog.Select(Function(Item) Item.sLogStrSub).ToArray, sArray2D)
650:            fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "opestringsub", sArray2D)
                ' "opedatano" receives the same LogNo values as "opelogno".
660:            clsConvert.ConvertArray1DTo2D(lstLog.Select(Function(Item) Item.LogNo).ToArray, lArray2D)
670:            fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "opedatano", lArray2D)
680:        End If

            ' Signatures: read whenever the option is on; signature n fills "signname<n>", ...
690:        If (gl_bInsertSignature) Then
700:            For Each clsSign As cls_ListSign In yAdvData.cDXADVFAGetSignEx(lHandle, sFileName, AppStatus.bDemoVersion)
710:                fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "signname" & clsSign.SignNo.ToString, clsSign.sSignUser)
720:                fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "signdate" & clsSign.SignNo.ToString, clsSign.sSignDate)
730:                fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "signtime" & clsSign.SignNo.ToString, clsSign.sSignTime)
740:                fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "signcomment" & clsSign.SignNo.ToString, clsSign.sSignComment)
                    ' "signhardw" is always filled with an empty string.
750:                fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "signhardw" & clsSign.SignNo.ToString, "")
760:                fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "signsts" & clsSign.SignNo.ToString, clsSign.sSignStatus)
770:            Next
780:        End If

        Catch ex As Exception
            ' Err.Erl gives the last numeric label passed in this function, which shows which part
            ' (alarms, events, log or signatures) was running when the error was raised.
            sMsg.Append("Error line: " & Err.Erl).AppendLine()
            sMsg.Append(ex.ToString()).AppendLine()
            ' The exception stops here. The caller goes on to activate the first sheet and save,
            ' whatever happened in the list writer.
            clsLog.Eventlog(sMsg, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
        End Try

        ' Set after the Try, so it is returned on success and after a logged error alike. Both
        ' callers shown discard the result.
        fkt_DXADVconvertXLSALML = True

    End Function

End Module
