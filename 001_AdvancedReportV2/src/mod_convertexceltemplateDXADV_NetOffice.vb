' Fills a prepared Excel template through NetOffice with the contents of a recorder data file read
' through the yAdvData library: header values, batch details, channel descriptions, measurement
' series, alarms, events, the operating log and signatures. Each value goes to a named template
' field such as "starttime" or "ch3data", through fkt_excelInsertAdvanced_NetOffice for single
' values and fkt_excelInsertArrayAdvanced_NetOffice for series. The full converter and the lighter
' alarm-list converter share the module-level fields below. sub_ClearValues resets them and
' cDXADVGetInfo fills them, and both converters hand the alarm, event, log and signature part to
' fkt_DXADVconvertXLSALML_NetOffice. Each converter opens the source file, writes its fields,
' closes the handle and saves the workbook unless only printing is wanted. It returns 0, or 1 for
' a CRC abort, or the numeric label where an exception occurred.
Imports System.Text
Imports System.IO
Imports System.Math
Imports NetOffice.ExcelApi
Imports NetOffice.ExcelApi.Enums
Imports yadvdata
Imports System.Linq

Module mod_convertexceltemplateDXADV_NetOffice

    ''' <summary>
    ''' Result code of the current conversion: 0 after a normal run, or 1 when a CRC error stops an
    ''' automatic conversion. The converters return it from their end label.
    ''' </summary>
    Dim dy_iReturnValue As Int32

    ''' <summary>
    ''' File header values from here to lAlarmLevels are filled ByRef by yAdvData.cDXADVGetInfo.
    ''' Most of them are then written unchanged to the template field of the same meaning.
    ''' </summary>
    Dim lCRCStatus As Int32
    Dim sFileType As String
    Dim sDeviceType As String
    Dim sSerialNo As String
    Dim sFileMessage As String
    Dim lMeasChannelCount As Int32
    Dim lMathChannelCount As Int32
    Dim lExtChannelCount As Int32
    Dim lValidDataCount As Int32
    Dim sStartTime As String
    Dim sEndTime As String
    Dim sSampleRate As String
    Dim sTimeCorrect As String
    Dim sTriggerDateTime As String
    Dim sTriggerDate As String
    Dim sTriggerTime As String
    Dim lTriggerNo As Int32
    Dim lUserInfo As Int32
    Dim sStartUser As String
    Dim sStopUser As String
    Dim sStartedBy As String
    Dim sStoppedBy As String
    Dim sStartingCond As String
    Dim sDividingCond As String
    Dim lGroupNum As Int32
    Dim lChInGrpNum As Int32
    Dim sGroupName As String
    Dim lAlarmNum As Int32
    Dim lEventNum As Int32
    Dim lBlockNum As Int32
    Dim lAlarmON As Int32
    Dim lAlarmLevels As Int32

    ''' <summary>
    ''' Batch values filled ByRef by yAdvData.cDXADVGetBatchInfo. The full converter writes them
    ''' only when lBatchFlag is above zero.
    ''' </summary>
    Dim lBatchFlag As Int32
    Dim sBatchApplication As String
    Dim sBatchSupervisor As String
    Dim sBatchManager As String
    Dim sBatchName As String
    Dim lBatchNo As Int32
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

    ''' <summary>
    ''' Comment author and time fields of the batch call. The cells themselves are written from the
    ''' returned list entries rather than from these fields.
    ''' </summary>
    Dim sBatchCMMTusername1 As String
    Dim sBatchCMMTTime1 As String
    Dim sBatchCMMTusername2 As String
    Dim sBatchCMMTTime2 As String
    Dim sBatchCMMTusername3 As String
    Dim sBatchCMMTTime3 As String

    Dim lAlarmChannelNo As Int32   ' Alarm channel number (first channel = 1)
    Dim lAlarmStartNo As Int32         ' Alarm start number (first alarm = 1)
    Dim lAlarmEndNo As Int32           ' Alarm end number
    Dim lAlarmLevel As Int32           ' Alarm level (2,1 or 0)
    Dim sAlarmStartDate As String      ' Alarm start date (MM/dd/yyyy)
    Dim sAlarmStartTime As String      ' Alarm start time (hh:mm:ss)
    Dim sAlarmEndDate As String        ' Alarm end date
    Dim sAlarmEndTime As String        ' Alarm end time
    Dim sAlarmType As String              ' Alarm type (high, low, r.o.c, etc.)
    Dim sAlarmTypeShort As String   ' Short alarm type
    Dim sAlarmStatus As String          ' Alarm status (yet to come, acknowledged, etc.)

    Dim lEventScanNo As Int32            ' Event scan no. (first event in a ring buffer)
    Dim sEventDate As String            ' Event date (MM/dd/yyyy)
    Dim sEventTime As String            ' Event time (hh:mm:ss)
    Dim sEventStr As String                ' Event message text
    Dim sEventUser As String              ' Event username
    Dim sEventDataType As String      ' Event data type (alarm state, operator action, etc.)

    Dim lEventMessageNo As Int32      ' Event message no. (message text)
    Dim lEventUserInfo As Int32       ' Event username no.
    Dim sEventActDate As String         ' Actual date (MM/dd/yyyy)
    Dim sEventActTime As String         ' Actual time (hh:mm:ss)
    Dim sEventActDataType As String ' Actual data type (alarm state, operator action, etc.)

    ''' <summary>
    ''' Per-channel values are overwritten on each pass of the channel header loops. They hold only
    ''' the last channel read from cDXADVGetChDataInfo.
    ''' </summary>
    Dim iChannelNo As Int16            ' Channel number
    Dim sChannelName As String      ' Channel name (e.g. "T1")
    Dim sChannelTag As String        ' Channel tagname
    Dim sChannelUnit As String         ' Channel unit (e.g. "°C")
    Dim lChannelType As Int32       ' Datatype of channel data
    Dim lChannelDecPoint As Int32   ' Decimal places (e.g. 2 for "25.43")
    Dim lChannelColor As Int32        ' Channel color
    Dim dChannelMinVal As Double ' Minimum end value
    Dim dChannelMaxVal As Double ' Maximum end value
    Dim lChannelyAxis As Int32        ' Channel on different or same Y-axis
    Dim lChannellinScl As Int32       ' Linear or logarithmic axis scaling
    Dim lChannellogMin As Int32       ' Logarithmic minimum end value
    Dim lChannellogMax As Int32       ' Logarithmic maximum end value
    Dim lChannelDataType As Int32  ' Channel data type

    Dim sBatchstartAction As String
    Dim sBatchStartUser As String
    Dim sBatchstopAction As String
    Dim sBatchStopUser As String

    ''' <summary>
    ''' Index 0 holds the label "Channel No" and indexes 1..N hold each channel's number as text.
    ''' The array is also passed to fkt_DXADVconvertXLSALML_NetOffice.
    ''' </summary>
    Dim dy_ArrayChNo() As String
    ''' <summary>
    ''' Declared for module use; no shown routine reads or writes it.
    ''' </summary>
    Dim dy_lWriteDataNegativOffset As Int32

    ''' <summary>
    ''' The channel position arrays are sized with four extra slots beyond the per-channel arrays.
    ''' </summary>
    Dim dy_ArrayChannelRow() As Int32
    Dim dy_ArrayChannelCol() As Int32
    Dim dy_ArrayChannelSheet() As Int32

    Dim dy_ArrayAlChannelRow() As Int32
    Dim dy_ArrayAlChannelCol() As Int32
    Dim dy_ArrayAlChannelSheet() As Int32

    ''' <summary>
    ''' Row, column and sheet of the event fields. Indexes 1 to 7 are filled by
    ''' fkt_excelChanneldef_NetOffice, one per event field name.
    ''' </summary>
    Dim dy_ArrayAlrmChannelRow() As Int32
    Dim dy_ArrayAlrmChannelCol() As Int32
    Dim dy_ArrayAlrmChannelSheet() As Int32

    Dim dy_dateAlarmStatusarray(,) As String

    ''' <summary>
    ''' Display scaling per channel, filled from cDXADVGetChDataInfo at the channel's 1-based loop
    ''' index. It is written to the "…scaleflag", "…scalemin", "…scalemax", "…logmin" and "…logmax"
    ''' fields only when gl_bScaleInfoInclusive is set.
    ''' </summary>
    Dim dy_ArrayLinearScaleFlag() As Int32
    Dim dy_ArrayDisplayMin() As Double
    Dim dy_ArrayDisplayMax() As Double
    Dim dy_ArrayDisplayLogMin() As Int32
    Dim dy_ArrayDisplayLogMax() As Int32
    Dim dy_vValue As Object
    Dim sStartTimeMsec As String
    Dim sStartTimeEasy As String
    Dim sEndTimeEasy As String

    Dim sStartDate As String
    ''' <summary>
    ''' Handle returned by cDllDXADVOpenReadFile. Every later yAdvData call uses it, and the end and
    ''' catch paths close it only when it is positive.
    ''' </summary>
    Dim lHandle As Int32

    Dim dy_iChannelno As Int16

    ''' <summary>
    ''' Read by fkt_DXADVconvertXLSALML_NetOffice to decide whether the operating log is written.
    ''' Only the GetInfo call in the full converter assigns it, and sub_ClearValues does not reset
    ''' it.
    ''' </summary>
    Dim lLogNum As Int32        ' Number of operating log entries
    Dim lSignatureNum As Int32  ' Number of signatures

    ''' <summary>
    ''' Module fields keep their values from one conversion to the next. Each converter calls this
    ''' first so that no header, batch or channel value from a previous file leaks into the next
    ''' workbook.
    ''' </summary>
    Private Sub sub_ClearValues()
        dy_iReturnValue = 0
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
        lAlarmEndNo = 0 ' Alarm end number
        lAlarmLevel = 0
        sAlarmStartDate = ""
        sAlarmStartTime = ""
        sAlarmEndDate = ""      ' Alarm end date
        sAlarmEndTime = ""    ' Alarm end time
        sAlarmType = "" ' Alarm type (high, low, r.o.c, etc.)
        sAlarmTypeShort = "" ' Short alarm type
        sAlarmStatus = "" ' Alarm status (yet to come, acknowledged, etc.)

        lEventScanNo = 0                ' Event scan no. (first event in a ring buffer)
        sEventDate = ""                 ' Event date (MM/dd/yyyy)
        sEventTime = ""                ' Event time (hh:mm:ss)
        sEventStr = ""                  ' Event message text
        sEventUser = ""                ' Event username
        sEventDataType = ""        ' Event data type (alarm state, operator action, etc.)

        lEventMessageNo = 0        ' Event message no. (message text)
        lEventUserInfo = 0          ' Event username no.
        sEventActDate = ""          ' Actual date (MM/dd/yyyy)
        sEventActTime = ""          ' Actual time (hh:mm:ss)
        sEventActDataType = ""  ' Actual data type (alarm state, operator action, etc.)

        iChannelNo = 0               ' Channel number
        sChannelName = ""        ' Channel name (e.g. "T1")
        sChannelTag = ""          ' Channel tagname
        sChannelUnit = ""           ' Channel unit (e.g. "°C")
        lChannelType = 0         ' Datatype of channel data
        lChannelDecPoint = 0     ' Decimal places (e.g. 2 for "25.43")
        lChannelColor = 0          ' Channel color
        dChannelMinVal = 0 ' Minimum end value
        dChannelMaxVal = 0 ' Maximum end value
        lChannelyAxis = 0          ' Channel on different or same Y-axis
        lChannellinScl = 0        ' Linear or logarithmic axis scaling
        lChannellogMin = 0        ' Logarithmic minimum end value
        lChannellogMax = 0        ' Logarithmic maximum end value
        lChannelDataType = 0   ' Channel data type


        sBatchstartAction = ""
        sBatchStartUser = ""
        sBatchstopAction = ""
        sBatchStopUser = ""

    End Sub

    ''' <summary>
    ''' Full conversion of one source file into the active workbook. It writes the header, CRC
    ''' check, header fields, batch data, channel headers, optional scale info, measurement series,
    ''' then alarms and events, and finally closes and saves. The workbook and sheet parameters are
    ''' ByRef and are replaced with the application's active workbook and its first sheet. bManuel
    ''' lets a file with a CRC error continue instead of aborting.
    ''' </summary>
    Function fkt_DXADVconvertXLSTPL_NetOffice(ByRef ExcelAppNO As Application, _
                                ByRef ExcelWBkNO As Workbook, _
                                ByRef ExcelWSNO As Worksheet, _
                                ByRef sSourceFile As String, _
                                ByRef sTargetFile As String, Optional ByRef bManuel As Boolean = False) As Int16

        ' Collects the routine name, the failing label and the exception text. It is written to
        ' the event log only in the catch block.
        Dim sMsg As System.Text.StringBuilder
