''' <summary>
''' Fills a spreadsheet template, held as an EPPlus package, with data from a recorder file that is
''' read through the yAdvData wrapper. fkt_DXconvertXLSTPL_EPP first resets the module-level header
''' fields with sub_ClearValues. It then opens the file into the shared handle lDXHandle and reads
''' the header with cDXGetInfo. After that it writes constants, header values, batch data, channel
''' definitions and measurement columns into named cells through the fkt_excel*_EPP helpers.
''' fkt_DXconvertXLSTPLALML_EPP runs the same header steps without the channel data, and both
''' functions can pass the still-open handle to fkt_DXconvertXLSALML_EPP, which writes the alarm and
''' event tables. The handle has to stay open until that call returns, and each outer function
''' closes it and sets it back to 0 on its success path and on its error path.
''' </summary>
Module mod_convertexceltemplateDX_EPP


    '################################################
    '### Variablen
    '################################################
    'Rückgabewert
    Dim dy_iReturnValue As Integer

    'Variable die den Return vom aufruf der dll speichert
    Dim lCRCStatus As Integer
    ''' <summary>
    ''' This field and the header fields after it, down to the batch comments, are passed to
    ''' cDXGetInfo, which fills them from the file header. They live at module level, so every
    ''' function here shares them. Their values stay visible from one conversion to the next until
    ''' sub_ClearValues resets them.
    ''' </summary>
    Dim sFileType As String
    Dim sDeviceType As String
    Dim sSerialNo As String
    Dim sFileMessage As String
    ''' <summary>
    ''' Measurement, math and external channel counts. Their sum is the total channel count n, which
    ''' sizes every per-channel table and bounds every channel loop in the conversion.
    ''' </summary>
    Dim lMeasChannelCount As Integer
    Dim lMathChannelCount As Integer
    Dim lExtChannelCount As Integer
    ''' <summary>
    ''' Number of valid samples. It sizes the measurement time arrays, and when it is 0 the
    ''' measurement column block is skipped.
    ''' </summary>
    Dim lValidDataCount As Integer
    Dim sStartTime As String
    Dim sEndTime As String
    Dim sSampleRate As String
    Dim sTimeCorrect As String
    Dim sTriggerDateTime As String
    Dim sTriggerDate As String
    Dim sTriggerTime As String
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
    ''' Alarm and event counts from the header. fkt_DXconvertXLSALML_EPP writes alarms only when
    ''' lAlarmNum is above 0 and loops over events only when lEventNum is above 0.
    ''' </summary>
    Dim lAlarmNum As Integer
    Dim lEventNum As Integer
    Dim lBlockNum As Integer
    Dim lAlarmON As Integer
    Dim lAlarmLevels As Integer

    ''' <summary>
    ''' Header flag checked before the batch cells are written.
    ''' </summary>
    Dim lBatchFlag As Integer
    Dim sBatchApplication As String
    Dim sBatchSupervisor As String
    Dim sBatchManager As String
    Dim sBatchName As String
    Dim lBatchNo As Integer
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

    ''' <summary>
    ''' Per-event values. cDXGetEventInfo overwrites them for each event record, and they are
    ''' written to the sheet before the next record is read.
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

    ''' <summary>
    ''' Per-channel values. cDXGetChDataInfo overwrites them for each channel, and the conversion
    ''' copies them into the dy_Array* tables before the next channel is read.
    ''' </summary>
    Dim iChannelNo As Short
    Dim sChannelName As String
    Dim sChannelTag As String
    Dim sChannelUnit As String
    Dim lChannelType As Integer
    Dim lChannelDecPoint As Integer
    Dim lChannelColor As Integer
    Dim dChannelMinVal As Double
    Dim dChannelMaxVal As Double
    Dim lChannelyAxis As Integer
    Dim lChannellinScl As Integer
    Dim lChannellogMin As Integer
    Dim lChannellogMax As Integer
    Dim lChannelDataType As Integer

    Dim sBatchstartAction As String
    Dim sBatchStartUser As String
    Dim sBatchstopAction As String
    Dim sBatchStopUser As String

    ''' <summary>
    ''' Channel numbers as text. Index 0 holds the header label Channel No, and indexes 1 to n hold
    ''' the recorder channel numbers, which Val turns back into numbers to build cell names.
    ''' </summary>
    Dim dy_ArrayChNo() As String
    Dim dy_lWriteDataNegativOffset As Integer

    ''' <summary>
    ''' Target cell positions found by fkt_excelChanneldef_EPP. Slots 1 to 5 belong to the date and
    ''' time columns, and channel k (1-based) uses slot k + 5. With 4 channels these tables run from
    ''' 0 to 10.
    ''' </summary>
    Dim dy_ArrayChannelRow() As Integer
    Dim dy_ArrayChannelCol() As Integer
    Dim dy_ArrayChannelSheet() As Integer

    ''' <summary>
    ''' Linear scale flag per channel, indexed like dy_ArrayChNo. Index 0 stays 0 and is written as
    ''' the label-row value when scale info is included.
    ''' </summary>
    Dim dy_ArrayLinearScaleFlag() As Integer
    ''' <summary>
    ''' Positions of the seven event columns in slots 1 to 7, sized and filled in
    ''' fkt_DXconvertXLSALML_EPP.
    ''' </summary>
    Dim dy_ArrayAlrmChannelRow() As Integer
    Dim dy_ArrayAlrmChannelCol() As Integer
    Dim dy_ArrayAlrmChannelSheet() As Integer

    Dim dy_ArrayDisplayMin() As Integer
    Dim dy_ArrayDisplayMax() As Integer
    ''' <summary>
    ''' Log scale limits per channel, indexed like dy_ArrayChNo.
    ''' </summary>
    Dim dy_ArrayDisplayLogMin() As Integer
    Dim dy_ArrayDisplayLogMax() As Integer

    ''' <summary>
    ''' Recorder channel number of the channel being handled, parsed back from dy_ArrayChNo and used
    ''' in cell names such as ch7data or ch7unit.
    ''' </summary>
    Dim dy_iChannelno As Short
    ''' <summary>
    ''' Read handle from cDllDXOpenReadFile. A nonzero value means the file is open. Each exit path
    ''' of the two outer conversion functions closes it and then sets it to 0, so a later close is
    ''' skipped.
    ''' </summary>
    Dim lDXHandle As Integer

    '################################################
    '### Konvertierungsroutine
    '################################################
    '
    Sub sub_ClearValues()

        ' Sets every header, batch, event and channel field to zero or an empty string, so a new
        ' conversion starts without values left from the previous file. The dy_Array* tables,
        ' lDXHandle and dy_iChannelno are not touched here; the conversion rebuilds the tables
        ' with ReDim.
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
    '
    'Hauptfunktion zum Konvertieren der XLS Datei
    'Rückgabewerte:
    '0     kein Fehler aufgetreten
    '1     CRC Fehler bei der Datei
    '###################################################################################################
    '###################################################################################################
    'Hauptfunktion zu Konvertieren
    '
    Function fkt_DXconvertXLSTPL_EPP(ByRef ExcelAppEPP As OfficeOpenXml.ExcelPackage, ByRef ExcelWBk As OfficeOpenXml.ExcelWorkbook, ByRef ExcelWS As OfficeOpenXml.ExcelWorksheet, ByRef sSourceFile As String, ByRef sTargetFile As String, Optional ByRef bManuel As Boolean = False) As Short
        ' Converts one recorder file into the template held by ExcelAppEPP. It returns 0 on
        ' success and 1 when the header reports a CRC error and bManuel is False. When an
        ' exception occurs it returns the last lErrorStep value reached, which is at least 10 and
        ' so cannot be confused with 0 or 1. The trace builder collects the text that the Catch
        ' writes to the event log.
        Dim sbtrace As New Text.StringBuilder
        sbtrace.Append("mod_convertexceltemplateDX_EPP.fkt_DXconvertXLSTPL_EPP").AppendLine()
        ' Progress marker set before each step. The Catch logs it and returns it as the result, so
        ' a failure can be traced to its step; for example, an exception inside cDXGetInfo returns
        ' 210.
        Dim lErrorStep As Integer = 10
        Try
            Dim i As Integer
            Dim dy_ArrayChName() As String
            Dim dy_ArrayChUnit() As String
            Dim dy_ArrayMinValue() As String
            Dim dy_ArrayMaxValue() As String
            Dim dy_ArrayZoneMin() As String
            Dim dy_ArrayZoneMax() As String
            Dim dy_ArrayDecPoint() As Integer
            Dim dy_ArrayDataType() As Byte
            Dim dy_ArrayDisplayColor() As String
            Dim dy_ArrayRowindex() As Integer

            Dim dMeaValMin() As Double
            Dim dMeaValMax() As Double
            Dim dMeaValAvg() As Double

            Dim dummyArray As Integer
            Dim Dateiname As String
            Dim i2 As Integer

            Dim ch_in_xls As Boolean

            Dim strWriteValue As String

            Dim datum() As String
            Dim zeit() As String
            Dim zeitEasy() As String
            Dim zeitmsec() As String

            Dim dtDatum() As Date
            Dim dtZeit() As Date
            Dim dtZeitEasy() As Date
            Dim dtDatumZeit() As Date
            Dim dtDatumZeitMsec() As Date

            lErrorStep = 40
            ' Must run before cDXGetInfo fills the header fields. It also resets dy_iReturnValue
            ' to 0, which is the value a successful run returns.
            Call sub_ClearValues()

            'Excel Anwendung erzeugen
            lErrorStep = 50
            bSetObject = False

            'Globale Variable die den beim Aufruf Funktion speichert
            lErrorStep = 60
            ' Call description kept in dy_strfkt. Every progress text stored in dy_errorstrfkt
            ' below starts with it.
            dy_strfkt = "fkt_DXconvertXLSTPL(" & sSourceFile & " " & sTargetFile & ")"

            'Variable die für den Fehlertext gefüllt wird
            lErrorStep = 70
            dy_errorstrfkt = dy_strfkt

            'Variable die den Formatcode für die Zieldatei enthällt
            lErrorStep = 80
            dy_format = gl_iTargetformat

            lErrorStep = 90
            bSetObject = True

            'Arbeitsmappe öffnen
            lErrorStep = 120
            ' All named-cell work below starts from the first worksheet. Because ExcelWS is passed
            ' ByRef, the caller's variable is replaced as well.
            ExcelWS = ExcelWBk.Worksheets(1)
            lErrorStep = 130
            dy_errorstrfkt = dy_strfkt & " - Datei öffnen abgeschlossen/Starte Konvertierung..."

            lErrorStep = 140
            ' Runs once over the workbook, before any named cell is written or looked up by the
            ' helpers below.
            Call fkt_ExcelFindAllCellName_EPP(ExcelAppEPP, ExcelWBk, ExcelWS)

            'Konstanten, aktuelles Datum und Zeit einsetzen
            lErrorStep = 150
            ' Constant values need no recorder data, so they are written before the recorder file
            ' is opened.
            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "filename", clsFU.GetFileNameOnly(sSourceFile, True))
            lErrorStep = 160
            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "userdef1", gl_sUserdef1)
            lErrorStep = 170
            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "userdef2", gl_sUserdef2)
            lErrorStep = 180
            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "userdef3", gl_sUserdef3)
            lErrorStep = 190
            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "userdef4", gl_sUserdef4)

            lErrorStep = 200
            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "software", gl_sExeName & " " & gl_sExeVersion)

            lErrorStep = 421
            ' Opens the recorder file and stores the handle in lDXHandle. Every yAdvData call
            ' below reads through this handle.
            Call yAdvData.cDllDXOpenReadFile(sSourceFile, lDXHandle)

            'DX Prüfen/ Kopfdaten lesen
            lErrorStep = 210
            ' ------------------------------------------
            Call yAdvData.cDXGetInfo(lDXHandle, sSourceFile, lCRCStatus, sFileType, sDeviceType, sSerialNo, sFileMessage, lMeasChannelCount, lMathChannelCount, _
                                lExtChannelCount, lValidDataCount, sStartTime, sEndTime, sSampleRate, sTimeCorrect, sTriggerDateTime, sTriggerDate, _
                                sTriggerTime, lTriggerNo, lUserInfo, sStartUser, sStopUser, sStartedBy, sStoppedBy, sStartingCond, _
                                sDividingCond, lGroupNum, lChInGrpNum, sGroupName, lAlarmNum, lEventNum, lBlockNum, lAlarmON, _
                                lAlarmLevels, lBatchFlag, sBatchApplication, sBatchSupervisor, sBatchManager, sBatchName, lBatchNo, _
                                sBatchCommentUser, sBatchCommentTime, sBatchComment1, sBatchComment2, sBatchComment3)

            'Wenn Datei beschädigt bzw. geändert keine weitere Bearbeitung der Datei und Exit
            lErrorStep = 220
            ' With a CRC error, the conversion goes on only in a manual run. Example: lCRCStatus =
            ' 2 with bManuel False sets the result to 1 and writes nothing recorder-specific. The
            ' same status with bManuel True converts the file and marks the damage in the file
            ' message.
            If lCRCStatus > 0 And bManuel = False Then
                lErrorStep = 230
                dy_errorstrfkt = dy_strfkt & " - CRC Error: Check file"
                lErrorStep = 240
                dy_iReturnValue = 1
                lErrorStep = 250
            Else
                'Allgemeine Daten aus erster Konfig einsetzen  ------
                lErrorStep = 270
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "recordertype", sDeviceType)
                lErrorStep = 280
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "serialno", sSerialNo)

                lErrorStep = 290
                ' A manual run of a damaged file still converts, so this note is appended to make
                ' the damage visible in the filled template.
                If lCRCStatus > 0 Then sFileMessage = sFileMessage & " <File damaged [CRC Error]>"

                lErrorStep = 300
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "filemessage", sFileMessage)

                lErrorStep = 310
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "starttime", sStartTime)

                lErrorStep = 320
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "endtime", sEndTime)

                lErrorStep = 330
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "timechange", sTimeCorrect)
                lErrorStep = 340
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "startedby", sStartedBy)
                lErrorStep = 350
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "stoppedby", sStoppedBy)

                lErrorStep = 360
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "startingcond", sStartingCond)
                lErrorStep = 370
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "dividingcond", sDividingCond)

                lErrorStep = 380
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measchannelcount", lMeasChannelCount)
                lErrorStep = 390
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "mathchannelcount", lMathChannelCount)
                lErrorStep = 400
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "validdatacount", lValidDataCount)

                lErrorStep = 410
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "samplerate", sSampleRate)
                lErrorStep = 420
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "triggertime", sTriggerDateTime)

                lErrorStep = 430
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "triggerpoint", lTriggerNo)
                lErrorStep = 440
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "groupname", sGroupName)

                lErrorStep = 450
                ' sFileType is checked again later: only a file whose type reads DISPLAY FILE gets
                ' the ch<n>max columns.
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "filetype", sFileType)
                lErrorStep = 460
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alarmcount", lAlarmNum)
                lErrorStep = 470
                ' The eventcount cell is written here, and fkt_DXconvertXLSALML_EPP writes it
                ' again when that function runs.
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "eventcount", lEventNum)

                'Batchdaten schreiben
                lErrorStep = 480
                ' Batch cells are written only when the header reports batch data. Otherwise those
                ' named cells are left untouched by this function.
                If lBatchFlag > 0 Then
                    lErrorStep = 490
                    dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Batchdaten)"

                    'Batch Inhalte schreiben
                    lErrorStep = 500
                    Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchname", sBatchName)
                    lErrorStep = 510
                    Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchno", lBatchNo)
                    lErrorStep = 520
                    Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchcommentuser", sBatchCommentUser)
                    lErrorStep = 530
                    Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchcommenttime", sBatchCommentTime)
                    lErrorStep = 540
                    Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchcomment1", sBatchComment1)
                    lErrorStep = 550
                    Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchcomment2", sBatchComment2)
                    lErrorStep = 560
                    Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchcomment3", sBatchComment3)
                    lErrorStep = 570
                    Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchapplication", sBatchApplication)
                    lErrorStep = 580
                    Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchsupervisor", sBatchSupervisor)
                    lErrorStep = 590
                    Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "batchmanager", sBatchManager)
                    lErrorStep = 600
                End If


                'Bestimmen de Positionen der Channeldef Zellen
                lErrorStep = 610
                ' Per-channel tables are sized n + 1, giving indexes 0 to n + 1, where n is the
                ' total of math, measurement and external channels. Index 0 holds the header
                ' labels and indexes 1 to n hold the channels. Example: 3 measurement, 2 math and
                ' 0 external channels give tables from 0 to 6.
                ReDim dy_ArrayChNo(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
                lErrorStep = 620
                ReDim dy_ArrayChName(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
                lErrorStep = 630
                ReDim dy_ArrayChUnit(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
                lErrorStep = 640
                ReDim dy_ArrayMinValue(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
                lErrorStep = 650
                ReDim dy_ArrayMaxValue(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)


                lErrorStep = 660
                ReDim dy_ArrayDisplayLogMin(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
                lErrorStep = 670
                ReDim dy_ArrayDisplayLogMax(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)


                lErrorStep = 680
                ReDim dy_ArrayZoneMin(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
                lErrorStep = 690
                ReDim dy_ArrayZoneMax(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
                lErrorStep = 700
                ReDim dy_ArrayDisplayColor(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
                lErrorStep = 710
                ReDim dy_ArrayLinearScaleFlag(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
                lErrorStep = 720
                ReDim dy_ArrayDecPoint(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
                lErrorStep = 730
                ReDim dy_ArrayDataType(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
                lErrorStep = 740
                ReDim dy_ArrayRowindex(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 1)
                lErrorStep = 750
                dy_datapos = False

                lErrorStep = 760
                ' Position tables need five extra slots for the date and time columns ahead of the
                ' channels, hence n + 4 + 1.
                ReDim dy_ArrayChannelRow(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 4 + 1)

                lErrorStep = 770
                ReDim dy_ArrayChannelCol(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 4 + 1)

                lErrorStep = 780
                ReDim dy_ArrayChannelSheet(lMathChannelCount + lMeasChannelCount + lExtChannelCount + 4 + 1)

                'Startposition der Daten für den WriteValue
                lErrorStep = 790
                dy_readpos = gl_startposchanneldata

                lErrorStep = 800
                ' Index 0 receives the column labels. The scale-info loop further down starts at
                ' index 0, so it writes these labels too.
                dy_ArrayChNo(0) = "Channel No"
                lErrorStep = 810
                dy_ArrayChName(0) = "Name"
                lErrorStep = 820
                dy_ArrayChUnit(0) = "Unit"
                lErrorStep = 830
                dy_ArrayMinValue(0) = "Scale min"
                lErrorStep = 840
                dy_ArrayMaxValue(0) = "Scale max"

                lErrorStep = 850
                dy_ArrayZoneMin(0) = "Zone min"
                lErrorStep = 860
                dy_ArrayZoneMax(0) = "Zone max"
                lErrorStep = 870
                dy_ArrayDisplayColor(0) = "Color"

                '---------Liste der dy_ArrayChNo,  -----------------------------------------------

                lErrorStep = 880
                ' Table index i is filled from file channel index i - 1, because cDXGetChDataInfo
                ' counts from 0 while the tables keep index 0 for labels.
                For i = 1 To lMathChannelCount + lMeasChannelCount + lExtChannelCount
                    lErrorStep = 890
                    dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Kanalheader definieren)"

                    lErrorStep = 900
                    Call yAdvData.cDXGetChDataInfo(lDXHandle, sSourceFile, i - 1, iChannelNo, sChannelName, sChannelTag, sChannelUnit, _
                                lChannelType, lChannelDecPoint, lChannelColor, dChannelMinVal, dChannelMaxVal, _
                                lChannelyAxis, lChannellinScl, lChannellogMin, lChannellogMax)

                    lErrorStep = 910
                    dy_ArrayDecPoint(i) = lChannelDecPoint
                    lErrorStep = 920
                    dy_ArrayDisplayColor(i) = CStr(lChannelColor)
                    lErrorStep = 930
                    dy_ArrayLinearScaleFlag(i) = lChannellinScl
                    lErrorStep = 940
                    ' The Double scale limits go into String tables, so they are converted to text
                    ' here using the current culture's number format.
                    dy_ArrayMinValue(i) = dChannelMinVal
                    lErrorStep = 950
                    dy_ArrayMaxValue(i) = dChannelMaxVal
                    lErrorStep = 960
                    dy_ArrayDisplayLogMin(i) = lChannellogMin
                    lErrorStep = 970
                    dy_ArrayDisplayLogMax(i) = lChannellogMax

                    lErrorStep = 980
                    ' The ##0 format writes the number without leading zeros and with at least one
                    ' digit, so 7 becomes 7 and 0 becomes 0. All ch<n> cell names below are built
                    ' from this text.
                    dy_ArrayChNo(i) = iChannelNo.ToString("##0")

                    lErrorStep = 990
                    dy_ArrayChUnit(i) = sChannelUnit
                    lErrorStep = 1000
                    ' The channel tag is used when it is not empty; otherwise the channel name is
                    ' used.
                    dy_ArrayChName(i) = IIf(Len(sChannelTag) > 0, sChannelTag, sChannelName)
                    lErrorStep = 1010
                    Debug.Print(sChannelName)

                    lErrorStep = 1020
                Next i

                'Messzeitpunkt
                'Vollen Datumsspeicher dem Trigger-Datum/Zeit zuweisen
                'Angepasst für Display.dat Datei z.B. kann Triggerpoint = 0 sein, dann hier den Wert gleich 1 setzen
                lErrorStep = 1030
                dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Messzeitpunkt aus dem Triggerpunkt bestimmen)"

                lErrorStep = 1040
                ' Indexes 0 and 1 get the trigger date and time just below, so index 1 must exist.
                ' The upper bound is therefore at least 1, even when lValidDataCount is 0.
                ReDim dy_messdatetimearray(0 To Math.Max(1, lValidDataCount))

                lErrorStep = 1050
                ReDim dy_messdatearray(0 To Math.Max(1, lValidDataCount))

                lErrorStep = 1060
                ReDim dy_messtimearray(0 To Math.Max(1, lValidDataCount))

                lErrorStep = 1070
                ' Unlike the three arrays above, these two keep an upper bound of lValidDataCount,
                ' because no index-1 value is written into them before they go to
                ' cDXGetMeasDataEx.
                ReDim dy_messtimearrayeasy(0 To lValidDataCount)

                lErrorStep = 1080
                ReDim dy_messtimearraymsec(0 To lValidDataCount)

                lErrorStep = 1090
                ' Min and max tables are sized samples + 1 by channels + 2.
                ReDim dy_messdataarrayChannelmin(0 To lValidDataCount + 1, 0 To lMathChannelCount + lMeasChannelCount + lExtChannelCount + 2)

                lErrorStep = 1100
                ReDim dy_messdataarrayChannelmax(0 To lValidDataCount + 1, 0 To lMathChannelCount + lMeasChannelCount + lExtChannelCount + 2)

                lErrorStep = 1110
                dy_messdatetimearray(0) = dy_TriggerDate & " " & dy_TriggerTime
                lErrorStep = 1120
                dy_messdatetimearray(1) = dy_messdatetimearray(0)
                lErrorStep = 1130
                ' The date is cut from the first 10 characters and the time from the last 8
                ' characters of the combined trigger text, so both cuts depend on those fixed
                ' widths.
                dy_messdatearray(1) = Left(dy_messdatetimearray(1), 10)
                lErrorStep = 1140
                dy_messtimearray(1) = Right(dy_messdatetimearray(1), 8)

                lErrorStep = 1150
                If gl_triggerpoint = 0 Then gl_triggerpoint = 1


                lErrorStep = 1160
                ' Locates the five date and time columns and stores each position in slots 1 to 5
                ' of the position tables.
                Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measdate", dy_ArrayChannelRow(1), dy_ArrayChannelCol(1), dy_ArrayChannelSheet(1))
                lErrorStep = 1170
                Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "meastime", dy_ArrayChannelRow(2), dy_ArrayChannelCol(2), dy_ArrayChannelSheet(2))
                lErrorStep = 1180
                Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "meastimeeasy", dy_ArrayChannelRow(3), dy_ArrayChannelCol(3), dy_ArrayChannelSheet(3))
                lErrorStep = 1190
                Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "meastimemsec", dy_ArrayChannelRow(4), dy_ArrayChannelCol(4), dy_ArrayChannelSheet(4))
                lErrorStep = 1200
                Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measdatetime", dy_ArrayChannelRow(5), dy_ArrayChannelCol(5), dy_ArrayChannelSheet(5))
                'Suchen der Zellnamen der Channeldef
                lErrorStep = 1210
                ' Locates each channel's data column, named ch<number>data, and stores its
                ' position in slot index + 5. Example: the third channel with recorder number 12
                ' looks up ch12data and fills slot 8.
                For dummyArray = 1 To lMathChannelCount + lMeasChannelCount + lExtChannelCount

                    lErrorStep = 1220
                    dy_iChannelno = Val(dy_ArrayChNo(dummyArray))

                    lErrorStep = 1230
                    Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & Trim(CStr(dy_iChannelno)) & "data", dy_ArrayChannelRow(dummyArray + 5), dy_ArrayChannelCol(dummyArray + 5), dy_ArrayChannelSheet(dummyArray + 5))
                    lErrorStep = 1240
                Next dummyArray

                lErrorStep = 1250

                '---------------------------------------
                lErrorStep = 1260
                strWriteValue = Translate("insertvalue")


                'Setzen der Channelnummer mit Zusatz Text CH
                lErrorStep = 1270
                For dummyArray = 1 To lMathChannelCount + lMeasChannelCount + lExtChannelCount
                    lErrorStep = 1280
                    dy_iChannelno = Val(dy_ArrayChNo(dummyArray))
                    lErrorStep = 1290
                    ' Str puts a leading space before a positive number and Trim removes it. So
                    ' channel 7 gives the names ch7no, ch7name and ch7unit, and the number cell
                    ' receives the text CH7.
                    Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "no", "CH" & dy_ArrayChNo(dummyArray))

                    lErrorStep = 1300
                    Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "name", dy_ArrayChName(dummyArray))
                    lErrorStep = 1310
                    Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "unit", dy_ArrayChUnit(dummyArray))


                    lErrorStep = 1320
                Next dummyArray


                'Zusätzlichle Informationen schreiben wenn Flag = true
                lErrorStep = 1330
                ' The loop starts at index 0. Val of the label Channel No is 0, so the label row
                ' goes to ch0color, ch0scalemin and the other ch0 cells (for example ch0color gets
                ' Color and ch0scaleflag gets 0), followed by one set of cells per channel.
                If gl_bScaleInfoInclusive Then
                    lErrorStep = 1340
                    For dummyArray = 0 To lMathChannelCount + lMeasChannelCount + lExtChannelCount

                        lErrorStep = 1350
                        dy_iChannelno = Val(dy_ArrayChNo(dummyArray))
                        lErrorStep = 1360
                        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "color", dy_ArrayDisplayColor(dummyArray))
                        lErrorStep = 1370
                        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "scaleflag", dy_ArrayLinearScaleFlag(dummyArray))
                        lErrorStep = 1380
                        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "scalemin", dy_ArrayMinValue(dummyArray))
                        lErrorStep = 1390
                        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "scalemax", dy_ArrayMaxValue(dummyArray))
                        lErrorStep = 1400
                        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "zonemin", dy_ArrayZoneMin(dummyArray))
                        lErrorStep = 1410
                        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "zonemax", dy_ArrayZoneMax(dummyArray))
                        lErrorStep = 1420
                        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "logmin", dy_ArrayDisplayLogMin(dummyArray))
                        lErrorStep = 1430
                        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "ch" & Trim(Str(dy_iChannelno)) & "logmax", dy_ArrayDisplayLogMax(dummyArray))
                        lErrorStep = 1440
                    Next dummyArray
                    lErrorStep = 1450
                End If

                'Datenschreibenmit datenfeld LB_inhalt ==1
                lErrorStep = 1460
                ' Measurement columns are written only when this option is on and the file holds
                ' at least one sample. With 0 samples the whole block is skipped.
                If gl_bMesurementdata And lValidDataCount > 0 Then
                    Dim iChannelIdx As Integer

                    '############################################################
                    lErrorStep = 1470
                    Dim l_measdata_single As New List(Of yadvdata.cls_ListMeasurementValues)

                    lErrorStep = 1480
                    iChannelIdx = 0
                    lErrorStep = 1490
                    lErrorStep = 1500
                    lErrorStep = 1510
                    lErrorStep = 1520
                    lErrorStep = 1530
                    lErrorStep = 1540

                    lErrorStep = 1590
                    lErrorStep = 1620


                    lErrorStep = 1630
                    ' Reads the samples of all channels in one call, with the four time arrays
                    ' passed in. The returned list is kept in the global
                    ' gl_ListMeasurementValueFile, and the per-channel filtering below works on
                    ' it.
                    gl_ListMeasurementValueFile = yAdvData.cDXGetMeasDataEx(lDXHandle, sSourceFile,
                                                                    dy_messdatearray,
                                                                    dy_messtimearray,
                                                                    dy_messtimearrayeasy,
                                                                    dy_messtimearraymsec,
                                                                    Nothing, Nothing,
                                                                    AppStatus.bDemoVersion)

                    lErrorStep = 1640
                    iChannelIdx = 0

                    lErrorStep = 1650
                    ' The date and time columns are taken only from the records of channel index
                    ' 0, one row per sample, in list order.
                    l_measdata_single = gl_ListMeasurementValueFile.FindAll(Function(x) x.ChannelIndex = iChannelIdx)

                    lErrorStep = 1660
                    ' Each projection keeps the order of l_measdata_single, so entry k of every
                    ' date and time array belongs to the same sample.
                    datum = (From Item In l_measdata_single Select Item.sDate).ToArray
                    lErrorStep = 1670
                    'Zeit 4digit + e
                    zeitEasy = (From Item In l_measdata_single Select Item.sTimeEasy).ToArray

                    lErrorStep = 1680
                    'Zeit 8digit
                    zeit = (From Item In l_measdata_single Select Item.sTime).ToArray

                    lErrorStep = 1690
                    'Zeit mit msec
                    zeitmsec = (From Item In l_measdata_single Select Item.sTimeMsec).ToArray
                    lErrorStep = 1700
                    'Datum und Zeit zusammen Easy
                    zeit = (From Item In l_measdata_single Select Item.sTime).ToArray


                    lErrorStep = 1710
                    lErrorStep = 1720
                    'Datum und Zeit = 20 Zeichen
                    Dim datumzeit() As String = (From Item In l_measdata_single Select Item.sDateTime).ToArray
                    lErrorStep = 1730
                    ' The text columns are written first. Date copies converted from the same
                    ' strings then go to the measformat* cells.
                    Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measdatetime", datumzeit)
                    lErrorStep = 1740
                    Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measdate", datum)
                    lErrorStep = 1750
                    Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "meastimeeasy", zeitEasy)
                    lErrorStep = 1760
                    Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "meastime", zeit)
                    lErrorStep = 1770
                    Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "meastimemsec", zeitmsec)
                    lErrorStep = 1780
                    lErrorStep = 1790

                    lErrorStep = 1800
                    lErrorStep = 1810
                    lErrorStep = 1820
                    ' Turns the date-time strings into Date values for the measformatdatetime
                    ' cell. The date-only, time-easy and time arrays below are converted the same
                    ' way.
                    clsConvert.ConvertArrayStrToDateTime(datumzeit, dtDatumZeit)
                    lErrorStep = 1830
                    'Column Datum/Zeit
                    Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measformatdatetime", dtDatumZeit)
                    lErrorStep = 1840

                    'Nur das Datum
                    clsConvert.ConvertArrayStrToDateTime(datum, dtDatum)
                    lErrorStep = 1850
                    'Column nur Datum
                    Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measformatdate", dtDatum)
                    lErrorStep = 1860

                    'Nur die Uhrzeit
                    clsConvert.ConvertArrayStrToDateTime(zeitEasy, dtZeitEasy)
                    lErrorStep = 1870
                    'Column nur Uhrzeit
                    Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measformattimeeasy", dtZeitEasy)
                    lErrorStep = 1880

                    'Nur die Sekunden
                    clsConvert.ConvertArrayStrToDateTime(zeit, dtZeit)
                    lErrorStep = 1890
                    'Column nur Sekunde
                    Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measformattime", dtZeit)
                    lErrorStep = 1900


                    'Datumstring mit msec 
                    lErrorStep = 1910
                    ' Combines the date-time text with the millisecond text into one Date per
                    ' sample.
                    clsConvert.ConvertArrayStrToDateTimeMSec(datumzeit, zeitmsec, dtDatumZeitMsec)
                    lErrorStep = 1920
                    Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measformatdatetimemsec", dtDatumZeitMsec)

                    lErrorStep = 1930
                    ' One pass for each file channel index, from 0 to n - 1. Each pass filters
                    ' that channel's records out of the global list.
                    For i2 = 0 To lMathChannelCount + lMeasChannelCount + lExtChannelCount - 1
                        lErrorStep = 1940
                        iChannelIdx = i2

                        lErrorStep = 1950
                        ' The lambda reads iChannelIdx, which is set just before this line, so
                        ' each FindAll filters on the current channel index.
                        l_measdata_single = gl_ListMeasurementValueFile.FindAll(Function(x) x.ChannelIndex = iChannelIdx)

                        lErrorStep = 1960
                        dMeaValMin = (From Item In l_measdata_single Select Item.ValueMin).ToArray
                        lErrorStep = 1970
                        dMeaValMax = (From Item In l_measdata_single Select Item.ValueMax).ToArray

                        lErrorStep = 1980
                        ' Cell names use the recorder channel number taken from the first record,
                        ' not the loop index. If a channel has no records, indexing (0) throws and
                        ' the Catch returns 1980.
                        Dateiname = "ch" & CStr(l_measdata_single(0).Channel) & "data"
                        lErrorStep = 1990
                        ' Each column is written only when the template has a cell of that name,
                        ' so a template may contain any subset of ch<n>data, ch<n>min and
                        ' ch<n>max.
                        ch_in_xls = fkt_CellNameExist(Dateiname)
                        If ch_in_xls Then
                            lErrorStep = 2000
                            dMeaValAvg = dMeaValMin
                            lErrorStep = 2010

                            Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, Dateiname, dMeaValAvg)
                            lErrorStep = 2020
                        End If


                        lErrorStep = 2030
                        ' The min column gets the ValueMin of each sample, in sample order.
                        Dateiname = "ch" & CStr(l_measdata_single(0).Channel) & "min"
                        lErrorStep = 2040
                        ch_in_xls = fkt_CellNameExist(Dateiname)
                        If ch_in_xls Then
                            lErrorStep = 2050
                            dMeaValAvg = dMeaValMin

                            lErrorStep = 2060
                            Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, Dateiname, dMeaValAvg)
                            lErrorStep = 2070
                        End If


                        lErrorStep = 2080
                        ' Max columns are written only for display files. The comparison ignores
                        ' case and surrounding spaces.
                        If UCase(Trim(sFileType)) = "DISPLAY FILE" Then
                            lErrorStep = 2090
                            Dateiname = "ch" & CStr(l_measdata_single(0).Channel) & "max"
                            lErrorStep = 2100
                            ch_in_xls = fkt_CellNameExist(Dateiname)
                            If ch_in_xls Then
                                lErrorStep = 2110
                                dMeaValAvg = dMeaValMax

                                lErrorStep = 2120
                                Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, Dateiname, dMeaValAvg)
                                lErrorStep = 2130
                            End If
                            lErrorStep = 2140

                        End If
                        lErrorStep = 2150
                    Next i2

                    lErrorStep = 2160
                End If    'Ende Frage ob Datenschreiben

                'Alarm Status holen und Daten schreiben
                lErrorStep = 2170
                ' Alarms and events are read while lDXHandle is still open, so this call has to
                ' come before the close below. The header's alarm and event counts are passed
                ' along.
                If gl_bInsertEvents Or gl_bInsertAlarm Then
                    lErrorStep = 2180
                    Call fkt_DXconvertXLSALML_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, lDXHandle, sSourceFile, lAlarmNum, lEventNum)
                    lErrorStep = 2190
                End If

            End If

            ' Normal exit, including the CRC path. The handle is closed and reset to 0, so later
            ' code treats the file as closed.
            If lDXHandle <> 0 Then
                Call yAdvData.cDllDXcloseReadFile(lDXHandle)
                lDXHandle = 0
            End If
            lErrorStep = 2220
            Return dy_iReturnValue

        Catch eCatch As Exception
            ' The error path closes the handle too, so a failed conversion does not leave the file
            ' open.
            If lDXHandle <> 0 Then
                Call yAdvData.cDllDXcloseReadFile(lDXHandle)
                lDXHandle = 0
            End If

            ' Logs the last step reached and the exception text, after the function name added at
            ' the start.
            sbtrace.Append("Error line: " & lErrorStep).AppendLine()
            sbtrace.Append(eCatch.ToString).AppendLine()
            clsLog.Eventlog(sbtrace, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)

            ' Marks the source file not to be copied, then returns the step number as the error
            ' code.
            gl_dontcopySourcefile = True
            Return lErrorStep
        End Try
    End Function
    '
    '###################################################################################################
    '###################################################################################################
    'Hauptfunktion zu Konvertieren
    '
    Function fkt_DXconvertXLSTPLALML_EPP(ByRef ExcelAppEPP As OfficeOpenXml.ExcelPackage, ByRef ExcelWBk As OfficeOpenXml.ExcelWorkbook, ByRef ExcelWS As OfficeOpenXml.ExcelWorksheet, ByRef sSourceFile As String, ByRef sTargetFile As String, Optional ByRef bManuel As Boolean = False) As Short
10:
20:
30:
40:
50:     On Error GoTo L0
60:     Call sub_ClearValues()

        'Excel Anwendung erzeugen
70:     bSetObject = False

        'Globale Variable die den beim Aufruf Funktion speichert
80:     dy_strfkt = "fkt_DXconvertXLSTPLALML(" & sSourceFile & " " & sTargetFile & ")"

        'Vaiablenb die für den Fehlertext gefüllt wird
90:     dy_errorstrfkt = dy_strfkt

        'Variable die den Formatcode für die Zieldatei enthällt
100:    dy_format = gl_iTargetformat

110:

        ' Header-only conversion. It runs the same header steps as fkt_DXconvertXLSTPL_EPP but
        ' writes no batch data, channel definitions or measurement columns, then writes the alarm
        ' and event tables. Errors jump to L0 through On Error GoTo instead of a Try block.
        bSetObject = True

        'Arbeitsmappe öffnen
190:    ExcelWS = ExcelWBk.Worksheets(1)
200:    dy_errorstrfkt = dy_strfkt & " - Datei öffnen abgeschlossen/Starte Konvertierung..."

        'Konstanten, aktuelles Datum und Zeit einsetzen
220:    Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "filename", clsFU.GetFileNameOnly(sSourceFile, True))
230:    Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "userdef1", gl_sUserdef1)
240:    Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "userdef2", gl_sUserdef2)
250:    Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "userdef3", gl_sUserdef3)
260:    Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "userdef4", gl_sUserdef4)

270:    Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "software", gl_sExeName & " " & gl_sExeVersion)


271:    Call yAdvData.cDllDXOpenReadFile(sSourceFile, lDXHandle)

        'DX Prüfen/ Kopfdaten lesen
280:    Call yAdvData.cDXGetInfo(lDXHandle, sSourceFile, lCRCStatus, sFileType, sDeviceType, sSerialNo, sFileMessage, lMeasChannelCount, lMathChannelCount, _
                                lExtChannelCount, lValidDataCount, sStartTime, sEndTime, sSampleRate, sTimeCorrect, sTriggerDateTime, sTriggerDate, _
                                sTriggerTime, lTriggerNo, lUserInfo, sStartUser, sStopUser, sStartedBy, sStoppedBy, sStartingCond, _
                                sDividingCond, lGroupNum, lChInGrpNum, sGroupName, lAlarmNum, lEventNum, lBlockNum, lAlarmON, _
                                lAlarmLevels, lBatchFlag, sBatchApplication, sBatchSupervisor, sBatchManager, sBatchName, lBatchNo, _
                                sBatchCommentUser, sBatchCommentTime, sBatchComment1, sBatchComment2, sBatchComment3)

        'Wenn Datei beschädigt bzw. geändert keine weitere Bearbeitung der Datei und Exit

290:    If lCRCStatus > 0 And bManuel = False Then
300:        dy_errorstrfkt = dy_strfkt & " - CRC Error: Check file"
310:        dy_iReturnValue = 1
320:
        Else


            'Allgemeine Daten aus erster Konfig einsetzen  ------
340:        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "recordertype", sDeviceType)
350:        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "serialno", sSerialNo)
360:        If lCRCStatus > 0 Then sFileMessage = sFileMessage & " <File damaged [CRC Error]>"
370:        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "filemessage", sFileMessage)
380:        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "starttime", sStartTime)
390:        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "endtime", sEndTime)
400:        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "timechange", sTimeCorrect)
410:        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "startedby", sStartedBy)
420:        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "stoppedby", sStoppedBy)
430:        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "startingcond", sStartingCond)
440:        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "dividingcond", sDividingCond)

450:        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measchannelcount", lMeasChannelCount)
460:        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "mathchannelcount", lMathChannelCount)
470:        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "validdatacount", lValidDataCount)
480:        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "samplerate", sSampleRate)
490:        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "triggertime", sTriggerDateTime)
500:        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "triggerpoint", lTriggerNo)


510:        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "groupname", sGroupName)

520:        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "filetype", sFileType)

530:        Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alarmcount", lAlarmNum)


            'Alarm Status holen und Daten schreiben
540:        Call fkt_DXconvertXLSALML_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, lDXHandle, sSourceFile, lAlarmNum, lEventNum)
            ' Success path: closes the handle and returns dy_iReturnValue, which sub_ClearValues
            ' set to 0.
            If lDXHandle <> 0 Then
                Call yAdvData.cDllDXcloseReadFile(lDXHandle)
                lDXHandle = 0
            End If

            Return dy_iReturnValue
        End If

' Reached after a raised error and also by falling through from the CRC branch, because only the
' Else branch returns early. Both cases close the handle and return 1. Example: lCRCStatus = 1
' with bManuel False sets dy_iReturnValue to 1, skips the Else, runs past this label and returns
' 1.
L0:
        If lDXHandle <> 0 Then
            Call yAdvData.cDllDXcloseReadFile(lDXHandle)
            lDXHandle = 0
        End If

        Return 1
    End Function
    ''' <summary>
    ''' Writes the alarm table and the event table into named columns, reading through the handle
    ''' that the caller opened and still holds open. On Error Resume Next skips a failing statement,
    ''' so later columns are still written. The event cells are located on every call. Event rows
    ''' are written only when lEventNum is above 0 and event output is on.
    ''' </summary>
    Function fkt_DXconvertXLSALML_EPP(ByRef ExcelAppEPP As OfficeOpenXml.ExcelPackage, ByRef ExcelWBk As OfficeOpenXml.ExcelWorkbook, ByRef ExcelWS As OfficeOpenXml.ExcelWorksheet, ByRef lhandle As Integer, ByRef sSourceFile As String, ByRef lAlarmNum As Integer, ByRef lEventNum As Integer)
        ' Zero-based event index passed to cDXGetEventInfo. Each event's seven values go to
        ' fkt_excelinsertfest_EPP together with iLoopCount + 1; for example, the third event
        ' (index 2) is passed 3. dy_lineno counts the records, so after the loop it equals
        ' lEventNum.
        Dim iLoopCount As Integer

10:     On Error Resume Next

        '-------------------------------------------------------------------------------
        'Datei einlesen und die Inhalte in xls schreiben
        '-------------------------------------------------------------------------------

        'Globale Variable die den beim Aufruf Funktion speichert
20:     dy_strfkt = "fkt_DXconvertXLSALML_EPP(" & sSourceFile & ")"

        'Vaiablenb die für den Fehlertext gefüllt wird
30:     dy_errorstrfkt = dy_strfkt
        'Variable für die Schleife den Wert für die Zeile auf 0 setzen
40:     dy_lineno = 0

        'Daten in Tabelle schreiben aber abhängig von den Flag alarm, event
        '-------------------------------------------------------------------------------
        'Alarm Log Daten
        '-------------------------------------------------------------------------------

        'Daten in Tabelle schreiben
50:     If lAlarmNum > 0 And gl_bInsertAlarm Then

            ' The alarm block runs only when the header counts at least one alarm and alarm output
            ' is on. All alarms are read at once into a list through the open handle.
            Dim ListAlarmValues As New List(Of yadvdata.cls_ListAlarmValues)

1940:       ListAlarmValues = yAdvData.cDXGetAlarmInfoEx(lhandle, sSourceFile, AppStatus.bDemoVersion)


            'alarm log
            Dim l_alchannelno() As Integer = (From Item In ListAlarmValues Select Item.lAlarmChannelNo).ToArray
            ' Each alarm property becomes one array written under its own named cell, in list
            ' order, so row k of every alarm column belongs to the same alarm.
            Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alchannelno", l_alchannelno)

            Dim l_alchannelname() As String = (From Item In ListAlarmValues Select Item.sAlarmChannelName).ToArray
            Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alchannelname", l_alchannelname)

            ' The Integer array is reused for level, start number and end number, and the String
            ' array further down is reused for the text columns. Each assignment replaces the
            ' array before it is written.
            l_alchannelno = (From Item In ListAlarmValues Select Item.lAlarmLevel).ToArray
            Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "allevel", l_alchannelno)

            l_alchannelno = (From Item In ListAlarmValues Select Item.lAlarmStartNo).ToArray
            Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alstartno", l_alchannelno)
            l_alchannelno = (From Item In ListAlarmValues Select Item.lAlarmEndNo).ToArray
            Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alendno", l_alchannelno)


            l_alchannelname = (From Item In ListAlarmValues Select Item.sAlarmType).ToArray
            Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "altype", l_alchannelname)

            l_alchannelname = (From Item In ListAlarmValues Select Item.sAlarmTypeShort).ToArray
            Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "altypeshort", l_alchannelname)


            l_alchannelname = (From Item In ListAlarmValues Select Item.sAlarmStartDate).ToArray
            Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alstartdate", l_alchannelname)

            l_alchannelname = (From Item In ListAlarmValues Select Item.sAlarmStartTime).ToArray
            Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alstarttime", l_alchannelname)
            l_alchannelname = (From Item In ListAlarmValues Select Item.sAlarmEndDate).ToArray
            Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alenddate", l_alchannelname)

            l_alchannelname = (From Item In ListAlarmValues Select Item.sAlarmEndTime).ToArray
            Call fkt_excelInsertArrayAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alendtime", l_alchannelname)

3250:
        End If

        '-------------------------------------------------------------------------------
        'Event Log Daten
        '-------------------------------------------------------------------------------

340:    Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "eventcount", lEventNum)

        'Definition der zu überschreibenden Zellen, Startpositionen
        '--------------------------------------------
        'Event
350:    ReDim dy_ArrayAlrmChannelRow(7)
360:    ReDim dy_ArrayAlrmChannelCol(7)
370:    ReDim dy_ArrayAlrmChannelSheet(7)

        'Bestimmen der Zelln der Channeldef
380:    Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "evscanno", dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), dy_ArrayAlrmChannelSheet(1))

390:    Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "evdate", dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), dy_ArrayAlrmChannelSheet(2))
400:    Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "evtime", dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), dy_ArrayAlrmChannelSheet(3))
410:    Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "evmessageno", dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), dy_ArrayAlrmChannelSheet(4))
420:    Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "evmessage", dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), dy_ArrayAlrmChannelSheet(5))
430:    Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "evuser", dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), dy_ArrayAlrmChannelSheet(6))
440:    Call fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "evtype", dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), dy_ArrayAlrmChannelSheet(7))


450:    If lEventNum > 0 And gl_bInsertEvents Then
460:        dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Meldungen)"

490:        For iLoopCount = 0 To lEventNum - 1
500:            dy_lineno = dy_lineno + 1

510:            Call yAdvData.cDXGetEventInfo(lhandle, sSourceFile, iLoopCount, lEventScanNo, sEventDate, sEventTime, sEventDataType, lEventMessageNo, lEventUserInfo, sEventStr, sEventUser)

                'Schreiben der Daten jedes Records in die Tabelle
                '----------------------------------------------
520:            Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), lEventScanNo, iLoopCount + 1, 0, dy_ArrayAlrmChannelSheet(1))

530:            Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), sEventDate, iLoopCount + 1, 0, dy_ArrayAlrmChannelSheet(2))

540:            Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), sEventTime, iLoopCount + 1, 0, dy_ArrayAlrmChannelSheet(3))

550:            Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), lEventMessageNo, iLoopCount + 1, 0, dy_ArrayAlrmChannelSheet(4))

560:            Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), sEventStr, iLoopCount + 1, 0, dy_ArrayAlrmChannelSheet(5))

570:            Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), sEventUser, iLoopCount + 1, 0, dy_ArrayAlrmChannelSheet(6))

580:            Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), sEventDataType, iLoopCount + 1, 0, dy_ArrayAlrmChannelSheet(7))

590:
            Next iLoopCount

600:
        End If

        ' The result is True whether or not a step failed, because errors were resumed. Having no
        ' As clause, the function returns it as Object.
        Return True

    End Function


End Module
