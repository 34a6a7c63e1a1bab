' Fills the named cells of an Excel template, held in an EPPlus package, with header data, channel
' settings and measurement series read from a recorder data file through yAdvData. Control runs in
' a fixed order. Module state is cleared, the first worksheet's named cells are indexed,
' file-level values are written, and the data file is opened and its info and batch info are read.
' A CRC check then gates the rest of the work. After that, channel headers are collected into
' arrays, written by channel number, and followed by optional scale cells, optional measurement
' series and optional alarm and event output. Most working values are shared module or global
' variables rather than locals, and the file handle is closed on both the normal path and the
' error path.
Imports System.IO
Imports System.Text

Partial Module mod_convertexceltemplateDXP_EPP
    ''' <summary>
    ''' Returns 0 on success and 1 when the file fails its CRC check with bManuel False, or when any
    ''' exception is raised. With bManuel True, a damaged file is still converted, and a damage
    ''' marker is added to its file message. ExcelWS is reassigned ByRef to the workbook's first
    ''' worksheet, so the worksheet passed in is ignored and the caller gets that sheet back.
    ''' </summary>
    Public Function fkt_DXPconvertXLSTPL_EPP(ByRef ExcelAppEPP As OfficeOpenXml.ExcelPackage, ByRef ExcelWBk As OfficeOpenXml.ExcelWorkbook, ByRef ExcelWS As OfficeOpenXml.ExcelWorksheet, ByRef sSourceFile As String, ByRef sTargetFile As String, Optional ByRef bManuel As Boolean = False) As Short

        Dim sb As New StringBuilder

        Dim ex As Exception
        Dim ie As Integer

        ' The log text starts with the function name, so the entry written in the Catch block
        ' identifies its source.
        sb.Append("mod_convertexceltemplateDXP_EPP.fkt_DXPconvertXLSTPL_EPP").AppendLine()
10:

        Dim dy_formato As String

        'variables channel
        Dim sChannelnameArray() As String
        Dim sChannelunitArray() As String

        Dim sChannelscaleminArray() As String
        Dim sChannelscalemaxArray() As String
        Dim sChannelzoneminArray() As String
        Dim sChannelzonemaxArray() As String
        Dim sChannelcolorArray() As String

        ' Integer per-channel values: log scale limits and the decimal-point setting, which is
        ' stored in the style array.
        Dim lChannellogminArray() As Integer
        Dim lChannellogmaxArray() As Integer
        Dim lChannelstyleArray() As Integer

        Dim bytChannelvisibleArray() As Byte
        Dim lChannelypositionArray() As Integer
        'variables channel

        Dim sMAddr As String
        ' Per-channel ValueMin and ValueMax series for the channel being written in the
        ' measurement loop.
        Dim dMValue() As Double
        Dim dTMValue() As Double

        Dim arr_formular() As Double

        ' Timestamp text series, all taken from the rows of channel index 0, so their length is
        ' that channel's row count.
        Dim aMeaDate() As String
        Dim aMeaTime() As String
        Dim aMeaTimeeasy() As String
        Dim aMeaTimemsec() As String
        Dim aMeaTimewd() As String
        Dim lValidDataCountGl As Long

        ' These start as Nothing and are filled by clsConvert from the matching text arrays before
        ' they are written as real dates.
        Dim aMeaDatedt() As Date = Nothing
        Dim aMeaTimedt() As Date = Nothing
        Dim aMeaTimeeasydt() As Date = Nothing
        Dim aMeaTimewddt() As Date = Nothing
        Dim aMeaTimemsecdt() As Date = Nothing

        ' Zero-based channel index used to filter measurement rows, unlike the 1-based header
        ' arrays.
        Dim iCol As Integer
#Disable Warning BC42105 ' Die Funktion gibt einen Wert auf allen Codepfaden nicht zurück.
#Disable Warning BC42105 ' Die Funktion gibt einen Wert auf allen Codepfaden nicht zurück.
#Disable Warning BC42105 ' Die Funktion gibt einen Wert auf allen Codepfaden nicht zurück.
#Disable Warning BC42105 ' Die Funktion gibt einen Wert auf allen Codepfaden nicht zurück.
        ' refto_mr is the ChannelIndex that Find_list_measurmentchannel compares against; it must
        ' hold the wanted index before each FindAll call.
        Try : Dim arrvalues = New WithEvents_Classes With {.refto_mr = 0}


