' Fills a template workbook, with named cells and opened through EPPlus, from a recorder data file
' read through the yAdvData calls. fkt_MXconvertXLSTPL_EPP opens the source file and writes header
' values and per-channel header cells into the first worksheet. It then reads all measurement
' records into gl_ListMeasurementValueFile, writes the timestamp and channel columns, and can pass
' the still-open handle to fkt_MXconvertXLSALML_EPP for the alarm and event lists before closing
' it. fkt_MXconvertXLSTPLALML_EPP runs the same header steps without measurement data and calls
' the alarm/event writer whenever the file passes the CRC check. The methods exchange data through
' module-level fields that the library fills ByRef, so sub_ClearValues runs first and two
' conversions must not run at the same time.
Imports OfficeOpenXml
Imports System.Text
Imports yadvdata
Module mod_convertexceltemplateMX_EPP
    'Version: 2.0.0
    'Datum: 26.6.2013
    Private dy_iReturnValue As Integer
    'DATA
    Private lCRCStatus As Integer
    ''' <summary>
    ''' File header text fields, all written ByRef by yAdvData.cMXGetInfo and then copied one to one
    ''' into template cells of the same purpose (filetype, recordertype, serialno, filemessage,
    ''' filestatus).
    ''' </summary>
    Private sFileType As String
    Private sDeviceType As String
    Private sSerialNo As String
    Private sFileMessage As String
    Private sFileStatus As String
    ''' <summary>
    ''' Channel counts; their sum (math plus measured) sizes every per-channel array and bounds
    ''' every channel loop, so a file with 4 measured and 0 math channels gives arrays of 6 entries
    ''' (index 0 for labels, 1 to 4 for channels, one spare).
    ''' </summary>
    Private lMeasChannelCount As Integer
    Private lMathChannelCount As Integer
    Private lExtChannelCount As Integer
    ''' <summary>
    ''' The count exists twice: the first conversion writes the text form to "validdatacount" and
    ''' the second writes the number, while the number alone sizes the timestamp arrays and guards
    ''' the measurement block.
    ''' </summary>
    Private lValidDataCount As Integer
    Private sValidDataCount As String
    ''' <summary>
    ''' Start and end date plus millisecond text from cMXGetInfo; they are joined with a single
    ''' space into sStartTime and sEndTime before being written.
    ''' </summary>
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
    ''' <summary>
    ''' Alarm record fields, overwritten on each pass of the alarm loop in fkt_MXconvertXLSALML_EPP,
    ''' so they only ever hold the alarm being written.
    ''' </summary>
    Private lAlarmChannelNo As Integer
    Private sAlarmType As String
    Private sAlarmTypeShort As String
    Private dAlarmOnValue As Double
    Private dAlarmOffValue As Double
    ''' <summary>
    ''' Event (mark) record fields, overwritten on each pass of the event loop by cMXGetMarkInfo.
    ''' </summary>
    Private lMarkColor As Integer
    Private sMarkDataType As String
    Private iMarkGroup As Short
    Private sMarkMessage As String
    ''' <summary>
    ''' Channel header fields, overwritten for each channel by cMXGetChDataInfo and copied straight
    ''' into the local per-channel arrays.
    ''' </summary>
    Private iChannelNo As Short
    Private sChannelName As String
    Private sChannelTag As String
    Private sChannelUnit As String
    Private lChannelType As Integer
    Private lChannelDecPoint As Integer
    Private lChannelColor As Integer
    Private dChannelMinVal As Double
    Private dChannelMaxVal As Double
    
    ''' <summary>
    ''' Channel numbers as text, shared with the alarm writer; index 0 holds the label "Channel No".
    ''' Cell names are built as "ch" &amp; number &amp; suffix, so channel 5 yields "ch5data",
    ''' "ch5name" and so on, and Val of the label in slot 0 gives 0, so the scale loop that starts
    ''' at 0 targets names such as "ch0color" with the label texts.
    ''' </summary>
    Private dy_ArrayChNo() As String
    'SPECIAL EXC
    Private dy_lWriteDataNegativOffset As Integer
    ''' <summary>
    ''' Reader handle shared by both conversions; each exit path closes it only when it is above 0,
    ''' so 0 stands for "nothing open".
    ''' </summary>
    Private lHandle As Integer
    'Original-Variable
    Private iFileType As Short
    Private iFileStatus As Short
    Private lDst As Integer
    Private lPost As Integer
    ''' <summary>
    ''' Further cMXGetInfo outputs; sub_ClearValues does not reset these, so only that call writes
    ''' them.
    ''' </summary>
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
    'PER CHANNEL
    Private lChannelNo As Integer
    Private min As Double
    Private max As Double
    Private tripAShow As Integer
    Private minPos As Integer
    Private maxPos As Integer
    Private tripBShow As Integer
    Private tripA As Double
    Private tripB As Double
    Private iMarkType As Short
    Private sMarkString As String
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
    ''' <summary>
    ''' Receive the origin and range limits from cMXGetChDataInfo; the origin pair becomes the Zone
    ''' min/max header values.
    ''' </summary>
    Private dChannelRangeMin As Double
    Private dChannelOriginMin As Double
    Private dChannelOriginMax As Double
    Private dChannelRangeMax As Double
    Private alarmType As Integer
    Private dOnValue As Double
    Private dOffValue As Double

    ''' <summary>
    ''' Cell positions (row, column, sheet) of the measurement columns: slots 1 to 5 hold measdate,
    ''' meastime, meastimeeasy, meastimemsec and measdatetime, and channel i uses slot i + 5, so
    ''' channel 1 sits in slot 6.
    ''' </summary>
    Private dy_ArrayChannelRow() As Integer
    Private dy_ArrayChannelCol() As Integer
    Private dy_ArrayChannelSheet() As Integer

    ''' <summary>
    ''' Alarm-column positions per channel, indexed i + 4, so channel 1 uses slot 5; the extra 4
    ''' slots keep i + 4 inside the bounds.
    ''' </summary>
    Private dy_ArrayAlChannelRow() As Integer
    Private dy_ArrayAlChannelCol() As Integer
    Private dy_ArrayAlChannelSheet() As Integer
    ''' <summary>
    ''' Positions of the alarm and event list columns; fkt_MXconvertXLSALML_EPP re-dimensions them
    ''' for alarms (0..17) and again for events (0..9), using only fixed slot numbers.
    ''' </summary>
    Private dy_ArrayAlrmChannelRow() As Integer
    Private dy_ArrayAlrmChannelCol() As Integer
    Private dy_ArrayAlrmChannelSheet() As Integer
    ''' <summary>
    ''' Channel number parsed back from dy_ArrayChNo with Val and used only to build cell names.
    ''' </summary>
    Private dy_iChannelno As Short
    ''' <summary>
    ''' Resets the per-file header, alarm, event and channel fields to 0 or empty text before a
    ''' conversion, so no value from the previous file reaches the template. Setting a numeric field
    ''' to Nothing gives 0. Handle, counts of other channel kinds and the position arrays are left
    ''' to the conversion itself.
    ''' </summary>
    Private Sub sub_ClearValues()
        lCRCStatus = Nothing
        ' 0 is the success result that both conversions return unless the CRC check sets 1.
        dy_iReturnValue = 0
        sFileType = ""
        sDeviceType = ""
        sSerialNo = ""
        sFileMessage = ""
        ' With a count reset to 0, any channel loop whose bound includes it covers fewer entries
        ' until cMXGetInfo supplies a value.
        lMeasChannelCount = Nothing
        lMathChannelCount = Nothing
        lValidDataCount = Nothing
        sStartDate = ""
        sEndDate = ""
        sStartTime = ""
        sEndTime = ""
        sStartTimeMsec = ""
        sEndTimeMsec = ""
        sSampleRate = ""
        sTimeCorrect = ""
        sTriggerDateTime = ""
        sTriggerDate = ""
        sTriggerTime = ""
        lTriggerNo = Nothing
        lUserInfo = Nothing
        sStartUser = ""
        sStopUser = ""
        sStartedBy = ""
        sStoppedBy = ""
        sStartingCond = ""
        sDividingCond = ""
        lGroupNum = Nothing
        lChInGrpNum = Nothing
        sGroupName = ""
        lAlarmNum = Nothing
        lEventNum = Nothing
        lAlarmChannelNo = Nothing
        sAlarmType = ""
        sAlarmTypeShort = ""
        dAlarmOnValue = Nothing
        dAlarmOffValue = Nothing

        lMarkColor = Nothing
        sMarkDataType = ""
        iMarkGroup = Nothing
        sMarkMessage = ""

        iChannelNo = Nothing
        sChannelName = ""
        sChannelTag = ""
        sChannelUnit = ""
        lChannelType = Nothing
        lChannelDecPoint = Nothing
        lChannelColor = Nothing
        dChannelMinVal = Nothing
        dChannelMaxVal = Nothing

    End Sub

    ''' <summary>
    ''' Input Data in first Worksheet (Hardcopy-Path is not supportet
    ''' </summary>
    ''' <param name="ExcelAppEPP"></param>
    ''' <param name="sSourceFile"></param>
    ''' <param name="sTargetFile"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function fkt_MXconvertXLSTPL_EPP(ByRef ExcelAppEPP As ExcelPackage, ByRef ExcelWBk As ExcelWorkbook _
                                            , ByRef ExcelWS As ExcelWorksheet, ByRef sSourceFile As String, ByRef sTargetFile As String _
                                            , Optional ByRef bManuel As Boolean = False) As Short

        ' Accumulates the text logged from the Catch block, starting with the qualified function
        ' name so the log entry shows where it came from.
        Dim sbErrorMsg  As Text.StringBuilder = New Text.StringBuilder
        sbErrorMsg.Append("mod_convertexceltemplateMX_EPP.fkt_MXconvertXLSTPL_EPP").AppendLine()

        ' Loop index; it also receives the open call's result before being reused as the channel
        ' counter.
        Dim i As Integer

        ' Per-channel header values, index 0 holding the row label and 1..n the channels in the
        ' order cMXGetChDataInfo returns them.
        Dim ArrayName() As String
        Dim ArrayUnit() As String
        Dim ArrayScaleMin() As String
        Dim ArrayScaleMax() As String
        Dim ArrayZoneMin() As String
        Dim ArrayZoneMax() As String
        Dim ArrayColor() As String
        Dim ArrayUnitNo() As Integer
        Dim ArrayDecPoint() As Integer
        Dim ArrayChType() As Integer

        Dim sString As String

        ' Receives the translated "insertvalue" text.
        Dim sWriteStartTime As String

        ' Everything up to closing the reader runs inside this block, so any failure in a library
        ' call or a cell write goes to the Catch, which closes the handle and returns 1.
        Try
50:         sub_ClearValues()

            'Set-Check
60:         bSetObject = False
70:         dy_strfkt = "fkt_MXconvertXLSTPL(" & sSourceFile & " " & sTargetFile & ")"
80:         dy_errorstrfkt = dy_strfkt
90:         dy_format = gl_iTargetformat
100:
            'Set-BCheck
120:        bSetObject = True

150:        ExcelWS = ExcelWBk.Worksheets(1)
            'Excel Vorbereitung END
160:        dy_errorstrfkt = dy_strfkt & " - Datei öffnen abgeschlossen/Starte Konvertierung..."
170:        fkt_ExcelFindAllCellName_EPP(ExcelAppEPP, ExcelWBk, ExcelWS)

            'INSERT FILENAME
180:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "filename", clsFU.GetFileNameOnly(sSourceFile, True))
            'INSERT USERDEF1
190:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "userdef1", gl_sUserdef1)
            'INSERT USERDEF2
200:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "userdef2", gl_sUserdef2)
            'INSERT USERDEF3
210:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "userdef3", gl_sUserdef3)
            'INSERT USERDEF4
220:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "userdef4", gl_sUserdef4)
            'INSERT SOFTWARE
230:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "software", gl_sExeName & " " & gl_sExeVersion)

            'Open the File
            lHandle = 0
240:        i = yAdvData.cDllMXOpenReadFile(sSourceFile, lHandle)
            'PASS FILEINFO
250:        yAdvData.cMXGetInfo(lHandle, sSourceFile, lCRCStatus, sFileType, sDeviceType, sSerialNo, sFileStatus, sPost, sFileMessage, lMeasChannelCount, _
                            lValidDataCount, sValidDataCount, sStartDate, sEndDate, sSampleRate, sStartReason, sStopReason, sCreator, lGroupNum, lChInGrpNum, sGroupName, _
                            lAlarmNum, lEventNum, lUserFlag, lUnitNum, sStartTimeMsec, sEndTimeMsec, 0, "", "", "", "")

            'Check crc status file
260:        If lCRCStatus > 0 And bManuel = False Then

270:            dy_errorstrfkt = dy_strfkt & " - CRC Error: Check file"
280:            dy_iReturnValue = 1
                ' A CRC error on an automatic run skips all remaining writes and jumps to the
                ' close step; the function then returns 1, leaving only filename, user fields and
                ' software in the sheet.
                GoTo 2640
            End If

            'INSERT RECORDERTYPE
300:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "recordertype", sDeviceType)
            'INSERT SERIALNO
310:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "serialno", sSerialNo)

            'SET FILENAME RECORDERTYPE SERIALNO

320:        If lCRCStatus > 0 Then
                ' Reached with a CRC error only when bManuel is True; the damaged file is then
                ' converted in full and marked by this note.
                sFileMessage = sFileMessage & " <File damaged [CRC Error]>"
            End If
330:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "filemessage", sFileMessage)
340:        sStartTime = sStartDate & " " & sStartTimeMsec
350:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "starttime", sStartTime)
360:        sEndTime = sEndDate & " " & sEndTimeMsec
370:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "endtime", sEndTime)
380:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "timechange", sTimeCorrect)

390:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "startedby", sStartedBy)
400:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "stoppedby", sStoppedBy)
410:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "startingcond", sStartingCond)
420:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "dividingcond", sDividingCond)

            'INSERT measchannnelcount
430:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measchannelcount", lMeasChannelCount)
            'INSERT mathchannnelcount
440:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "mathchannelcount", lMathChannelCount)

            'INSERT validdatacount
450:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "validdatacount", sValidDataCount)
460:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "samplerate", sSampleRate)

            'Set Triggertime
470:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "triggertime", sTriggerDateTime)
480:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "triggerpoint", lTriggerNo)

            'INSERT GROUP
490:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "groupname", sGroupName)

            'INSERT ORIG FILE TYPE
500:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "filetype", sFileType)
            'INSERT alarmcount  eventcount  status    post
510:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alarmcount", lAlarmNum)
520:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "eventcount", lEventNum)
530:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "filestatus", sFileStatus)
540:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "post", sPost)
550:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "creator", sCreator)
            'INSERT UNIT-NR
560:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "unitnum", lUnitNum)

            'Channel Header
570:        ReDim dy_ArrayChNo(lMathChannelCount + lMeasChannelCount + 1)
580:        ReDim ArrayName(lMathChannelCount + lMeasChannelCount + 1)
590:        ReDim ArrayUnit(lMathChannelCount + lMeasChannelCount + 1)
600:        ReDim ArrayScaleMin(lMathChannelCount + lMeasChannelCount + 1)
610:        ReDim ArrayScaleMax(lMathChannelCount + lMeasChannelCount + 1)
620:        ReDim ArrayZoneMin(lMathChannelCount + lMeasChannelCount + 1)
630:        ReDim ArrayZoneMax(lMathChannelCount + lMeasChannelCount + 1)
640:        ReDim ArrayColor(lMathChannelCount + lMeasChannelCount + 1)
650:        ReDim dy_ArrayLinearScaleFlag(lMathChannelCount + lMeasChannelCount + 1)
660:        ReDim ArrayDecPoint(lMathChannelCount + lMeasChannelCount + 1)
670:        ReDim ArrayChType(lMathChannelCount + lMeasChannelCount + 1)
680:        ReDim ArrayUnitNo(lMathChannelCount + lMeasChannelCount + 1)


            'Channel-Header-Arrays