10:
        sMsg = New System.Text.StringBuilder
20:
        sMsg.Append("mod_convertexceltemplateDXADV_NetOffice.fkt_DXADVconvertXLSTPL_NetOffice").AppendLine()
30:
        Dim lChannelLoop As Int32
        Dim InputDidEnterDateTime As Date

        Dim sChannelText() As String
        Dim sUnitText() As String
        Dim sMinGroupText() As String
        Dim sMaxGroupText() As String
        Dim sColorText() As String
        Dim lDecimalArray() As Int32
        Dim lTypeArray() As Int32
        ' Sized with the other channel arrays; no shown step fills it.
        Dim lWriteChannelStartOffset() As Int32

        Dim sValue As String
        ' Set to the number of time stamps taken from channel index 0.
        Dim lMeasurementCount As Int64
        Dim sFieldname As String

        Dim sMeasDateTimeArray() As String
        Dim sMeasDateArray() As String
        Dim sMeasTimeEasyArray() As String
        Dim sMeasTimeArray() As String
        Dim sMeasTimeMsecArray() As String

        Dim dateDateTimeArray() As Date
        Dim dateDateArray() As Date
        Dim dateTimeEasyArray() As Date
        Dim dateTimeArray() As Date
        Dim dateDateTimeMsecArray() As Date

        Dim dValueMinArray() As Double
        Dim dValueMaxArray() As Double
        Dim dValueArray() As Double
        Dim lStatusArray() As Int32
        ' Only declared here and filled for "…al" fields by clsConvert.ConvertArray1DTo2D.
        Dim lStatusArray2D(,) As Int32

        Dim iMaxCounter As Int32

        Try
40:
50:
            ' Must run before the file is read, because the GetInfo and batch calls overwrite only
            ' what they return.
            sub_ClearValues()
60:
            bSetObject = False
70:
            ' Base text of the progress and error description; dy_errorstrfkt is this text plus
            ' the current step.
            dy_strfkt = "fkt_DXADVconvertXLSTPL(" & sSourceFile & " " & sTargetFile & ")"
80:
            dy_errorstrfkt = dy_strfkt
90:
            ' Copies the requested target format into the shared dy_format before any field is
            ' written.
            dy_format = gl_iTargetformat
100:
            bSetObject = True
110:
            ' Keeps Excel hidden and stops workbook event handlers from running while hundreds of
            ' cells are written.
            ExcelAppNO.Visible = False
