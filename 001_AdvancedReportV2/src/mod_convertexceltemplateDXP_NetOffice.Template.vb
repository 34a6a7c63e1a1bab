' Fills an opened Excel workbook template, through NetOffice, with the file header, batch data,
' channel definitions and measured values read from one recorder file through yAdvData.
' fkt_DXPconvertXLSTPL_NetOffice opens the source file to get a handle and reads the file and
' batch info. It then writes each value into the template cell whose name matches a fixed key such
' as "serialno" or "ch5unit", using fkt_excelInsertAdvanced_NetOffice for single values and
' fkt_excelInsertArrayAdvanced_NetOffice for columns. Measured values are split per sub-channel by
' ListMeasValuesRec_Predicate, which filters on the module field dy_SubChannelIndex, so that field
' must be set before each FindAll. On success, on CRC rejection and on an exception, the file
' handle is closed and the workbook is saved unless the print-only option is set.
Option Strict Off
Option Explicit On

Imports NetOffice.ExcelApi
Imports System.Text
Imports yadvdata

Partial Module mod_convertexceltemplateDXP_NetOffice

    ''' <summary>
    ''' Returns 0 when the template was filled and 1 when the file was rejected for a CRC error or
    ''' an exception was caught. With bManuel True, a file with a CRC error is still converted and
    ''' its file message is marked as damaged. The caller supplies an application and a workbook
    ''' that is already open, and ExcelWSNO is overwritten with the first worksheet.
    ''' </summary>
    Public Function fkt_DXPconvertXLSTPL_NetOffice(ByRef ExcelAppNO As NetOffice.ExcelApi.Application, ByRef ExcelWBkNO As Workbook,
                                          ByRef ExcelWSNO As Worksheet, ByRef sSourceFile As String,
                                          ByRef sTargetFile As String, Optional ByRef bManuel As Boolean = False) As Short


        ' Collects the log text, starting with the function name. It is written to the event log
        ' only in the Catch block, so a successful run logs nothing from here.
        Dim objStringBuilder As New StringBuilder
        objStringBuilder.Append("mod_convertexceltemplateDXP_NetOffice.fkt_DXPconvertXLSTPL_NetOffice").AppendLine()
        ' Each step stores a progress value before it runs. The Catch block reports the last
        ' stored value as "Error line", which narrows down the step that threw.
        Dim dy_linecounter As Int32 = 10

        Dim dyArbeit As String

        Dim j As Integer
        Dim iSubVar As Integer
        Dim sArray() As String
        Dim sArray1() As String
        Dim sArray2() As String
        Dim sArray3() As String
        Dim sArray4() As String
        Dim sArray5() As String
        Dim sArray6() As String
        Dim iArray1() As Integer
        Dim iArray2() As Integer
        Dim iArray4() As Integer
        Dim bArray() As Byte
        Dim iArray5() As Integer

        Dim sa30() As String
        Dim sa31() As String
        Dim sa32() As String
        Dim sa33() As String
        Dim sa48() As String
        Dim sa25() As Date
        Dim sa34() As Date
        Dim sa35() As Date
        Dim sa49() As Date
        Dim sa54() As Date
        Dim dla9() As Double
        Dim dla10() As Double
        Dim daArray2() As Double
        Dim sName As String
        Dim lArrayCount As Long

        Dim ListMeasValuesRec As List(Of cls_ListMeasurementValues)

        Try
            ' Reset first, because the only later assignments set it to 1 for a CRC rejection or
            ' an exception.
            dy_iReturnValue = 0
            dy_linecounter = 20
            dy_linecounter = 30
            ' Old values from a previous conversion are cleared, both in this program and in the
            ' DLL, before the new file is read. Otherwise stale header or channel data could reach
            ' the new workbook.
            Call sub_ClearValues() 'clear old values
            dy_linecounter = 40
            yAdvData.cDXPClearValues()
            dy_linecounter = 50
            bSetObject = False 'do not convert with netoffice instead of wb()
            dy_linecounter = 60
            ' dy_strfkt keeps the call with both file names, and dy_errorstrfkt is extended below
            ' with the current phase, so an error report shows both the file and the phase.
            dy_strfkt = "fkt_DXPconvertXLSTPL(" & sSourceFile & " " & sTargetFile & ")" 'set function string
            dy_linecounter = 70
            dy_errorstrfkt = dy_strfkt
            dy_linecounter = 80
            dy_format = gl_iTargetformat
            dy_linecounter = 90
            bSetObject = True
            ' --------------------------------------------------
            ' Excel Sicht auf Off
            ' Excel-Menübefehle sperren Visible = False
            ' --------------------------------------------------
            dy_linecounter = 100
            ' Keeping Excel hidden and events off means the many cell writes below do not run any
            ' event code in the template and are not shown while they happen.
            ExcelAppNO.Visible = False
            dy_linecounter = 110
            ExcelAppNO.EnableEvents = False
            ' --------------------------------------------------
            ' Zeige zur ausgewählten Arbeitsmappe die Tabelle 1 
            ' Tabelle 1 ist aktiv
            ' --------------------------------------------------
            dy_linecounter = 120
            ' Every insert below receives this worksheet reference, so the first sheet is the
            ' starting point for the work.
            ExcelWSNO = ExcelWBkNO.Worksheets(1)
            ' Now the selected template will be opened
            dy_linecounter = 130
            dy_errorstrfkt = dy_strfkt & " - Datei öffnen abgeschlossen/Starte Konvertierung..."
            '###############

            dy_linecounter = 140
            ' Runs once on the opened workbook before any value is inserted.
            Call fkt_ExcelFindAllCellName_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO)

            ' ###############################################################################
            ' Insert DATA for filename/path/current date/current time replacement
            ' ###############################################################################
            dy_linecounter = 150
            ' Only the file name, without its directory, is written into the "filename" cell.
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "filename", clsFU.GetFileNameOnly(sSourceFile, True), Nothing)
            dy_linecounter = 160
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "userdef1", gl_sUserdef1, Nothing)
            dy_linecounter = 170
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "userdef2", gl_sUserdef2, Nothing)
            dy_linecounter = 180
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "userdef3", gl_sUserdef3, Nothing)
            dy_linecounter = 190
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "userdef4", gl_sUserdef4, Nothing)
            ' system info software
            dy_linecounter = 200
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "software", gl_sExeName & " " & gl_sExeVersion, Nothing)

            ' Neue Portal Schnittstelle
            dy_linecounter = 210
            ' The handle returned here is passed to every later yAdvData read, and it stays open
            ' until the close after the conversion or in the Catch block.
            yAdvData.cDllDXPopenReadFile(sSourceFile, lFileType, lHandle)
            dy_linecounter = 220
            ' Fills the module-level header variables, such as the CRC status, the channel counts
            ' and the valid data count, that the steps below read.
            yAdvData.cDXPGetInfo(lHandle, sSourceFile, lCRCStatus, sFileType, sDeviceType, _
            sSerialNo, sFileMessage, lMeasChannelCount, lMathChannelCount, lValidDataCount, sStartTime, _
            sEndTime, sSampleRate, sTimeCorrect, sTriggerDateTime, sTriggerDate, sTriggerTime, _
            lTriggerNo, lUserInfo, sStartUser, sStopUser, sStartedBy, sStoppedBy, sStartingCond, _
            sDividingCond, lGroupNum, lChInGrpNum, sGroupName, lAlarmNum, lEventNum, lBlockNum, _
            lAlarmON, lAlarmLevels, lOperatinglogNum)
            dy_linecounter = 230
            ' lBatchFlag from this call decides whether any batch cells are written further down.
            yAdvData.cDXPGetBatchInfo(lHandle, sSourceFile, lBatchFlag, sBatchName, lBatchNo, sBatchApplication, _
            sBatchSupervisor, sBatchManager, sBatchComment1, sBatchComment2, sBatchComment3, sBatchCMMTusername1, _
            sBatchCMMTTime1, sBatchCMMTusername2, sBatchCMMTTime2, sBatchCMMTusername3, sBatchCMMTTime3, lCommentNumbers)

            dy_linecounter = 240
            ' When not run manually, a file with a CRC error is not converted at all. The template
            ' stays unfilled, but the file is still closed and the workbook still saved after the
            ' If.
            If lCRCStatus > 0 And bManuel = False Then
                ' Datenfehler
                dy_linecounter = 250
                dy_errorstrfkt = dy_strfkt & " - CRC Error: Check file"
                dy_linecounter = 260
                dy_iReturnValue = 1 'Bei single convert error status setzen
                dy_linecounter = 270
            Else
                ' OK. Start conversion.
                dy_linecounter = 290

                ' Device type
                fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "recordertype", sDeviceType, Nothing)

                ' Serialno
                dy_linecounter = 300
                fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "serialno", sSerialNo, Nothing)

                ' Filemessage
                dy_linecounter = 310
                ' Reached with a CRC error only when bManuel is True, so the written message shows
                ' that the data comes from a damaged file.
                If lCRCStatus > 0 Then
                    sFileMessage = sFileMessage & " <File damaged [CRC Error]>"
                End If
                dy_linecounter = 320
                fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "filemessage", sFileMessage, Nothing)

                ' Starttime
                dy_linecounter = 330
                fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "starttime", sStartTime, Nothing)

                ' Endtime
                dy_linecounter = 340
                fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "endtime", sEndTime, Nothing)

                ' timechange
                dy_linecounter = 350
                fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "timechange", sTimeCorrect, Nothing)

                ' Startedby
                dy_linecounter = 360
                fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "startedby", sStartedBy, Nothing)

                ' Stoppedby
                dy_linecounter = 370
                fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "stoppedby", sStoppedBy, Nothing)

                ' Startingcond
                dy_linecounter = 380
                fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "startingcond", sStartingCond, Nothing)

                dy_linecounter = 390
                fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "dividingcond", sDividingCond, Nothing)

                ' Channelcount
                dy_linecounter = 400
                ' The counts are passed as numbers, not formatted text.
                fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "measchannelcount", lMeasChannelCount, Nothing)

                dy_linecounter = 410
                fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "mathchannelcount", lMathChannelCount, Nothing)

                ' Validdatacount
                dy_linecounter = 420
                fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "validdatacount", lValidDataCount, Nothing)

                ' samplerate
                dy_linecounter = 430
                fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "samplerate", sSampleRate, Nothing)

                ' triggertime
                dy_linecounter = 440
                fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "triggertime", sTriggerDateTime, Nothing)
                dy_linecounter = 450
                fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "triggerpoint", lTriggerNo, Nothing)


                ' groupname
                dy_linecounter = 460
                fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "groupname", sGroupName, Nothing)

                ' LogType
                dy_linecounter = 470
                fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "filetype", sFileType, Nothing)

                ' Count of Operatinglogevents
                dy_linecounter = 480
                fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "operatinglogcount", lOperatinglogNum, Nothing)

                ' Count of Alarmevents
                dy_linecounter = 490
                fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "alarmcount", lAlarmNum, Nothing)
                ' Count of events
                dy_linecounter = 500
                fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "eventcount", lEventNum, Nothing)
                ' Suche nach Batch-Informationen
                dy_linecounter = 510
                ' Without batch data none of the batch cells are touched, so they keep what the
                ' template held.
                If lBatchFlag > 0 Then
                    dy_linecounter = 520
                    dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Batchdaten)"
                    dy_linecounter = 530
                    fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "batchname", sBatchName, Nothing)
                    dy_linecounter = 540
                    fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "batchno", lBatchNo, Nothing)
                    dy_linecounter = 550
                    fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "batchcommentuser1", sBatchCMMTusername1, Nothing)
                    dy_linecounter = 560
                    fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "batchcommenttime1", sBatchCMMTTime1, Nothing)
                    dy_linecounter = 570
                    fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "batchcomment1", sBatchComment1, Nothing)
                    dy_linecounter = 580
                    fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "batchcommentuser2", sBatchCMMTusername2, Nothing)
                    dy_linecounter = 590
                    fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "batchcommenttime2", sBatchCMMTTime2, Nothing)
                    dy_linecounter = 600
                    fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "batchcomment2", sBatchComment2, Nothing)
                    dy_linecounter = 610

                    fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "batchcommentuser3", sBatchCMMTusername3, Nothing)
                    dy_linecounter = 620
                    fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "batchcommenttime3", sBatchCMMTTime3, Nothing)
                    dy_linecounter = 630
                    fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "batchcomment3", sBatchComment3, Nothing)

                    dy_linecounter = 640
                    fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "batchapplication", sBatchApplication, Nothing)
                    dy_linecounter = 650
                    fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "batchsupervisor", sBatchSupervisor, Nothing)
                    dy_linecounter = 660
                    fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "batchmanager", sBatchManager, Nothing)
                    dy_linecounter = 670
                End If


                ' ***********************************************
                ' alle Kopfdaten aller Kanäle holen.
                ' ***********************************************
                dy_linecounter = 680
                ' Each array gets upper bound total + 1. Index 0 holds a header label and indices
                ' 1 to total hold the channels. Example: 2 math, 3 measured and 0 external
                ' channels give bounds 0..6, with channels at 1..5.
                ReDim dy_ArrayChNo(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
                dy_linecounter = 690
                ReDim sArray(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
                dy_linecounter = 700
                ReDim sArray1(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
                dy_linecounter = 710
                ReDim sArray2(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
                dy_linecounter = 720
                ReDim sArray3(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
                dy_linecounter = 730
                ReDim iArray1(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
                dy_linecounter = 740
                ReDim iArray2(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
                dy_linecounter = 750
                ReDim sArray4(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
                dy_linecounter = 760
                ReDim sArray5(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
                dy_linecounter = 770
                ReDim sArray6(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
                dy_linecounter = 780
                ReDim dy_ArrayLinearScaleFlag(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
                dy_linecounter = 790
                ReDim iArray4(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
                dy_linecounter = 800
                ReDim bArray(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
                dy_linecounter = 810
                ReDim iArray5(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
                ' Arraybereich für die Rowcount
                dy_linecounter = 820
                ' The row, column and sheet arrays get four more slots than the per-channel
                ' arrays.
                ReDim dy_ArrayChannelRow(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1 + 4)
                ' Arraybereich für die Columncount
                dy_linecounter = 830
                ReDim dy_ArrayChannelCol(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1 + 4)
                ' Arraybereich für die Sheetcount
                dy_linecounter = 840
                ReDim dy_ArrayChannelSheet(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1 + 4)
                ' Daten ab hier abholen
                dy_linecounter = 850
                dy_datapos = 0
                ' ab hier stehen die Daten (Messdaten) 
                ' Mit ausgabekanalnr.(Formel) ist das immer der erste Messdatenkanal!
                ' gl_startposchanneldata ist unsere nuLinie
                dy_linecounter = 860
                ' dy_readpos starts at the configured start position of the channel data.
                dy_readpos = gl_startposchanneldata
                '
                ' Kanalkopf selber und die Achseroutine starten
                '
                ' die Werte im Kopf stehen nach der Formel:
                ' Kanalnummer/ Kanalname/Kanaleinheit/Messbeginn/Kanalfaktor/Divisor/Mittelwertaufzeichnung/Kanalzeiger/Messdatenzeiger

                dy_linecounter = 870
                ' Index 0 of each per-channel array holds a column label, which is why the channel
                ' loops below start at 1.
                dy_ArrayChNo(0) = "Channel No"
                dy_linecounter = 880
                sArray(0) = "Name"
                dy_linecounter = 890
                sArray1(0) = "Unit"
                dy_linecounter = 900
                sArray2(0) = "Scale min"
                dy_linecounter = 910
                sArray3(0) = "Scale max"
                dy_linecounter = 920
                sArray4(0) = "Zone min"
                dy_linecounter = 930
                sArray5(0) = "Zone max"
                dy_linecounter = 940
                sArray6(0) = "Color"

                dy_linecounter = 950
                ' The DLL numbers channels from 0, so array slot j is filled from the DLL channel
                ' at index j - 1.
                For j = 1 To lMathChannelCount + lMeasChannelCount + lExtChannelCount

                    dy_linecounter = 960
                    dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Kanalheader definieren)"
                    ' Channelstamm
                    dy_linecounter = 970
                    yAdvData.cDXPGetChDataInfo(lHandle, sSourceFile, j - 1, iChannelNo, sChannelName, sChannelTag, sChannelUnit, lChannelType, lChannelDecPoint, lChannelColor, _
                    dChannelMinVal, dChannelMaxVal, lChannelyAxis, lChannellinScl, lChannellogMin, lChannellogMax)

                    dy_linecounter = 980
                    ' Option Strict Off lets the numeric color and the min and max values be
                    ' stored in string arrays. That conversion turns them into text using the
                    ' current culture.
                    iArray4(j) = lChannelDecPoint
                    dy_linecounter = 990
                    sArray6(j) = lChannelColor
                    dy_linecounter = 1000
                    dy_ArrayLinearScaleFlag(j) = lChannellinScl
                    dy_linecounter = 1010
                    sArray2(j) = dChannelMinVal
                    dy_linecounter = 1020
                    sArray3(j) = dChannelMaxVal
                    ' bei logarhitmischer Skalierung nicht relevant....
                    dy_linecounter = 1030
                    iArray1(j) = lChannellogMin
                    dy_linecounter = 1040
                    iArray2(j) = lChannellogMax
                    ' Kanalnummer
                    dy_linecounter = 1050
                    ' The "##0" format drops leading zeros, so channel 5 becomes "5". The template
                    ' names for that channel are then built from 5, as in "ch5no".
                    dy_ArrayChNo(j) = iChannelNo.ToString("##0")
                    ' Einheit
                    dy_linecounter = 1060
                    sArray1(j) = sChannelUnit
                    ' Text in die Überschrift sTextArray holen
                    dy_linecounter = 1070
                    ' A non-empty channel tag takes precedence over the channel name as the
                    ' channel's label.
                    sArray(j) = IIf(Len(sChannelTag) > 0, sChannelTag, sChannelName)
                    dy_linecounter = 1080
                    ' Debug.Print is compiled only into debug builds and has no effect on the
                    ' workbook.
                    System.Diagnostics.Debug.Print(sChannelName)
                    dy_linecounter = 1090
                Next j
                ' setze triggerpoint auf 1 da sonst keine Daten importiert werden.
                dy_linecounter = 1100
                dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Messzeitpunkt aus dem Triggerpunkt bestimmen)"
                dy_linecounter = 1110
                If gl_triggerpoint = 0 Then
                    gl_triggerpoint = 1
                End If
                ' allgemeine Daten in die Exceldatei schreiben.

                dy_linecounter = 1120

                ' ***************************************************
                ' INSERT VALUE
                ' ***************************************************
                dy_linecounter = 1130
                dyArbeit = Translate("insertvalue", "")

                ' nach labelname suchen
                dy_linecounter = 1140
                ' Starts at 1 to skip the label row. Example: Str(5) gives " 5" with a leading
                ' space, so Trim is needed to build "ch5name". The "ch5no" cell receives "CH5".
                For j = 1 To lMathChannelCount + lMeasChannelCount + lExtChannelCount
                    dy_linecounter = 1150
                    dy_iChannelno = Val(dy_ArrayChNo(j))
                    dy_linecounter = 1160
                    fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ch" & Trim(Str(dy_iChannelno)) & "no", "CH" & dy_ArrayChNo(j), Nothing)
                    dy_linecounter = 1170
                    fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ch" & Trim(Str(dy_iChannelno)) & "name", sArray(j), Nothing)
                    dy_linecounter = 1180
                    fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ch" & Trim(Str(dy_iChannelno)) & "unit", sArray1(j), Nothing)
                    dy_linecounter = 1190
                Next j

                ' *****************************************************************
                ' Falls gl_bScaleInfoInclusive = True so hole die Achsen Grenzwerte
                ' *****************************************************************
                ' Für alle Kanäle,  Min/Max hohlen
                dy_linecounter = 1200
                ' The scale details are written only when the option asks for them. The loop
                ' starts at 0, and Val("Channel No") gives 0, so the label row is written to names
                ' built with channel number 0, such as "ch0color".
                If gl_bScaleInfoInclusive = True Then
                    ' Alles für die Kanäle ermitteln
                    dy_linecounter = 1210
                    For j = 0 To lMathChannelCount + lMeasChannelCount + lExtChannelCount
                        dy_linecounter = 1220
                        dy_iChannelno = Val(dy_ArrayChNo(j))
                        dy_linecounter = 1230
                        fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ch" & Trim(Str(dy_iChannelno)) & "color", sArray6(j), Nothing)
                        dy_linecounter = 1240
                        fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ch" & Trim(Str(dy_iChannelno)) & "scaleflag", dy_ArrayLinearScaleFlag(j), Nothing)
                        dy_linecounter = 1250
                        fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ch" & Trim(Str(dy_iChannelno)) & "scalemin", sArray2(j), Nothing)
                        dy_linecounter = 1260
                        fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ch" & Trim(Str(dy_iChannelno)) & "scalemax", sArray3(j), Nothing)
                        dy_linecounter = 1270
                        fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ch" & Trim(Str(dy_iChannelno)) & "zonemin", sArray4(j), Nothing)
                        dy_linecounter = 1280
                        fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ch" & Trim(Str(dy_iChannelno)) & "zonemax", sArray5(j), Nothing)
                        dy_linecounter = 1290
                        fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ch" & Trim(Str(dy_iChannelno)) & "logmin", iArray1(j), Nothing)
                        dy_linecounter = 1300
                        fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "ch" & Trim(Str(dy_iChannelno)) & "logmax", iArray2(j), Nothing)
                        dy_linecounter = 1310
                    Next j ' next channelcount
                    dy_linecounter = 1320
                End If ' Scaleinformation
                ' New Measurement data insert
                dy_linecounter = 1330
                ' Measurement columns are skipped when the option is off or the file reports no
                ' valid samples, and their template cells stay as they were.
                If gl_bMesurementdata = True And lValidDataCount > 0 Then

                    ' --------------------------------------------
                    ' Um die Messdaten zu importieren.
                    ' muss der Namen in Excel und die ChNo
                    ' bekannt sein.
                    ' Die Messdaten werden dann in Spalten 
                    ' angelegt (channelname)data(channelno)
                    ' (channelname)min(channelno)
                    ' --------------------------------------------
                    dy_linecounter = 1340
                    ' This list is replaced by the FindAll result further down.
                    ListMeasValuesRec = New List(Of cls_ListMeasurementValues)
                    dy_linecounter = 1350
                    dy_SubChannelIndex = 0
                    dy_linecounter = 1360
                    dy_linecounter = 1370
                    dy_linecounter = 1380
                    dy_linecounter = 1390
                    dy_linecounter = 1400
                    dy_linecounter = 1410
                    dy_linecounter = 1420
                    dy_linecounter = 1430
                    dy_linecounter = 1440
                    dy_linecounter = 1450
                    dy_linecounter = 1460
                    dy_linecounter = 1470
                    dy_linecounter = 1480
                    dy_linecounter = 1490
                    dy_linecounter = 1500
                    '
                    gl_ListMeasurementValueFile = yAdvData.cDXPGetMeasDataEx(lHandle, sSourceFile, dy_messdatearray, _
                    dy_messtimearray, dy_messtimearrayeasy, dy_messtimearraymsec, Nothing, Nothing, AppStatus.bDemoVersion)
                    dy_linecounter = 1510
                    ' Sort every channel
                    dy_SubChannelIndex = 0

                    dy_linecounter = 1520
                    ListMeasValuesRec = gl_ListMeasurementValueFile.FindAll(AddressOf ListMeasValuesRec_Predicate)
                    ' --------------------------------------------
                    dy_linecounter = 1530
                    ' Each record field is passed through CStr, so all four timestamp columns are
                    ' string arrays with one element per record.
                    sa30 = ListMeasValuesRec.Select(Function(x) CStr(x.sDate)).ToArray()
                    dy_linecounter = 1540
                    sa31 = ListMeasValuesRec.Select(Function(x) CStr(x.sTimeEasy)).ToArray()
                    dy_linecounter = 1550
                    sa32 = ListMeasValuesRec.Select(Function(x) CStr(x.sTime)).ToArray()
                    dy_linecounter = 1560
                    sa33 = ListMeasValuesRec.Select(Function(x) CStr(x.sTimeMsec)).ToArray()

                    dy_linecounter = 1570
                    lArrayCount = sa30.Length
                    ' --------------------------------------------

                    ' --------------------------------------------
                    ' REAL DATA
                    ' --------------------------------------------
                    ' --------------------------------------------
                    ' Fill Datearray
                    ' --------------------------------------------
                    dy_linecounter = 1580
                    ' MmntDateTime
                    dy_linecounter = 1590
                    ' The string forms are written first, and Date-typed versions of the same
                    ' values go to the "measformat..." cells below.
                    sa48 = ListMeasValuesRec.Select(Function(x) CStr(x.sDateTime)).ToArray()
                    dy_linecounter = 1600
                    fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "measdatetime", sa48)
                    dy_linecounter = 1610
                    fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "measdate", sa30)
                    dy_linecounter = 1620
                    fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "meastimeeasy", sa31)
                    dy_linecounter = 1630
                    fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "meastime", sa32)
                    dy_linecounter = 1640
                    fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "meastimemsec", sa33)


                    dy_linecounter = 1650
                    dy_linecounter = 1660
                    dy_linecounter = 1670
                    dy_linecounter = 1680

                    dy_linecounter = 1690
                    ' sa49 starts unassigned here, so the insert that follows relies on this
                    ' conversion call to fill it. The same holds for sa25, sa35 and sa34.
                    clsConvert.ConvertArrayStrToDateTime(sa48, sa49)
                    dy_linecounter = 1700
                    fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "measformatdatetime", sa49)
                    dy_linecounter = 1710
                    clsConvert.ConvertArrayStrToDateTime(sa30, sa25)
                    dy_linecounter = 1720
                    fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "measformatdate", sa25)
                    dy_linecounter = 1730
                    clsConvert.ConvertArrayStrToDateTime(sa31, sa35)
                    dy_linecounter = 1740
                    fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "measformattimeeasy", sa35)
                    dy_linecounter = 1750
                    clsConvert.ConvertArrayStrToDateTime(sa32, sa34)
                    dy_linecounter = 1760
                    fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "measformattime", sa34)

                    ' neue Felder für Millisekunden dazu nehmen
                    dy_linecounter = 1770
                    dy_linecounter = 1780
                    ' Combines the date-time strings with the millisecond strings into one Date
                    ' array for the "measformatdatetimemsec" cell.
                    clsConvert.ConvertArrayStrToDateTimeMSec(sa48, sa33, sa54)
                    dy_linecounter = 1790
                    fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "measformatdatetimemsec", sa54)

                    dy_linecounter = 1800
                    ' Iterates over the zero-based sub-channel indices 0 to total - 1. The field
                    ' must be set before each FindAll, because the predicate filters on it at call
                    ' time.
                    For iSubVar = 0 To lMathChannelCount + lMeasChannelCount + lExtChannelCount - 1
                        dy_linecounter = 1810
                        dy_SubChannelIndex = iSubVar
                        dy_linecounter = 1820
                        ListMeasValuesRec = gl_ListMeasurementValueFile.FindAll(AddressOf ListMeasValuesRec_Predicate)
                        ' --------------------------------------------
                        ' Measdata MIN
                        dy_linecounter = 1830
                        ' The min and max columns come from the same filtered records, so they
                        ' have the same length and row order.
                        dla9 = ListMeasValuesRec.Select(Function(x) CDbl(x.ValueMin)).ToArray()
                        ' --------------------------------------------
                        ' Measdata MAX
                        dy_linecounter = 1840
                        dla10 = ListMeasValuesRec.Select(Function(x) CDbl(x.ValueMax)).ToArray()

                        ' ------------------------------------
                        ' Messdatenspalte einfügen.
                        ' -------------------------------------
                        dy_linecounter = 1850
                        ' The cell name comes from the Channel value of the first matching record,
                        ' not from iSubVar. A sub-channel index with no records is skipped, and its
                        ' cells stay as the template had them.
                        If ListMeasValuesRec.Count = 0 Then Continue For
                        sName = "ch" & CStr(ListMeasValuesRec(0).Channel) & "data"
                        dy_linecounter = 1860
                        ' A column is written only when the template defines that name, so a
                        ' template can leave out any channel. The "data" cell receives the
                        ' ValueMin column.
                        If fkt_CellNameExist(sName) Then
                            dy_linecounter = 1870
                            daArray2 = dla9
                            dy_linecounter = 1880
                            fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, sName, daArray2)
                            dy_linecounter = 1890
                        End If
                        dy_linecounter = 1900
                        ' The "min" cell receives the same ValueMin column as the "data" cell
                        ' above.
                        sName = "ch" & CStr(ListMeasValuesRec(0).Channel) & "min"
                        dy_linecounter = 1910
                        If fkt_CellNameExist(sName) Then
                            dy_linecounter = 1920
                            daArray2 = dla9
                            dy_linecounter = 1930
                            fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, sName, daArray2)
                            dy_linecounter = 1940
                        End If
                        ' -------------------------------------------

                        ' Falls es eine Displayaufzeichnung ist
                        dy_linecounter = 1950
                        ' Trim and UCase make the comparison ignore case and surrounding blanks,
                        ' so " display file " also matches. Only for such files is the ValueMax
                        ' column written to the "max" cell.
                        If UCase(Trim(sFileType)) = "DISPLAY FILE" Then

                            dy_linecounter = 1960
                            sName = "ch" & CStr(ListMeasValuesRec(0).Channel) & "max"
                            dy_linecounter = 1970
                            If fkt_CellNameExist(sName) Then
                                dy_linecounter = 1980
                                daArray2 = dla10
                                dy_linecounter = 1990
                                fkt_excelInsertArrayAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, sName, daArray2)
                                dy_linecounter = 2000
                            End If
                            dy_linecounter = 2010
                        End If

                        ' Für jeden Kanal eine neue Messdatenreihe anlegen
                        dy_linecounter = 2020
                    Next iSubVar  ' Channelcount
                    dy_linecounter = 2030

                End If ' bMesurementdata

                ' ################################################
                ' Behandle die Ereignisse
                ' ################################################
                ' Suche nach den Ereignissen
                dy_linecounter = 2040
                ' Alarms, events and the operating log are written by a separate function, which
                ' reuses the open handle and the counts from the file info. It is called when
                ' either option is set.
                If gl_bInsertEvents = True Or gl_bInsertAlarm = True Then
                    dy_linecounter = 2050
                    fkt_DXPconvertXLSALML_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, lHandle, sSourceFile, lAlarmNum, lEventNum, lOperatinglogNum)
                    dy_linecounter = 2060
                End If
                dy_linecounter = 2070
                ' Leaves the first sheet of the active workbook selected before the save below.
                ExcelAppNO.ActiveWorkbook.Sheets(1).Activate()

            End If 'data error

            ' Datei jetzt Abspeichern....
            dy_linecounter = 2080
            ' The handle is zeroed after closing. If the Save below throws, the Catch block then
            ' sees 0 and does not close the file a second time.
            If lHandle > 0 Then yAdvData.cDllDXPcloseReadFile(lHandle) : lHandle = 0
            dy_linecounter = 2090
            ' With the print-only option the filled workbook is not written back to its file.
            If gl_bOptionOnlyPrintNotSave = False Then ExcelWBkNO.Save()
            dy_linecounter = 2100

        Catch ex As Exception
            ' Records the last progress value that was reached before the exception.
            objStringBuilder.Append("Error line: " & dy_linecounter).AppendLine()
            dy_linecounter = 2110
            ' The error path closes the file and saves the partly filled workbook as well. If Save
            ' throws here, that exception is added to the log text.
            If lHandle > 0 Then yAdvData.cDllDXPcloseReadFile(lHandle)
            dy_linecounter = 2120
            ' The Save has its own Try, so a failure while saving cannot escape the handler. Its
            ' text is added to the same log entry before the original exception.
            If gl_bOptionOnlyPrintNotSave = False Then
                Try
                    ExcelWBkNO.Save()
                Catch exSave As Exception
                    objStringBuilder.Append(exSave.ToString).AppendLine()
                End Try
            End If
            objStringBuilder.Append(ex.ToString).AppendLine()
            ' One event-log entry holds the function name, the progress value, any save error and
            ' the exception.
            clsLog.Eventlog(objStringBuilder, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
            dy_linecounter = 2150
            ' Marks the source file so it is not copied after a failed conversion.
            gl_dontcopySourcefile = True
            dy_iReturnValue = 1
            dy_linecounter = 2160
        End Try
        ' The return value is 0 unless it was set to 1 by the CRC branch or by the Catch block.
        Return CShort(dy_iReturnValue)

    End Function

    ' The channel (ChannelIndex) that ListMeasValuesRec_Predicate selects from the measured values.
    Private dy_SubChannelIndex As Integer

    ''' <summary>
    ''' Selects the records whose ChannelIndex equals dy_SubChannelIndex at the moment FindAll calls
    ''' it, so each caller must set that field first.
    ''' </summary>
    Private Function ListMeasValuesRec_Predicate(ByVal x As cls_ListMeasurementValues) As Boolean
        Return x.ChannelIndex = dy_SubChannelIndex
    End Function

End Module