690:        ReDim dy_ArrayAlChannelRow(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1 + 4)
700:        ReDim dy_ArrayAlChannelCol(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1 + 4)
710:        ReDim dy_ArrayAlChannelSheet(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1 + 4)

            'SPECIAL Init Data
720:        dy_datapos = 0
730:        dy_readpos = gl_startposchanneldata

740:        dy_ArrayChNo(0) = "Channel No"
750:        ArrayName(0) = "Name"
760:        ArrayUnit(0) = "Unit"
770:        ArrayScaleMin(0) = "Scale min"
780:        ArrayScaleMax(0) = "Scale max"
790:        ArrayZoneMin(0) = "Zone min"
800:        ArrayZoneMax(0) = "Zone max"
810:        ArrayColor(0) = "Color"


820:        For i = 1 To lMathChannelCount + lMeasChannelCount

830:            dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Kanalheader definieren)"

840:            yAdvData.cMXGetChDataInfo(lHandle, sSourceFile, i - 1, iChannelNo, sChannelName, sChannelTag _
                                , sChannelUnit, lChannelType, lChannelDecPoint, _
                                lChannelColor, dChannelMinVal, dChannelMaxVal, dChannelOriginMin, dChannelOriginMax, dChannelRangeMin, dChannelRangeMax)


850:            ArrayDecPoint(i) = lChannelDecPoint
860:            ArrayColor(i) = lChannelColor
870:            ArrayScaleMin(i) = dChannelMinVal
880:            ArrayScaleMax(i) = dChannelMaxVal
890:            ArrayZoneMin(i) = dChannelOriginMin
900:            ArrayZoneMax(i) = dChannelOriginMax

910:            dy_ArrayChNo(i) = iChannelNo.ToString("##0")
920:            ArrayUnit(i) = sChannelUnit
930:            ArrayChType(i) = lChannelType

940:            ArrayName(i) = IIf(Len(sChannelTag) > 0, sChannelTag, sChannelName)
950:            Debug.Print(sChannelName)
                'SPECIAL Null channel data Filds EXC
            Next i

970:        dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Messzeitpunkt aus dem Triggerpunkt bestimmen)"

980:        ReDim dy_messdatetimearray(lValidDataCount)
990:        ReDim dy_messdatearray(lValidDataCount)
1000:       ReDim dy_messtimearray(lValidDataCount)
1010:       ReDim dy_messtimearrayeasy(lValidDataCount)
1020:       ReDim dy_messtimearraymsec(lValidDataCount)

            'Datenarray mit zwei pro Messkanal
1030:       ReDim dy_messdataarrayChannelmin(lValidDataCount + 1, lMathChannelCount + lMeasChannelCount + 2)
1040:       ReDim dy_messdataarrayChannelmax(lValidDataCount + 1, lMathChannelCount + lMeasChannelCount + 2)
1050:       ReDim dy_dateAlarmStatusarray(lValidDataCount + 1, lMathChannelCount + lMeasChannelCount + 2)

1060:       ReDim dy_ArrayChannelRow(lMathChannelCount + lMeasChannelCount + 1 + 4)
1070:       ReDim dy_ArrayChannelCol(lMathChannelCount + lMeasChannelCount + 1 + 4)
1080:       ReDim dy_ArrayChannelSheet(lMathChannelCount + lMeasChannelCount + 1 + 4)

            'TRIGGER POINT
            'MSDateTime setzen
1090:       dy_messdatetimearray(0) = dy_TriggerDate & " " & dy_TriggerTime
            ' With no valid records the timestamp arrays were dimensioned with upper bound 0 and
            ' have no index 1, so the trigger seed is stored in entry 1 only when at least one
            ' record exists.
            If lValidDataCount > 0 Then
1100:           dy_messdatetimearray(1) = dy_messdatetimearray(0)
                'MSDate
1110:           dy_messdatearray(1) = dy_TriggerDate
                'MSTime
1120:           dy_messtimearray(1) = dy_TriggerTime
            End If
1130:       If gl_triggerpoint = 0 Then
                ' A trigger point of 0 is moved to 1, so later code can treat the trigger point as
                ' 1-based.
                gl_triggerpoint = 1
            End If

            'INSERT MEASDATE/MEASTIME/MEASTIMEEASY/MEASTIMEMSEC
            ';#;2009-07-22;14:03:49,7430;14:03:49,7;2009-07-22 14:03:49,7430
1140:       fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measdate", dy_ArrayChannelRow(1), dy_ArrayChannelCol(1), dy_ArrayChannelSheet(1))
1150:       fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "meastime", dy_ArrayChannelRow(2), dy_ArrayChannelCol(2), dy_ArrayChannelSheet(2))
1160:       fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "meastimeeasy", dy_ArrayChannelRow(3), dy_ArrayChannelCol(3), dy_ArrayChannelSheet(3))
1170:       fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "meastimemsec", dy_ArrayChannelRow(4), dy_ArrayChannelCol(4), dy_ArrayChannelSheet(4))
1180:       fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measdatetime", dy_ArrayChannelRow(5), dy_ArrayChannelCol(5), dy_ArrayChannelSheet(5))
1190:       For i = 1 To lMathChannelCount + lMeasChannelCount
1200:           dy_iChannelno = Val(dy_ArrayChNo(i))
                'DATA