120:
            ExcelAppNO.EnableEvents = False
130:
            ' Takes whatever workbook Excel has active, so the caller must have opened the
            ' template before calling. The caller's variable is replaced because the parameter is
            ' ByRef.
            ExcelWBkNO = ExcelAppNO.ActiveWorkbook
140:
            ' All single-value and array inserts receive this first worksheet together with the
            ' workbook.
            ExcelWSNO = CType(ExcelWBkNO.Worksheets(1), Worksheet)
150:
            dy_errorstrfkt = dy_strfkt & " - Datei öffnen abgeschlossen/Starte Konvertierung..."

            ' Find all cellnames multinamerange and defined names
160:
            ' Runs once, before any field is written.
            fkt_ExcelFindAllCellName_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO)

            ' Add header data
170:
            AddStatus(">>> Add header data...", True)
            'Project filename, just filename, no path
180:
            ' Only the file name part of the source path goes to the template, e.g.
            ' "C:\data\run1.dat" gives "run1.dat".
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "filename", clsFU.GetFileNameOnly(sSourceFile))
            'User defined fields 1-4
190:
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "userdef1", gl_sUserdef1)
200:
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "userdef2", gl_sUserdef2)
210:
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "userdef3", gl_sUserdef3)
220:
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "userdef4", gl_sUserdef4)

            'Software name and version
230:
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "software", gl_sExeName & " " & gl_sExeVersion)

240:
            ' Opens the recorder file and returns the handle through lHandle. Every yAdvData call
            ' below needs it.
            yAdvData.cDllDXADVOpenReadFile(sSourceFile, lHandle)

250:
            ' Fills every header field ByRef in one call, including the channel counts that size
            ' the arrays below and the alarm and event counts.
            yAdvData.cDXADVGetInfo(lHandle, sSourceFile, lCRCStatus, sFileType, _
            sDeviceType, sSerialNo, sFileMessage, lMeasChannelCount, _
            lMathChannelCount, lExtChannelCount, lValidDataCount, sStartTime, _
            sEndTime, sSampleRate, sTimeCorrect, sTriggerDateTime, _
            sTriggerDate, sTriggerTime, lTriggerNo, lUserInfo, sStartUser, _
            sStopUser, sStartedBy, sStoppedBy, sStartingCond, sDividingCond, _
            lGroupNum, lChInGrpNum, sGroupName, lAlarmNum, lEventNum, _
            lBlockNum, lAlarmON, lAlarmLevels, sStartDate, sStartTimeMsec, _
            sStartTimeEasy, sEndTimeEasy, lLogNum, lSignatureNum)

260:
            ' The start time string is converted with the current culture rules. A string that
            ' cannot be parsed throws, and the catch then returns label 260.
            InputDidEnterDateTime = CType(sStartTime, Date)

270:
            ' The serial check is made against the recording's start time. The resulting demo flag
            ' is passed to every data getter below, which may limit what they return.
            AppStatus.bDemoVersion = Not fkt_SerialCheckOK(InputDidEnterDateTime, "", "")

280:
290:
            Dim lstBatchData As New List(Of cls_ListBatchData)
300:
            ' Fills the batch fields ByRef and also returns one list entry per batch comment or
            ' batch text. These entries are used later to name the comment and text fields.
            lstBatchData = yAdvData.cDXADVGetBatchInfo(lHandle, sSourceFile, lBatchFlag, sBatchName, lBatchNo, sBatchApplication, sBatchComment1, sBatchComment2, sBatchComment3, sBatchstartAction, sBatchStartUser, sBatchstopAction, sBatchStopUser, sBatchText1, sBatchText2, sBatchText3, sBatchText4, sBatchText5, sBatchText6, sBatchText7, sBatchText8, sBatchCMMTusername1, sBatchCMMTTime1, sBatchCMMTusername2, sBatchCMMTTime2, sBatchCMMTusername3, sBatchCMMTTime3)

310:
            ' With a CRC error and no manual run, the result becomes 1 and the code jumps to the
            ' end label. The handle is still closed and the workbook saved there, with only the
            ' name, user and software fields already written.
            If lCRCStatus > 0 And Not bManuel Then
320:
                dy_errorstrfkt = dy_strfkt & " - CRC Error: Check file"
330:
                dy_iReturnValue = 1
340:
                GoTo LDY_M_XLSFILE_END
            End If

360:
            ' From here on only the header fields are written, in a fixed order; the file values
            ' themselves were all read by the GetInfo call.
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "recordertype", sDeviceType)
370:
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "serialno", sSerialNo)

380:
            ' Only reached with a CRC error in a manual run. The note is appended so that the
            ' written file message shows the damage.
            If lCRCStatus > 0 Then sFileMessage = sFileMessage & " <File damaged [CRC Error]>"
390:
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "filemessage", sFileMessage)
400:
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "starttime", sStartTime)
410:
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "endtime", sEndTime)
420:
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "timechange", sTimeCorrect)

430:
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "startedby", sStartedBy)
440:
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "stoppedby", sStoppedBy)
450:
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "startingcond", sStartingCond)
460:
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "dividingcond", sDividingCond)

470:
            ' Numeric counts are passed unchanged, so the template receives numbers rather than
            ' text.
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "measchannelcount", lMeasChannelCount)
480:
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "mathchannelcount", lMathChannelCount)
490:
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "extchannelcount", lExtChannelCount)

500:
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "validdatacount", lValidDataCount)
510:
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "samplerate", sSampleRate)
520:
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "triggertime", sTriggerDateTime)
530:
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "triggerpoint", lTriggerNo)
540:
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "groupname", sGroupName)
550:
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "filetype", sFileType)

560:
            ' The counts are written even when the alarm and event lists themselves are skipped
            ' later.
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "alarmcount", lAlarmNum)
570:
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "eventcount", lEventNum)
580:
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "operatinglogcount", lLogNum)

590:
            ' Batch fields are written only when the file carries batch data, i.e. lBatchFlag is
            ' above zero.
            If (lBatchFlag > 0) Then

600:
                AddStatus(">>> Add batch data...", True)
610:
                ' Sets the step text that an error message shows while the batch fields are
                ' written.
                dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Batchdaten)"

                'Name of the batch that ran
620:
                fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "batchname", sBatchName)
                'Batch ID
630:
                fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "batchno", lBatchNo)
                'Batch application
640:
                fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "batchapplication", sBatchApplication)

650:
                fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "batchstartaction", sBatchstartAction)
660:
                fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "batchstartuser", sBatchStartUser)

670:
                fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "batchstopaction", sBatchstopAction)
680:
                fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "batchstopuser", sBatchStopUser)

690:
                Dim lstBatchComment As New List(Of cls_ListBatchData)
700:
                ' Only entries with a comment number above zero describe comments. Each number
                ' selects its own field set: an entry with lBatchCommentNo 2 fills
                ' "batchcommentuser2", "batchcomment2" and "batchcommenttime2". The last gets date
                ' and time joined by a space, e.g. "01/02/2020 10:15:00".
                lstBatchComment = lstBatchData.FindAll(Function(y) y.lBatchCommentNo > 0)
710:
                For Each clsBatchData As cls_ListBatchData In lstBatchComment
720:
                    fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "batchcommentuser" & clsBatchData.lBatchCommentNo.ToString, clsBatchData.sbatchCoomentUser)
730:
                    fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "batchcommenttime" & clsBatchData.lBatchCommentNo.ToString, clsBatchData.sBatchCommentDate & " " & clsBatchData.sBatchCommentTime)
740:
                    fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "batchcomment" & clsBatchData.lBatchCommentNo.ToString, clsBatchData.sBatchComment)
750:
                Next