20: 'Workstart-Try
            ' The return value is shared state rather than a local, so it is reset here to make
            ' every call start at success.
            dy_iReturnValue = 0

            '################################################################
            '-Variablen leeren
30:
            ' Clears values left from an earlier conversion before anything new is read.
            sub_ClearValues()
            '-Variablen leeren

            '################################################################
            'DisplayVision
40:
            yAdvData.cDXPClearValues()


            '################################################################
            'Initwerte setzen
50:
            bSetObject = False

60:
            ' dy_strfkt holds the base context text; each later stage sets dy_errorstrfkt to it
            ' plus a stage note, so the last note set shows how far the conversion got.
            dy_strfkt = "fkt_DXPconvertXLSTPL(" & sSourceFile & " " & sTargetFile & ")"
70:
            dy_errorstrfkt = dy_strfkt
80:
            dy_format = gl_iTargetformat

90:
            bSetObject = True
            '################################################################

120:
            ' The sheet is chosen here and not taken from the caller, so every insert below writes
            ' to this sheet.
            ExcelWS = ExcelWBk.Worksheets(1)
            '################################################################

130:
            dy_errorstrfkt = dy_strfkt & " - Datei öffnen abgeschlossen/Starte Konvertierung..."


140:
            ' Runs before any insert, because the inserts and fkt_CellNameExist all work by cell
            ' name on this sheet.
            fkt_ExcelFindAllCellName_EPP(ExcelAppEPP, ExcelWBk, ExcelWS)

150: 'Filename
            ' Only the file name part of the source path is written.
            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "filename", clsFU.GetFileNameOnly(sSourceFile, True), Nothing)

160: 'Userdef1
            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "userdef1", gl_sUserdef1, Nothing)

170: 'Userdef2
            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "userdef2", gl_sUserdef2, Nothing)

180: 'Userdef3
            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "userdef3", gl_sUserdef3, Nothing)

190: 'Userdef4
            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "userdef4", gl_sUserdef4, Nothing)

200: 'Software
            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "software", gl_sExeName & " " & gl_sExeVersion, Nothing)


            '#############################################################################
210:
            ' Opens the data file and sets lHandle, which every yAdvData read below needs and
            ' which the close checks against zero.
            yAdvData.cDllDXPopenReadFile(sSourceFile, lFileType, lHandle)

            '#############################################################################
220:
            ' Fills the module-level file info variables ByRef; everything written in the Else
            ' branch and the channel count used for sizing come from here.
            yAdvData.cDXPGetInfo(lHandle, sSourceFile, lCRCStatus, sFileType, sDeviceType, _
                                 sSerialNo, sFileMessage, lMeasChannelCount, lMathChannelCount, lValidDataCount, _
                                 sStartTime, sEndTime, sSampleRate, sTimeCorrect, _
                                 sTriggerDateTime, sTriggerDate, sTriggerTime, _
                                lTriggerNo, lUserInfo, sStartUser, sStopUser, sStartedBy, _
                                 sStoppedBy, sStartingCond, sDividingCond, lGroupNum, lChInGrpNum, _
                                 sGroupName, lAlarmNum, lEventNum, lBlockNum, lAlarmON, _
                                 lAlarmLevels, lOperatinglogNum)


            '#############################################################################
230:
            ' Batch values are read every time, but they are written only when lBatchFlag is set.
            yAdvData.cDXPGetBatchInfo(lHandle, sSourceFile, lBatchFlag, sBatchName, lBatchNo, _
                                 sBatchApplication, sBatchSupervisor, sBatchManager, sBatchComment1, _
                                 sBatchComment2, sBatchComment3, sBatchCMMTusername1, sBatchCMMTTime1, _
                                 sBatchCMMTusername2, sBatchCMMTTime2, sBatchCMMTusername3, _
                                 sBatchCMMTTime3, lCommentNumbers)

240:
            ' A CRC error in a non-manual run skips every write except the filename, user-defined
            ' and software cells already done, and returns 1 with the handle still closed below.
            If lCRCStatus > 0 And bManuel = False Then
250:
                dy_errorstrfkt = dy_strfkt & " - CRC Error: Check file"
260:
                dy_iReturnValue = 1
270:

            Else
290:
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "recordertype", sDeviceType, Nothing)

300:
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "serialno", sSerialNo, Nothing)