1210:           fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & Trim(dy_iChannelno) & "data", _
                                        dy_ArrayChannelRow(i + 5), _
                                        dy_ArrayChannelCol(i + 5), _
                                        dy_ArrayChannelSheet(i + 5))
                'ALARM
1220:           fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & Trim(dy_iChannelno) & "al", _
                                        dy_ArrayAlChannelRow(i + 4), _
                                        dy_ArrayAlChannelCol(i + 4), _
                                        dy_ArrayAlChannelSheet(i + 4))
            Next i

            ';08;SPEIGR5.P3;&VCh08.Data;Unit

1250:       sWriteStartTime = Translate("insertvalue", "")
            'Stammdaten (NO; NAME; UNIT) einfügen
1260:       For i = 1 To lMathChannelCount + lMeasChannelCount
1270:           dy_iChannelno = Val(dy_ArrayChNo(i))
                'INSERT CH01NO  CH02UNIT
1280:           fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "no", "CH" & dy_ArrayChNo(i))

1290:           fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "name", ArrayName(i))
1300:           fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "unit", ArrayUnit(i))
            Next i


1320:       If gl_bScaleInfoInclusive Then
1330:           For i = 0 To lMathChannelCount + lMeasChannelCount
1340:               dy_iChannelno = Val(dy_ArrayChNo(i))
                    'INSERT COLOR
1350:               fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "color", ArrayColor(i))
                    'INSERT SCALEFLAG
1360:               fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "scaleflag", dy_ArrayLinearScaleFlag(i))
                    'INSERT SCALEMIN
1370:               fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "scalemin", ArrayScaleMin(i))
                    'INSERT SCALEMAX
1380:               fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "scalemax", ArrayScaleMax(i))
                    'INSERT ZONEMIN
1390:               fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "zonemin", ArrayZoneMin(i))
                    'INSERT ZONEMAX
1400:               fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "zonemax", ArrayZoneMax(i))
                Next i
            End If


            'Untersuchung Messung
1430:       If gl_bMesurementdata And lValidDataCount > 0 Then
                ' Holds the records of one channel index at a time, filtered out of
                ' gl_ListMeasurementValueFile, which cMXGetMeasDataEx returns for every channel.
                Dim ListMeasurementCollection As List(Of cls_ListMeasurementValues)
                ' Read by the FindAll lambdas when they run, so it must be set before each filter;
                ' index 0 first supplies the shared timestamp columns.
                Dim iChannelIndex As Integer
                ' Receives ArrayMin for both the "chNdata" and "chNmin" names, each written only
                ' if fkt_CellNameExist finds that name in the template. N is the Channel value of
                ' the channel's first record, so a channel index with no records fails on that
                ' lookup and ends in the Catch path.
                Dim Arraylist() As Double
                ' Number of timestamp rows taken from channel index 0, for example 600 records of
                ' that channel give 600.
                Dim iArraysingelStrings As Long

1440:           ListMeasurementCollection = New List(Of cls_ListMeasurementValues)

1450:           iChannelIndex = 0

                'READ MEASDATA
1600:           gl_ListMeasurementValueFile = yAdvData.cMXGetMeasDataEx(lHandle, sSourceFile, dy_messdatearray, dy_messtimearray, dy_messtimearrayeasy, dy_messtimearraymsec, Nothing, Nothing, AppStatus.bDemoVersion)

1610:           iChannelIndex = 0
1620:           ListMeasurementCollection = gl_ListMeasurementValueFile.FindAll(Function(y) y.ChannelIndex = iChannelIndex)

1630:           Dim arsDate As String() = ListMeasurementCollection.Select(Function(Item) Item.sDate).ToArray
1640:           Dim arsTimeEasy As String() = ListMeasurementCollection.Select(Function(Item) Item.sTimeEasy).ToArray
1650:           Dim arsTime As String() = ListMeasurementCollection.Select(Function(Item) Item.sTime).ToArray
1660:           Dim arsTimeMsec As String() = ListMeasurementCollection.Select(Function(Item) Item.sTimeMsec).ToArray

1670:           iArraysingelStrings = arsDate.Length

1690:           Dim arsDateTime As String() = ListMeasurementCollection.Select(Function(Item) Item.sDateTime).ToArray
1720:           fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measdatetime", arsDateTime)
1740:           fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measdate", arsDate)
1760:           fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "meastimeeasy", arsTimeEasy)
1780:           fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "meastime", arsTime)
1800:           fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "meastimemsec", arsTimeMsec)
1810:           For i = 0 To lMathChannelCount + lMeasChannelCount + lExtChannelCount - 1
1820:               iChannelIndex = i

1830:               ListMeasurementCollection = gl_ListMeasurementValueFile.FindAll(Function(y) y.ChannelIndex = iChannelIndex)

1840:               Dim ArrayMin() As Double = ListMeasurementCollection.Select(Function(Item) Item.ValueMin).ToArray
1850:               Dim ArrayMax() As Double = ListMeasurementCollection.Select(Function(Item) Item.ValueMax).ToArray
1860:               sString = "ch" & ListMeasurementCollection(0).Channel & "data"
1870:               If fkt_CellNameExist(sString) Then
1880:                   Arraylist = ArrayMin
1900:                   fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, sString, Arraylist)
                    End If
1920:               sString = "ch" & ListMeasurementCollection(0).Channel & "min"
1930:               If fkt_CellNameExist(sString) Then
1940:                   Arraylist = ArrayMin
1960:                   fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, sString, Arraylist)
                    End If

                Next i
                '- Ch Name,Einheit,Wert,Wert max,Wert min,value,dateime


            End If