760:
                ' The same list is filtered again for text entries. An entry with lBatchTextNo 5
                ' fills "batchtext5".
                lstBatchComment = lstBatchData.FindAll(Function(y) y.lBatchTextNo > 0)
770:
                For Each clsBatchData As cls_ListBatchData In lstBatchComment
780:
                    fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "batchtext" & clsBatchData.lBatchTextNo.ToString, clsBatchData.sbatchText)
790:
                Next

800:
            End If
810:
            ' Every per-channel array gets upper bound N+1, where N is the total of math,
            ' measurement and external channels. With 10 measurement and 2 math channels the bound
            ' is 13: index 0 holds the header label, 1 to 12 hold the channels and 13 stays empty.
            ReDim dy_ArrayChNo(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
820:
            ReDim sChannelText(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
830:
            ReDim sUnitText(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
840:
            ReDim dy_ArrayDisplayMin(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
850:
            ReDim dy_ArrayDisplayMax(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
860:
            ReDim dy_ArrayDisplayLogMin(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
870:
            ReDim dy_ArrayDisplayLogMax(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
880:
            ReDim sMinGroupText(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
890:
            ReDim sMaxGroupText(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
900:
            ReDim sColorText(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
910:
            ReDim dy_ArrayLinearScaleFlag(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
920:
            ReDim lDecimalArray(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
930:
            ReDim lTypeArray(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
940:
            ReDim lWriteChannelStartOffset(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
950:
            ' The position arrays get four more slots than the per-channel arrays, e.g. upper
            ' bound 17 for 12 channels.
            ReDim dy_ArrayChannelRow(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1 + 4)
960:
            ReDim dy_ArrayChannelCol(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1 + 4)
970:
            ReDim dy_ArrayChannelSheet(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1 + 4)
980:
            ReDim dy_ArrayAlChannelRow(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1 + 4)
990:
            ReDim dy_ArrayAlChannelCol(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1 + 4)
1000:
            ReDim dy_ArrayAlChannelSheet(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1 + 4)

1010:
            ' Resets the shared write and read positions before channel data is handled; the read
            ' position starts at the configured channel data offset.
            dy_datapos = 0
1020:
            dy_readpos = gl_startposchanneldata

1030:
            ' Index 0 of each text array holds a column label instead of a channel, so the channel
            ' loops start at 1.
            dy_ArrayChNo(0) = "Channel No"
1040:
            sChannelText(0) = "Name"
1050:
            sUnitText(0) = "Unit"
1060:
            sMinGroupText(0) = "Zone min"
1070:
            sMaxGroupText(0) = "Zone max"
1080:
            sColorText(0) = "Color"

1090:
            AddStatus(">>> Add channel header ...", True)
1100:
            ' Loop index 1..N stores each channel at the same index in the arrays, while the DLL
            ' expects the 0-based channel index lChannelLoop - 1.
            For lChannelLoop = 1 To lMathChannelCount + lMeasChannelCount + lExtChannelCount
1110:
                dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Kanalheader definieren)"
1120:
                yAdvData.cDXADVGetChDataInfo(lHandle, sSourceFile, lChannelLoop - 1, iChannelNo, sChannelName, sChannelTag, sChannelUnit, lChannelType, lChannelDecPoint, lChannelColor, dChannelMinVal, dChannelMaxVal, lChannelyAxis, lChannellinScl, lChannellogMin, lChannellogMax, lChannelDataType)
1130:
                lDecimalArray(lChannelLoop) = lChannelDecPoint
1140:
                ' The integer color is stored in a string array through implicit conversion, e.g.
                ' 255 becomes "255".
                sColorText(lChannelLoop) = lChannelColor
1150:
                dy_ArrayLinearScaleFlag(lChannelLoop) = lChannellinScl
1160:
                dy_ArrayDisplayMin(lChannelLoop) = dChannelMinVal
1170:
                dy_ArrayDisplayMax(lChannelLoop) = dChannelMaxVal
1180:
                dy_ArrayDisplayLogMin(lChannelLoop) = lChannellogMin
1190:
                dy_ArrayDisplayLogMax(lChannelLoop) = lChannellogMax
1200:
                ' "##0" gives the plain number without padding, e.g. 5 becomes "5" and 105 becomes
                ' "105". This text later forms field names such as "ch5no".
                dy_ArrayChNo(lChannelLoop) = iChannelNo.ToString("##0")
1210:
                sUnitText(lChannelLoop) = sChannelUnit
1220:
                lTypeArray(lChannelLoop) = lChannelDataType
1230:
                ' A non-empty tag name takes priority over the channel name for the "…name" field.
                sChannelText(lChannelLoop) = IIf(Len(sChannelTag) > 0, sChannelTag, sChannelName)
1240:
                Debug.Print(sChannelName)
1250:
            Next

1260:
            ' Sets the step text that an error message shows while the per-channel fields are
            ' written.
            dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Messzeitpunkt aus dem Triggerpunkt bestimmen)"

1270:
1280:
            sValue = translate("insertvalue")
1290:
            For lChannelLoop = 1 To lMathChannelCount + lMeasChannelCount + lExtChannelCount
1300:
                ' Val turns the stored text back into a number, so channel "5" addresses "ch5no",
                ' "ch5name" and "ch5unit". The number cell gets "CH5".
                dy_iChannelno = CShort(Val(dy_ArrayChNo(lChannelLoop)))
1310:
                fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ch" & dy_iChannelno.ToString & "no", "CH" & dy_ArrayChNo(lChannelLoop))
1320:
                fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ch" & dy_iChannelno.ToString & "name", sChannelText(lChannelLoop))
1330:
                fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ch" & dy_iChannelno.ToString & "unit", sUnitText(lChannelLoop))
1340:
            Next
1350:
            ' This loop starts at index 0, where dy_ArrayChNo holds "Channel No". Val of that text
            ' is 0, so the "ch0…" fields receive the label texts, e.g. "ch0color" gets "Color" and
            ' "ch0zonemin" gets "Zone min".
            If gl_bScaleInfoInclusive Then
1360:
                For lChannelLoop = 0 To lMathChannelCount + lMeasChannelCount + lExtChannelCount
1370:
                    dy_iChannelno = CShort(Val(dy_ArrayChNo(lChannelLoop)))
1380:
                    fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ch" & dy_iChannelno.ToString & "color", sColorText(lChannelLoop))
1390:
                    fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ch" & dy_iChannelno.ToString & "scaleflag", dy_ArrayLinearScaleFlag(lChannelLoop))
1400:
                    fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ch" & dy_iChannelno.ToString & "scalemin", dy_ArrayDisplayMin(lChannelLoop))
1410:
                    fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ch" & dy_iChannelno.ToString & "scalemax", dy_ArrayDisplayMax(lChannelLoop))
1420:
                    fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ch" & dy_iChannelno.ToString & "zonemin", sMinGroupText(lChannelLoop))
1430:
                    fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ch" & dy_iChannelno.ToString & "zonemax", sMaxGroupText(lChannelLoop))
1440:
                    fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ch" & dy_iChannelno.ToString & "logmin", dy_ArrayDisplayLogMin(lChannelLoop))
1450:
                    fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ch" & dy_iChannelno.ToString & "logmax", dy_ArrayDisplayLogMax(lChannelLoop))
1460:
                Next
1470:
            End If

            '*************************************************************************'
            '              Chart,Farb und Event File - Messdaten
            '*************************************************************************'
1480:
            ' Without measurement data, every series step is skipped and the code goes straight to
            ' the alarm and event part.
            If (gl_bMesurementdata = False) Then
                GoTo LDY_M_XLSFILE_ALARM
            End If

1490:
            ' The position is captured by the FindAll lambdas, so changing it before each call
            ' selects another channel.
            Dim lstMeasurementValues As New List(Of cls_ListMeasurementValues)
1500:
            Dim lMeasurementValuesPosition As Int32 = 0
1510:
1520:
1530:
1540:
1550:
1560:
1570:
1580:
1590:
1600:
1610:
1620:
1630:
1640:
1650:
1660:
1670:
            ' Returns one flat list with the rows of all channels, tagged with their channel
            ' index, and stores it in the shared gl_ListMeasurementValueFile. The demo flag
            ' decides what the DLL delivers.
            gl_ListMeasurementValueFile = yAdvData.cDXADVGetMeasDataEx(lHandle, sSourceFile, dy_messdatearray, dy_messtimearray, dy_messtimearrayeasy, dy_messtimearraymsec, Nothing, Nothing, AppStatus.bDemoVersion)
1680:
            lMeasurementValuesPosition = 0
1690:
            ' The time columns are taken from the rows of channel index 0 only. All time fields
            ' get as many rows as that channel has.
            lstMeasurementValues = gl_ListMeasurementValueFile.FindAll(Function(y) y.ChannelIndex = lMeasurementValuesPosition)
1700:
            sMeasDateArray = lstMeasurementValues.Select(Function(y) y.sDate).ToArray
1710:
            sMeasTimeEasyArray = lstMeasurementValues.Select(Function(y) y.sTimeEasy).ToArray
1720:
            sMeasTimeArray = lstMeasurementValues.Select(Function(y) y.sTime).ToArray
1730:
            sMeasTimeMsecArray = lstMeasurementValues.Select(Function(y) y.sTimeMsec).ToArray
1740:
            ' Counts the time stamps found for channel index 0.
            lMeasurementCount = sMeasDateArray.Length
1750:
            ' Text time stamps go to the "meas…" fields as they came from the file; the
            ' "measformat…" fields below get converted date values.
            AddStatus(">>> Add Date/Time data...", True)
1760:
1770:
            sMeasDateTimeArray = lstMeasurementValues.Select(Function(y) y.sDateTime).ToArray
1780:
            fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "measdatetime", sMeasDateTimeArray)
1790:
            fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "measdate", sMeasDateArray)
1800:
            fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "meastimeeasy", sMeasTimeEasyArray)
1810:
            fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "meastime", sMeasTimeArray)
1820:
            fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "meastimemsec", sMeasTimeMsecArray)

1830:
1840:
1850:
1860:
1870:
            ' Converts the text time stamps into Date values, so the "measformat…" fields receive
            ' real dates rather than strings.
            clsConvert.ConvertArrayStrToDateTime(sMeasDateTimeArray, dateDateTimeArray)
1880:
            fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "measformatdatetime", dateDateTimeArray)
1890:
            clsConvert.ConvertArrayStrToDateTime(sMeasDateArray, dateDateArray)
1900:
            fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "measformatdate", dateDateArray)
1910:
            clsConvert.ConvertArrayStrToDateTime(sMeasTimeEasyArray, dateTimeEasyArray)
1920:
            fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "measformattimeeasy", dateTimeEasyArray)
1930:
            clsConvert.ConvertArrayStrToDateTime(sMeasTimeArray, dateTimeArray)
1940:
            fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "measformattime", dateTimeArray)

1950:
1960:
            ' Combines each date-time string with its millisecond string, index by index, into one
            ' Date array.
            clsConvert.ConvertArrayStrToDateTimeMSec(sMeasDateTimeArray, sMeasTimeMsecArray, dateDateTimeMsecArray)
1970:
            fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "measformatdatetimemsec", dateDateTimeMsecArray)
1980:
            AddStatus(">>> Add total Channel count " & Str(lMathChannelCount + lMeasChannelCount + lExtChannelCount) & "...", True)
1990:
            ' iMaxCounter runs over the 0-based channel indexes used in the measurement list, 0 to
            ' N-1.
            For iMaxCounter = 0 To lMathChannelCount + lMeasChannelCount + lExtChannelCount - 1
2000:
                Try
2010:
                    ' A status line is posted every 15 channels, at 0, 15, 30 and so on. A failure
                    ' while posting it is swallowed so it cannot stop the conversion.
                    If iMaxCounter Mod 15 = 0 Then
2020:
                        AddStatus(">>> Add Measurment Channel count " & Str(iMaxCounter) & " of [" & Str(lMathChannelCount + lMeasChannelCount + lExtChannelCount) & "]...", True)
2030:
                    End If
2040:
                Catch ex As Exception
2050:
                End Try
2060:
                lMeasurementValuesPosition = iMaxCounter
2070:
                ' Each channel scans the full list again and keeps only its own rows, in list
                ' order.
                lstMeasurementValues = gl_ListMeasurementValueFile.FindAll(Function(y) y.ChannelIndex = lMeasurementValuesPosition)
2080:
                dValueMinArray = lstMeasurementValues.Select(Function(y) y.ValueMin).ToArray
2090:
                dValueMaxArray = lstMeasurementValues.Select(Function(y) y.ValueMax).ToArray
2100:
                lStatusArray = lstMeasurementValues.Select(Function(y) y.AlarmStatus).ToArray
2110:
                ' The field name uses the channel number of the first row, e.g. channel 3 gives
                ' "ch3data". A channel index without rows makes this index fail and the catch
                ' returns label 2110.
                sFieldname = "ch" & lstMeasurementValues(0).Channel.ToString & "data"
2120:
                ' Each series is written only if the template defines that name, so templates can
                ' choose which channels and columns they show.
                If fkt_CellNameExist(sFieldname) Then
2130:
                    ' Both the "…data" and the "…min" fields receive the per-row minimum values.
                    dValueArray = dValueMinArray
2140:
                    fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, sFieldname, dValueArray)
2150:
                End If
2160:
                sFieldname = "ch" & lstMeasurementValues(0).Channel.ToString & "min"
2170:
                If fkt_CellNameExist(sFieldname) Then
2180:
                    dValueArray = dValueMinArray
2190:
                    fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, sFieldname, dValueArray)
