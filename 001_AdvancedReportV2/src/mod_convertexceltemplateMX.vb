''' <summary>
''' Converts one recorder measurement file into a copy of an Excel template. The target workbook is
''' opened hidden with events off, and fkt_ExcelFindAllCellName collects its named cells. The source
''' is then read through yAdvData (open, header info, per-channel info, measurement data, alarm and
''' mark records), and the values go into cells with names such as filename, starttime, ch7name or
''' ch7data. fkt_MXconvertXLSTPL writes the header, channel, scale and measurement cells, while
''' fkt_MXconvertXLSTPLALML writes only the header cells, and both hand alarms and events to
''' fkt_MXconvertXLSALML. The module-level fields are shared by all three functions and by every
''' call, and sub_ClearValues resets most of them at the start of each conversion. On their normal,
''' CRC-rejected and error paths, both converters close the source handle and save the workbook
''' unless gl_bOptionOnlyPrintNotSave is set.
''' </summary>
Module mod_convertexceltemplateMX


    '    Version     : GL 7.20 / 8.10 or later, etc.
    'Maschinenformat Kopfdaten

    Private lCRCStatus As Integer
    ''' <summary>
    ''' Header text that cMXGetInfo fills for each file; each value is written to the template cell
    ''' with the matching lower-case name, for example sDeviceType to recordertype.
    ''' </summary>
    Private sFileType As String
    Private sDeviceType As String
    Private sSerialNo As String
    Private sFileMessage As String
    Private sFileStatus As String
    ''' <summary>
    ''' Channel counts that size every per-channel array as lMathChannelCount + lMeasChannelCount +
    ''' 1. Only cMXGetInfo receives lMeasChannelCount, and sub_ClearValues sets lMathChannelCount to
    ''' 0. So with 4 measurement channels the arrays get upper bound 5: slot 0 holds a header label
    ''' and slots 1 to 4 hold the channels.
    ''' </summary>
    Private lMeasChannelCount As Integer
    Private lMathChannelCount As Integer
    Private lExtChannelCount As Integer
    ''' <summary>
    ''' lValidDataCount sizes the dy_mess* arrays. fkt_MXconvertXLSTPL writes the text form
    ''' sValidDataCount to the validdatacount cell, while fkt_MXconvertXLSTPLALML writes the numeric
    ''' lValidDataCount there.
    ''' </summary>
    Private lValidDataCount As Integer
    Private sValidDataCount As String
    ''' <summary>
    ''' The start and end cells are built as date, a space, then the msec time, so sStartDate "x"
    ''' and sStartTimeMsec "y" give "x y".
    ''' </summary>
    Private sStartDate As String
    Private sEndDate As String
    Private sStartTime As String
    Private sEndTime As String
    Private sStartTimeMsec As String
    Private sEndTimeMsec As String
    Private sSampleRate As String
    ''' <summary>
    ''' Reset by sub_ClearValues and written as they stand to the timechange, triggertime,
    ''' triggerpoint, startedby, stoppedby, startingcond and dividingcond cells.
    ''' </summary>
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
    ''' <summary>
    ''' Group and unit values from cMXGetInfo; of these only sGroupName and lUnitNum reach cells
    ''' (groupname, unitnum).
    ''' </summary>
    Private lGroupNum As Integer
    Private lChInGrpNum As Integer
    Private sGroupName As String
    ''' <summary>
    ''' lAlarmNum and lEventNum bound the record loops in fkt_MXconvertXLSALML; with 0 only the
    ''' alarmcount and eventcount cells are written.
    ''' </summary>
    Private lAlarmNum As Integer
    Private lEventNum As Integer
    Private lUserFlag As Integer
    Private lUnitNum As Integer
    ''' <summary>
    ''' Fields of one alarm record, overwritten by cMXGetAlarmInfo for each alarm index before being
    ''' written to the alarm list cells.
    ''' </summary>
    Private lAlarmChannelNo As Integer
    Private sAlarmType As String
    Private sAlarmTypeShort As String
    Private dAlarmOnValue As Double
    Private dAlarmOffValue As Double
    ''' <summary>
    ''' Fields of one mark (event) record, overwritten by cMXGetMarkInfo for each event index.
    ''' </summary>
    Private lMarkColor As Integer
    Private sMarkDataType As String
    Private iMarkGroup As Int16
    Private sMarkMessage As String
    ''' <summary>
    ''' Header of the channel currently being read; cMXGetChDataInfo overwrites these for each
    ''' zero-based channel index, and the converter copies them into local per-channel arrays before
    ''' the next call.
    ''' </summary>
    Private iChannelNo As Int16
    Private sChannelName As String
    Private sChannelTag As String
    Private sChannelUnit As String
    Private lChannelType As Integer
    Private lChannelDecPoint As Integer
    Private lChannelColor As Integer
    Private dChannelMinVal As Double
    Private dChannelMaxVal As Double

    'definition from globalvariable
    Private dy_ArrayChNo() As String
    Private dy_lWriteDataNegativOffset As Integer

    ''' <summary>
    ''' Source file handle from cDllMXOpenReadFile; every close path tests it for a value above 0
    ''' before calling cDllMXCloseReadFile.
    ''' </summary>
    Private lHandle As Integer
    Private iFileType As Int16
    Private iFileStatus As Int16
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
    Private iMarkType As Int16
    Private sMarkString As String
    Private sessionNo, unitType, fifoNum As Integer
    Private FIFOType, FIFOstatus As Integer
    Private lInterval As Integer
    Private FIFOstartmsec As Integer
    Private dataNum As Integer
    Private recordStep As Integer
    Private FIFOstartTime As Integer
    Private FIFOendTime, FIFOendmsec As Integer

    'Masci Header
    Private FIFOchannelNum As Integer 'length/tag
    Private lChIndex As Integer
    Private lChType As Integer
    Private sTagNo As String
    Private sTagComment As String 'string in string list
    Private sUnit As String 'string in string list

    Private fifoChNo As Integer
    Private unitNo As Integer
    Private fifoNo As Integer
    Private decimalPoint As Integer
    ''' <summary>
    ''' Scale values from cMXGetChDataInfo; the Origin pair ends up in the zonemin and zonemax
    ''' cells, while dChannelMinVal and dChannelMaxVal feed scalemin and scalemax.
    ''' </summary>
    Private dChannelRangeMin As Double
    Private dChannelOriginMin As Double
    Private dChannelOriginMax As Double
    Private dChannelRangeMax As Double
    Private alarmType As Integer
    Private dOnValue As Double
    Private dOffValue As Double
    ' Windowns
    Dim dy_ArrayChannelRow() As Integer
    ''' <summary>
    ''' Row, column and sheet of each located cell filled by fkt_excelchanneldef. Slots 1 to 5 are
    ''' measdate, meastime, meastimeeasy, meastimemsec and measdatetime, and channel z sits at slot
    ''' z + 5, so the arrays carry four spare slots beyond the channel count.
    ''' </summary>
    Dim dy_ArrayChannelCol() As Integer
    Dim dy_ArrayChannelSheet() As Integer
    ''' <summary>
    ''' Per-channel chNal cell positions; channel z is stored at slot z + 4.
    ''' </summary>
    Dim dy_ArrayAlChannelRow() As Integer
    Dim dy_ArrayAlChannelCol() As Integer
    Dim dy_ArrayAlChannelSheet() As Integer
    ''' <summary>
    ''' Positions of the alarm and event list cells. fkt_MXconvertXLSALML reallocates these to 17
    ''' for alarms and then to 9 for events, so they never hold both at once.
    ''' </summary>
    Dim dy_ArrayAlrmChannelRow() As Integer
    Dim dy_ArrayAlrmChannelCol() As Integer
    Dim dy_ArrayAlrmChannelSheet() As Integer
    ''' <summary>
    ''' Channel number parsed back from dy_ArrayChNo with CShort(Val(...)) to build names such as
    ''' ch7data, ch7al or ch7name. In the scale loop, slot 0 holds the label "Channel No", which Val
    ''' turns into 0, so the header labels land in ch0color, ch0scalemin and the like.
    ''' </summary>
    Private dy_iChannelno As Int16


    ''' <summary>
    ''' Resets the header, alarm, mark and channel fields so one file's values cannot appear in the
    ''' next file's template. lHandle, sFileStatus, sPost, sCreator, sValidDataCount, lUserFlag,
    ''' lUnitNum and lExtChannelCount are left as they are; all except lExtChannelCount are passed
    ''' to cDllMXOpenReadFile or cMXGetInfo in each conversion.
    ''' </summary>
    Private Sub sub_ClearValues()
        lCRCStatus = 0
        sFileType = ""
        sDeviceType = ""
        sSerialNo = ""
        sFileMessage = ""
        ' lMathChannelCount is set to 0 here and is not among the cMXGetInfo arguments, so the
        ' channel loops in both converters run over lMeasChannelCount channels.
        lMeasChannelCount = 0
        lMathChannelCount = 0
        lValidDataCount = 0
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
        lAlarmChannelNo = 0
        sAlarmType = ""
        sAlarmTypeShort = ""
        dAlarmOnValue = 0
        dAlarmOffValue = 0
        lMarkColor = 0
        sMarkDataType = ""
        iMarkGroup = 0
        sMarkMessage = ""
        iChannelNo = 0
        sChannelName = ""
        sChannelTag = ""
        sChannelUnit = ""
        lChannelType = 0
        lChannelDecPoint = 0
        lChannelColor = 0
        dChannelMinVal = 0
        dChannelMaxVal = 0

    End Sub

    ''' <summary>
    ''' Opens the template sTargetFile plus gl_sFileExtStr and writes the header fields, channel
    ''' names, units, scale data, timestamps and per-channel values. If enabled, it also writes
    ''' alarms and events, then closes the source file and saves. ExcelWBk and ExcelWS are replaced
    ''' with the opened workbook and its first sheet and handed back to the caller. Returns 1 when
    ''' the file has a CRC error and bManuel is False or after an error, otherwise 0.
    ''' </summary>
    Public Function fkt_MXconvertXLSTPL(ByRef ExcelApp As Microsoft.Office.Interop.Excel.Application, ByRef ExcelWBk As Microsoft.Office.Interop.Excel.Workbook, ByRef ExcelWS As Microsoft.Office.Interop.Excel.Worksheet, ByRef sSourceFile As String, ByRef sTargetFile As String, Optional ByRef bManuel As Boolean = False) As Int16
        ' Collects log text beginning with the function name; the Catch block appends the failing
        ' label and the exception before writing it to the event log.
        Dim sb As New System.Text.StringBuilder
        sb.Append("mod_convertexceltemplateMX.fkt_MXconvertXLSTPL").AppendLine()
10:     Dim lFifoIndex As Integer
        Dim lActualPosition As Integer
        Try
            Dim iMeasChannelCount, iMathChannelCount, iExtChannelCount As Integer
            Dim iRow, iCol, iSheet, iRowal, iColal, iSheetal As Integer
            Dim iRowArray() As Integer
            Dim iColArray() As Integer
            Dim iSheetArray() As Integer

            Dim iRowArrayAL() As Integer
            Dim iColArrayAL() As Integer
            Dim iSheetArrayAL() As Integer

            Dim i, z, k As Integer
            Dim j As Integer
            Dim matrixDin(,) As String
            Dim matrixunit(,) As String
            Dim matrixminRange(,) As String
            Dim matrixmaxRange(,) As String
            Dim matrixminZone(,) As String
            Dim matrixmaxZone(,) As String
            Dim matrixDinavailable(,) As String
            Dim matrixLFid(,) As String
            Dim matrixcolor(,) As String
            Dim matrixqualitybit(,) As String


            Dim linearScale As Integer
            Dim iArrayChannelTyp() As Integer
            Dim iArrayDecPoint() As Integer
            Dim lColor() As Integer
            Dim lArrayChannelAlarm() As Integer
            Dim sChannelData As String
            Dim dChannelData As Double
            Dim iMaschinendata() As Integer
            Dim bAlarmstatus As Boolean
            Dim lAlarmstatusPos() As Long
            Dim sAlarmFirstEntry As String
            Dim bAlarmQuerstatus As Boolean
            Dim sAlarmQuerFirstEntry As String
            Dim iMaschinenAlarmdata() As Integer
            Dim sDummy As String
            Dim sFreiesDatenfeld As String
            Dim lRet As Integer
            Dim lSize As Integer

            Dim iArrayChannelType() As Integer
            Dim iAddressNumber As Integer

            Dim iMaxChNum As Integer
            Dim iNumFile As Integer
            Dim iSearchFileIndex As Integer
            Dim iCountFileRecord As Integer
            Dim iCountFileRecord2 As Integer

            Dim iDummy As Integer
            Dim sDummy1 As String
            Dim sDummy2 As String
            Dim sDummy3 As String
            Dim sDummy4 As String
            Dim lArrayDecPoint() As Integer
            Dim bChannelExist As Boolean
            Dim dummyValue As String
            Dim bEntryOK As Boolean
            Dim bstartfromend As Boolean

            '---------------------------------------------------
20:
            'clear all variables
30:
40:
50:         sub_ClearValues()

60:         bSetObject = False
70:         dy_strfkt = "fkt_MXconvertXLSTPL(" & sSourceFile & " " & sTargetFile & ")"

80:         dy_errorstrfkt = dy_strfkt
90:         dy_format = gl_iTargetformat

100:

120:        bSetObject = True


            'excel datei oeffnen
130:        ExcelApp.Visible = False
            ' With EnableEvents off, the template's workbook event handlers do not run when it is
            ' opened or when cells are written; Visible = False keeps the application window
            ' hidden during the conversion.
            ExcelApp.EnableEvents = False
140:        ExcelWBk = ExcelApp.Workbooks.Open(sTargetFile & gl_sFileExtStr)

150:        ExcelWS = ExcelWBk.Worksheets(1)

160:        dy_errorstrfkt = dy_strfkt & " - Datei öffnen abgeschlossen/Starte Konvertierung..."

            'Alle Channelnames suchen und in Array sichern
170:        fkt_ExcelFindAllCellName(ExcelApp, ExcelWBk, ExcelWS)


            'add variables into account table
180:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "filename", clsFU.GetFileNameOnly(sSourceFile, True), Nothing)
190:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef1", gl_sUserdef1, Nothing)
200:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef2", gl_sUserdef2, Nothing)
210:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef3", gl_sUserdef3, Nothing)
220:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef4", gl_sUserdef4, Nothing)
230:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "software", gl_sExeName & " " & gl_sExeVersion, Nothing)

240:        i = yAdvData.cDllMXOpenReadFile(sSourceFile, lHandle)
250:        yAdvData.cMXGetInfo(lHandle, sSourceFile, lCRCStatus, sFileType, sDeviceType, sSerialNo, sFileStatus, sPost, sFileMessage, _
            lMeasChannelCount, lValidDataCount, sValidDataCount, sStartDate, sEndDate, sSampleRate, sStartReason, _
            sStopReason, sCreator, lGroupNum, lChInGrpNum, sGroupName, lAlarmNum, lEventNum, lUserFlag, lUnitNum, sStartTimeMsec, _
            sEndTimeMsec, 0, "", "", "", "")


260:        If lCRCStatus > 0 And Not bManuel Then
270:            dy_errorstrfkt = dy_strfkt & " - CRC Error: Check file"
280:            fkt_MXconvertXLSTPL = 1
290:            GoTo 2640
            End If

300:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "recordertype", sDeviceType, Nothing)
310:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "serialno", sSerialNo, Nothing)
320:        If lCRCStatus > 0 Then
                ' Reached with lCRCStatus above 0 only when bManuel is True. With lCRCStatus = 1
                ' and bManuel False, the function instead returns 1 and jumps to the closing
                ' steps, which still close the source and save the workbook with only the
                ' filename, userdef and software cells filled.
                sFileMessage = sFileMessage & " <File damaged [CRC Error]>"
            End If

330:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "filemessage", sFileMessage, Nothing)
340:        sStartTime = sStartDate & " " & sStartTimeMsec

350:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "starttime", sStartTime, Nothing)
360:        sEndTime = sEndDate & " " & sEndTimeMsec
370:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "endtime", sEndTime, Nothing)
380:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "timechange", sTimeCorrect, Nothing)
390:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "startedby", sStartedBy, Nothing)
400:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "stoppedby", sStoppedBy, Nothing)
410:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "startingcond", sStartingCond, Nothing)
420:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "dividingcond", sDividingCond, Nothing)
430:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "measchannelcount", lMeasChannelCount, Nothing)
440:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "mathchannelcount", lMathChannelCount, Nothing)
450:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "validdatacount", sValidDataCount, Nothing)
460:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "samplerate", sSampleRate, Nothing)
470:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "triggertime", sTriggerDateTime, Nothing)
480:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "triggerpoint", lTriggerNo, Nothing)
490:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "groupname", sGroupName, Nothing)
500:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "filetype", sFileType, Nothing)
510:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "alarmcount", lAlarmNum, Nothing)
520:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "eventcount", lEventNum, Nothing)


            'Einstellungen aus File zuweisen / convert aktuelle einstellungen
530:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "filestatus", sFileStatus, Nothing)

540:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "post", sPost, Nothing)
550:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "creator", sCreator, Nothing)
560:        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "unitnum", lUnitNum, Nothing)


            '------------------------------------------------------------------------------------------------------------------

            'Werte in Arrays speichern und Feld dimensionieren
            '-------------------------------------------------
            'Vorbelegung
570:        ReDim dy_ArrayChNo(lMathChannelCount + lMeasChannelCount + 1)
580:        Dim ScaleChannelNamelong(lMathChannelCount + lMeasChannelCount + 1) As String
590:        Dim ScaleChannelUnit(lMathChannelCount + lMeasChannelCount + 1) As String
600:        Dim ScaleminRange(lMathChannelCount + lMeasChannelCount + 1) As String
610:        Dim ScalemaxRange(lMathChannelCount + lMeasChannelCount + 1) As String
620:        Dim ScaleminZone(lMathChannelCount + lMeasChannelCount + 1) As String
630:        Dim ScalemaxZone(lMathChannelCount + lMeasChannelCount + 1) As String
640:        Dim ScaleChannelColor(lMathChannelCount + lMeasChannelCount + 1) As String
650:        ReDim dy_ArrayLinearScaleFlag(lMathChannelCount + lMeasChannelCount + 1)
660:        ReDim iArrayDecPoint(lMathChannelCount + lMeasChannelCount + 1)
670:        ReDim iArrayChannelType(lMathChannelCount + lMeasChannelCount + 1)
680:        ReDim lColor(lMathChannelCount + lMeasChannelCount + 1)
690:        ReDim dy_ArrayAlChannelRow(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1 + 4)
700:        ReDim dy_ArrayAlChannelCol(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1 + 4)
710:        ReDim dy_ArrayAlChannelSheet(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1 + 4)


720:        dy_datapos = 0 'pos array
730:        dy_readpos = gl_startposchanneldata

740:        dy_ArrayChNo(0) = "Channel No"
750:        ScaleChannelNamelong(0) = "Name"
760:        ScaleChannelUnit(0) = "Unit"
770:        ScaleminRange(0) = "Scale min"
780:        ScalemaxRange(0) = "Scale max"
790:        ScaleminZone(0) = "Zone min"
800:        ScalemaxZone(0) = "Zone max"
810:        ScaleChannelColor(0) = "Color"


            'find Decimalpoint for each channel
820:        For z = 1 To lMathChannelCount + lMeasChannelCount
830:            dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Kanalheader definieren)"

                'read Header for each channel
840:            yAdvData.cMXGetChDataInfo(lHandle, sSourceFile, z - 1, iChannelNo, sChannelName, sChannelTag, sChannelUnit, lChannelType, lChannelDecPoint, lChannelColor, dChannelMinVal, dChannelMaxVal, dChannelOriginMin, dChannelOriginMax, dChannelRangeMin, dChannelRangeMax)
850:            iArrayDecPoint(z) = lChannelDecPoint
860:            ScaleChannelColor(z) = lChannelColor
870:            ScaleminRange(z) = dChannelMinVal
880:            ScalemaxRange(z) = dChannelMaxVal
890:            ScaleminZone(z) = dChannelOriginMin
900:            ScalemaxZone(z) = dChannelOriginMax
910:            dy_ArrayChNo(z) = iChannelNo.ToString("##0")
920:            ScaleChannelUnit(z) = sChannelUnit
930:            iArrayChannelType(z) = lChannelType

940:            ScaleChannelNamelong(z) = IIf(Len(sChannelTag) > 0, sChannelTag, sChannelName)
950:            Debug.Print(sChannelName)
960:
            Next

            'find MeasurenmentDateTime
970:        dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Messzeitpunkt aus dem Triggerpunkt bestimmen)"

980:        ReDim dy_messdatetimearray(lValidDataCount)
990:        ReDim dy_messdatearray(lValidDataCount)
1000:       ReDim dy_messtimearray(lValidDataCount)
1010:       ReDim dy_messtimearrayeasy(lValidDataCount)

1020:       ReDim dy_messtimearraymsec(lValidDataCount)
1030:       ReDim dy_messdataarrayChannelmin(lValidDataCount + 1, lMathChannelCount + lMeasChannelCount + 2)
1040:       ReDim dy_messdataarrayChannelmax(lValidDataCount + 1, lMathChannelCount + lMeasChannelCount + 2)
1050:       ReDim dy_dateAlarmStatusarray(lValidDataCount + 1, lMathChannelCount + lMeasChannelCount + 2)

1060:       ReDim dy_ArrayChannelRow(lMathChannelCount + lMeasChannelCount + 1 + 4)
1070:       ReDim dy_ArrayChannelCol(lMathChannelCount + lMeasChannelCount + 1 + 4)
1080:       ReDim dy_ArrayChannelSheet(lMathChannelCount + lMeasChannelCount + 1 + 4)

1090:       dy_messdatetimearray(0) = dy_TriggerDate & " " & dy_TriggerTime
1100:       dy_messdatetimearray(1) = dy_messdatetimearray(0)
1110:       dy_messdatearray(1) = dy_TriggerDate
1120:       dy_messtimearray(1) = dy_TriggerTime

1130:       If gl_triggerpoint = 0 Then
                ' gl_triggerpoint is global, so raising 0 to 1 here also holds for later
                ' conversions in the same run.
                gl_triggerpoint = 1
            End If

            'Kopf erzeugen
1140:       fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "measdate", dy_ArrayChannelRow(1), dy_ArrayChannelCol(1), dy_ArrayChannelSheet(1))
1150:       fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "meastime", dy_ArrayChannelRow(2), dy_ArrayChannelCol(2), dy_ArrayChannelSheet(2))
1160:       fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "meastimeeasy", dy_ArrayChannelRow(3), dy_ArrayChannelCol(3), dy_ArrayChannelSheet(3))
1170:       fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "meastimemsec", dy_ArrayChannelRow(4), dy_ArrayChannelCol(4), dy_ArrayChannelSheet(4))
1180:       fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "measdatetime", dy_ArrayChannelRow(5), dy_ArrayChannelCol(5), dy_ArrayChannelSheet(5))


1190:       For z = 1 To lMathChannelCount + lMeasChannelCount
1200:           dy_iChannelno = CShort(Val(dy_ArrayChNo(z))) 'Channelno
1210:           fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(dy_iChannelno) & "data", dy_ArrayChannelRow(z + 5), dy_ArrayChannelCol(z + 5), dy_ArrayChannelSheet(z + 5))
1220:           fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(dy_iChannelno) & "al", dy_ArrayAlChannelRow(z + 4), dy_ArrayAlChannelCol(z + 4), dy_ArrayAlChannelSheet(z + 4))
1230:
            Next

1240:
            'insert data into Excel
1250:       Dim dummy As String = Translate("insertvalue", "")
1260:       For z = 1 To lMathChannelCount + lMeasChannelCount
1270:           dy_iChannelno = CShort(Val(dy_ArrayChNo(z))) 'Channelno
1280:           fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "no", "CH" & dy_ArrayChNo(z), Nothing)
1290:           fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "name", ScaleChannelNamelong(z), Nothing)
1300:           fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "unit", ScaleChannelUnit(z), Nothing)
1310:
            Next

1320:       If gl_bScaleInfoInclusive Then
1330:           For z = 0 To lMathChannelCount + lMeasChannelCount
1340:               dy_iChannelno = CShort(Val(dy_ArrayChNo(z))) 'Channelno

1350:               fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "color", ScaleChannelColor(z), Nothing)
1360:               fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "scaleflag", dy_ArrayLinearScaleFlag(z), Nothing)
1370:               fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "scalemin", ScaleminRange(z), Nothing)
1380:               fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "scalemax", ScalemaxRange(z), Nothing)
1390:               fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "zonemin", ScaleminZone(z), Nothing)
1400:               fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "zonemax", ScalemaxZone(z), Nothing)
1410:
                Next
1420:
            End If

1430:       If gl_bMesurementdata Then
                ' The FindAll predicates read iAktChannelNo when FindAll runs, so setting it
                ' before each call selects that channel's entries: first index 0 for the time
                ' columns, then each loop index in turn.
                Dim iAktChannelNo As Integer
1440:           Dim lcollist As New List(Of yadvdata.cls_ListMeasurementValues)
1450:           iAktChannelNo = 0

1460:
1470:
1480:
1490:
1500:
1510:
1520:
1530:
1540:
1550:
1560:
1570:
1580:
1590:

                'Filldatetime
1600:           gl_ListMeasurementValueFile = yAdvData.cMXGetMeasDataEx(lHandle, sSourceFile, dy_messdatearray, dy_messtimearray, dy_messtimearrayeasy, dy_messtimearraymsec, Nothing, Nothing, AppStatus.bDemoVersion)

1610:           iAktChannelNo = 0
1620:           lcollist = gl_ListMeasurementValueFile.FindAll(Function(y) y.ChannelIndex = iAktChannelNo)

1630:           Dim varChDate() As String = (From Item In lcollist Select Item.sDate).ToArray
1640:           Dim varChTimeEasy() As String = (From Item In lcollist Select Item.sTimeEasy).ToArray
1650:           Dim varChTime() As String = (From Item In lcollist Select Item.sTime).ToArray
1660:           Dim varChTimeMsec() As String = (From Item In lcollist Select Item.sTimeMsec).ToArray


                'Find iChannelNo in Listmeasure
1670:           Dim chcount As Long = varChDate.Length


1680:

                'get Data for each Channel
1690:           Dim varMeasurementDateTimeChannel() As String = (From Item In lcollist Select Item.sDateTime).ToArray
                ' ConvertArray1DTo2D turns the one-dimensional series into the two-dimensional
                ' form that fkt_excelinsertArrayAdvanced writes as a block at the named cell. All
                ' five time columns come from the entries of channel index 0, one row per entry.
                Dim MeasurementDateTimeShortFileChannel(,) As String


1700:
1710:           clsConvert.ConvertArray1DTo2D(varMeasurementDateTimeChannel, MeasurementDateTimeShortFileChannel)

1720:           fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "measdatetime", MeasurementDateTimeShortFileChannel)

                Dim MeasurementDateShortFileChannel(,) As String
1730:           clsConvert.ConvertArray1DTo2D(varChDate, MeasurementDateShortFileChannel)
1740:           fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "measdate", MeasurementDateShortFileChannel)

                Dim MeasurementTimeEasyShortFile(,) As String
1750:           clsConvert.ConvertArray1DTo2D(varChTimeEasy, MeasurementTimeEasyShortFile)
1760:           fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "meastimeeasy", MeasurementTimeEasyShortFile)

                Dim MeasurementTimeShortFile(,) As String
1770:           clsConvert.ConvertArray1DTo2D(varChTime, MeasurementTimeShortFile)
1780:           fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "meastime", MeasurementTimeShortFile)

                Dim MeasurementTimemsecShortFile(,) As String
1790:           clsConvert.ConvertArray1DTo2D(varChTimeMsec, MeasurementTimemsecShortFile)
1800:           fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, "meastimemsec", MeasurementTimemsecShortFile)


1810:           For z = 0 To lMathChannelCount + lMeasChannelCount + lExtChannelCount - 1
1820:               iAktChannelNo = z

                    'Find iChannelNo in Listmeasure
1830:               lcollist = gl_ListMeasurementValueFile.FindAll(Function(y) y.ChannelIndex = iAktChannelNo)
1840:               Dim ChannelMin() As Double = (From Item In lcollist Select Item.ValueMin).ToArray
1850:               Dim ChannelMax() As Double = (From Item In lcollist Select Item.ValueMax).ToArray


1860:               Dim Rangeaddress As String = "ch" & lcollist.Item(0).Channel & "data"
                    ' Rangeaddress uses the Channel number of the first entry rather than the loop
                    ' index, so index 0 with Channel 101 targets ch101data. An index with no
                    ' entries makes Item(0) throw, which ends in the Catch block.
                    Dim bResult As Boolean

1870:               bResult = fkt_CellNameExist(Rangeaddress)

                    ' Only templates that define the chNdata name get this channel's series; the
                    ' block written is the ValueMin sequence of the channel.
                    If bResult Then
                        Dim varChannelMinMax As Double()
1880:                   varChannelMinMax = ChannelMin
                        Dim ChannelminmaxShortFile(,) As Double

1890:                   clsConvert.ConvertArray1DTo2D(varChannelMinMax, ChannelminmaxShortFile)

1900:                   fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, Rangeaddress, ChannelminmaxShortFile)
1910:
                    End If

1920:               Rangeaddress = "ch" & lcollist.Item(0).Channel & "min"
1930:               bResult = fkt_CellNameExist(Rangeaddress)
                    ' The chNmin cell is checked and filled the same way, also from the ValueMin
                    ' sequence.
                    If bResult Then
                        Dim varChannelMinMax As Double()
1940:                   varChannelMinMax = ChannelMin
                        Dim ChannelminmaxShortFile(,) As Double
1950:                   clsConvert.ConvertArray1DTo2D(varChannelMinMax, ChannelminmaxShortFile)
1960:                   fkt_excelinsertArrayAdvanced(ExcelApp, ExcelWBk, ExcelWS, Rangeaddress, ChannelminmaxShortFile)
1970:
                    End If
1980:
                Next
1990:
            End If
            '-------------------------------------------------------------------------------------------------------

2000:       If gl_bInsertEvents Or gl_bInsertAlarm Then
2010:           fkt_MXconvertXLSALML(ExcelApp, ExcelWBk, ExcelWS, lHandle, sSourceFile, lAlarmNum, lEventNum, dy_ArrayChNo)

2020:
            End If

2030:       ExcelApp.ActiveWorkbook.Sheets(1).Activate()

2640:       If lHandle > 0 Then
                ' Runs after a normal conversion and after the CRC jump alike, so the source is
                ' released on both paths.
                yAdvData.cDllMXCloseReadFile(lHandle)
            End If
2660:       If Not gl_bOptionOnlyPrintNotSave Then
                ' In print-only mode the workbook is left unsaved but stays open, and the caller
                ' still receives it through ExcelWBk.
                ExcelWBk.Save()
            End If
2710:

        Catch ex As Exception
2720:       If lHandle > 0 Then
                ' Any exception from the Try body lands here; the handle is released first so the
                ' source file is not left open.
                yAdvData.cDllMXCloseReadFile(lHandle)
            End If
            ' ExcelWBk may still be Nothing if the exception came from Workbooks.Open, so the save
            ' is guarded.
            If Not gl_bOptionOnlyPrintNotSave AndAlso ExcelWBk IsNot Nothing Then
                ExcelWBk.Save()
            End If
2800:       gl_dontcopySourcefile = True
            ' gl_dontcopySourcefile is raised and 1 returned, the same result value the CRC
            ' rejection gives.
            fkt_MXconvertXLSTPL = 1

            ' Err.Erl reports the numeric statement label in effect when the exception arose, so
            ' the log shows which step of the conversion failed.
            sb.Append("Error line: " & Err.Erl).AppendLine()
            sb.Append(ex.ToString).AppendLine()
            ' The collected text goes to the event log as an Error entry under Events0Main.
            clsLog.Eventlog(sb, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
        End Try

    End Function

    'Maschinenformat  Messdateien
    Public Function fkt_MXconvertXLSTPLALML(ByRef ExcelApp As Microsoft.Office.Interop.Excel.Application, ByRef ExcelWBk As Microsoft.Office.Interop.Excel.Workbook, ByRef ExcelWS As Microsoft.Office.Interop.Excel.Worksheet, ByRef sSourceFile As String, ByRef sTargetFile As String, Optional ByRef bManuel As Boolean = False) As Int16

10:     Dim lFifoIndex As Integer
20:     Dim lActualPosition As Integer
        ' Repeats the header part of fkt_MXconvertXLSTPL but writes no channel, scale or
        ' measurement cells. The channel headers are read only to fill dy_ArrayChNo, and
        ' fkt_MXconvertXLSALML is called without first testing gl_bInsertEvents or
        ' gl_bInsertAlarm, which that function checks itself.
        Dim z As Integer
30:
40:
50:     On Error GoTo RUNERR
60:     sub_ClearValues()

70:     bSetObject = False
80:     dy_strfkt = "fkt_MXconvertXLSTPLALML(" & sSourceFile & " " & sTargetFile & ")"
90:     dy_errorstrfkt = dy_strfkt
100:    dy_format = gl_iTargetformat
110:
120:
130:    bSetObject = True

170:    ExcelApp.Visible = False
        ' As in fkt_MXconvertXLSTPL, the template's event handlers stay off while it is opened and
        ' filled.
        ExcelApp.EnableEvents = False
180:    ExcelWBk = ExcelApp.Workbooks.Open(sTargetFile & gl_sFileExtStr)
190:    ExcelWS = ExcelWBk.Worksheets(1)

200:    dy_errorstrfkt = dy_strfkt & " - Datei öffnen abgeschlossen/Starte Konvertierung..."
210:    fkt_ExcelFindAllCellName(ExcelApp, ExcelWBk, ExcelWS)

        'add variables into account table

220:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "filename", clsFU.GetFileNameOnly(sSourceFile, True), Nothing)
230:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef1", gl_sUserdef1, Nothing)
240:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef2", gl_sUserdef2, Nothing)
250:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef3", gl_sUserdef3, Nothing)
260:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef4", gl_sUserdef4, Nothing)
270:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "software", gl_sExeName & " " & gl_sExeVersion, Nothing)


280:    yAdvData.cDllMXOpenReadFile(sSourceFile, lHandle)

290:    yAdvData.cMXGetInfo(lHandle, sSourceFile, lCRCStatus, sFileType, sDeviceType, sSerialNo, sFileStatus, sPost, sFileMessage, _
        lMeasChannelCount, lValidDataCount, sValidDataCount, sStartDate, sEndDate, sSampleRate, sStartReason, _
        sStopReason, sCreator, lGroupNum, lChInGrpNum, sGroupName, lAlarmNum, lEventNum, lUserFlag, lUnitNum, sStartTimeMsec, _
        sEndTimeMsec, 0, "", "", "", "")


300:    If lCRCStatus > 0 And Not bManuel Then
310:        dy_errorstrfkt = dy_strfkt & " - CRC Error: Check file"
320:        fkt_MXconvertXLSTPLALML = 1
330:        GoTo Schluss
        End If
350:    ReDim dy_ArrayChNo(lMathChannelCount + lMeasChannelCount + 1)
360:    Dim ScaleChannelNamelong(lMathChannelCount + lMeasChannelCount + 1) As String
370:    Dim ScaleChannelUnit(lMathChannelCount + lMeasChannelCount + 1) As String
380:    Dim ScaleminRange(lMathChannelCount + lMeasChannelCount + 1) As String
390:    Dim ScalemaxRange(lMathChannelCount + lMeasChannelCount + 1) As String
400:    Dim ScaleminZone(lMathChannelCount + lMeasChannelCount + 1) As String
410:    Dim ScalemaxZone(lMathChannelCount + lMeasChannelCount + 1) As String
420:    Dim ScaleChannelColor(lMathChannelCount + lMeasChannelCount + 1) As String
430:    ReDim dy_ArrayLinearScaleFlag(lMathChannelCount + lMeasChannelCount + 1)
440:    Dim iArrayDecPoint(lMathChannelCount + lMeasChannelCount + 1) As Integer
450:    Dim iArrayChannelType(lMathChannelCount + lMeasChannelCount + 1) As Byte
460:    Dim lColor(lMathChannelCount + lMeasChannelCount + 1) As Integer

470:    dy_datapos = 0 'pos array
480:    dy_readpos = gl_startposchanneldata


490:    dy_ArrayChNo(0) = "Channel No"
500:    ScaleChannelNamelong(0) = "Name"
510:    ScaleChannelUnit(0) = "Unit"
520:    ScaleminRange(0) = "Scale min"
530:    ScalemaxRange(0) = "Scale max"
540:    ScaleminZone(0) = "Zone min"
550:    ScalemaxZone(0) = "Zone max"
560:    ScaleChannelColor(0) = "Color"

        'find Decimalpoint for each channel
570:    For z = 1 To lMathChannelCount + lMeasChannelCount
580:        dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Kanalheader definieren)"


            'read Header for each channel
590:        yAdvData.cMXGetChDataInfo(lHandle, sSourceFile, z - 1, iChannelNo, sChannelName, sChannelTag, sChannelUnit, lChannelType, lChannelDecPoint, lChannelColor, dChannelMinVal, dChannelMaxVal, dChannelOriginMin, dChannelOriginMax, dChannelRangeMin, dChannelRangeMax)

600:        dy_ArrayChNo(z) = iChannelNo.ToString("##0")
610:
        Next
620:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "recordertype", sDeviceType, Nothing)

630:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "serialno", sSerialNo, Nothing)

640:    If lCRCStatus > 0 Then
            ' Only reached with a CRC error when bManuel is True, so a manually forced conversion
            ' marks the damaged file in the filemessage cell.
            sFileMessage = sFileMessage & " <File damaged [CRC Error]>"
        End If


650:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "filemessage", sFileMessage, Nothing)

660:    sStartTime = sStartDate & " " & sStartTimeMsec


670:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "starttime", sStartTime, Nothing)


680:    sEndTime = sEndDate & " " & sEndTimeMsec

690:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "endtime", sEndTime, Nothing)

700:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "timechange", sTimeCorrect, Nothing)
710:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "startedby", sStartedBy, Nothing)
720:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "stoppedby", sStoppedBy, Nothing)
730:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "startingcond", sStartingCond, Nothing)
740:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "dividingcond", sDividingCond, Nothing)
750:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "measchannelcount", lMeasChannelCount, Nothing)
760:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "mathchannelcount", lMathChannelCount, Nothing)
770:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "validdatacount", lValidDataCount, Nothing)

780:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "samplerate", sSampleRate, Nothing)
790:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "triggertime", sTriggerDateTime, Nothing)
800:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "triggerpoint", lTriggerNo, Nothing)
810:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "groupname", sGroupName, Nothing)

820:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "filetype", sFileType, Nothing)
830:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "filestatus", sFileStatus, Nothing)

840:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "post", sPost, Nothing)

850:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "creator", sCreator, Nothing)
860:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "unitnum", lUnitNum, Nothing)

870:    fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "alarmcount", lAlarmNum, Nothing)

880:    fkt_MXconvertXLSALML(ExcelApp, ExcelWBk, ExcelWS, lHandle, sSourceFile, lAlarmNum, lEventNum, dy_ArrayChNo)

' Shared end of the normal path and the CRC rejection; the rejected case has already set the
' result to 1.
Schluss:
1460:   If lHandle > 0 Then
            ' Closes the source opened by cDllMXOpenReadFile; a handle of 0 or less is not passed
            ' to the close call.
            yAdvData.cDllMXCloseReadFile(lHandle)
        End If
        ' Print-only mode leaves the filled workbook unsaved for the caller to print.
        If Not gl_bOptionOnlyPrintNotSave Then
            ExcelWBk.Save()
        End If
1520:   Exit Function

' Runtime errors land here. The source file is closed and the workbook saved as in Schluss, and
' 1 is returned.
RUNERR:
        ' Any runtime error after On Error GoTo RUNERR comes here; the result becomes 1 and
        ' gl_dontcopySourcefile is raised, as in the structured handler of fkt_MXconvertXLSTPL.
        fkt_MXconvertXLSTPLALML = 1
        gl_dontcopySourcefile = True
        ' Unlike fkt_MXconvertXLSTPL, this log records Err.Description rather than the full
        ' exception text, together with the failing label from Err.Erl.
        Dim sbErr As New System.Text.StringBuilder
        sbErr.Append("mod_convertexceltemplateMX.fkt_MXconvertXLSTPLALML").AppendLine()
        sbErr.Append("Error line: " & Err.Erl).AppendLine()
        sbErr.Append(Err.Description).AppendLine()
        clsLog.Eventlog(sbErr, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
1530:   If lHandle > 0 Then
            ' Releases the source on the error path too, so a failed conversion does not keep the
            ' file open.
            yAdvData.cDllMXCloseReadFile(lHandle)
        End If
        ' The save here runs on the same condition as in Schluss, so a partly filled workbook is
        ' kept after an error unless print-only mode is set.
        If Not gl_bOptionOnlyPrintNotSave Then
            ExcelWBk.Save()
        End If
1590:   Exit Function

    End Function

    ''' <summary>
    ''' Writes the alarm list and the event (mark) list of an open source file into the template.
    ''' Each list is located once through fkt_excelchanneldef, and then each record read by index is
    ''' written with fkt_excelinsertfest. There is no error handler, so a failure propagates to the
    ''' calling converter's handler, and True is the only value returned.
    ''' </summary>
    Public Function fkt_MXconvertXLSALML(ByRef ExcelApp As Microsoft.Office.Interop.Excel.Application, ByRef ExcelWBk As Microsoft.Office.Interop.Excel.Workbook, ByRef ExcelWS As Microsoft.Office.Interop.Excel.Worksheet, ByRef lHandle As Integer, ByRef sSourceFile As String, ByRef lAlarmNum As Integer, ByRef lEventNum As Integer, ByRef lAlarmChannelArray() As String) As Boolean
        Dim z As Integer

        'add variables into account table
        dy_strfkt = "fkt_MXconvertXLSALML(" & sSourceFile & ")"
        ' Errors raised from here are reported with this function's name rather than the caller's,
        ' because dy_strfkt and dy_errorstrfkt are shared.
        dy_errorstrfkt = dy_strfkt
        ' dy_lineno counts the events written in this call and starts from 0 each time.
        dy_lineno = 0
        ' Alarms are written only when the file reports at least one alarm and the alarm option is
        ' set; otherwise the alarm cells stay as in the template.
        If lAlarmNum > 0 And gl_bInsertAlarm = "1" Then
            ' Only slots 1, 3, 4, 15 and 16 are filled below, for channel number, type, short
            ' type, on value and off value.
            ReDim dy_ArrayAlrmChannelRow(17) 'Fix field
            ReDim dy_ArrayAlrmChannelCol(17)
            ReDim dy_ArrayAlrmChannelSheet(17)

            Dim ScaleChannelNamelong As String
            Dim ScaleChannelNameshort As String
            Dim ScaletypeLinear As Integer
            Dim lStartpos As Integer


            fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "alchannelno", dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), dy_ArrayAlrmChannelSheet(1))
            fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "altype", dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), dy_ArrayAlrmChannelSheet(3))
            fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "altypeshort", dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), dy_ArrayAlrmChannelSheet(4))
            fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "alarmonvalue", dy_ArrayAlrmChannelRow(15), dy_ArrayAlrmChannelCol(15), dy_ArrayAlrmChannelSheet(15))
            fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "alarmoffvalue", dy_ArrayAlrmChannelRow(16), dy_ArrayAlrmChannelCol(16), dy_ArrayAlrmChannelSheet(16))


            ' Alarm indexes are zero-based, so lAlarmNum = 3 reads records 0, 1 and 2.
            For z = 0 To lAlarmNum - 1
                'read Alarm
                yAdvData.cMXGetAlarmInfo(lHandle, sSourceFile, z, lAlarmChannelNo, sAlarmType, sAlarmTypeShort, dAlarmOnValue, dAlarmOffValue)

                ' Each value is passed with z + 1, so records 0, 1 and 2 go to positions 1, 2 and
                ' 3 relative to the located cell.
                fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), lAlarmChannelNo, z + 1, 0, dy_ArrayAlrmChannelSheet(1))
                fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), sAlarmType, z + 1, 0, dy_ArrayAlrmChannelSheet(3))
                fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), sAlarmTypeShort, z + 1, 0, dy_ArrayAlrmChannelSheet(4))
                fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(15), dy_ArrayAlrmChannelCol(15), dAlarmOnValue, z + 1, 0, dy_ArrayAlrmChannelSheet(15))
                fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(16), dy_ArrayAlrmChannelCol(16), dAlarmOffValue, z + 1, 0, dy_ArrayAlrmChannelSheet(16))


            Next
        End If
        ' The eventcount cell is written whether or not events are inserted, so a file with 0
        ' events still shows 0.
        fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "eventcount", lEventNum, Nothing)
        ' Events are listed only when the file has marks and gl_bInsertEvents is set.
        If lEventNum > 0 And gl_bInsertEvents Then
            dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Meldungen)"
            ' The reallocation drops the alarm cell positions, which are no longer needed once the
            ' alarm loop has finished.
            ReDim dy_ArrayAlrmChannelRow(9)
            ReDim dy_ArrayAlrmChannelCol(9)
            ReDim dy_ArrayAlrmChannelSheet(9)

            ' Slots 5, 7, 8 and 9 hold the message, type, group and color columns of the event
            ' list.
            fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "evmessage", dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), dy_ArrayAlrmChannelSheet(5))
            fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "evtype", dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), dy_ArrayAlrmChannelSheet(7))
            fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "evgroup", dy_ArrayAlrmChannelRow(8), dy_ArrayAlrmChannelCol(8), dy_ArrayAlrmChannelSheet(8))
            fkt_excelchanneldef(ExcelApp, ExcelWBk, ExcelWS, "evcolor", dy_ArrayAlrmChannelRow(9), dy_ArrayAlrmChannelCol(9), dy_ArrayAlrmChannelSheet(9))


            ' Event indexes run from 0 to lEventNum - 1, each read with cMXGetMarkInfo into the
            ' shared mark fields.
            For z = 0 To lEventNum - 1
                'read Markdata from each channel
                dy_lineno = dy_lineno + 1
                yAdvData.cMXGetMarkInfo(lHandle, sSourceFile, z, lMarkColor, sMarkDataType, iMarkGroup, sMarkMessage)
                ' As with alarms, event z goes to position z + 1 in each of the four columns.
                fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), sMarkMessage, z + 1, 0, dy_ArrayAlrmChannelSheet(5))
                fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), sMarkDataType, z + 1, 0, dy_ArrayAlrmChannelSheet(7))
                fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(8), dy_ArrayAlrmChannelCol(8), iMarkGroup, z + 1, 0, dy_ArrayAlrmChannelSheet(8))
                fkt_excelinsertfest(ExcelApp, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(9), dy_ArrayAlrmChannelCol(9), lMarkColor, z + 1, 0, dy_ArrayAlrmChannelSheet(9))
            Next
        End If
        ' Reaching this point means every alarm and event write completed.
        Return True
    End Function


End Module