2000:       If gl_bInsertEvents Or gl_bInsertAlarm Then
2010:           fkt_MXconvertXLSALML_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, lHandle, sSourceFile, lAlarmNum, lEventNum, dy_ArrayChNo)
            End If
2640:       If lHandle > 0 Then
                ' Normal exit, also reached by the CRC jump: the reader opened earlier is
                ' released.
                yAdvData.cDllMXCloseReadFile(lHandle)
            End If
        Catch ex As Exception

2720:       If lHandle > 0 Then
                ' Error exit: the handle is released here as well so a failed conversion does not
                ' keep the source file open.
                yAdvData.cDllMXCloseReadFile(lHandle)
            End If

            ' Logs Err.Erl next to the full exception text; the numeric labels in this method help
            ' locate the step that failed.
            sbErrorMsg.Append("Error line: " & CStr(Err.Erl)).AppendLine()
            sbErrorMsg.Append(ex.ToString).AppendLine()
            ' Sends the collected message to the event log as an error entry.
            clsLog.Eventlog(sbErrorMsg, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)

2800:       gl_dontcopySourcefile = True
            ' Reached only after an exception; gl_dontcopySourcefile has just been set, and 1 is
            ' returned.
            Return 1
        End Try
        ' 0 after a full conversion, 1 after a CRC rejection on an automatic run.
        Return dy_iReturnValue
    End Function
    ''' <summary>
    ''' Input Data in first Worksheet (Hardcopy-Path is not supportet
    ''' </summary>
    ''' <param name="ExcelAppEPP"></param>
    ''' <param name="sSourceFile"></param>
    ''' <param name="sTargetFile"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function fkt_MXconvertXLSTPLALML_EPP(ByRef ExcelAppEPP As ExcelPackage, ByRef ExcelWBk As ExcelWorkbook _
                                                , ByRef ExcelWS As ExcelWorksheet, ByRef sSourceFile As String, ByRef sTargetFile As String _
                                                , Optional ByRef bManuel As Boolean = False) As Short

        ' Header-only conversion plus alarm and event lists, without measurement data. Errors are
        ' handled with On Error GoTo lSilentError, which closes the handle and returns 1 without
        ' logging and without setting gl_dontcopySourcefile. Channel numbers are still read for
        ' every channel so that dy_ArrayChNo is filled before fkt_MXconvertXLSALML_EPP receives
        ' it.
        Dim i As Integer

        Dim ArrayName() As String
        Dim ArrayUnit() As String
        Dim ArrayScaleMin() As String
        Dim ArrayScaleMax() As String
        Dim ArrayZoneMin() As String
        Dim ArrayZoneMax() As String
        Dim ArrayColor() As String
        Dim ArrayUnitNo() As Integer
        Dim ArrayDecPoint() As Integer
        Dim ArrayChType() As Byte

10:
20:
30:
40:
50:     On Error GoTo lSilentError
60:     sub_ClearValues()

        'Set-Check
70:     bSetObject = False
80:     dy_strfkt = "fkt_MXconvertXLSTPLALML(" & sSourceFile & " " & sTargetFile & ")"
90:     dy_errorstrfkt = dy_strfkt
100:    dy_format = gl_iTargetformat
110:
120:    'Set-BCheck
130:    bSetObject = True

190:    ExcelWS = ExcelWBk.Worksheets(1)
        'Excel Vorbereitung END
200:    dy_errorstrfkt = dy_strfkt & " - Datei öffnen abgeschlossen/Starte Konvertierung..."

        'INSERT FILENAME
220:    fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "filename", clsFU.GetFileNameOnly(sSourceFile, True))
        'INSERT USERDEF1
230:    fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "userdef1", gl_sUserdef1)
        'INSERT USERDEF2
240:    fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "userdef2", gl_sUserdef2)
        'INSERT USERDEF3
250:    fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "userdef3", gl_sUserdef3)
        'INSERT USERDEF4
260:    fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "userdef4", gl_sUserdef4)
        'INSERT SOFTWARE
270:    fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "software", gl_sExeName & " " & gl_sExeVersion)

        'Open the File
280:    yAdvData.cDllMXOpenReadFile(sSourceFile, lHandle)
        'PASS FILEINFO
290:    yAdvData.cMXGetInfo(lHandle, sSourceFile, lCRCStatus, sFileType, sDeviceType, sSerialNo, sFileStatus, sPost, sFileMessage, lMeasChannelCount, _
                        lValidDataCount, sValidDataCount, sStartDate, sEndDate, sSampleRate, sStartReason, sStopReason, sCreator, lGroupNum, lChInGrpNum, sGroupName, _
                        lAlarmNum, lEventNum, lUserFlag, lUnitNum, sStartTimeMsec, sEndTimeMsec, 0, "", "", "", "")

        'Check crc status file
300:    If lCRCStatus > 0 And bManuel = False Then

310:        dy_errorstrfkt = dy_strfkt & " - CRC Error: Check file"
320:        dy_iReturnValue = 1
330:
        Else

            'Channel Header