2200:
                End If
2210:
                sFieldname = "ch" & lstMeasurementValues(0).Channel.ToString & "al"
2220:
                If fkt_CellNameExist(sFieldname) Then
2230:
                    ' lStatusArray2D is filled here, while the insert below receives the 1-D
                    ' status array.
                    clsConvert.ConvertArray1DTo2D(lStatusArray, lStatusArray2D)
2240:
                    fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, sFieldname, lStatusArray)
2250:
                End If

2260:
                ' The same three series are offered again under fields named after the channel
                ' name, e.g. a channel named "T1" fills "T1data", "T1min" and "T1al".
                sFieldname = lstMeasurementValues(0).sChannelName.ToString & "data"
2270:
                If fkt_CellNameExist(sFieldname) Then
2280:
                    dValueArray = dValueMinArray
2290:
                    fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, sFieldname, dValueArray)
2300:
                End If
2310:
                sFieldname = lstMeasurementValues(0).sChannelName.ToString & "min"
2320:
                If fkt_CellNameExist(sFieldname) Then
2330:
                    dValueArray = dValueMinArray
2340:
                    fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, sFieldname, dValueArray)
2350:
                End If
2360:
                sFieldname = lstMeasurementValues(0).sChannelName.ToString & "al"
2370:
                If fkt_CellNameExist(sFieldname) Then
2380:
                    fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, sFieldname, lStatusArray)
2390:
                End If

2400:
                ' Maximum values are written only for display files. The check trims and
                ' upper-cases the type, so " display file" also matches.
                If UCase(Trim(sFileType)) = "DISPLAY FILE" Then