310:
                ' Only reachable in a manual run, because a non-manual CRC error took the branch
                ' above; the damage note makes the damage visible in the template.
                If lCRCStatus > 0 Then
                    sFileMessage = sFileMessage & " <File damaged [CRC Error]>"
                End If
320:
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "filemessage", sFileMessage, Nothing)

330:
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "starttime", sStartTime, Nothing)


340:
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "endtime", sEndTime, Nothing)


350:
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "timechange", sTimeCorrect, Nothing)

360:
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "startedby", sStartedBy, Nothing)


370:
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "stoppedby", sStoppedBy, Nothing)


380:
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "startingcond", sStartingCond, Nothing)


390:
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "dividingcond", sDividingCond, Nothing)


400:
                ' Counts are passed as numbers rather than text.
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measchannelcount", lMeasChannelCount, Nothing)

410:
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "mathchannelcount", lMathChannelCount, Nothing)


420:
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "validdatacount", lValidDataCount, Nothing)


430:
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "samplerate", sSampleRate, Nothing)

440:
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "triggertime", sTriggerDateTime, Nothing)

450:
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "triggerpoint", lTriggerNo, Nothing)

460:
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "groupname", sGroupName, Nothing)
470:
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "filetype", sFileType, Nothing)

480:
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "operatinglogcount", lOperatinglogNum, Nothing)

490:
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alarmcount", lAlarmNum, Nothing)

500:
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "eventcount", lEventNum, Nothing)

510:
                ' With no batch flag the batch cells keep whatever the template holds.
                If lBatchFlag > 0 Then
520:
                    dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Batchdaten)"

530:
                    Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchname", sBatchName, Nothing)


540:
                    Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchno", lBatchNo, Nothing)


550:
                    Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchcommentuser1", sBatchCMMTusername1, Nothing)
560:
                    Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchcommenttime1", sBatchCMMTTime1, Nothing)
570:
                    Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchcomment1", sBatchComment1, Nothing)

580:
                    Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchcommentuser2", sBatchCMMTusername2, Nothing)
590:
                    Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchcommenttime2", sBatchCMMTTime2, Nothing)
600:
                    Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchcomment2", sBatchComment2, Nothing)

610:
                    Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchcommentuser3", sBatchCMMTusername3, Nothing)
620:
                    Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchcommenttime3", sBatchCMMTTime3, Nothing)
630:
                    Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchcomment3", sBatchComment3, Nothing)

640:
                    Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchapplication", sBatchApplication, Nothing)

650:
                    Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchsupervisor", sBatchSupervisor, Nothing)

660:
                    Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchmanager", sBatchManager, Nothing)
670:
                End If
                '#############################################################################

                '###############################################
                'Daten Beginnen zu convertieren
                '###############################################
680:
                ' The upper bound is the total channel count plus 1, with index 0 holding the
                ' header label and 1 to N the channels. For example, with 4 measured, 2 math and 0
                ' external channels the bound is 7: slots 0 to 6 are used and 7 stays empty.
                ' lExtChannelCount is not set in this function.
                ReDim dy_ArrayChNo(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)

