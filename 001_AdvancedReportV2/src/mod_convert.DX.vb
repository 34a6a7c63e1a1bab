' Converts one recorder data file, opened through the yAdvData library, into a report whose cells
' are placed by row and column through fkt_convertsetvalue. For target format 0 the cells are
' collected as CSV text in gl_sbCSVFileData, which is then written to the target path with a .tmp
' suffix. The function works from top to bottom: header lines, device information, then optional
' alarm, message and batch sections, channel header rows and finally the measurement rows. Row
' positions are kept in the shared counters dy_row, dy_userdefrow and dy_lineno, and output
' choices come from gl_ settings. The file handle opened early is closed either on the
' damaged-file exit or after the Try block, and failures are logged and reported through a return
' value of 1.
Imports yadvdata
Imports System.Text

Partial Module mod_convert

    '****************************************************************************************************
    '* Funktion: Converting of files from the consumer recorders (Daxy/Graphtec)
    '*
    '* Übergaben:       RC = 0  - ok
    '*                  RC <> 0 - Error
    '*
    '* Benutzer:        main Form
    '*                  all modulues
    '****************************************************************************************************

    Public Function fkt_DXconvertCSVXLS(ByRef sSourceFile As String,
                                        ByRef sTargetFile As String,
                               Optional ByRef bManuel As Boolean = False) As Short

        'Variable für die Geraeteinfo
        Dim lHandle As Long           'Dateihandle
        ' Each of these locals is filled by reference in the single cDXGetInfo call below, and
        ' none is read before that call. lCRCStatus decides the damaged-file branch, sFileType
        ' selects the two-column display layout, and the batch values reach the report only when
        ' lBatchFlag is above zero.
        Dim lCRCStatus As Long        'CRC-Status der Datei (0=ok, 1=Defekt)
        Dim sFileType As String       'Dateityp
        Dim sDeviceType As String     'Geraetetyp
        Dim sSerialNo As String       'Seriennummer des Aufzeichnungsgeraetes
        Dim sFileMessage As String    'Dateimeldung
        Dim lMeasChannelCount As Integer 'Anzahl der definierten Messkanaele
        Dim lMathChannelCount As Integer 'Anzahl der definierten Rechenkanaele
        Dim lExtChannelCount As Integer  'Anzahl der definierten Externkanaele
        Dim lValidDataCount As Integer   'Anzahl der abgelegten Daten
        Dim sStartTime As String      'Startzeitpunkt
        Dim sEndTime As String        'Endezeitpunkt
        Dim sSampleRate As String   'Samplerate in String konvertiert

        Dim sTimeCorrect As String    'Zeitumstellung
        Dim sTriggerDateTime As String   'Trigger Datum
        Dim sTriggerDate As String
        Dim sTriggerTime As String
        Dim lTriggerNo As Integer      'Nummer des Triggerpunkts
        Dim lUserInfo As Integer      'Userinfo
        Dim sStartUser As String      'Benutzername zum Startzeitpunkt
        Dim sStopUser As String       'Benutzername zum Stoppzeitpunkt
        Dim sStartedBy As String      'Programmmodul zum Startzeitpunkt   ist nicht immer mit einem wert gefüllt
        Dim sStoppedBy As String      'Programmmodul zum Stopzeitpunkt    ist nicht immer mit einem wert gefüllt
        Dim sStartingCond As String 'Programmmodul zum Startzeitpunkt    ist nicht immer mit einem wert gefüllt
        Dim sDividingCond As String  'Programmmodul zum Stopzeitpunkt         ist nicht immer mit einem wert gefüllt
        Dim lGroupNum As Integer      'Anzahl der Gruppen
        Dim lChInGrpNum As Integer    'Anzahl der Kanaele in der Gruppe
        Dim sGroupName As String      'Gruppenname
        Dim lAlarmNum As Integer      'Anzahl der Alarme
        Dim lEventNum As Integer      'Anzahl der Events
        Dim lBlockNum As Integer      'Anzahl der Datenbloecke
        Dim lAlarmON As Integer       'Alarmein- bzw. ausschaltung
        Dim lAlarmLevels As Integer   'Anzahl der Alarmstufen
        Dim lBatchFlag As Integer     'Flag fuer Bach-Info (1=vorhanden  0=nicht vorhanden)
        Dim sBatchApplication As String   'Batch: Anwendung
        Dim sBatchSupervisor As String    'Batch: Aufsichtsperson
        Dim sBatchManager As String       'Batch: Zustaendiger
        Dim sBatchName As String      'Batchname
        Dim lBatchNo As Integer      'Batchnummer
        Dim sBatchCommentUser As String  'Batchkommentar: User
        Dim sBatchCommentTime As String  'Batchkommentar: Zeit
        Dim sBatchComment1 As String  'Batchkommentar 1
        Dim sBatchComment2 As String  'Batchkommentar 2
        Dim sBatchComment3 As String  'Batchkommentar 3

        'Variable für die Alarminfo
        Dim lAlarmChannelNo As Integer   'Kanalnummer
        ' Each pass of the alarm loop overwrites these fields through cDXGetAlarmInfo, so they
        ' hold only the alarm currently being written.
        Dim lAlarmStartNo As Integer      'Startnummer
        Dim sAlarmStartDate As String   'Startdatum
        Dim sAlarmStartTime As String     'Startzeitpunkt
        Dim lAlarmEndNo As Integer        'Endnummer
        Dim sAlarmEndDate As String     'Enddatum
        Dim sAlarmEndTime As String       'Endzeitpunkt
        Dim sAlarmType As String          'Alarmtype (SB, HB, MB, LB, MR)
        Dim lAlarmLevel As Integer        '1..8

        'Variable Messzeitpunkt
        Dim lEventScanNo As Integer     'Zeilenbeginn BCD
        ' Each pass of the message loop refills these fields through cDXGetEventInfo, so they are
        ' valid only for the row being written.
        Dim sEventDate As String    'Scanzeit
        Dim sEventTime As String
        Dim sEventDataType As String 'Meldung L:Limit ;R:Release;B:Batch;A:Alarm;E:Event
        Dim lEventMessageNo As Integer   'Meldungsnummer

        Dim lEventUserInfo As Integer    'Userinfo
        Dim sEventStr As String     '-Nr.
        Dim sEventUser As String         '-User

        ' sbError collects context for the error log. The function name and both paths are added
        ' up front, so they are present even when the failure happens before any other step.
        Dim sbError As StringBuilder
        ' iLineErl is a breadcrumb updated before each step, and the Catch block writes its last
        ' value to the log. For example, a logged value of 450 means the open call had returned
        ' and the failure came from cDXGetInfo. Give any new step its own value between its
        ' neighbours so that log entries stay unambiguous.
        Dim iLineErl As Integer = 10
        sbError = New StringBuilder
        iLineErl = 20
        sbError.Append("mod_convert.fkt_DXconvertCSVXLS").AppendLine()
        iLineErl = 30
        sbError.Append(sSourceFile).AppendLine()
        iLineErl = 40
        sbError.Append(sTargetFile).AppendLine()
        iLineErl = 50


        Try
            Dim i As Integer
            Dim iValueIndex As Integer
            Dim iChannel As Integer

            iLineErl = 60


            iLineErl = 80
            ' This call runs before any shared dy_ field below is assigned, so whatever it resets
            ' cannot wipe the values set for this run.
            sub_ClearValues()
            iLineErl = 90
            ' dy_strfkt names the call with its two paths. dy_errorstrfkt starts equal to it and
            ' later gets a phase suffix, so it shows which section was last entered.
            dy_strfkt = "fkt_DXconvertCSVXLS(" & sSourceFile & " " & sTargetFile & ")"
            iLineErl = 100
            dy_errorstrfkt = dy_strfkt
            iLineErl = 110
            ' The target format comes from gl_iTargetformat. Only value 0 prepares a buffer and a
            ' file name here; 1 and any other value prepare nothing in this branch.
            dy_format = gl_iTargetformat
            iLineErl = 120

            Select Case dy_format

                Case 0
                    iLineErl = 130
                    ' gl_sbCSVFileData is shared and only appended to in this function, so
                    ' clearing it keeps text from an earlier conversion out of this file. The
                    ' printer calls at the end read the same .tmp path.
                    gl_sDyTargetFile = sTargetFile & ".tmp"
                    iLineErl = 140
                    gl_sbCSVFileData.Clear()
                    iLineErl = 150

                Case 1
                    iLineErl = 160

                Case Else
                    iLineErl = 170

            End Select

            '**************************************************************************************************************
            iLineErl = 180
            dy_errorstrfkt = dy_strfkt & " - Datei erstellen abgeschlossen/Daten werden jetzt convertiert..."
            iLineErl = 190
            ' Every later cell row is computed as dy_row + dy_userdefrow + dy_lineno. dy_row is
            ' the configured start row, dy_userdefrow is the number of rows reserved for
            ' user-defined lines, and dy_lineno advances by one per report line.
            dy_lineno = 0
            iLineErl = 200
            ' Start row and column come from gl_iStartRow and gl_iStartCol, so the whole report
            ' shifts together when those settings change.
            dy_row = gl_iStartRow
            iLineErl = 210
            dy_col = gl_iStartCol

            'Filename
            iLineErl = 220
            fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_lineno, "Filename", False)
            iLineErl = 230
            ' The displayed file name is built from gl_sTargetnamebinfile and gl_sSourceFileExt,
            ' not from sSourceFile, so it shows whatever those globals hold for this run.
            fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_lineno, clsFU.GetFileNameOnly(gl_sTargetnamebinfile & "." & gl_sSourceFileExt, True), True)
            iLineErl = 240
            dy_userdefrow = 0
            iLineErl = 250
            ' Each user-defined line has a fixed row, dy_row+1 to dy_row+4, whichever others are
            ' set, and dy_userdefrow ends as the highest one used. Example: with gl_iStartRow 1
            ' and only Userdef1 and Userdef3 filled, they go to rows 2 and 4, row 3 stays empty,
            ' dy_userdefrow is 3, and the Software line lands on row 1+3+1 = 5.
            If Len(gl_sUserdef1) > 0 Then
                iLineErl = 260
                fkt_convertsetvalue(dy_format, dy_col, dy_row + 1, gl_sUserdef1, False)
                iLineErl = 270
                dy_userdefrow = 1
                iLineErl = 280
            End If
            iLineErl = 290
            If Len(gl_sUserdef2) > 0 Then
                iLineErl = 300
                fkt_convertsetvalue(dy_format, dy_col, dy_row + 2, gl_sUserdef2, False)
                iLineErl = 310
                dy_userdefrow = 2
                iLineErl = 320
            End If
            iLineErl = 330
            If Len(gl_sUserdef3) > 0 Then
                iLineErl = 340
                fkt_convertsetvalue(dy_format, dy_col, dy_row + 3, gl_sUserdef3, False)
                iLineErl = 350
                dy_userdefrow = 3
                iLineErl = 360
            End If
            iLineErl = 370
            If Len(gl_sUserdef4) > 0 Then
                iLineErl = 380
                fkt_convertsetvalue(dy_format, dy_col, dy_row + 4, gl_sUserdef4, False)
                iLineErl = 390
                dy_userdefrow = 4
                iLineErl = 400
            End If
            iLineErl = 410
            ' dy_lineno moves from 0 to 1 here. From now on every row also adds dy_userdefrow, so
            ' later lines sit below the user-defined block.
            dy_lineno = dy_lineno + 1
            iLineErl = 420

            '***************************************
            fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Software", False)
            iLineErl = 430
            fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, gl_sExeName & " " & gl_sExeVersion, True)
            iLineErl = 440

            'Datei oeffnen
            '****************************************************
            yAdvData.cDllDXOpenReadFile(sSourceFile, lHandle)
            iLineErl = 450

            'Allgemeine Geraeteinfos abrufen
            yAdvData.cDXGetInfo(lHandle, sSourceFile, lCRCStatus, sFileType, sDeviceType, sSerialNo, sFileMessage, lMeasChannelCount, lMathChannelCount, lExtChannelCount, lValidDataCount, sStartTime, sEndTime, sSampleRate, sTimeCorrect, sTriggerDateTime, sTriggerDate, sTriggerTime, lTriggerNo, lUserInfo, sStartUser, sStopUser, sStartedBy, sStoppedBy, sStartingCond, sDividingCond, lGroupNum, lChInGrpNum, sGroupName, lAlarmNum, lEventNum, lBlockNum, lAlarmON, lAlarmLevels, lBatchFlag, sBatchApplication, sBatchSupervisor, sBatchManager, sBatchName, lBatchNo, sBatchCommentUser, sBatchCommentTime, sBatchComment1, sBatchComment2, sBatchComment3)
            iLineErl = 460

            'Wenn defekt dann den Status zurueckgeben
            '"bmanuel"    Defektes File manuel unterdrücken!
            If lCRCStatus > 0 And bManuel = False Then
                iLineErl = 470
                ' The damage note uses the same row index as the Software line, because dy_lineno
                ' has not advanced since then.
                fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "File damaged [CRC Error]", True)
                iLineErl = 480

                ' Neither format does any extra work in this branch beyond the breadcrumb.
                Select Case dy_format

                    Case 0
                        iLineErl = 490

                    Case 1
                        iLineErl = 500

                End Select
                iLineErl = 510
                ' A return value of 1 is set here and when an exception is logged. Every other
                ' path returns the default 0. On this path nothing is written to the
                ' target file.
                fkt_DXconvertCSVXLS = 1
                iLineErl = 520
                ' Exit Function inside the Try skips the close after End Try, so the handle has to
                ' be released here or it would stay open.
                If lHandle <> 0 Then
                    lHandle = yAdvData.cDllDXcloseReadFile(lHandle)
                End If
                Exit Function

            End If

            iLineErl = 540
            ' Each header line is a label in dy_col and its value in dy_col + 1. The True flag on
            ' the value cell ends the row, after which dy_lineno moves to the next one.
            dy_lineno = dy_lineno + 1
            iLineErl = 550

            'Device
            fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Recorder", False)
            iLineErl = 560
            fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sDeviceType, True)
            iLineErl = 570
            dy_lineno = dy_lineno + 1
            iLineErl = 580

            'SerialNo
            fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Serial No.", False)
            iLineErl = 590
            fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sSerialNo, True)
            iLineErl = 600
            dy_lineno = dy_lineno + 1
            iLineErl = 610

            fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "File Message", False)
            iLineErl = 620
            ' This line is reached with a nonzero CRC status only when bManuel is True, since
            ' otherwise the function returned above.
            If lCRCStatus > 0 Then sFileMessage = sFileMessage & " <File damaged [CRC Error]>"
            iLineErl = 630

            fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sFileMessage, True)
            iLineErl = 640

            'Information about the currently loaded file:
            '       File Header Information:
            '          File Type: Digital servo comtrol data recording file (mpf)
            '          File Format: Welbetor MPF Version 2.10
            'Recorder Information
            '          Device Type: DXAD1
            '          File Message: File damaged [CRC Error]

            iLineErl = 650
            Dim sFileTypeText As String = sFileType
            iLineErl = 660
            dy_lineno = dy_lineno + 1
            iLineErl = 670

            'Filetype:
            fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "File", False)
            iLineErl = 680
            fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sFileTypeText, True)
            iLineErl = 690
            dy_lineno = dy_lineno + 1
            iLineErl = 700

            'Start Zeit
            fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Start Time", False)
            iLineErl = 710
            fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sStartTime, True)
            iLineErl = 720
            dy_lineno = dy_lineno + 1
            iLineErl = 730

            'End Zeit
            fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "End Time", False)
            iLineErl = 740
            fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sEndTime, True)
            iLineErl = 750
            dy_lineno = dy_lineno + 1
            iLineErl = 760

            'Zeitumstellung
            fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Time Change", False)
            iLineErl = 770
            fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sTimeCorrect, True)
            iLineErl = 780
            dy_lineno = dy_lineno + 1
            iLineErl = 790

            'Start Capture Events
            fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Started by", False)
            iLineErl = 800
            fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sStartedBy, True)
            iLineErl = 810
            dy_lineno = dy_lineno + 1
            iLineErl = 820

            'Stop Capture Events
            fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Stopped by", False)
            iLineErl = 830
            fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sStoppedBy, True)
            iLineErl = 840
            dy_lineno = dy_lineno + 1
            iLineErl = 850

            'Starting Cond
            fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Starting Cond.", False)
            iLineErl = 860
            fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sStartingCond, True)
            iLineErl = 870
            dy_lineno = dy_lineno + 1
            iLineErl = 880

            'Dividing Cond
            fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Dividing Cond.", False)
            iLineErl = 890
            fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sDividingCond, True)
            iLineErl = 900
            dy_lineno = dy_lineno + 1
            iLineErl = 910

            'Number of Mess-Channels
            fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Number of Mess-Channels", False)
            iLineErl = 920
            fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lMeasChannelCount, True)
            iLineErl = 930
            dy_lineno = dy_lineno + 1
            iLineErl = 940

            'Number of Math-Channels
            fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Number of Math-Channels", False)
            iLineErl = 950
            fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lMathChannelCount, True)
            iLineErl = 960
            dy_lineno = dy_lineno + 1
            iLineErl = 970

            'Number of Data
            fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Number of Data", False)
            iLineErl = 980
            fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lValidDataCount, True)
            iLineErl = 990
            dy_lineno = dy_lineno + 1
            iLineErl = 1000

            'Sample Rate
            fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Sample Rate", False)
            iLineErl = 1010
            fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sSampleRate, True)
            iLineErl = 1020

            ' dy_bSamplerateSec is set to True when fkt_NachKommaWertvorhanden reports False for
            ' the sample rate text. This line only ever sets it to True, so when the check passes
            ' the field keeps whatever value it held before.
            If fkt_NachKommaWertvorhanden(sSampleRate) = False Then dy_bSamplerateSec = True
            iLineErl = 1030
            dy_lineno = dy_lineno + 1
            iLineErl = 1040

            'Trigger time
            fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Trigger Time", False)
            iLineErl = 1050
            fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sTriggerDateTime, True)
            iLineErl = 1060
            dy_lineno = dy_lineno + 1
            iLineErl = 1070

            'Trigger Point hinzugefügt, da sie mit in den CSV datei bestandteil sein muss!!
            fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Trigger Point", False)
            iLineErl = 1080
            ' lTriggerNo is written here and again as the first cell of the trigger row at the end
            ' of the message list.
            fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lTriggerNo, True)
            iLineErl = 1090
            dy_lineno = dy_lineno + 1
            iLineErl = 1100

            'Gruppennamen
            fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Group Name", False)
            iLineErl = 1110
            fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sGroupName, True)
            iLineErl = 1120
            dy_lineno = dy_lineno + 1
            iLineErl = 1130

            'Alarme insert messages
            fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Alarms", False)
            iLineErl = 1140
            ' The alarm count is written whether or not the alarm list is inserted. The list
            ' itself needs both a positive count and gl_bInsertAlarm.
            fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lAlarmNum, True)
            iLineErl = 1150

            If lAlarmNum > 0 And gl_bInsertAlarm Then
                iLineErl = 1160
                dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Alarme)"
                iLineErl = 1170
                dy_lineno = dy_lineno + 1
                iLineErl = 1180
                ' A single-space cell in dy_col+3 ends a spacer row between the count line and the
                ' alarm table header.
                fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, " ", True)
                iLineErl = 1190
                dy_lineno = dy_lineno + 1
                iLineErl = 1200

                ' This is the header for the nine alarm columns, dy_col to dy_col+8. Only the last
                ' call passes True, so all nine land in one row.
                fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Channel", False)
                iLineErl = 1210
                fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, "Level", False)
                iLineErl = 1220
                fkt_convertsetvalue(dy_format, dy_col + 2, dy_row + dy_userdefrow + dy_lineno, "Type", False)
                iLineErl = 1230
                fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, "Date occurence", False)
                iLineErl = 1240
                fkt_convertsetvalue(dy_format, dy_col + 4, dy_row + dy_userdefrow + dy_lineno, "Time occurence", False)
                iLineErl = 1250
                fkt_convertsetvalue(dy_format, dy_col + 5, dy_row + dy_userdefrow + dy_lineno, "Serial no. occurence", False)
                iLineErl = 1260
                fkt_convertsetvalue(dy_format, dy_col + 6, dy_row + dy_userdefrow + dy_lineno, "Date release", False)
                iLineErl = 1270
                fkt_convertsetvalue(dy_format, dy_col + 7, dy_row + dy_userdefrow + dy_lineno, "Time release", False)
                iLineErl = 1280
                fkt_convertsetvalue(dy_format, dy_col + 8, dy_row + dy_userdefrow + dy_lineno, "Serial no. release", True)
                iLineErl = 1290

                dy_readpos = 320 + (gl_noofchannels * 64)
                iLineErl = 1300
                ' Alarms are fetched by zero-based index, one row each. For example, lAlarmNum 3
                ' gives indexes 0, 1 and 2 and three rows below the header.
                For i = 0 To lAlarmNum - 1
                    iLineErl = 1310
                    yAdvData.cDXGetAlarmInfo(lHandle, sSourceFile, i, lAlarmChannelNo, lAlarmStartNo, sAlarmStartDate, sAlarmStartTime, lAlarmEndNo, sAlarmEndDate, sAlarmEndTime, sAlarmType, lAlarmLevel)
                    iLineErl = 1320
                    dy_lineno = dy_lineno + 1
                    iLineErl = 1330

                    ' Every cell except the release serial number passes False, so the row stays
                    ' open until the If/Else below ends it.
                    fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, lAlarmChannelNo, False)
                    iLineErl = 1340
                    fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lAlarmLevel, False)
                    iLineErl = 1350
                    fkt_convertsetvalue(dy_format, dy_col + 2, dy_row + dy_userdefrow + dy_lineno, sAlarmType, False)
                    iLineErl = 1360
                    fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, sAlarmStartDate, False)
                    iLineErl = 1370
                    fkt_convertsetvalue(dy_format, dy_col + 4, dy_row + dy_userdefrow + dy_lineno, sAlarmStartTime, False)
                    iLineErl = 1380
                    ' The occurrence serial number column is left empty on the first alarm row
                    ' (index 0) and filled from the second one on.
                    If i > 0 Then
                        fkt_convertsetvalue(dy_format, dy_col + 5, dy_row + dy_userdefrow + dy_lineno, lAlarmStartNo, False)
                    End If
                    iLineErl = 1390
                    fkt_convertsetvalue(dy_format, dy_col + 6, dy_row + dy_userdefrow + dy_lineno, sAlarmEndDate, False)
                    iLineErl = 1400
                    fkt_convertsetvalue(dy_format, dy_col + 7, dy_row + dy_userdefrow + dy_lineno, sAlarmEndTime, False)
                    iLineErl = 1410
                    ' The release serial number is written only when the alarm has a release time.
                    ' Either way the row ends here.
                    If Len(sAlarmEndTime) > 0 Then
                        fkt_convertsetvalue(dy_format, dy_col + 8, dy_row + dy_userdefrow + dy_lineno, lAlarmEndNo, True)
                    Else
                        fkt_convertsetvalue(dy_format, 0, 0, "", True)
                    End If
                    iLineErl = 1420
                Next i
                iLineErl = 1430
                'für den intervall betrieb
                dy_lineno = dy_lineno + 1
                iLineErl = 1440
                ' A trailing spacer row separates the alarm table from the Messages line.
                fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, " ", True)
                iLineErl = 1450
            End If

            iLineErl = 1460
            dy_lineno = dy_lineno + 1
            iLineErl = 1470
            'Messages
            fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Messages", False)
            iLineErl = 1480
            ' As with alarms, the message count line is written regardless of gl_bInsertEvents.
            fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lEventNum, True)
            iLineErl = 1490

            If lEventNum > 0 And gl_bInsertEvents Then
                iLineErl = 1500
                dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Meldungen)"
                iLineErl = 1510
                dy_lineno = dy_lineno + 1
                iLineErl = 1520

                ' This spacer row before the message header uses an empty cell rather than a
                ' single space.
                fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, "", True)
                iLineErl = 1530
                dy_lineno = dy_lineno + 1
                iLineErl = 1540

                ' The header has seven columns, dy_col to dy_col+6, and the True on Type ends the
                ' row.
                fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Serial no.", False)
                iLineErl = 1550
                fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, "Date", False)
                iLineErl = 1560
                fkt_convertsetvalue(dy_format, dy_col + 2, dy_row + dy_userdefrow + dy_lineno, "Time", False)
                iLineErl = 1570
                fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, "Message No", False)
                iLineErl = 1580
                fkt_convertsetvalue(dy_format, dy_col + 4, dy_row + dy_userdefrow + dy_lineno, "Message", False)
                iLineErl = 1590
                fkt_convertsetvalue(dy_format, dy_col + 5, dy_row + dy_userdefrow + dy_lineno, "User", False)
                iLineErl = 1600
                fkt_convertsetvalue(dy_format, dy_col + 6, dy_row + dy_userdefrow + dy_lineno, "Type", True)
                iLineErl = 1610

                dy_readpos = 320 + (gl_noofchannels * 64) + (dy_alarmcounter * 28)
                iLineErl = 1620
                ' Here dy_lineno advances before the fetch, unlike the alarm loop where it follows
                ' the fetch. Both give one row per entry directly under the header.
                For i = 0 To lEventNum - 1
                    iLineErl = 1630
                    dy_lineno = dy_lineno + 1
                    iLineErl = 1640
                    ' Entries are read by zero-based index. The type code sEventDataType goes into
                    ' the last column, after the user.
                    yAdvData.cDXGetEventInfo(lHandle, sSourceFile, i, lEventScanNo, sEventDate, sEventTime, sEventDataType, lEventMessageNo, lEventUserInfo, sEventStr, sEventUser)
                    iLineErl = 1650

                    fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, lEventScanNo, False)
                    iLineErl = 1660
                    fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sEventDate, False)
                    iLineErl = 1670
                    fkt_convertsetvalue(dy_format, dy_col + 2, dy_row + dy_userdefrow + dy_lineno, sEventTime, False)
                    iLineErl = 1680
                    fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, lEventMessageNo, False)
                    iLineErl = 1690
                    fkt_convertsetvalue(dy_format, dy_col + 4, dy_row + dy_userdefrow + dy_lineno, sEventStr, False)
                    iLineErl = 1700
                    fkt_convertsetvalue(dy_format, dy_col + 5, dy_row + dy_userdefrow + dy_lineno, sEventUser, False)
                    iLineErl = 1710
                    fkt_convertsetvalue(dy_format, dy_col + 6, dy_row + dy_userdefrow + dy_lineno, sEventDataType, True)
                    iLineErl = 1720
                Next i

                iLineErl = 1730
                dy_lineno = dy_lineno + 1
                iLineErl = 1740
                'Trigger Points

                fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, lTriggerNo, False)
                iLineErl = 1750
                fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sTriggerDate, False)
                iLineErl = 1760
                fkt_convertsetvalue(dy_format, dy_col + 2, dy_row + dy_userdefrow + dy_lineno, sTriggerTime, False)
                iLineErl = 1770
                fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, 0, False)
                iLineErl = 1780
                fkt_convertsetvalue(dy_format, dy_col + 4, dy_row + dy_userdefrow + dy_lineno, "Trigger", False)
                iLineErl = 1790
                fkt_convertsetvalue(dy_format, dy_col + 5, dy_row + dy_userdefrow + dy_lineno, "", False)
                iLineErl = 1800
                fkt_convertsetvalue(dy_format, dy_col + 6, dy_row + dy_userdefrow + dy_lineno, "None", True)
                iLineErl = 1810

                'für den intervall betrieb
                dy_lineno = dy_lineno + 1
                iLineErl = 1820
                fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, " ", True)
                iLineErl = 1830

            End If

            'insert batch
            iLineErl = 1840
            ' Batch lines are written only when lBatchFlag is above zero, each as a label and
            ' value row in the same two-column pattern as the header.
            If lBatchFlag > 0 Then
                iLineErl = 1850
                dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Batchdaten)"
                iLineErl = 1860
                dy_lineno = dy_lineno + 1
                iLineErl = 1870

                fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Batchname", False)
                iLineErl = 1880
                fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sBatchName, True)
                iLineErl = 1890
                dy_lineno = dy_lineno + 1
                iLineErl = 1900
                fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Batchno", False)
                iLineErl = 1910
                fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lBatchNo, True)
                iLineErl = 1920
                dy_lineno = dy_lineno + 1
                iLineErl = 1930
                fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Batch Comment User", False)
                iLineErl = 1940
                fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sBatchCommentUser, True)
                iLineErl = 1950
                dy_lineno = dy_lineno + 1
                iLineErl = 1960
                fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Batch Comment Time", False)
                iLineErl = 1970
                fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sBatchCommentTime, True)
                iLineErl = 1980
                dy_lineno = dy_lineno + 1
                iLineErl = 1990
                fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Batch Comment 1", False)
                iLineErl = 2000
                fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sBatchComment1, True)
                iLineErl = 2010
                dy_lineno = dy_lineno + 1
                iLineErl = 2020
                fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Batch Comment 2", False)
                iLineErl = 2030
                fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sBatchComment2, True)
                iLineErl = 2040
                dy_lineno = dy_lineno + 1
                iLineErl = 2050
                fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Batch Comment 3", False)
                iLineErl = 2060
                fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sBatchComment3, True)
                iLineErl = 2070
                '*********************************************
                strTemp = Space(16)
                iLineErl = 2080
                dy_lineno = dy_lineno + 1
                iLineErl = 2090
                fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Application", False)
                iLineErl = 2100
                fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sBatchApplication, True)
                iLineErl = 2110
                dy_lineno = dy_lineno + 1
                iLineErl = 2120
                fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Supervisor", False)
                iLineErl = 2130
                fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sBatchSupervisor, True)
                iLineErl = 2140
                dy_lineno = dy_lineno + 1
                iLineErl = 2150
                fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Manager", False)
                iLineErl = 2160
                fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sBatchManager, True)
                iLineErl = 2170

            End If

            iLineErl = 2180

            'Kanalinfos fuer die gewuenschten Kanaele in die List-Variable einlesen
            iLineErl = 2190
            ' lc_ListChInfoEx ends up holding the channels to export, in output order. The channel
            ' header rows and the rebuilt gl_sArrayChannelcsv below are indexed in parallel
            ' against it.
            Dim lc_ListChInfo As New List(Of cls_ListChannelInfo)
            iLineErl = 2200
            Dim lc_ListChInfoEx As New List(Of cls_ListChannelInfo)
            iLineErl = 2210
            Dim lc_ListChInfoResult As cls_ListChannelInfo
            'gl_sArrayChannelcsv(0) = 0 , dann alle Kanaele
            If gl_sArrayChannelcsv(0) = 0 Then
                iLineErl = 2220
                'Alle Kanaeleinformationen einlesen
                lc_ListChInfoEx = yAdvData.cDXGetChDataInfoEx(lHandle, sSourceFile)
                iLineErl = 2230
            Else
                iLineErl = 2240
                ' Otherwise each requested channel number is looked up in the full list. Numbers
                ' not found in the file are skipped, and the output follows the requested order.
                ' Example: requesting 5, 2 and 9 from a file with channels 1 to 6 yields channels
                ' 5 then 2.
                lc_ListChInfo = yAdvData.cDXGetChDataInfoEx(lHandle, sSourceFile)
                iLineErl = 2250
                iLineErl = 2260
                Dim lc_array() As String = gl_sArrayChannelcsv.Clone
                iLineErl = 2270
                For i = 0 To lc_array.Length - 1
                    iLineErl = 2280
                    lc_ListChInfoResult = lc_ListChInfo.Find(Function(c) c.iChannelNo = lc_array(i))
                    iLineErl = 2290
                    If IsNothing(lc_ListChInfoResult) = False Then
                        iLineErl = 2300
                        lc_ListChInfoEx.Add(lc_ListChInfoResult)
                        iLineErl = 2310
                    End If
                    iLineErl = 2320
                Next
                iLineErl = 2330
            End If

            iLineErl = 2340
            'gl_sArrayChannelcsv neu aufsetzen
            ReDim gl_sArrayChannelcsv(lc_ListChInfoEx.Count - 1)
            iLineErl = 2350
            For i = 0 To lc_ListChInfoEx.Count - 1
                iLineErl = 2360
                gl_sArrayChannelcsv(i) = lc_ListChInfoEx(i).iChannelNo.ToString
                iLineErl = 2370
            Next

            iLineErl = 2380
            dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Messzeitpunkt aus dem Triggerpunkt bestimmen)"
            iLineErl = 2390

            'Daten einlesen, wenn gewünscht
            If gl_bMesurementdata <> 0 Then
                iLineErl = 2400
                iLineErl = 2410
                iLineErl = 2420
                Dim bDisplayfile As Boolean = False
                iLineErl = 2430
                ' A file type of DISPLAY FILE, trimmed and compared in upper case, switches to two
                ' columns per channel, min and max, instead of one value column.
                If UCase(Trim(sFileType)) = "DISPLAY FILE" Then
                    iLineErl = 2440
                    bDisplayfile = True
                    iLineErl = 2450
                End If
                iLineErl = 2460

                'Messdaten einlesen
                gl_ListMeasurementValueFile = yAdvData.cDXGetMeasDataEx(lHandle, sSourceFile, dy_messdatearray, dy_messtimearray, dy_messtimearrayeasy, dy_messtimearraymsec, gl_sArrayChannelcsv, Nothing, AppStatus.bDemoVersion)
                iLineErl = 2470

                Dim value_Min As Object
                Dim value_Max As Object

                ' dy_bool is the row-ending flag for the channel cells. It stays False unless
                ' exactly one channel is exported, in which case that channel's last cell ends the
                ' row; otherwise the separate empty call after the loop ends it.
                dy_bool = False
                iLineErl = 2480
                dy_lineno = dy_lineno + 1
                iLineErl = 2490
                fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, Translate("channelno", "Channel No"), dy_bool)
                iLineErl = 2500

                ' Columns for channel i (1-based) are dy_col+2i for min and dy_col+2i+1 for max in
                ' display files, and dy_col+1+i otherwise. Example with dy_col 1 and two channels:
                ' display files fill columns 3, 4, 5 and 6, other files columns 3 and 4. This
                ' leaves dy_col+1 free for the time column of the data rows.
                For i = 1 To gl_sArrayChannelcsv.Length
                    iLineErl = 2510
                    If gl_sArrayChannelcsv.Length = 1 Then dy_bool = True
                    iLineErl = 2520
                    value_Min = gl_sArrayChannelcsv(i - 1)
                    iLineErl = 2530
                    value_Max = ""
                    iLineErl = 2540
                    If bDisplayfile Then
                        iLineErl = 2550
                        fkt_convertsetvalue(dy_format, dy_col + (i * 2), dy_row + dy_userdefrow + dy_lineno, value_Min, False)
                        iLineErl = 2560
                        fkt_convertsetvalue(dy_format, dy_col + (i * 2) + 1, dy_row + dy_userdefrow + dy_lineno, value_Max, dy_bool)
                        iLineErl = 2570
                    Else
                        iLineErl = 2580
                        fkt_convertsetvalue(dy_format, dy_col + 1 + i, dy_row + dy_userdefrow + dy_lineno, value_Min, dy_bool)
                        iLineErl = 2590
                    End If
                    iLineErl = 2600
                Next i

                iLineErl = 2610
                ' This call ends the row when the loop did not, which covers more than one channel
                ' and also zero channels.
                If dy_bool = False Then
                    fkt_convertsetvalue(dy_format, 0, 0, "", True)
                End If
                iLineErl = 2620

                ' These four optional rows (colour, linear scale flag, scale min and scale max)
                ' sit between the Channel No row and the Channel Name row.
                If gl_bScaleInfoInclusive Then
                    iLineErl = 2630
                    'Channel Color
                    dy_bool = False
                    iLineErl = 2640
                    dy_lineno = dy_lineno + 1
                    iLineErl = 2650
                    fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, Translate("channelcolor", "Channel Color"), dy_bool)
                    iLineErl = 2660

                    For i = 1 To gl_sArrayChannelcsv.Length
                        iLineErl = 2670
                        If gl_sArrayChannelcsv.Length = 1 Then dy_bool = True
                        iLineErl = 2680
                        ' Values come from lc_ListChInfoEx at the same index as
                        ' gl_sArrayChannelcsv. The indexes match because the array was rebuilt
                        ' from that list above.
                        value_Min = lc_ListChInfoEx(i - 1).iChannelColor
                        iLineErl = 2690
                        value_Max = ""
                        iLineErl = 2700
                        If bDisplayfile Then
                            iLineErl = 2710
                            fkt_convertsetvalue(dy_format, dy_col + (i * 2), dy_row + dy_userdefrow + dy_lineno, value_Min, False)
                            iLineErl = 2720
                            fkt_convertsetvalue(dy_format, dy_col + (i * 2) + 1, dy_row + dy_userdefrow + dy_lineno, value_Max, dy_bool)
                            iLineErl = 2730
                        Else
                            iLineErl = 2740
                            fkt_convertsetvalue(dy_format, dy_col + 1 + i, dy_row + dy_userdefrow + dy_lineno, value_Min, dy_bool)
                            iLineErl = 2750
                        End If
                        iLineErl = 2760
                    Next i

                    iLineErl = 2770
                    If dy_bool = False Then
                        fkt_convertsetvalue(dy_format, 0, 0, "", True)
                    End If
                    iLineErl = 2780

                    'Linear scale Flag
                    dy_bool = False
                    iLineErl = 2790
                    dy_lineno = dy_lineno + 1
                    iLineErl = 2800
                    fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, Translate("linearscaleflag", "Linear Scale Flag"), dy_bool)
                    iLineErl = 2810

                    For i = 1 To gl_sArrayChannelcsv.Length
                        iLineErl = 2820
                        If gl_sArrayChannelcsv.Length = 1 Then dy_bool = True
                        iLineErl = 2830
                        value_Min = lc_ListChInfoEx(i - 1).iChannellinScl
                        iLineErl = 2840
                        value_Max = ""
                        iLineErl = 2850
                        If bDisplayfile Then
                            iLineErl = 2860
                            fkt_convertsetvalue(dy_format, dy_col + (i * 2), dy_row + dy_userdefrow + dy_lineno, value_Min, False)
                            iLineErl = 2870
                            fkt_convertsetvalue(dy_format, dy_col + (i * 2) + 1, dy_row + dy_userdefrow + dy_lineno, value_Max, dy_bool)
                            iLineErl = 2880
                        Else
                            iLineErl = 2890
                            fkt_convertsetvalue(dy_format, dy_col + 1 + i, dy_row + dy_userdefrow + dy_lineno, value_Min, dy_bool)
                            iLineErl = 2900
                        End If
                        iLineErl = 2910
                    Next i

                    iLineErl = 2920
                    If dy_bool = False Then
                        fkt_convertsetvalue(dy_format, 0, 0, "", True)
                    End If
                    iLineErl = 2930

                    'Channel Scale Min
                    dy_bool = False
                    iLineErl = 2940
                    dy_lineno = dy_lineno + 1
                    iLineErl = 2950
                    fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, Translate("channelscalemin", "Channel Scale Min"), dy_bool)
                    iLineErl = 2960

                    For i = 1 To gl_sArrayChannelcsv.Length
                        iLineErl = 2970
                        If gl_sArrayChannelcsv.Length = 1 Then dy_bool = True
                        iLineErl = 2980
                        ' In display files the max column beside each scale minimum is left empty;
                        ' only the min column carries the value.
                        value_Min = lc_ListChInfoEx(i - 1).dChannelMin
                        iLineErl = 2990
                        value_Max = ""
                        iLineErl = 3000
                        If bDisplayfile Then
                            iLineErl = 3010
                            fkt_convertsetvalue(dy_format, dy_col + (i * 2), dy_row + dy_userdefrow + dy_lineno, value_Min, False)
                            iLineErl = 3020
                            fkt_convertsetvalue(dy_format, dy_col + (i * 2) + 1, dy_row + dy_userdefrow + dy_lineno, value_Max, dy_bool)
                            iLineErl = 3030
                        Else
                            iLineErl = 3040
                            fkt_convertsetvalue(dy_format, dy_col + 1 + i, dy_row + dy_userdefrow + dy_lineno, value_Min, dy_bool)
                            iLineErl = 3050
                        End If
                        iLineErl = 3060
                    Next i

                    iLineErl = 3070
                    If dy_bool = False Then
                        fkt_convertsetvalue(dy_format, 0, 0, "", True)
                    End If
                    iLineErl = 3080

                    'Channel Scale Max
                    dy_bool = False
                    iLineErl = 3090
                    dy_lineno = dy_lineno + 1
                    iLineErl = 3100
                    fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, Translate("channelscalemax", "Channel Scale Max"), dy_bool)
                    iLineErl = 3110

                    For i = 1 To gl_sArrayChannelcsv.Length
                        iLineErl = 3120
                        If gl_sArrayChannelcsv.Length = 1 Then dy_bool = True
                        iLineErl = 3130
                        value_Min = lc_ListChInfoEx(i - 1).dChannelMax
                        iLineErl = 3140
                        value_Max = ""
                        iLineErl = 3150
                        If bDisplayfile Then
                            iLineErl = 3160
                            fkt_convertsetvalue(dy_format, dy_col + (i * 2), dy_row + dy_userdefrow + dy_lineno, value_Min, False)
                            iLineErl = 3170
                            fkt_convertsetvalue(dy_format, dy_col + (i * 2) + 1, dy_row + dy_userdefrow + dy_lineno, value_Max, dy_bool)
                            iLineErl = 3180
                        Else
                            iLineErl = 3190
                            fkt_convertsetvalue(dy_format, dy_col + 1 + i, dy_row + dy_userdefrow + dy_lineno, value_Min, dy_bool)
                            iLineErl = 3200
                        End If
                        iLineErl = 3210
                    Next i

                    iLineErl = 3220
                    If dy_bool = False Then
                        fkt_convertsetvalue(dy_format, 0, 0, "", True)
                    End If
                    iLineErl = 3230

                End If

                iLineErl = 3240
                'Kanaltags
                dy_bool = False
                iLineErl = 3250
                dy_lineno = dy_lineno + 1
                iLineErl = 3260
                fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, Translate("channelname", "Channel Name"), dy_bool)
                iLineErl = 3270

                For i = 1 To gl_sArrayChannelcsv.Length
                    iLineErl = 3280
                    If gl_sArrayChannelcsv.Length = 1 Then dy_bool = True
                    iLineErl = 3290
                    ' The channel tag text fills the Channel Name row using the same one- or
                    ' two-column layout as the rows above.
                    value_Min = lc_ListChInfoEx(i - 1).sChannelTag
                    iLineErl = 3300
                    value_Max = ""
                    iLineErl = 3310
                    If bDisplayfile Then
                        iLineErl = 3320
                        fkt_convertsetvalue(dy_format, dy_col + (i * 2), dy_row + dy_userdefrow + dy_lineno, value_Min, False)
                        iLineErl = 3330
                        fkt_convertsetvalue(dy_format, dy_col + (i * 2) + 1, dy_row + dy_userdefrow + dy_lineno, value_Max, dy_bool)
                        iLineErl = 3340
                    Else
                        iLineErl = 3350
                        fkt_convertsetvalue(dy_format, dy_col + 1 + i, dy_row + dy_userdefrow + dy_lineno, value_Min, dy_bool)
                        iLineErl = 3360
                    End If
                    iLineErl = 3370
                Next i

                iLineErl = 3380
                If dy_bool = False Then
                    fkt_convertsetvalue(dy_format, 0, 0, "", True)
                End If
                iLineErl = 3390

                'Channel Unit
                dy_bool = False
                iLineErl = 3400
                dy_lineno = dy_lineno + 1
                iLineErl = 3410
                fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, Translate("unit", "Unit"), dy_bool)
                iLineErl = 3420

                For i = 1 To gl_sArrayChannelcsv.Length
                    iLineErl = 3430
                    If gl_sArrayChannelcsv.Length = 1 Then dy_bool = True
                    iLineErl = 3440
                    value_Min = lc_ListChInfoEx(i - 1).sChannelUnit
                    iLineErl = 3450
                    value_Max = ""
                    iLineErl = 3460
                    If bDisplayfile Then
                        iLineErl = 3470
                        fkt_convertsetvalue(dy_format, dy_col + (i * 2), dy_row + dy_userdefrow + dy_lineno, value_Min, False)
                        iLineErl = 3480
                        fkt_convertsetvalue(dy_format, dy_col + (i * 2) + 1, dy_row + dy_userdefrow + dy_lineno, value_Max, dy_bool)
                        iLineErl = 3490
                    Else
                        iLineErl = 3500
                        fkt_convertsetvalue(dy_format, dy_col + 1 + i, dy_row + dy_userdefrow + dy_lineno, value_Min, dy_bool)
                        iLineErl = 3510
                    End If
                    iLineErl = 3520
                Next i

                iLineErl = 3530
                If dy_bool = False Then
                    fkt_convertsetvalue(dy_format, 0, 0, "", True)
                End If
                iLineErl = 3540

                'date / time
                dy_bool = False
                iLineErl = 3550
                dy_lineno = dy_lineno + 1
                iLineErl = 3560
                ' This last header row labels the columns of the data rows: date and time, then
                ' min and max per channel for display files, or value for the others.
                fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "date", False)
                iLineErl = 3570
                fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, "time", False)
                iLineErl = 3580

                For i = 1 To gl_sArrayChannelcsv.Length
                    iLineErl = 3590
                    If gl_sArrayChannelcsv.Length = 1 Then dy_bool = True
                    iLineErl = 3600
                    value_Min = "min"
                    iLineErl = 3610
                    value_Max = "max"
                    iLineErl = 3620
                    If bDisplayfile Then
                        iLineErl = 3630
                        fkt_convertsetvalue(dy_format, dy_col + (i * 2), dy_row + dy_userdefrow + dy_lineno, value_Min, False)
                        iLineErl = 3640
                        fkt_convertsetvalue(dy_format, dy_col + (i * 2) + 1, dy_row + dy_userdefrow + dy_lineno, value_Max, dy_bool)
                        iLineErl = 3650
                    Else
                        iLineErl = 3660
                        ' Non-display files have one column per channel, so the label is replaced
                        ' with value instead of min.
                        value_Min = "value"
                        iLineErl = 3670
                        fkt_convertsetvalue(dy_format, dy_col + 1 + i, dy_row + dy_userdefrow + dy_lineno, value_Min, dy_bool)
                        iLineErl = 3680
                    End If
                    iLineErl = 3690
                Next i

                iLineErl = 3700
                If dy_bool = False Then
                    fkt_convertsetvalue(dy_format, 0, 0, "", True)
                End If
                iLineErl = 3710

                '*******
                iLineErl = 3720
                Dim List_MeasurementArray As New List(Of cls_ListMeasurementValues)
                iLineErl = 3730
                Dim List_MeasurementArray_Channel As New List(Of cls_ListMeasurementValues)
                iLineErl = 3740
                Dim Measurementvalue As New cls_ListMeasurementValues
                iLineErl = 3750
                Dim sChMeasDateArray() As String
                iLineErl = 3760
                Dim sChMeasTimeEasyArray() As String
                iLineErl = 3770
                Dim sChMeasTimeArray() As String
                iLineErl = 3780
                Dim sChMeasTimeMsecArray() As String

                'alle messaufzeichnungen nach kanalnummer zusammenziehen
                '*********************************************************************************************
                iLineErl = 3790
                ' lc_listdistinct collects each channel number once, as text, in the order its
                ' first record appears in the measurement list.
                Dim lc_listdistinct As New List(Of String)
                iLineErl = 3800
                iValueIndex = 0
                iLineErl = 3810
                lc_listdistinct.Clear()
                iLineErl = 3820
                'Nur eindeutige Werte
                For iValueIndex = 0 To gl_ListMeasurementValueFile.Count - 1
                    iLineErl = 3830
                    ' List(Of String).Find returns Nothing when no entry matches, so a channel is
                    ' added only the first time it is seen.
                    If IsNothing(lc_listdistinct.Find(Function(c) c = gl_ListMeasurementValueFile(iValueIndex).Channel.ToString)) Then
                        iLineErl = 3840
                        lc_listdistinct.Add(gl_ListMeasurementValueFile(iValueIndex).Channel.ToString)
                        iLineErl = 3850
                    End If
                    iLineErl = 3860
                Next

                iLineErl = 3870
                'Zeitpunkte bekommen
                iLineErl = 3880
                ' If cDXGetMeasDataEx returns no values, lc_listdistinct is empty and no rows follow.
                If lc_listdistinct.Count > 0 Then iChannel = Convert.ToInt32(lc_listdistinct(0))
                iLineErl = 3890

                ' The first channel's records supply the date and time columns and set the number
                ' of data rows. Every other channel's values are added against that same row
                ' count.
                List_MeasurementArray = gl_ListMeasurementValueFile.FindAll(Function(c) c.Channel = iChannel)
                iLineErl = 3900
                sChMeasDateArray = List_MeasurementArray.Select(Function(Item) Item.sDate).ToArray
                iLineErl = 3910
                sChMeasTimeEasyArray = List_MeasurementArray.Select(Function(Item) Item.sTimeEasy).ToArray
                iLineErl = 3920
                sChMeasTimeArray = List_MeasurementArray.Select(Function(Item) Item.sTime).ToArray
                iLineErl = 3930
                sChMeasTimeMsecArray = List_MeasurementArray.Select(Function(Item) Item.sTimeMsec).ToArray
                iLineErl = 3940

                'anzahl der messwerte bekommen
                Dim value_max_maxdim As Integer = sChMeasDateArray.Length
                iLineErl = 3950
                Dim csvdata(value_max_maxdim - 1) As String
                iLineErl = 3960
                Dim dValueArray() As Double
                iLineErl = 3970
                Dim iChannelIndex As Integer = 0
                iLineErl = 3980

                'Datensätze in arrays schreiben + folgespalten
                fkt_convertAddArrayToArray(sChMeasDateArray, csvdata)
                iLineErl = 3990

                ' gl_bMsectimestamp chooses the sTime text over sTimeEasy for the time column.
                If gl_bMsectimestamp = True Then
                    iLineErl = 4000
                    fkt_convertAddArrayToArray(sChMeasTimeArray, csvdata)
                    iLineErl = 4010
                Else
                    iLineErl = 4020
                    fkt_convertAddArrayToArray(sChMeasTimeEasyArray, csvdata)
                    iLineErl = 4030
                End If
                iLineErl = 4040

                ' The loop runs once per distinct channel found in the data, but it reads the
                ' channel number from gl_sArrayChannelcsv at the same index, so value columns
                ' follow the resolved selection order.
                For iChannelIndex = 0 To lc_listdistinct.Count - 1
                    ' An error on one channel drops that channel's columns, and the loop moves on
                    ' to the next. Such errors are not logged and do not change the return value.
                    Try
                        iLineErl = 4050
                        iChannel = Convert.ToInt32(gl_sArrayChannelcsv(iChannelIndex))
                        iLineErl = 4060
                        List_MeasurementArray = gl_ListMeasurementValueFile.FindAll(Function(c) c.Channel = iChannel)
                        iLineErl = 4070
                        dValueArray = List_MeasurementArray.Select(Function(Item) Item.ValueMin).ToArray
                        iLineErl = 4080
                        fkt_convertAddArrayToArray(dValueArray, csvdata)
                        iLineErl = 4090
                        ' Display files add a max column right after each channel's min column,
                        ' matching the min/max header pair.
                        If bDisplayfile = True Then
                            iLineErl = 4100
                            dValueArray = List_MeasurementArray.Select(Function(Item) Item.ValueMax).ToArray
                            iLineErl = 4110
                            fkt_convertAddArrayToArray(dValueArray, csvdata)
                            iLineErl = 4120
                        End If

                    Catch ex As Exception

                    End Try
                    iLineErl = 4130
                Next

                iLineErl = 4140
                ' Each csvdata element becomes one line of the CSV buffer, below the header text
                ' already added.
                For i = 0 To csvdata.Count - 1
                    iLineErl = 4150
                    gl_sbCSVFileData.Append(csvdata(i)).AppendLine()
                    iLineErl = 4160
                Next

            End If

            iLineErl = 4170
            ' The buffer is written whether or not measurement data was included. For format 0 the
            ' path is the .tmp name set at the start.
            fkt_convertwritefile(gl_sDyTargetFile, gl_sbCSVFileData)
            iLineErl = 4180

            ' Both printers print the same .tmp text file, and only for format 0. dy_bStatusOK
            ' holds the result of the last print call, so with both printers on, the second result
            ' replaces the first.
            If gl_bPrinter1 Then
                iLineErl = 4190
                Select Case dy_format
                    Case 0
                        iLineErl = 4200
                        dy_bStatusOK = clsPrinter.PrintTextFile(sTargetFile & ".tmp", gl_bPrinterorientationLand, gl_sPrinter1, "Arial", 10)
                        iLineErl = 4210
                    Case Else
                        iLineErl = 4220
                End Select
            End If
            iLineErl = 4230
            If gl_bPrinter2 Then
                iLineErl = 4240
                Select Case dy_format
                    Case 0
                        iLineErl = 4250
                        dy_bStatusOK = clsPrinter.PrintTextFile(sTargetFile & ".tmp", gl_bPrinterorientationLand, gl_sPrinter2, "Arial", 10)
                        iLineErl = 4260
                    Case Else
                        iLineErl = 4270
                End Select
            End If
            iLineErl = 4280

        Catch ex As Exception

            ' The log entry gets the last iLineErl value and the full exception text, after the
            ' name and paths added at the start. The function then returns 1.
            sbError.Append("Error line: " & iLineErl).AppendLine()
            iLineErl = 4290
            iLineErl = 4300
            sbError.Append(ex.ToString).AppendLine()
            iLineErl = 4310
            clsLog.Eventlog(sbError, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
            iLineErl = 4320
            fkt_DXconvertCSVXLS = 1

        End Try

        'Ende
        iLineErl = 4330

        ' This close runs after normal completion and after a caught exception, but not after the
        ' damaged-file exit, which closed the handle itself. A handle of 0 means the file was
        ' never opened, so no close is attempted.
        If lHandle <> 0 Then
            lHandle = yAdvData.cDllDXcloseReadFile(lHandle)
        End If

    End Function

End Module