2410:
                    sFieldname = "ch" & lstMeasurementValues(0).Channel.ToString & "max"
2420:
                    If fkt_CellNameExist(sFieldname) Then
2430:
                        dValueArray = dValueMaxArray
2440:
                        fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, sFieldname, dValueArray)
2450:
                    End If
2460:
                    sFieldname = lstMeasurementValues(0).sChannelName.ToString & "max"
2470:
                    If fkt_CellNameExist(sFieldname) Then
2480:
                        dValueArray = dValueMaxArray
2490:
                        fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, sFieldname, dValueArray)
2500:
                    End If
2510:
                End If
2520:
            Next
2530:
            ' Final status line reporting all channels done, e.g. "12 of [12]".
            AddStatus(">>> Add Measurment Channel count " & Str(lMathChannelCount + lMeasChannelCount + lExtChannelCount) & " of [" & Str(lMathChannelCount + lMeasChannelCount + lExtChannelCount) & "]...", True)

            '******************************************************************************************************'
            '*** Add alarm and event data
            '******************************************************************************************************'
LDY_M_XLSFILE_ALARM:
2540:
            ' Alarm and event lists are written when either option is on. A False result is turned
            ' into an exception, so the catch logs it and returns its label.
            If gl_bInsertEvents Or gl_bInsertAlarm Then
2550:
                If Not fkt_DXADVconvertXLSALML_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, lHandle, sSourceFile, lAlarmNum, lEventNum, dy_ArrayChNo) Then Throw New Exception("Alarm, event, log or signature data could not be written")
2560:
            End If

2570:
            ' The first sheet is activated so that the saved workbook opens on it.
            ExcelWBkNO.Sheets(1).Activate()

LDY_M_XLSFILE_END:
2580:
            ' Reached after a normal run and after a CRC abort, so the file is closed on both
            ' paths.
            If (lHandle > 0) Then Call yAdvData.cDllDXADVCloseFile(lHandle)

2590:
            ' The workbook is saved unless the run only prints. A CRC abort therefore also saves
            ' the partly filled template.
            If Not gl_bOptionOnlyPrintNotSave Then ExcelWBkNO.Save()

2600:
            ' The result is 0, or 1 after a CRC abort.
            fkt_DXADVconvertXLSTPL_NetOffice = dy_iReturnValue

        Catch ex As Exception
2620:
            ' On any exception the file handle is still closed and the partial workbook saved, the
            ' same as on the normal path.
            If (lHandle > 0) Then Call yAdvData.cDllDXADVCloseFile(lHandle)

2630:
            If Not gl_bOptionOnlyPrintNotSave Then ExcelWBkNO.Save()

2640:
            ' Sets the shared gl_dontcopySourcefile flag whenever a conversion fails.
            gl_dontcopySourcefile = True

2650:
            sMsg.Append("Error line: " & Err.Erl).AppendLine()
2660:
            sMsg.Append(ex.ToString()).AppendLine()