690:
                ReDim sChannelnameArray(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
700:
                ReDim sChannelunitArray(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
710:
                ReDim sChannelscaleminArray(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
720:
                ReDim sChannelscalemaxArray(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
730:
                ReDim lChannellogminArray(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
740:
                ReDim lChannellogmaxArray(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
750:
                ReDim sChannelzoneminArray(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
760:
                ReDim sChannelzonemaxArray(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)

770:
                ReDim sChannelcolorArray(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)

780:
                ReDim dy_ArrayLinearScaleFlag(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
790:
                ReDim lChannelstyleArray(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
800:
                ReDim bytChannelvisibleArray(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
810:
                ReDim lChannelypositionArray(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)

                '###############################################
                'Daten Beginnen zu convertieren
                '###############################################
820:
                ' These position arrays are sized four slots beyond the channel arrays and are
                ' only reset here.
                ReDim dy_ArrayChannelRow(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1 + 3 + 1)
830:
                ReDim dy_ArrayChannelCol(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1 + 3 + 1)
840:
                ReDim dy_ArrayChannelSheet(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1 + 3 + 1)

850:
                dy_datapos = 0
860:
                dy_readpos = gl_startposchanneldata

870:
                ' Index 0 of each header array holds a label rather than channel data.
                dy_ArrayChNo(0) = "Channel No"
880:
                sChannelnameArray(0) = "Name"
890:
                sChannelunitArray(0) = "Unit"
900:
                sChannelscaleminArray(0) = "Scale min"
910:
                sChannelscalemaxArray(0) = "Scale max"
920:
                sChannelzoneminArray(0) = "Zone min"
930:
                sChannelzonemaxArray(0) = "Zone max"
940:
                sChannelcolorArray(0) = "Color"


950:
                ' The channel arrays are 1-based, but cDXPGetChDataInfo takes a zero-based index,
                ' hence ie - 1.
                For ie = 1 To lMathChannelCount + lMeasChannelCount + lExtChannelCount
960:
                    dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Kanalheader definieren)"

970:
                    yAdvData.cDXPGetChDataInfo(lHandle, sSourceFile, ie - 1, iChannelNo, sChannelName, sChannelTag, sChannelUnit, lChannelType, lChannelDecPoint, lChannelColor, _
                                               dChannelMinVal, dChannelMaxVal, lChannelyAxis, lChannellinScl, lChannellogMin, lChannellogMax)


980:
                    lChannelstyleArray(ie) = lChannelDecPoint

990:
                    ' The numeric colour and scale limits are converted implicitly to text when
                    ' stored in string arrays, so the scale text follows the current culture's
                    ' number format.
                    sChannelcolorArray(ie) = lChannelColor
1000:
                    dy_ArrayLinearScaleFlag(ie) = lChannellinScl
1010:
                    sChannelscaleminArray(ie) = dChannelMinVal
1020:
                    sChannelscalemaxArray(ie) = dChannelMaxVal
1030:
                    lChannellogminArray(ie) = lChannellogMin
1040:
                    lChannellogmaxArray(ie) = lChannellogMax

1050:
                    ' The format "##0" writes the number without leading zeros, for example 7 as
                    ' "7" and 105 as "105"; Val parses it back into dy_iChannelno below.
                    dy_ArrayChNo(ie) = iChannelNo.ToString("##0")
1060:
                    sChannelunitArray(ie) = sChannelUnit
1070:
                    ' A non-empty tag takes the place of the channel name.
                    sChannelnameArray(ie) = IIf(Len(sChannelTag) > 0, sChannelTag, sChannelName)
1080:
                    Debug.Print(sChannelName)
1090:
                Next ie

                '###############################################
                'Kanäle compeldaten insert_values
                '###############################################


1100:
                dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Messzeitpunkt aus dem Triggerpunkt bestimmen)"

1110:
                ' A trigger point of 0 is raised to 1; it is not read again in this function.
                If gl_triggerpoint = 0 Then gl_triggerpoint = 1

1120:

1130:
                dy_formato = Translate("insertvalue", "")

1140:
                ' Cell names are built from the recorder's channel number, not from the loop
                ' index. Str puts a leading space before positive numbers, which Trim removes, so
                ' channel 12 gives "ch12no", "ch12name" and "ch12unit", and the no cell receives
                ' "CH12".
                For ie = 1 To (lMathChannelCount + lMeasChannelCount + lExtChannelCount)
1150:
                    dy_iChannelno = Val(dy_ArrayChNo(ie))

1160:
                    Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "no", "CH" & dy_ArrayChNo(ie), Nothing)

1170:
                    Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "name", sChannelnameArray(ie), Nothing)

1180:
                    Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "unit", sChannelunitArray(ie), Nothing)

1190:
                Next ie

                '###############################################
                'Kanäle complete daten insert_values
                '###############################################
1200:
                ' Starts at 0, and Val("Channel No") is 0, so the header labels go into cells
                ' named ch0color, ch0scalemin and so on when the template defines them.
                If gl_bScaleInfoInclusive = True Then
1210:
                    For ie = 0 To (lMathChannelCount + lMeasChannelCount + lExtChannelCount)
1220:
                        dy_iChannelno = Val(dy_ArrayChNo(ie))

1230:
                        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "color", sChannelcolorArray(ie), Nothing)

1240:
                        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "scaleflag", dy_ArrayLinearScaleFlag(ie), Nothing)

1250:
                        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "scalemin", sChannelscaleminArray(ie), Nothing)

1260:
                        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "scalemax", sChannelscalemaxArray(ie), Nothing)


1270:
                        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "zonemin", sChannelzoneminArray(ie), Nothing)