350:        ReDim dy_ArrayChNo(lMathChannelCount + lMeasChannelCount + 1)
360:        ReDim ArrayName(lMathChannelCount + lMeasChannelCount + 1)
370:        ReDim ArrayUnit(lMathChannelCount + lMeasChannelCount + 1)
380:        ReDim ArrayScaleMin(lMathChannelCount + lMeasChannelCount + 1)
390:        ReDim ArrayScaleMax(lMathChannelCount + lMeasChannelCount + 1)
400:        ReDim ArrayZoneMin(lMathChannelCount + lMeasChannelCount + 1)
410:        ReDim ArrayZoneMax(lMathChannelCount + lMeasChannelCount + 1)
420:        ReDim ArrayColor(lMathChannelCount + lMeasChannelCount + 1)
430:        ReDim dy_ArrayLinearScaleFlag(lMathChannelCount + lMeasChannelCount + 1)
440:        ReDim ArrayUnitNo(lMathChannelCount + lMeasChannelCount + 1)
450:        ReDim ArrayChType(lMathChannelCount + lMeasChannelCount + 1)
460:        ReDim ArrayDecPoint(lMathChannelCount + lMeasChannelCount + 1)

            'SPECIAL Init Data
470:        dy_datapos = 0
480:        dy_readpos = gl_startposchanneldata

490:        dy_ArrayChNo(0) = "Channel No"
500:        ArrayName(0) = "Name"
510:        ArrayUnit(0) = "Unit"
520:        ArrayScaleMin(0) = "Scale min"
530:        ArrayScaleMax(0) = "Scale max"
540:        ArrayZoneMin(0) = "Zone min"
550:        ArrayZoneMax(0) = "Zone max"
560:        ArrayColor(0) = "Color"

570:        For i = 1 To lMathChannelCount + lMeasChannelCount

580:            dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Kanalheader definieren)"

590:            yAdvData.cMXGetChDataInfo(lHandle, sSourceFile, i - 1, iChannelNo, sChannelName, sChannelTag _
                                , sChannelUnit, lChannelType, lChannelDecPoint, _
                                lChannelColor, dChannelMinVal, dChannelMaxVal, dChannelOriginMin, dChannelOriginMax, dChannelRangeMin, dChannelRangeMax)

600:            dy_ArrayChNo(i) = iChannelNo.ToString("##0")
610:
            Next i

            'INSERT RECORDERTYPE
620:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "recordertype", sDeviceType)
            'INSERT SERIALNO
630:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "serialno", sSerialNo)

            'SET FILENAME RECORDERTYPE SERIALNO

640:        If lCRCStatus > 0 Then
                ' The note is added before "filemessage" is written, so it shows in the sheet for
                ' a damaged file converted on a manual run.
                sFileMessage = sFileMessage & " <File damaged [CRC Error]>"
            End If
650:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "filemessage", sFileMessage)
660:        sStartTime = sStartDate & " " & sStartTimeMsec
670:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "starttime", sStartTime)
680:        sEndTime = sEndDate & " " & sEndTimeMsec
690:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "endtime", sEndTime)
700:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "timechange", sTimeCorrect)

710:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "startedby", sStartedBy)
720:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "stoppedby", sStoppedBy)
730:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "startingcond", sStartingCond)
740:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "dividingcond", sDividingCond)

            'INSERT measchannnelcount
750:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measchannelcount", lMeasChannelCount)
            'INSERT mathchannnelcount
760:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "mathchannelcount", lMathChannelCount)

            'INSERT validdatacount
770:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "validdatacount", lValidDataCount)
780:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "samplerate", sSampleRate)

            'Set Triggertime
790:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "triggertime", sTriggerDateTime)
800:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "triggerpoint", lTriggerNo)

            'INSERT GROUP
810:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "groupname", sGroupName)

            'INSERT ORIG FILE TYPE
820:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "filetype", sFileType)
            'INSERT status    post
830:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "filestatus", sFileStatus)
840:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "post", sPost)
850:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "creator", sCreator)
            'INSERT UNIT-NR
860:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "unitnum", lUnitNum)

            'INSERT alarmcount
870:        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alarmcount", lAlarmNum)

880:        fkt_MXconvertXLSALML_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, lHandle, sSourceFile, lAlarmNum, lEventNum, dy_ArrayChNo)
        End If

1460:   If lHandle > 0 Then
            ' Normal exit, reached both after a CRC rejection and after a full run, releases the
            ' reader before returning 0 or 1.
            yAdvData.cDllMXCloseReadFile(lHandle)
        End If
1520:   Return dy_iReturnValue