2670:
            clsLog.Eventlog(sMsg, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
2680:
            ' The result is the numeric label last passed before the failure, e.g. 2110 when the
            ' channel row lookup failed. Callers can tell it apart from 0 and 1 for most steps.
            fkt_DXADVconvertXLSTPL_NetOffice = CShort(Err.Erl)
        End Try


    End Function

    ''' <summary>
    ''' A lighter variant that writes the header cells, "alarmcount" and the alarm and event lists.
    ''' It fills no batch, channel or measurement cells. It uses the workbook passed in as is, instead of taking
    ''' the active workbook.
    ''' </summary>
    Function fkt_DXADVconvertXLSTPLALML_NetOffice(ByRef ExcelAppNO As Application, _
                                                  ByRef ExcelWBkNO As Workbook, _
                                                  ByRef ExcelWSNO As Worksheet, _
                                                  ByRef sSourceFile As String, _
                                                  ByRef sTargetFile As String, _
                                                  Optional ByRef bManuel As Boolean = False) As Int16

        ' Collects the routine name for the log entry written only on failure.
        Dim sMsg As System.Text.StringBuilder = New System.Text.StringBuilder
        sMsg.Append("mod_convertexceltemplateDXADV_NetOffice.fkt_DXADVconvertXLSTPLALML_NetOffice").AppendLine()
10:
        Dim lChannelLoop As Int32

        Dim sChannelText() As String
        Dim sUnitText() As String
        Dim sMinGroupText() As String
        Dim sMaxGroupText() As String
        Dim sColorText() As String
        Dim lDecimalArray() As Int32
        ' Sized with the other channel arrays; no shown step fills it.
        Dim bwchannelArray() As Byte
        Dim lWriteChannelStartOffset() As Int32

        Try
30:
60:
            sub_ClearValues()
70:
            bSetObject = False

            ' Name routine
80:
            ' Base text that progress and error descriptions extend with the current step.
            dy_strfkt = "fkt_DXADVconvertXLSTPLALML_NetOffice(" & sSourceFile & " " & sTargetFile & ")"
90:
            dy_errorstrfkt = dy_strfkt
100:
            dy_format = gl_iTargetformat
110:
130:
            bSetObject = True

170:
            ExcelAppNO.Visible = False
            ExcelAppNO.EnableEvents = False
190:
            ' Unlike the full converter, the workbook passed in is used as is and only its first
            ' worksheet is taken.
            ExcelWSNO = CType(ExcelWBkNO.Worksheets(1), Worksheet)

200:
            dy_errorstrfkt = dy_strfkt & " - Datei öffnen abgeschlossen/Starte Konvertierung..."

            ' Add header data
            'Project filename, just filename, no path
220:
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "filename", clsFU.GetFileNameOnly(sSourceFile))
            'User defined fields 1-4
230:
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "userdef1", gl_sUserdef1)
240:
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "userdef2", gl_sUserdef2)
250:
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "userdef3", gl_sUserdef3)
260:
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "userdef4", gl_sUserdef4)

            'Software name and version
270:
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "software", gl_sExeName & " " & gl_sExeVersion)

280:
            ' Opens the source file and returns the handle through lHandle, as in the full
            ' converter.
            yAdvData.cDllDXADVOpenReadFile(sSourceFile, lHandle)

290:
            ' The last four ByRef arguments are literals, so VB passes temporary copies.
            ' sStartTimeEasy, sEndTimeEasy, lLogNum and lSignatureNum keep their earlier values.
            yAdvData.cDXADVGetInfo(lHandle, sSourceFile, lCRCStatus, sFileType, _
            sDeviceType, sSerialNo, sFileMessage, lMeasChannelCount, _
            lMathChannelCount, lExtChannelCount, lValidDataCount, sStartTime, _
            sEndTime, sSampleRate, sTimeCorrect, sTriggerDateTime, _
            sTriggerDate, sTriggerTime, lTriggerNo, lUserInfo, sStartUser, _
            sStopUser, sStartedBy, sStoppedBy, sStartingCond, sDividingCond, _
            lGroupNum, lChInGrpNum, sGroupName, lAlarmNum, lEventNum, _
            lBlockNum, lAlarmON, lAlarmLevels, sStartDate, sStartTimeMsec, _
            "", "", 0, 0)

300:
            ' Only the ByRef batch fields are filled; the returned comment list is not used, and
            ' no batch field is written here.
            yAdvData.cDXADVGetBatchInfo(lHandle, sSourceFile, lBatchFlag, sBatchName, lBatchNo, sBatchApplication, sBatchComment1, sBatchComment2, sBatchComment3, sBatchstartAction, sBatchStartUser, sBatchstopAction, sBatchStopUser, sBatchText1, sBatchText2, sBatchText3, sBatchText4, sBatchText5, sBatchText6, sBatchText7, sBatchText8, sBatchCMMTusername1, sBatchCMMTTime1, sBatchCMMTusername2, sBatchCMMTTime2, sBatchCMMTusername3, sBatchCMMTTime3)

310:
            ' Same CRC rule as the full converter: result 1 and a jump to the end label unless the
            ' run is manual.
            If (lCRCStatus > 0 And Not bManuel) Then
320:
                dy_errorstrfkt = dy_strfkt & " - CRC Error: Check file"
330:
                dy_iReturnValue = 1
340:
                GoTo LDY_M_XLSAML_END
            End If

360:
            ' Same sizing as in the full converter, upper bound N+1, so that dy_ArrayChNo can be
            ' passed on unchanged.
            ReDim dy_ArrayChNo(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
370:
            ReDim sChannelText(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
380:
            ReDim sUnitText(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
390:
            ReDim dy_ArrayDisplayMin(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
400:
            ReDim dy_ArrayDisplayMax(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
410:
            ReDim dy_ArrayDisplayLogMin(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
420:
            ReDim dy_ArrayDisplayLogMax(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
430:
            ReDim sMinGroupText(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
440:
            ReDim sMaxGroupText(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
450:
            ReDim sColorText(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
460:
            ReDim dy_ArrayLinearScaleFlag(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
470:
            ReDim lDecimalArray(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
480:
            ReDim bwchannelArray(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
490:
            ReDim lWriteChannelStartOffset(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)

500:
            dy_datapos = 0
510:
            dy_readpos = gl_startposchanneldata

520:
            dy_ArrayChNo(0) = "Channel No"
530:
            sChannelText(0) = "Name"
540:
            sUnitText(0) = "Unit"
550:
            sMinGroupText(0) = "Zone min"
560:
            sMaxGroupText(0) = "Zone max"
570:
            sColorText(0) = "Color"

580:
            ' Only the channel numbers are kept from each header call. They fill dy_ArrayChNo for
            ' the alarm routine and no channel field is written.
            For lChannelLoop = 1 To lMathChannelCount + lMeasChannelCount + lExtChannelCount
590:
                dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Kanalheader definieren)"
600:
                yAdvData.cDXADVGetChDataInfo(lHandle, sSourceFile, lChannelLoop - 1, iChannelNo, sChannelName, sChannelTag, sChannelUnit, lChannelType, lChannelDecPoint, lChannelColor, dChannelMinVal, dChannelMaxVal, lChannelyAxis, lChannellinScl, lChannellogMin, lChannellogMax, lChannelDataType)
610:
                dy_ArrayChNo(lChannelLoop) = iChannelNo.ToString("##0")
620:
            Next

630:
            ' Header fields are written after the channel loop here, while the full converter
            ' writes them before it.
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "recordertype", sDeviceType)
640:
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "serialno", sSerialNo)

650:
            ' Only reached with a CRC error in a manual run; the note is appended so that the file
            ' message shows the damage.
            If lCRCStatus > 0 Then sFileMessage = sFileMessage & " <File damaged [CRC Error]>"
660:
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "filemessage", sFileMessage)
670:
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "starttime", sStartTime)
680:
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "endtime", sEndTime)
690:
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "timechange", sTimeCorrect)
700:
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "startedby", sStartedBy)
710:
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "stoppedby", sStoppedBy)
720:
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "startingcond", sStartingCond)
730:
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "dividingcond", sDividingCond)
740:
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "measchannelcount", lMeasChannelCount)
750:
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "mathchannelcount", lMathChannelCount)
760:
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "extchannelcount", lExtChannelCount)
770:
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "validdatacount", lValidDataCount)
780:
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "samplerate", sSampleRate)
790:
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "triggertime", sTriggerDateTime)
800:
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "triggerpoint", lTriggerNo)
810:
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "groupname", sGroupName)
820:
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "filetype", sFileType)
830:
            ' Only the alarm count is written here; the event count is written inside
            ' fkt_DXADVconvertXLSALML_NetOffice.
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "alarmcount", lAlarmNum)
            ' the alarm and event lists, for which this workbook is made (as in the other families)
            If Not fkt_DXADVconvertXLSALML_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, lHandle, sSourceFile, lAlarmNum, lEventNum, dy_ArrayChNo) Then Throw New Exception("Alarm, event, log or signature data could not be written")

' Reached after the alarm part and after a CRC abort; the handle is closed and the workbook saved
' on both paths.
LDY_M_XLSAML_END:
1420:
            If (lHandle > 0) Then Call yAdvData.cDllDXADVCloseFile(lHandle)
1440:
            If Not gl_bOptionOnlyPrintNotSave Then ExcelWBkNO.Save()
            ' The result is 0 after a normal run or 1 after a CRC abort.
            fkt_DXADVconvertXLSTPLALML_NetOffice = dy_iReturnValue

        Catch ex As Exception
1490:
            If (lHandle > 0) Then Call yAdvData.cDllDXADVCloseFile(lHandle)
1510:
            If Not gl_bOptionOnlyPrintNotSave Then ExcelWBkNO.Save()
            sMsg.Append("Error line: " & Err.Erl).AppendLine()
            sMsg.Append(ex.ToString()).AppendLine()
            clsLog.Eventlog(sMsg, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
1570:
            ' A failure sets the shared gl_dontcopySourcefile flag, and the result is the numeric
            ' label last passed before the exception.
            gl_dontcopySourcefile = True
            fkt_DXADVconvertXLSTPLALML_NetOffice = CShort(Err.Erl)
        End Try

    End Function

    ''' <summary>
    ''' Writes the alarm list, event list, operating log and signatures into named fields of the
    ''' given workbook. It reads each list from the open file handle with the demo flag. Failures
    ''' are logged here and reported only as False, which both converters turn into an exception.
    ''' </summary>
    Function fkt_DXADVconvertXLSALML_NetOffice(ByRef ExcelAppNO As Application, _
                                               ByRef ExcelWBkNO As Workbook, _
                                               ByRef ExcelWSNO As Worksheet, _
                                               ByRef lHandle As Int32, _
                                               ByRef sFileName As String, _
                                               ByRef lAlarmNum As Int32, _
                                               ByRef lEventNum As Int32, _
                                               ByRef lAlarmChannelArray() As String) As Boolean

        ' The log entry also names the source file, because failures are not passed on beyond
        ' False.
        Dim sMsg As System.Text.StringBuilder = New System.Text.StringBuilder
        sMsg.Append("mod_convertexceltemplateDXADV.fkt_DXADVconvertXLSALML_NetOffice").AppendLine()
        sMsg.Append(sFileName).AppendLine()

        Dim sAlarmArray() As String
        Dim lAlarmArray() As Int32
        Dim sEventArray() As String
        Dim lEventArray() As Int32
        Dim sLogArray() As String
        Dim lLogArray() As Int32

        Try
            ' Resets the shared line counter before any list is written.
            dy_lineno = 0

            ' Alarms
            If lAlarmNum > 0 And gl_bInsertAlarm Then
                Dim lstAlarmValues As New List(Of cls_ListAlarmValues)
                ' Returns one entry per alarm. Each property is projected into its own array
                ' below, so every alarm field gets one row per alarm in the same order.
                lstAlarmValues = yAdvData.cDXADVGetAlarmInfoEx(lHandle, sFileName, AppStatus.bDemoVersion)

                lAlarmArray = lstAlarmValues.Select(Function(Item) Item.lAlarmChannelNo).ToArray
                fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "alchannelno", lAlarmArray)

                sAlarmArray = lstAlarmValues.Select(Function(Item) Item.sAlarmChannelName).ToArray
                fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "alchannelname", sAlarmArray)

                lAlarmArray = lstAlarmValues.Select(Function(Item) Item.lAlarmLevel).ToArray
                fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "allevel", lAlarmArray)

                lAlarmArray = lstAlarmValues.Select(Function(Item) Item.lAlarmStartNo).ToArray
                fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "alstartno", lAlarmArray)

                sAlarmArray = lstAlarmValues.Select(Function(Item) Item.sAlarmType).ToArray
                fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "altype", sAlarmArray)

                sAlarmArray = lstAlarmValues.Select(Function(Item) Item.sAlarmTypeShort).ToArray
                fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "altypeshort", sAlarmArray)

                sAlarmArray = lstAlarmValues.Select(Function(Item) Item.sAlarmStartDate).ToArray
                fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "alstartdate", sAlarmArray)

                sAlarmArray = lstAlarmValues.Select(Function(Item) Item.sAlarmStartTime).ToArray
                fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "alstarttime", sAlarmArray)

                sAlarmArray = lstAlarmValues.Select(Function(Item) Item.sAlarmAction).ToArray
                fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "alstatus", sAlarmArray)
            End If

            ' The event count is written even when the event list itself is skipped.
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "eventcount", lEventNum)

            ' Upper bound 7 so that indexes 1 to 7 match the seven event field names below; index
            ' 0 stays unused.
            ReDim dy_ArrayAlrmChannelRow(7)
            ReDim dy_ArrayAlrmChannelCol(7)
            ReDim dy_ArrayAlrmChannelSheet(7)

            ' Channel definitions: name and location of the event fields
            fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "evscanno", dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), dy_ArrayAlrmChannelSheet(1))
            ' Each call resolves one event field name to its row, column and sheet and stores them
            ' in the arrays through the ByRef arguments.
            fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "evdate", dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), dy_ArrayAlrmChannelSheet(2))
            fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "evtime", dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), dy_ArrayAlrmChannelSheet(3))
            fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "evmessageno", dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), dy_ArrayAlrmChannelSheet(4))
            fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "evmessage", dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), dy_ArrayAlrmChannelSheet(5))
            fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "evuser", dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), dy_ArrayAlrmChannelSheet(6))
            fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "evtype", dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), dy_ArrayAlrmChannelSheet(7))

            ' Events
            If lEventNum > 0 And gl_bInsertEvents Then
                ' Sets the step text that an error message shows while the events are written.
                dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Meldungen)"