1280:
                        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "zonemax", sChannelzonemaxArray(ie), Nothing)

1290:
                        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "logmin", lChannellogminArray(ie), Nothing)
1300:
                        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "logmax", lChannellogmaxArray(ie), Nothing)
1310:
                    Next
1320:
                End If

                '### Band/Mesungen ###
1330:
                ' Measurement data is written only when enabled and the file reports at least one
                ' valid sample.
                If gl_bMesurementdata = True And lValidDataCount > 0 Then
1340:
                    Dim plMeasValueCh As New List(Of yadvdata.cls_ListMeasurementValues)
1350:
                    arrvalues.refto_mr = 0

1360:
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
                    ' Reads the rows for all channels into one shared list; each row carries its
                    ' ChannelIndex, so the per-channel series below are cut out of it with
                    ' FindAll.
                    gl_ListMeasurementValueFile = yAdvData.cDXPGetMeasDataEx(lHandle, sSourceFile, dy_messdatearray, dy_messtimearray, dy_messtimearrayeasy, dy_messtimearraymsec, Nothing, Nothing, AppStatus.bDemoVersion)

1510:
                    ' Channel index 0 supplies the timestamp columns, so all time series follow
                    ' that channel's row order and count.
                    arrvalues.refto_mr = 0
1520:
                    plMeasValueCh = gl_ListMeasurementValueFile.FindAll(AddressOf arrvalues.Find_list_measurmentchannel)
1530:
                    aMeaDate = plMeasValueCh.Select(Function(td) td.sDate).ToArray
1540:
                    aMeaTimeeasy = plMeasValueCh.Select(Function(td) td.sTimeEasy).ToArray
1550:
                    aMeaTime = plMeasValueCh.Select(Function(td) td.sTime).ToArray
1560:
                    aMeaTimemsec = plMeasValueCh.Select(Function(td) td.sTimeMsec).ToArray
1570:
                    lValidDataCountGl = aMeaDate.Length
1580:

                    '########################################################
                    'Messzeitpunkt Datum und Zeit
1590:
                    ' The combined date and time text is written as text first, and then converted
                    ' for the measformat cells further down.
                    aMeaTimewd = plMeasValueCh.Select(Function(td) td.sDateTime).ToArray
1600:
                    Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measdatetime", aMeaTimewd)

                    '########################################################
                    'Messzeitpunkt Datum
1610:
                    Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measdate", aMeaDate)


                    '########################################################
                    'Messzeitpunkt Zeit
1620:
                    Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "meastimeeasy", aMeaTimeeasy)

1630:
                    Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "meastime", aMeaTime)

                    '########################################################
                    'Messzeitpunkt Millisekunden
1640:
                    Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "meastimemsec", aMeaTimemsec)

                    '########################################################
                    'Messzeitpunkt Datum und Zeit/Excelformat
1650:
1660:
1670:
1680:
1690:
                    ' The measformat cells receive Date values instead of text, so Excel treats
                    ' them as dates.
                    clsConvert.ConvertArrayStrToDateTime(aMeaTimewd, aMeaTimewddt)

1700:
                    Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measformatdatetime", aMeaTimewddt)

                    '########################################################
                    'Messzeitpunkt Datum/Excelformat
1710:
                    clsConvert.ConvertArrayStrToDateTime(aMeaDate, aMeaDatedt)

1720:
                    Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measformatdate", aMeaDatedt)


                    '########################################################
                    'Messzeitpunkt Zeit/excelformat
1730:
                    clsConvert.ConvertArrayStrToDateTime(aMeaTimeeasy, aMeaTimeeasydt)

1740:
                    Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measformattimeeasy", aMeaTimeeasydt)

                    '########################################################
                    'Messzeitpunkt Zeit/excelformat
1750:
                    clsConvert.ConvertArrayStrToDateTime(aMeaTime, aMeaTimedt)

1760:
                    Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measformattime", aMeaTimedt)

                    '########################################################
                    'Messzeitpunkt Millisekunden
1770:
1780:
                    ' Joins each date and time text with its millisecond text into one Date value.
                    clsConvert.ConvertArrayStrToDateTimeMSec(aMeaTimewd, aMeaTimemsec, aMeaTimemsecdt)

1790:
                    Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measformatdatetimemsec", aMeaTimemsecdt)