' Any runtime error in the body jumps here; the handle is released if one was opened and the
' function returns 1.
lSilentError:
1530:   If lHandle > 0 Then
            yAdvData.cDllMXCloseReadFile(lHandle)
        End If
        Return 1

    End Function

    ''' <summary>
    ''' CHECKED 6.2014
    ''' </summary>
    ''' <param name="ExcelAppEPP"></param>
    ''' <param name="ExcelWBk"></param>
    ''' <param name="ExcelWS"></param>
    ''' <param name="lHandle"></param>
    ''' <param name="sSourceFile"></param>
    ''' <param name="lAlarmNum"></param>
    ''' <param name="lEventNum"></param>
    ''' <param name="lAlarmChannelArray"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function fkt_MXconvertXLSALML_EPP(ByRef ExcelAppEPP As ExcelPackage, ByRef ExcelWBk As ExcelWorkbook, ByRef ExcelWS As ExcelWorksheet, ByRef lHandle As Integer, _
                                           ByRef sSourceFile As String, ByRef lAlarmNum As Integer, ByRef lEventNum As Integer, ByRef lAlarmChannelArray() As String) As Boolean
        ' Writes the alarm list and then the event list below their named template columns,
        ' reading each record by its zero-based index from the open handle. It neither opens nor
        ' closes the handle, and any exception goes to the caller's error handling. True is its
        ' only return value.
        Dim i As Integer

        'ALARMS -  CHANNEL ANALOG NR    Meldung    Wert
        dy_strfkt = "fkt_MXconvertXLSALML(" & sSourceFile & ")"
        ' Replaces the caller's progress text, so an error reported after this point names this
        ' function.
        dy_errorstrfkt = dy_strfkt
        ' Counts written events; Nothing resets it to 0.
        dy_lineno = Nothing

        ' Alarms are listed only when the file has some and alarm output is enabled; the first
        ' conversion calls this function when either alarms or events are enabled, so these checks
        ' pick the parts.
        If lAlarmNum > 0 And gl_bInsertAlarm Then

            ' Fresh arrays 0..17 for the alarm column positions; only slots 1, 3, 4, 15 and 16 are
            ' used.
            ReDim dy_ArrayAlrmChannelRow(17)
            ReDim dy_ArrayAlrmChannelCol(17)
            ReDim dy_ArrayAlrmChannelSheet(17)

            ' Each named column (channel number, type, short type, on value, off value) is looked
            ' up once before the loop and stored in its fixed slot, so the loop only writes
            ' values.
            fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alchannelno", dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), dy_ArrayAlrmChannelSheet(1))
            fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "altype", dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), dy_ArrayAlrmChannelSheet(3))
            fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "altypeshort", dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), dy_ArrayAlrmChannelSheet(4))
            fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alarmonvalue", dy_ArrayAlrmChannelRow(15), dy_ArrayAlrmChannelCol(15), dy_ArrayAlrmChannelSheet(15))
            fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alarmoffvalue", dy_ArrayAlrmChannelRow(16), dy_ArrayAlrmChannelCol(16), dy_ArrayAlrmChannelSheet(16))


            ' Alarm indexes run 0 to lAlarmNum - 1 for the library, while i + 1 is passed to the
            ' cell writer as the record number, so the third alarm (i = 2) is written as entry 3.
            For i = 0 To lAlarmNum - 1

                ' Overwrites the shared alarm fields with record i before its five values are
                ' written.
                yAdvData.cMXGetAlarmInfo(lHandle, sSourceFile, i, lAlarmChannelNo, sAlarmType, sAlarmTypeShort, dAlarmOnValue, dAlarmOffValue)
                fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), lAlarmChannelNo, i + 1, , dy_ArrayAlrmChannelSheet(1))
                fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), sAlarmType, i + 1, , dy_ArrayAlrmChannelSheet(3))
                fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), sAlarmTypeShort, i + 1, , dy_ArrayAlrmChannelSheet(4))
                fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(15), dy_ArrayAlrmChannelCol(15), dAlarmOnValue, i + 1, , dy_ArrayAlrmChannelSheet(15))
                fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(16), dy_ArrayAlrmChannelCol(16), dAlarmOffValue, i + 1, , dy_ArrayAlrmChannelSheet(16))

            Next i
        End If

        'MEssages
        fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "eventcount", lEventNum)
        ' "eventcount" is written even when event output is off; the event rows follow only when
        ' there are events and event output is enabled.
        If lEventNum > 0 And gl_bInsertEvents Then
            dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Meldungen)"

            ' Re-dimensioning discards the alarm positions; they are no longer needed once the
            ' alarm loop has finished, and slots 5, 7, 8 and 9 are then filled for the event
            ' columns.
            ReDim dy_ArrayAlrmChannelRow(9)
            ReDim dy_ArrayAlrmChannelCol(9)
            ReDim dy_ArrayAlrmChannelSheet(9)

            ' Locates the message, type, group and color columns once, as for the alarm list.
            fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "evmessage", dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), dy_ArrayAlrmChannelSheet(5))
            fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "evtype", dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), dy_ArrayAlrmChannelSheet(7))
            fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "evgroup", dy_ArrayAlrmChannelRow(8), dy_ArrayAlrmChannelCol(8), dy_ArrayAlrmChannelSheet(8))
            fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "evcolor", dy_ArrayAlrmChannelRow(9), dy_ArrayAlrmChannelCol(9), dy_ArrayAlrmChannelSheet(9))

            ' Events use the same zero-based index and i + 1 record number as the alarms.
            For i = 0 To lEventNum - 1
                ' After the loop this equals lEventNum, the number of events written.
                dy_lineno = dy_lineno + 1
                ' Fills the shared mark fields with event i, which the next four writes copy into
                ' the sheet.
                yAdvData.cMXGetMarkInfo(lHandle, sSourceFile, i, lMarkColor, sMarkDataType, iMarkGroup, sMarkMessage)

                fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), sMarkMessage, i + 1, , dy_ArrayAlrmChannelSheet(5))
                fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), sMarkDataType, i + 1, , dy_ArrayAlrmChannelSheet(7))
                fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(8), dy_ArrayAlrmChannelCol(8), iMarkGroup, i + 1, , dy_ArrayAlrmChannelSheet(8))
                fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(9), dy_ArrayAlrmChannelCol(9), lMarkColor, i + 1, , dy_ArrayAlrmChannelSheet(9))

            Next i
        End If
        ' Reached after both lists, whether or not any rows were written.
        Return True

    End Function
End Module