590:
                Dim lstEvents As New List(Of cls_ListEvents)
600:
620:
640:
                ' Returns one entry per event in list order. Every projection below keeps that
                ' order, so row k of each event field belongs to the same event.
                lstEvents = yAdvData.cDXADVGetEventInfoEx(lHandle, sFileName, AppStatus.bDemoVersion)
650:
                lEventArray = lstEvents.Select(Function(Item) Item.lEventScanNo).ToArray
670:
                fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "evscanno", lEventArray)
680:
                sEventArray = lstEvents.Select(Function(Item) Item.sEventActDate).ToArray
700:
                fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "evdate", sEventArray)
710:
                sEventArray = lstEvents.Select(Function(Item) Item.sEventActTime).ToArray
730:
                fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "evtime", sEventArray)
740:
                ' The time with milliseconds goes to its own field, "evtimemsec", next to the
                ' plain time.
                sEventArray = lstEvents.Select(Function(Item) Item.sEventActTimeWithMsec).ToArray
760:
                fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "evtimemsec", sEventArray)
770:
                lEventArray = lstEvents.Select(Function(Item) Item.lEventMessageNo).ToArray
790:
                fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "evmessageno", lEventArray)
800:
                sEventArray = lstEvents.Select(Function(Item) Item.sEventStr).ToArray
820:
                fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "evmessage", sEventArray)
830:
                sEventArray = lstEvents.Select(Function(Item) Item.sEventUser).ToArray
850:
                fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "evuser", sEventArray)
860:
                sEventArray = lstEvents.Select(Function(Item) Item.sEventActDataType).ToArray
880:
                fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "evtype", sEventArray)
            End If

            ' Operating log
            If (lLogNum > 0 And gl_bInsertAudittrail) Then
                ' The operating log depends on the module-level lLogNum, which only the full
                ' converter's GetInfo call assigns.
                Dim lstLog As New List(Of cls_ListLog)
                lstLog = yAdvData.cDXADVGetLogInfoEx(lHandle, sFileName, AppStatus.bDemoVersion)

                ' LogNo fills "opelogno" and later also "opedatano", so both fields receive the
                ' same numbers.
                lLogArray = lstLog.Select(Function(Item) Item.LogNo).ToArray
                fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "opelogno", lLogArray)

                sLogArray = lstLog.Select(Function(Item) Item.sLogDate).ToArray
                fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "opedate", sLogArray)

                sLogArray = lstLog.Select(Function(Item) Item.sLogTime).ToArray
                fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "opetime", sLogArray)

                sLogArray = lstLog.Select(Function(Item) Item.sLogTimeWithMsec).ToArray
                fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "opetimewithmsec", sLogArray)

                sLogArray = lstLog.Select(Function(Item) Item.sLogFactor).ToArray
                fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "opeinputtype", sLogArray)

                sLogArray = lstLog.Select(Function(Item) Item.sLogAction).ToArray
                fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "opeaction", sLogArray)

                sLogArray = lstLog.Select(Function(Item) Item.sLogUser).ToArray
                fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "opeusername", sLogArray)

                ' The serial number of each log entry goes to its own field, "opelognoserial".
                lLogArray = lstLog.Select(Function(Item) Item.logSerial).ToArray
                fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "opelognoserial", lLogArray)

                sLogArray = lstLog.Select(Function(Item) Item.sLogStr).ToArray
                fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "opestring", sLogArray)

                sLogArray = lstLog.Select(Function(Item) Item.sLogStrSub).ToArray
                fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "opestringsub", sLogArray)

                lLogArray = lstLog.Select(Function(Item) Item.LogNo).ToArray
                fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "opedatano", lLogArray)
            End If

            ' Signatures
            If (gl_bInsertSignature) Then
                ' Signatures are read whenever the option is set, without a count check. An empty
                ' list simply writes nothing.
                Dim lstSign As New List(Of cls_ListSign)
                lstSign = yAdvData.cDXADVFAGetSignEx(lHandle, sFileName, AppStatus.bDemoVersion)

                ' Each signature number selects its own field set, e.g. SignNo 1 fills
                ' "signname1", "signdate1" and "signsts1". "signhardw" always receives an empty
                ' string.
                For Each clsSign As cls_ListSign In lstSign
                    fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "signname" & clsSign.SignNo.ToString, clsSign.sSignUser)
                    fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "signdate" & clsSign.SignNo.ToString, clsSign.sSignDate)
                    fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "signtime" & clsSign.SignNo.ToString, clsSign.sSignTime)
                    fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "signcomment" & clsSign.SignNo.ToString, clsSign.sSignComment)
                    fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "signhardw" & clsSign.SignNo.ToString, "")
                    fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "signsts" & clsSign.SignNo.ToString, clsSign.sSignStatus)
                Next
            End If

        Catch ex As Exception
            ' The error is logged here and the function returns False.
            sMsg.Append("Error line: " & Err.Erl).AppendLine()
            ' The exception text goes into the same log entry, after the label.
            sMsg.Append(ex.ToString()).AppendLine()
            clsLog.Eventlog(sMsg, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
            ' No exception leaves this routine; callers only see False.
            Return False
        End Try

        ' This is reached only on success, so the result here is True.
        fkt_DXADVconvertXLSALML_NetOffice = True

    End Function

End Module