1800:
                    ' Runs over zero-based ChannelIndex values 0 to N-1. The cell name uses the
                    ' Channel number found in the first matching row, so index 0 holding channel
                    ' 101 writes "ch101data".
                    For iCol = 0 To lMathChannelCount + lMeasChannelCount + lExtChannelCount - 1

1810:
                        arrvalues.refto_mr = iCol
1820:
                        plMeasValueCh = gl_ListMeasurementValueFile.FindAll(AddressOf arrvalues.Find_list_measurmentchannel)
1830:
                        dMValue = plMeasValueCh.Select(Function(td) td.ValueMin).ToArray
1840:
                        dTMValue = plMeasValueCh.Select(Function(td) td.ValueMax).ToArray

1850:
                        ' A channel with no rows in the file is skipped, and its cells stay as
                        ' the template had them.
                        If plMeasValueCh.Count = 0 Then Continue For
                        ' The data and min cells both receive the ValueMin series.
                        sMAddr = "ch" & CStr(plMeasValueCh(0).Channel) & "data"

1860:
                        ' A series is written only when the template defines that name, and
                        ' templates without it are left unchanged.
                        If fkt_CellNameExist(sMAddr) Then
1870:
                            arr_formular = dMValue
1880:
                            Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, sMAddr, arr_formular)
1890:
                        End If
1900:
                        sMAddr = "ch" & CStr(plMeasValueCh(0).Channel) & "min"
1910:
                        If fkt_CellNameExist(sMAddr) Then
1920:
                            arr_formular = dMValue
1930:
                            Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, sMAddr, arr_formular)
1940:
                        End If
1950:
                        ' The comparison is case-insensitive and ignores surrounding spaces. The
                        ' ValueMax series goes to the max cell only for display files; for other
                        ' file types no max cell is written.
                        If UCase(Trim(sFileType)) = "DISPLAY FILE" Then
1960:
                            sMAddr = "ch" & CStr(plMeasValueCh(0).Channel) & "max"
1970:
                            If fkt_CellNameExist(sMAddr) Then
1980:
                                arr_formular = dTMValue
1990:
                                Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, sMAddr, arr_formular)
2000:
                            End If
2010:
                        End If


2020:
                    Next
2030:
                End If

                '###################################################################
                'Ereignisse convertieren
2040:
                ' Alarm, event and operating log output is delegated to fkt_DXPconvertXLSALML_EPP,
                ' using the same open handle and the counts from cDXPGetInfo, so it must run
                ' before the handle is closed.
                If gl_bInsertEvents = True Or gl_bInsertAlarm = True Then

2050:
                    fkt_DXPconvertXLSALML_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, lHandle, sSourceFile, lAlarmNum, lEventNum, lOperatinglogNum)

2060:
                End If

            End If

2080:
            ' Reached after both the CRC rejection and a full conversion, so the file is closed on
            ' either path.
            If lHandle > 0 Then
                yAdvData.cDllDXPcloseReadFile(lHandle)
            End If


2100: 'Workstop-Try

        Catch ex
2110:
            ' An exception can occur after the file was opened, so the handle is closed here as
            ' well.
            If lHandle > 0 Then
                yAdvData.cDllDXPcloseReadFile(lHandle)
            End If


            ' Err.Erl gives the last numeric label passed, such as 1850, which places the failure
            ' at a step inside this function.
            sb.Append("Error line: " & Err.Erl).AppendLine()
            sb.Append(ex.ToString).AppendLine()
            clsLog.Eventlog(sb, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
2150:
            ' Sets the global flag that tells the caller not to copy the source file, and reports
            ' failure through the return value.
            gl_dontcopySourcefile = True
            dy_iReturnValue = 1
2160:
        End Try
        ' The shared return value is narrowed to the Short this function declares.
        Return CShort(dy_iReturnValue)

    End Function

    ' Selects the measured values of one channel: the ChannelIndex set in refto_mr.
    Private Class WithEvents_Classes
        ''' <summary>
        ''' FindAll reads this field at call time, so one instance serves every channel as long as
        ''' it is set before each filter.
        ''' </summary>
        Public refto_mr As Integer

        ''' <summary>
        ''' Used as the FindAll predicate; it matches rows whose ChannelIndex equals refto_mr
        ''' exactly.
        ''' </summary>
        Public Function Find_list_measurmentchannel(ByVal x As yadvdata.cls_ListMeasurementValues) As Boolean
            Return x.ChannelIndex = refto_mr
        End Function
    End Class

End Module
