' Turns one recorder data file, read through the yAdvData handle calls, into a row-and-column
' report: header rows first, then optional signature, alarm, message, batch and audit trail
' sections, then a measurement table. Every header cell goes through fkt_convertsetvalue, with a
' column offset from gl_iStartCol and a row of gl_iStartRow + dy_userdefrow + dy_lineno, so
' dy_lineno must advance before each new row. The order of steps matters. The file is opened and
' its info read before the CRC check. The channel selection rewrites gl_sArrayChannelcsv to
' channel numbers before the measurement data is fetched with it. The handle is closed before the
' buffer is written and printed. Option Strict Off allows the string-to-number comparison and the
' untyped Clone assignment used below.
Option Strict Off
Option Explicit On

Imports NLog
Imports NetOffice
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.IO
Imports System.Linq

Imports NetOffice.ExcelApi
Imports NetOffice.ExcelApi.Enums

Imports System.ComponentModel
Imports System.Collections.Generic

Imports System.Net.Mail
Imports System.Windows.Forms
Imports OfficeOpenXml
Imports System.Data.OleDb
Imports yadvdata


Partial Module mod_convert


    ''' <summary>
    ''' Converts one recorder data file into rows of a delimited report. The report holds header
    ''' details, signatures, alarms, events, batch data, audit trail and the measured values. For
    ''' format 0 the rows go into gl_sbCSVFileData and are written to sTargetFile &amp; ".tmp".
    ''' A completed run returns 0; a CRC error (unless bManuel) and a caught exception return 1.
    ''' </summary>
    Function fkt_DXADVconvertCSVXLS(ByRef sSourceFile As String, ByRef sTargetFile As String, Optional ByRef bManuel As Boolean = False) As Short
10:
        ' Collects the function name and source path up front, so that a caught exception is
        ' logged with the file that failed; the error label and exception text are added in the
        ' catch block.
        Dim dy_myExp As New StringBuilder
20:
        dy_myExp.Append("mod_convert.fkt_DXADVconvertCSVXLS").AppendLine()

30:
        dy_myExp.Append(sSourceFile).AppendLine()

40:
        ' The numeric labels between statements are what Err.Erl reports in the catch block, so an
        ' error is logged under the last label passed before it; a statement added without its own
        ' label is reported under the preceding one.
        Try
            Dim dy_i As Integer
            Dim dy_j As Integer
            Dim dy_k As Integer
            Dim dy_IntDX As Integer

50:

70:
            ' Both reset calls run before the file is opened and before any row is written.
            Call sub_ClearValues()
80:
            yAdvData.cDXAClearValues()

90:
            ' dy_strfkt names the call with both paths; dy_errorstrfkt starts as that text and is
            ' replaced stage by stage below with it plus a note of the section being converted.
            dy_strfkt = "fkt_DXADVconvertCSVXLS(" & sSourceFile & " " & sTargetFile & ")"

100:
            dy_errorstrfkt = dy_strfkt

110:
            dy_format = gl_iTargetformat

120:
            ' Only format 0 sets the temporary target path (target plus ".tmp") and empties the
            ' shared buffer; any other format leaves gl_sDyTargetFile and gl_sbCSVFileData as they
            ' were, and both are still used by the write call near the end.
            Select Case dy_format
                Case 0
130:
                    gl_sDyTargetFile = sTargetFile & ".tmp"
140:
                    gl_sbCSVFileData.Clear()
150:

                Case Else
160:

            End Select

170:
            dy_errorstrfkt = dy_strfkt & " - Datei erstellen abgeschlossen/Daten werden jetzt convertiert..."

180:
            ' The row of every later cell is dy_row + dy_userdefrow + dy_lineno: dy_row is the
            ' configured start row, dy_userdefrow the space taken by user-defined lines and
            ' dy_lineno the running count of report rows. Columns are offsets from dy_col.
            dy_lineno = 0

190:
            dy_row = gl_iStartRow

200:
            dy_col = gl_iStartCol

210:
            ' The file name row is the only one placed without dy_userdefrow, since it sits above
            ' the user-defined lines; the name shown is built from gl_sTargetnamebinfile and
            ' gl_sSourceFileExt, not from sSourceFile.
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_lineno, "Filename")

220:
            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_lineno, clsFU.GetFileNameOnly(gl_sTargetnamebinfile & "." & gl_sSourceFileExt, True), True)

230:
            ' Each user-defined text has a fixed row, dy_row + 1 to dy_row + 4, and dy_userdefrow
            ' ends as the number of the last non-empty one. Example: only Userdef1 and Userdef3
            ' set gives rows +1 and +3, row +2 stays empty, dy_userdefrow = 3, and the Software
            ' row lands at dy_row + 3 + 1. With none set the Software row follows at dy_row + 1.
            dy_userdefrow = 0

240:
            If Len(gl_sUserdef1) > 0 Then
250:
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + 1, gl_sUserdef1)

260:
                dy_userdefrow = 1

270:
            End If

280:
            If Len(gl_sUserdef2) > 0 Then
290:

                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + 2, gl_sUserdef2)

300:
                dy_userdefrow = 2

310:
            End If

320:
            If Len(gl_sUserdef3) > 0 Then
330:
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + 3, gl_sUserdef3)

340:
                dy_userdefrow = 3

350:
            End If

360:
            If Len(gl_sUserdef4) > 0 Then
370:
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + 4, gl_sUserdef4)

380:
                dy_userdefrow = 4

390:
            End If

400:
            dy_lineno = dy_lineno + 1

410:
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Software")

420:
            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, gl_sExeName & " " & gl_sExeVersion, True)

430:
            ' lHandle is used by every following yAdvData call; it is closed on the CRC exit,
            ' after all sections are written and in the catch block, each time only when it is not
            ' 0.
            Call yAdvData.cDllDXADVOpenReadFile(sSourceFile, lHandle)

440:
            ' Fills the header variables declared outside this function (device, serial number,
            ' times, channel counts, CRC status, trigger, group, alarm and event counts) that the
            ' rows below print; none of them is read before this call.
            Call yAdvData.cDXADVGetInfo(lHandle, sSourceFile, lCRCStatus, sFileType, sDeviceType, sSerialNo, _
                sFileMessage, lMeasChannelCount, lMathChannelCount, lExtChannelCount, lValidDataCount, sStartTime, sEndTime, _
                sSampleRate, sTimeCorrect, sTriggerDateTime, sTriggerDate, sTriggerTime, lTriggerNo, lUserInfo, _
                sStartUser, sStopUser, sStartedBy, sStoppedBy, sStartingCond, sDividingCond, lGroupNum, _
                lChInGrpNum, sGroupName, lAlarmNum, lEventNum, lBlockNum, lAlarmON, lAlarmLevels, sStartDate, sStartTimeMsec)

450:

460:
            Dim listbatchdata As New List(Of cls_ListBatchData)

470:
            ' Batch details are read before the CRC check, so they are fetched even when the run
            ' then stops; the returned list feeds the comment and text rows later, the other batch
            ' fields come through the variables passed in.
            listbatchdata = yAdvData.cDXADVGetBatchInfo(lHandle, sSourceFile, lBatchFlag, sBatchName, lBatchNo, sBatchApplication, sBatchComment1, sBatchComment2, sBatchComment3, sBatchstartAction, sBatchStartUser, sBatchstopAction, sBatchStopUser, sBatchText1, sBatchText2, sBatchText3, sBatchText4, sBatchText5, sBatchText6, sBatchText7, sBatchText8, sBatchCMMTusername1, sBatchCMMTTime1, sBatchCMMTusername2, sBatchCMMTTime2, sBatchCMMTusername3, sBatchCMMTTime3)

480:
            ' A CRC error stops the conversion unless bManuel is True. In that case the report
            ' file is not written and nothing is printed. Every format returns 1 here.
            If lCRCStatus > 0 And bManuel = False Then
490:
                ' Written before dy_lineno advances, so it takes the same row index as the
                ' Software row.
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "File damaged [CRC Error]", True)

                If lHandle <> 0 Then
                    Call yAdvData.cDllDXADVCloseFile(lHandle)
                End If

500:
                Select Case dy_format
                    Case 0
510:

                        Return 1


                    Case Else
530:

                        ' Case 0 has already left through Return; other formats set the result
                        ' here and leave through Exit Function below.
                        fkt_DXADVconvertCSVXLS = 1


                End Select

540:

                Exit Function
            End If
560:
            dy_lineno = dy_lineno + 1

570:
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Recorder")

580:
            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sDeviceType, True)

590:
            dy_lineno = dy_lineno + 1

600:
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Serial No.")

610:
            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sSerialNo, True)

620:
            dy_lineno = dy_lineno + 1

630:
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "File Message")

640:
            ' Only reached with a CRC error when bManuel is True: the run goes on and the damage
            ' is marked in the File Message row instead.
            If lCRCStatus > 0 Then
                sFileMessage = sFileMessage & " <File damaged [CRC Error]>"
            End If

650:
            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sFileMessage, True)

660:
            dy_lineno = dy_lineno + 1

670:
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Start Time")

680:
            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sStartTime, True)

690:
            dy_lineno = dy_lineno + 1

700:
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "End Time")

710:
            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sEndTime, True)

720:
            dy_lineno = dy_lineno + 1

730:
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Time Change")

740:
            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sTimeCorrect, True)

750:
            dy_lineno = dy_lineno + 1

760:
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Started by")

770:
            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sStartedBy, True)

780:
            dy_lineno = dy_lineno + 1

790:
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Stopped by")

800:
            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sStoppedBy, True)

810:
            dy_lineno = dy_lineno + 1

820:
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Starting Cond.")

830:
            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sStartingCond, True)

840:
            dy_lineno = dy_lineno + 1

850:
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Dividing Cond.")

860:
            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sDividingCond, True)

870:
            dy_lineno = dy_lineno + 1

880:
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Number of Mess-Channels")

890:
            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lMeasChannelCount, True)

900:
            dy_lineno = dy_lineno + 1

910:
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Number of Math-Channels")

920:
            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lMathChannelCount, True)

930:
            dy_lineno = dy_lineno + 1

940:
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Number of Ext-Channels")

950:
            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lExtChannelCount, True)

960:
            dy_lineno = dy_lineno + 1

970:
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Number of Data")

980:
            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lValidDataCount, True)

990:
            dy_lineno = dy_lineno + 1

1000:
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Sample Rate")

1010:
            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sSampleRate, True)

1020:
            ' dy_bSamplerateSec is set when fkt_NachKommaWertvorhanden returns False for the
            ' sample rate text; nothing in this function sets it back to False.
            If fkt_NachKommaWertvorhanden(sSampleRate) = False Then
                dy_bSamplerateSec = True
            End If

1030:
            dy_lineno = dy_lineno + 1

1040:
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Trigger Time")

1050:
            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sTriggerDateTime, True)

1060:
            dy_lineno = dy_lineno + 1

1070:
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Trigger Point")

1080:
            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lTriggerNo, True)

1090:
            dy_lineno = dy_lineno + 1

1100:
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Group Name")

1110:
            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sGroupName, True)

1120:
            Dim dy_stemp As String

1130:
            'an welcher Stelle steht der Dateityp
            dy_stemp = sFileType ' ("Data File, FILEREV 1.20", "Reportname: Abweichung_10, Variant: 1, Start date: 05.07.05 at 07:00:00", "Data File, FILEREV 1.20", "Display File", "EventDisplay File")

1140:
            dy_lineno = dy_lineno + 1

1150:
            ' The file type text is printed as read; the same sFileType later decides, through an
            ' exact trimmed match on DISPLAY FILE, whether the measurement table uses two columns
            ' per channel.
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "File")

1160:
            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, dy_stemp, True)

1170:
            ' Each signature gets its own row: a label with its SignNo, then date, time, user,
            ' status and comment in the next five columns, with the comment cell carrying the True
            ' flag.
            If gl_bInsertSignature = True Then
1180:
                Dim listsign As New List(Of cls_ListSign)

1190:


1200:
                listsign = yAdvData.cDXADVFAGetSignEx(lHandle, sSourceFile, AppStatus.bDemoVersion)

1210:
                For Each signateditem As cls_ListSign In listsign
1220:
                    dy_lineno = dy_lineno + 1

1230:
                    Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Signature" & signateditem.SignNo.ToString)

1240:
                    Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, signateditem.sSignDate)

1250:
                    Call fkt_convertsetvalue(dy_format, dy_col + 2, dy_row + dy_userdefrow + dy_lineno, signateditem.sSignTime)

1260:
                    Call fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, signateditem.sSignUser)

1270:
                    Call fkt_convertsetvalue(dy_format, dy_col + 4, dy_row + dy_userdefrow + dy_lineno, signateditem.sSignStatus)

1280:
                    Call fkt_convertsetvalue(dy_format, dy_col + 5, dy_row + dy_userdefrow + dy_lineno, signateditem.sSignComment, True)

1290:
                Next

1300:
            End If

1310:

1320:
            ' listchannelinfounique ends up holding the channels to report, in report order; every
            ' later per-channel row indexes it at the same position as gl_sArrayChannelcsv.
            Dim listchannelinfo As New List(Of cls_ListChannelInfo)
1330:
            Dim listchannelinfounique As New List(Of cls_ListChannelInfo)

            'Änderung Channel Ausgabe / Auswahl
1340:
            ' A first selection entry of 0 means all channels, in the order the library returns
            ' them; anything else is taken as a list of channel tags. The array needs at least one
            ' entry, since index 0 is read without a check; an empty array throws into the catch
            ' block and the function returns 1.
            If IsNumeric(gl_sArrayChannelcsv(0)) AndAlso gl_sArrayChannelcsv(0) = 0 Then
1350:

                listchannelinfounique = yAdvData.cDXADVGetChDataInfoEx(lHandle, sSourceFile)

1360:
            Else
1370:
                listchannelinfo = yAdvData.cDXADVGetChDataInfoEx(lHandle, sSourceFile)

1380:
1390:
                ' The loop walks a copy of the selection, in the selection's own order.
                Dim gl_sArrayChannelcsv_Temp() As String = gl_sArrayChannelcsv.Clone

1400:
                For dy_i = 0 To gl_sArrayChannelcsv_Temp.Length - 1
1410:
                    Dim cls As cls_ListChannelInfo

                    ' Find returns the first channel whose tag equals the entry, or Nothing.
                    ' Example: selection A, X, B where only A (channel 1) and B (channel 4) exist
                    ' gives channel 1 then channel 4; X is dropped without notice, and a tag
                    ' listed twice is added twice.
                    cls = listchannelinfo.Find(Function(x) x.sChannelTag = gl_sArrayChannelcsv_Temp(dy_i))

1420:
                    If IsNothing(cls) = False Then
1430:
                        listchannelinfounique.Add(cls)

1440:
                    End If

1450:
                Next


1460:
            End If

1470:
            'Konvertieren in ein Array
            ReDim gl_sArrayChannelcsv(listchannelinfounique.Count - 1)

1480:
            ' gl_sArrayChannelcsv has just been resized to the matched count and is refilled with
            ' channel numbers, so from here on it holds numbers, not tags or 0; in the example
            ' above it becomes 1, 4. With no match it becomes an empty array and the per-channel
            ' loops below run zero times.
            For dy_i = 0 To listchannelinfounique.Count - 1
1490:
                gl_sArrayChannelcsv(dy_i) = listchannelinfounique(dy_i).iChannelNo.ToString


1500:
            Next

1510:
            dy_lineno = dy_lineno + 1

1520:
            ' The alarm count row is always written; the detail block needs both a count above 0
            ' and gl_bInsertAlarm.
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Alarms")

1530:
            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lAlarmNum, True)

1540:
            If lAlarmNum > 0 And gl_bInsertAlarm = True Then
1550:
                dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Alarme)"

1560:
                ' A spacer row, with a single space in the fourth column, and an eight-column
                ' header come before the alarm rows.
                dy_lineno = dy_lineno + 1

1570:
                Call fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, " ", True)

1580:
                dy_lineno = dy_lineno + 1

1590:
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Channel")

1600:
                Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, "Status")

1610:
                Call fkt_convertsetvalue(dy_format, dy_col + 2, dy_row + dy_userdefrow + dy_lineno, "Level")

1620:
                Call fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, "Typ")

1630:
                Call fkt_convertsetvalue(dy_format, dy_col + 4, dy_row + dy_userdefrow + dy_lineno, "Typ short")

1640:
                Call fkt_convertsetvalue(dy_format, dy_col + 5, dy_row + dy_userdefrow + dy_lineno, "Date")

1650:
                Call fkt_convertsetvalue(dy_format, dy_col + 6, dy_row + dy_userdefrow + dy_lineno, "Time")

1660:
                Call fkt_convertsetvalue(dy_format, dy_col + 7, dy_row + dy_userdefrow + dy_lineno, "Serial no. occurence", True)

1670:
                ' For gl_noofchannels = 4 this gives 320 + 4 * 64 = 576.
                dy_readpos = 320 + (gl_noofchannels * 64)

1680:
                ' Alarms are fetched one at a time by zero-based index up to lAlarmNum - 1; each
                ' call overwrites the same lAlarm* and sAlarm* variables, which are written out
                ' before the next call.
                For dy_i = 0 To lAlarmNum - 1
1690:
                    Call yAdvData.cDXADVGetAlarmInfo(lHandle, sSourceFile, dy_i, lAlarmChannelNo, lAlarmStartNo, sAlarmStartDate, sAlarmStartTime, sAlarmType, sAlarmTypeShort, lAlarmLevel, sAlarmStatus)

1700:
                    dy_lineno = dy_lineno + 1

1710:
                    Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, lAlarmChannelNo)

1720:
                    Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sAlarmStatus)

1730:
                    Call fkt_convertsetvalue(dy_format, dy_col + 2, dy_row + dy_userdefrow + dy_lineno, lAlarmLevel)

1740:
                    Call fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, sAlarmType)

1750:
                    Call fkt_convertsetvalue(dy_format, dy_col + 4, dy_row + dy_userdefrow + dy_lineno, sAlarmTypeShort)

1760:
                    Call fkt_convertsetvalue(dy_format, dy_col + 5, dy_row + dy_userdefrow + dy_lineno, sAlarmStartDate)

1770:
                    Call fkt_convertsetvalue(dy_format, dy_col + 6, dy_row + dy_userdefrow + dy_lineno, sAlarmStartTime)

1780:
                    Call fkt_convertsetvalue(dy_format, dy_col + 7, dy_row + dy_userdefrow + dy_lineno, lAlarmStartNo, True)

1790:
                Next

1800:
                ' A closing spacer row ends the alarm block.
                dy_lineno = dy_lineno + 1

1810:
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, " ", True)

1820:
            End If

1830:
            dy_lineno = dy_lineno + 1

1840:
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Messages")

1850:
            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lEventNum, True)

1860:
            ' As with alarms, the message count row is always written and the detail block needs a
            ' count above 0 and gl_bInsertEvents.
            If lEventNum > 0 And gl_bInsertEvents = True Then
1870:
                dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Meldungen)"

1880:
                dy_lineno = dy_lineno + 1

1890:
                Call fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, "", True)

1900:
                dy_lineno = dy_lineno + 1

1910:
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Serial no.")

1920:
                Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, "Date")

1930:
                Call fkt_convertsetvalue(dy_format, dy_col + 2, dy_row + dy_userdefrow + dy_lineno, "Time")

1940:
                Call fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, "Message No")

1950:
                Call fkt_convertsetvalue(dy_format, dy_col + 4, dy_row + dy_userdefrow + dy_lineno, "Message")

1960:
                Call fkt_convertsetvalue(dy_format, dy_col + 5, dy_row + dy_userdefrow + dy_lineno, "User")

1970:
                Call fkt_convertsetvalue(dy_format, dy_col + 6, dy_row + dy_userdefrow + dy_lineno, "Type", True)

1980:
                ' For gl_noofchannels = 4 and dy_alarmcounter = 2 this is 320 + 256 + 56 = 632.
                dy_readpos = 320 + (gl_noofchannels * 64) + (dy_alarmcounter * 28)

1990:
                For dy_i = 0 To lEventNum - 1
2000:
                    dy_lineno = dy_lineno + 1

2010:
                    ' The event is read after dy_lineno has advanced, so all seven cells of this
                    ' event go to the new row.
                    Call yAdvData.cDXADVGetEventInfo(lHandle, sSourceFile, dy_i, lEventScanNo, sEventDate, sEventTime, sEventDataType, lEventMessageNo, lEventUserInfo, sEventStr, sEventUser, sEventActDate, sEventActTime, sEventActDataType)

2020:
                    Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, lEventScanNo)

2030:
                    Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sEventDate)

2040:
                    Call fkt_convertsetvalue(dy_format, dy_col + 2, dy_row + dy_userdefrow + dy_lineno, sEventTime)

2050:
                    Call fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, lEventMessageNo)

2060:
                    Call fkt_convertsetvalue(dy_format, dy_col + 4, dy_row + dy_userdefrow + dy_lineno, sEventStr)

2070:
                    Call fkt_convertsetvalue(dy_format, dy_col + 5, dy_row + dy_userdefrow + dy_lineno, sEventUser)

2080:
                    Call fkt_convertsetvalue(dy_format, dy_col + 6, dy_row + dy_userdefrow + dy_lineno, sEventDataType, True)

2090:
                Next

2100:
                ' After the events, a row for the trigger point is added in the same seven
                ' columns: trigger number, date, time, message number 0, the text Trigger, an
                ' empty user and type None. It appears only when the event block is written.
                dy_lineno = dy_lineno + 1

2110:
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, lTriggerNo)

2120:
                Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sTriggerDate)

2130:
                Call fkt_convertsetvalue(dy_format, dy_col + 2, dy_row + dy_userdefrow + dy_lineno, sTriggerTime)

2140:
                Call fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, 0)

2150:
                Call fkt_convertsetvalue(dy_format, dy_col + 4, dy_row + dy_userdefrow + dy_lineno, "Trigger")

2160:
                Call fkt_convertsetvalue(dy_format, dy_col + 5, dy_row + dy_userdefrow + dy_lineno, "")

2170:
                Call fkt_convertsetvalue(dy_format, dy_col + 6, dy_row + dy_userdefrow + dy_lineno, "None", True)

2180:
                ' A closing spacer row ends the message block.
                dy_lineno = dy_lineno + 1

2190:
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, " ", True)

2200:
            End If

2210:
            ' The batch block depends only on lBatchFlag being above 0; it has no count row and no
            ' option switch.
            If lBatchFlag > 0 Then
2220:
                dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Batchdaten)"

2230:
                dy_lineno = dy_lineno + 1

2240:
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Batchname")

2250:
                Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sBatchName, True)

2260:
                dy_lineno = dy_lineno + 1

2270:
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Batchno")

2280:
                Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lBatchNo, True)

2290:
                dy_lineno = dy_lineno + 1

2300:
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Application")

2310:
                Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sBatchApplication, True)

2320:
                dy_lineno = dy_lineno + 1

2330:
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Batch start action")

2340:
                Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sBatchstartAction, True)

2350:
                dy_lineno = dy_lineno + 1

2360:
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Batch start user")

2370:
                Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sBatchStartUser, True)

2380:
                dy_lineno = dy_lineno + 1

2390:
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Batch stop action")

2400:
                Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sBatchstopAction, True)

2410:
                dy_lineno = dy_lineno + 1

2420:
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Batch stop user")

2430:
                Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sBatchStopUser, True)

2440:
                Dim list As New List(Of cls_ListBatchData)

2450:
                ' Entries with lBatchCommentNo above 0 are the comment records. dy_lineno advances
                ' once per comment, so the user, time and comment label/value pairs are all given
                ' the same row index.
                list = listbatchdata.FindAll(Function(y) y.lBatchCommentNo > 0)

2460:
                For Each cls As cls_ListBatchData In list
2470:
                    dy_lineno = dy_lineno + 1

2480:
                    Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Batch Comment User " & cls.lBatchCommentNo.ToString)

2490:
                    Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, cls.sbatchCoomentUser, True)

2500:
                    Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Batch Comment Time " & cls.lBatchCommentNo.ToString)

2510:
                    Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, cls.sBatchCommentDate & " " & cls.sBatchCommentTime, True)

2520:
                    Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Batch Comment Comment " & cls.lBatchCommentNo.ToString)

2530:
                    Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, cls.sBatchComment, True)

2540:
                Next

2550:
                ' Entries with lBatchTextNo above 0 are the text records, one row each, labelled
                ' with their text number; an entry with both numbers above 0 is listed in both
                ' passes.
                list = listbatchdata.FindAll(Function(y) y.lBatchTextNo > 0)

2560:
                For Each cls As cls_ListBatchData In list
2570:
                    dy_lineno = dy_lineno + 1

2580:
                    Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Text " & cls.lBatchTextNo.ToString)

2590:
                    Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, cls.sbatchText, True)

2600:
                Next

2610:
            End If

2620:
            ' The audit trail block depends only on gl_bInsertAudittrail; there is no count row,
            ' and with no log entries only the spacer and the nine-column header are written.
            If gl_bInsertAudittrail = True Then
2630:
                dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Audit Trail)"

2640:
                dy_lineno = dy_lineno + 1

2650:
                Call fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, " ", True)

2660:
                dy_lineno = dy_lineno + 1

2670:
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Log No")

2680:
                Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, "Serial no. occurence")

2690:
                Call fkt_convertsetvalue(dy_format, dy_col + 2, dy_row + dy_userdefrow + dy_lineno, "Date")

2700:
                Call fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, "Time")

2710:
                Call fkt_convertsetvalue(dy_format, dy_col + 4, dy_row + dy_userdefrow + dy_lineno, "User")

2720:
                Call fkt_convertsetvalue(dy_format, dy_col + 5, dy_row + dy_userdefrow + dy_lineno, "Action")

2730:
                Call fkt_convertsetvalue(dy_format, dy_col + 6, dy_row + dy_userdefrow + dy_lineno, "Factor")

2740:
                Call fkt_convertsetvalue(dy_format, dy_col + 7, dy_row + dy_userdefrow + dy_lineno, "Description")

2750:
                Call fkt_convertsetvalue(dy_format, dy_col + 8, dy_row + dy_userdefrow + dy_lineno, "Sub-Description", True)

2760:
                Dim listlog As New List(Of cls_ListLog)

2770:

2780:
                listlog = yAdvData.cDXADVGetLogInfoEx(lHandle, sSourceFile, AppStatus.bDemoVersion)

2790:
                ' Each log entry becomes one row, labelled with its LogNo; the time column takes
                ' sLogTimeWithMsec.
                For Each cls As cls_ListLog In listlog
2800:
                    dy_lineno = dy_lineno + 1

2810:
                    Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Log " & cls.LogNo.ToString)

2820:
                    Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, cls.logSerial)

2830:
                    Call fkt_convertsetvalue(dy_format, dy_col + 2, dy_row + dy_userdefrow + dy_lineno, cls.sLogDate)

2840:
                    Call fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, cls.sLogTimeWithMsec)

2850:
                    Call fkt_convertsetvalue(dy_format, dy_col + 4, dy_row + dy_userdefrow + dy_lineno, cls.sLogUser)

2860:
                    Call fkt_convertsetvalue(dy_format, dy_col + 5, dy_row + dy_userdefrow + dy_lineno, cls.sLogAction)

2870:
                    Call fkt_convertsetvalue(dy_format, dy_col + 6, dy_row + dy_userdefrow + dy_lineno, cls.sLogFactor)

2880:
                    Call fkt_convertsetvalue(dy_format, dy_col + 7, dy_row + dy_userdefrow + dy_lineno, cls.sLogStr)

2890:
                    Call fkt_convertsetvalue(dy_format, dy_col + 8, dy_row + dy_userdefrow + dy_lineno, cls.sLogStrSub, True)

2900:
                Next

2910:
            End If

2920:
            dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Messzeitpunkt aus dem Triggerpunkt bestimmen)"

2930:
            ' With gl_bMesurementdata False the whole measurement table is skipped and only the
            ' rows above go into the report.
            If gl_bMesurementdata = False Then

            Else
2940:

2950:

2960:
                Dim bolDisplayFile As Boolean = False

2970:
                ' Only a file type that trims and upper-cases to exactly DISPLAY FILE counts:
                ' Display File matches, EventDisplay File and Data File do not. Display files get
                ' a min and a max column per channel, other files a single value column.
                If UCase(Trim(sFileType)) = "DISPLAY FILE" Then
2980:
                    bolDisplayFile = True

2990:
                End If

3000:
                ' Fetches the samples for the channel numbers now in gl_sArrayChannelcsv into the
                ' shared gl_ListMeasurementValueFile; the table below reads only that list,
                ' splitting its entries by their Channel value.
                gl_ListMeasurementValueFile = yAdvData.cDXADVGetMeasDataEx(lHandle, sSourceFile, dy_messdatearray, dy_messtimearray, dy_messtimearrayeasy, dy_messtimearraymsec, gl_sArrayChannelcsv, , AppStatus.bDemoVersion)

3010:
                dy_bool = False

3020:
                dy_lineno = dy_lineno + 1

3030:
                ' Each header row starts with dy_bool False so the label cell does not carry the
                ' True flag. Inside the loop the flag turns True only when there is exactly one
                ' channel, so that channel's last cell carries it. With several channels, or none,
                ' every cell is sent with False and the empty call after the loop supplies the
                ' row's single True.
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, Translate("channelno", "Channel No"), dy_bool)

3040:
                For dy_i = 1 To gl_sArrayChannelcsv.Length
3050:
                    If gl_sArrayChannelcsv.Length = 1 Then
                        dy_bool = True
                    End If

3060:
                    Dim item As Object = gl_sArrayChannelcsv(dy_i - 1)

3070:
                    Dim itemsub As Object = ""

3080:
                    If bolDisplayFile = True Then
3090:
                        ' Layout example with dy_col = 1: in a display file, channel 1 uses
                        ' columns 3 and 4 and channel 2 uses columns 5 and 6; otherwise channel 1
                        ' is column 3 and channel 2 is column 4. Both layouts leave dy_col and
                        ' dy_col + 1 for the date and time columns.
                        Call fkt_convertsetvalue(dy_format, dy_col + (dy_i * 2), dy_row + dy_userdefrow + dy_lineno, item)

3100:
                        ' In display files the second column under each channel is left empty in
                        ' this row; only the final min/max row fills both.
                        Call fkt_convertsetvalue(dy_format, dy_col + (dy_i * 2) + 1, dy_row + dy_userdefrow + dy_lineno, itemsub, dy_bool)

3110:
                    Else
3120:
                        Call fkt_convertsetvalue(dy_format, dy_col + 1 + dy_i, dy_row + dy_userdefrow + dy_lineno, item, dy_bool)

3130:
                    End If

3140:
                Next

3150:
                ' Ends the row when no cell in the loop carried True, which happens with zero or
                ' several channels.
                If dy_bool = False Then
                    Call fkt_convertsetvalue(dy_format, 0, 0, "", True)
                End If

3160:
                ' The four scale rows (color, linear scale flag, scale min, scale max) are added
                ' only with gl_bScaleInfoInclusive; they follow the same layout and row-ending
                ' rule as the channel number row.
                If gl_bScaleInfoInclusive = True Then
3170:
                    dy_bool = False

3180:
                    dy_lineno = dy_lineno + 1

3190:
                    Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, Translate("channelcolor", "Channel Color"), dy_bool)

3200:
                    For dy_i = 1 To gl_sArrayChannelcsv.Length
3210:
                        If gl_sArrayChannelcsv.Length = 1 Then
                            dy_bool = True
                        End If

3220:
                        ' Index dy_i - 1 into listchannelinfounique matches position dy_i - 1 of
                        ' gl_sArrayChannelcsv, since the array was filled from that list in order.
                        Dim item As Object = listchannelinfounique.Item(dy_i - 1).iChannelColor

3230:
                        Dim itemsub As Object = ""

3240:
                        If bolDisplayFile = True Then
3250:
                            Call fkt_convertsetvalue(dy_format, dy_col + (dy_i * 2), dy_row + dy_userdefrow + dy_lineno, item)

3260:
                            Call fkt_convertsetvalue(dy_format, dy_col + (dy_i * 2) + 1, dy_row + dy_userdefrow + dy_lineno, itemsub, dy_bool)

3270:
                        Else
3280:
                            Call fkt_convertsetvalue(dy_format, dy_col + 1 + dy_i, dy_row + dy_userdefrow + dy_lineno, item, dy_bool)

3290:
                        End If

3300:
                    Next

3310:
                    If dy_bool = False Then
                        Call fkt_convertsetvalue(dy_format, 0, 0, "", True)
                    End If

3320:
                    dy_bool = False

3330:
                    dy_lineno = dy_lineno + 1

3340:
                    Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, Translate("linearscaleflag", "Linear Scale Flag"), dy_bool)

3350:
                    For dy_i = 1 To gl_sArrayChannelcsv.Length
3360:
                        If gl_sArrayChannelcsv.Length = 1 Then
                            dy_bool = True
                        End If

3370:
                        Dim item As Object = listchannelinfounique.Item(dy_i - 1).iChannellinScl

3380:
                        Dim itemsub As Object = ""

3390:
                        If bolDisplayFile = True Then
3400:
                            Call fkt_convertsetvalue(dy_format, dy_col + (dy_i * 2), dy_row + dy_userdefrow + dy_lineno, item)

3410:
                            Call fkt_convertsetvalue(dy_format, dy_col + (dy_i * 2) + 1, dy_row + dy_userdefrow + dy_lineno, itemsub, dy_bool)

3420:
                        Else
3430:
                            Call fkt_convertsetvalue(dy_format, dy_col + 1 + dy_i, dy_row + dy_userdefrow + dy_lineno, item, dy_bool)

3440:
                        End If

3450:
                    Next

3460:
                    If dy_bool = False Then
                        Call fkt_convertsetvalue(dy_format, 0, 0, "", True)
                    End If

3470:
                    dy_bool = False

3480:
                    dy_lineno = dy_lineno + 1

3490:
                    Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, Translate("channelscalemin", "Channel Scale Min"), dy_bool)

3500:
                    For dy_i = 1 To gl_sArrayChannelcsv.Length
3510:
                        If gl_sArrayChannelcsv.Length = 1 Then
                            dy_bool = True
                        End If

3520:
                        Dim item As Object = listchannelinfounique.Item(dy_i - 1).dChannelMin

3530:
                        Dim itemsub As Object = ""

3540:
                        If bolDisplayFile = True Then
3550:
                            Call fkt_convertsetvalue(dy_format, dy_col + (dy_i * 2), dy_row + dy_userdefrow + dy_lineno, item)

3560:
                            Call fkt_convertsetvalue(dy_format, dy_col + (dy_i * 2) + 1, dy_row + dy_userdefrow + dy_lineno, itemsub, dy_bool)

3570:
                        Else
3580:
                            Call fkt_convertsetvalue(dy_format, dy_col + 1 + dy_i, dy_row + dy_userdefrow + dy_lineno, item, dy_bool)

3590:
                        End If

3600:
                    Next

3610:
                    If dy_bool = False Then
                        Call fkt_convertsetvalue(dy_format, 0, 0, "", True)
                    End If

3620:
                    dy_bool = False

3630:
                    dy_lineno = dy_lineno + 1

3640:
                    Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, Translate("channelscalemax", "Channel Scale Max"), dy_bool)

3650:
                    For dy_i = 1 To gl_sArrayChannelcsv.Length
3660:
                        If gl_sArrayChannelcsv.Length = 1 Then
                            dy_bool = True
                        End If

3670:
                        Dim item As Object = listchannelinfounique.Item(dy_i - 1).dChannelMax

3680:
                        Dim itemsub As Object = ""

3690:
                        If bolDisplayFile = True Then
3700:
                            Call fkt_convertsetvalue(dy_format, dy_col + (dy_i * 2), dy_row + dy_userdefrow + dy_lineno, item)

3710:
                            Call fkt_convertsetvalue(dy_format, dy_col + (dy_i * 2) + 1, dy_row + dy_userdefrow + dy_lineno, itemsub, dy_bool)

3720:
                        Else
3730:
                            Call fkt_convertsetvalue(dy_format, dy_col + 1 + dy_i, dy_row + dy_userdefrow + dy_lineno, item, dy_bool)

3740:
                        End If

3750:
                    Next

3760:
                    If dy_bool = False Then
                        Call fkt_convertsetvalue(dy_format, 0, 0, "", True)
                    End If

3770:
                End If

3780:
                dy_bool = False

3790:
                dy_lineno = dy_lineno + 1

3800:
                ' The channel name and unit rows are always written when measurement data is
                ' included, whatever gl_bScaleInfoInclusive says.
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, Translate("channelname", "Channel Name"), dy_bool)

3810:
                For dy_i = 1 To gl_sArrayChannelcsv.Length
3820:
                    If gl_sArrayChannelcsv.Length = 1 Then
                        dy_bool = True
                    End If

3830:
                    Dim item As Object = listchannelinfounique.Item(dy_i - 1).sChannelTag

3840:
                    Dim itemsub As Object = ""

3850:
                    If bolDisplayFile = True Then
3860:
                        Call fkt_convertsetvalue(dy_format, dy_col + (dy_i * 2), dy_row + dy_userdefrow + dy_lineno, item)

3870:
                        Call fkt_convertsetvalue(dy_format, dy_col + (dy_i * 2) + 1, dy_row + dy_userdefrow + dy_lineno, itemsub, dy_bool)

3880:
                    Else
3890:
                        Call fkt_convertsetvalue(dy_format, dy_col + 1 + dy_i, dy_row + dy_userdefrow + dy_lineno, item, dy_bool)

3900:
                    End If

3910:
                Next

3920:
                If dy_bool = False Then
                    Call fkt_convertsetvalue(dy_format, 0, 0, "", True)
                End If

3930:
                dy_bool = False

3940:
                dy_lineno = dy_lineno + 1

3950:
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, Translate("unit", "Unit"), dy_bool)

3960:
                For dy_i = 1 To gl_sArrayChannelcsv.Length
3970:
                    If gl_sArrayChannelcsv.Length = 1 Then
                        dy_bool = True
                    End If

3980:
                    Dim item As Object = listchannelinfounique.Item(dy_i - 1).sChannelUnit

3990:
                    Dim itemsub As Object = ""

4000:
                    If bolDisplayFile = True Then
4010:
                        Call fkt_convertsetvalue(dy_format, dy_col + (dy_i * 2), dy_row + dy_userdefrow + dy_lineno, item)

4020:
                        Call fkt_convertsetvalue(dy_format, dy_col + (dy_i * 2) + 1, dy_row + dy_userdefrow + dy_lineno, itemsub, dy_bool)

4030:
                    Else
4040:
                        Call fkt_convertsetvalue(dy_format, dy_col + 1 + dy_i, dy_row + dy_userdefrow + dy_lineno, item, dy_bool)

4050:
                    End If

4060:
                Next

4070:
                If dy_bool = False Then
                    Call fkt_convertsetvalue(dy_format, 0, 0, "", True)
                End If

4080:
                dy_bool = False

4090:
                dy_lineno = dy_lineno + 1

4100:
                ' The last header row names the data columns: date and time, then, per channel,
                ' min and max for display files or value otherwise, in the order the data columns
                ' are added below.
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "date")

4110:
                Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, "time")

4120:
                For dy_i = 1 To gl_sArrayChannelcsv.Length
4130:
                    If gl_sArrayChannelcsv.Length = 1 Then
                        dy_bool = True
                    End If

4140:
                    Dim itemmin As Object = "min"

4150:
                    Dim itemmax As Object = "max"

4160:
                    If bolDisplayFile = True Then
4170:
                        Call fkt_convertsetvalue(dy_format, dy_col + (dy_i * 2), dy_row + dy_userdefrow + dy_lineno, itemmin)

4180:
                        Call fkt_convertsetvalue(dy_format, dy_col + (dy_i * 2) + 1, dy_row + dy_userdefrow + dy_lineno, itemmax, dy_bool)

4190:
                    Else
4200:
                        Dim item As Object = "value"

4210:
                        Call fkt_convertsetvalue(dy_format, dy_col + 1 + dy_i, dy_row + dy_userdefrow + dy_lineno, item, dy_bool)

4220:
                    End If

4230:
                Next

4240:
                If dy_bool = False Then
                    Call fkt_convertsetvalue(dy_format, 0, 0, "", True)
                End If

4250:

4260:
                Dim listMeasurementvalue As New List(Of cls_ListMeasurementValues)

4270:
                Dim listMeasurementvalueSub As New List(Of cls_ListMeasurementValues)

4280:
                Dim cls_Sub As New cls_ListMeasurementValues

4290:

4300:

4310:

4320:
                Dim dy_TempArray() As String
                Dim dy_RowCount As Integer

4330:
                Dim listchannelinfo_ As New List(Of String)

4340:
                dy_j = 0

4350:
                listchannelinfo_.Clear()

4360:
                ' Collects the distinct Channel values of the fetched samples as strings, in
                ' first-seen order. Find on a string list returns Nothing when no element matches,
                ' which marks a new channel. Example: samples for channels 3, 3, 5, 3 give 3 then
                ' 5.
                For dy_j = 0 To gl_ListMeasurementValueFile.Count - 1
4370:
                    If IsNothing(listchannelinfo_.Find(Function(y) y = gl_ListMeasurementValueFile(dy_j).Channel.ToString)) = True Then
4380:
                        listchannelinfo_.Add(gl_ListMeasurementValueFile(dy_j).Channel.ToString)

4390:
                    End If

4400:
                Next
4410:


4420:
                ' The date and time columns come from the first channel found in the measurement
                ' list. Every other channel is laid against that channel's row count. An empty
                ' measurement list gives no rows.
                If listchannelinfo_.Count > 0 Then dy_IntDX = Convert.ToInt32(listchannelinfo_(0))

4430:
                ' Example: if the first channel found is 3 and it has 100 samples, the date and
                ' time arrays have 100 entries and dy_TempArray gets indices 0 to 99, one per
                ' output line. With no channel found, dy_IntDX keeps its starting value of 0 here.
                listMeasurementvalue = gl_ListMeasurementValueFile.FindAll(Function(x) x.Channel = dy_IntDX)

4440:
                Dim dates() As String = listMeasurementvalue.Select(Function(Item) Item.sDate).ToArray()

4450:
                Dim timeseasy() As String = listMeasurementvalue.Select(Function(Item) Item.sTimeEasy).ToArray

4460:
                Dim times() As String = listMeasurementvalue.Select(Function(Item) Item.sTime).ToArray

4470:
                Dim timesmsec() As String = listMeasurementvalue.Select(Function(Item) Item.sTimeMsec).ToArray

4480:
                dy_RowCount = dates.Length

4490:
                ReDim dy_TempArray(dy_RowCount - 1)

4500:
4510:
                dy_k = 0

4520:
                ' dy_TempArray holds one string per output line and is passed to
                ' fkt_convertAddArrayToArray with each column array in turn: dates first, then one
                ' time column, then each channel's values, in the order of the header row.
                Call fkt_convertAddArrayToArray(dates, dy_TempArray)

4530:
                ' gl_bMsectimestamp picks sTime over sTimeEasy for the time column.
                If gl_bMsectimestamp = True Then
4540:
                    Call fkt_convertAddArrayToArray(times, dy_TempArray)

4550:
                Else
4560:
                    Call fkt_convertAddArrayToArray(timeseasy, dy_TempArray)

4570:
                End If

4580:
                ' Each selected channel adds its ValueMin array, and for display files also its
                ' ValueMax array, looked up by the channel number stored in gl_sArrayChannelcsv.
                For dy_k = 0 To gl_sArrayChannelcsv.Length - 1
                    ' An exception for one channel is caught and dropped, so that channel adds
                    ' nothing and the loop goes on with the next.
                    Try
4590:
                        dy_IntDX = Convert.ToInt32(gl_sArrayChannelcsv(dy_k))

4600:
                        listMeasurementvalue = gl_ListMeasurementValueFile.FindAll(Function(x) x.Channel = dy_IntDX)

4610:
                        Dim valuesmin() As Double = listMeasurementvalue.Select(Function(Item) Item.ValueMin).ToArray()

4620:
                        Call fkt_convertAddArrayToArray(valuesmin, dy_TempArray)

4630:
                        If bolDisplayFile = True Then
4640:
                            Dim valuesmax() As Double = listMeasurementvalue.Select(Function(Item) Item.ValueMax).ToArray()

4650:
                            Call fkt_convertAddArrayToArray(valuesmax, dy_TempArray)

4660:
                        End If
                    Catch ex As Exception

                    End Try

4670:
                Next

4680:
                ' Unlike the header rows, which go through fkt_convertsetvalue, the data lines are
                ' appended straight to gl_sbCSVFileData, one line per dy_TempArray entry, whatever
                ' dy_format is.
                For dy_i = 0 To dy_TempArray.Count - 1
4690:
                    gl_sbCSVFileData.Append(dy_TempArray(dy_i)).AppendLine()

4700:
                Next

            End If

4710:
            ' The handle is closed before writing and printing, which use only the buffer and the
            ' written file.
            If lHandle <> 0 Then
                Call yAdvData.cDllDXADVCloseFile(lHandle)
            End If

4720:
            ' Writes the whole buffer to gl_sDyTargetFile; this is the only write of the report in
            ' this function, so an exception raised before it leaves nothing written by this run.
            Call fkt_convertwritefile(gl_sDyTargetFile, gl_sbCSVFileData)

4730:
            ' Each enabled printer prints the same .tmp file that format 0 has just written, in
            ' landscape or portrait as gl_bPrinterorientationLand says, in Arial 10. Other formats
            ' print nothing. dy_bStatusOK keeps only the last printer's result and does not change
            ' the return value.
            If gl_bPrinter1 Then
4740:
                Select Case dy_format
                    Case 0
4750:
                        dy_bStatusOK = clsPrinter.PrintTextFile(sTargetFile & ".tmp", gl_bPrinterorientationLand, gl_sPrinter1, "Arial", 10)

4760:

                    Case Else
4770:

                End Select

            End If
4780:
            If gl_bPrinter2 Then
4790:
                Select Case dy_format
                    Case 0
4800:
                        dy_bStatusOK = clsPrinter.PrintTextFile(sTargetFile & ".tmp", gl_bPrinterorientationLand, gl_sPrinter2, "Arial", 10)

4810:

                    Case Else
4820:

                End Select

            End If
4830:

        Catch ex As Exception
4850:
            ' An exception can come from any stage, so the handle is closed here too whenever
            ' lHandle is not 0.
            If lHandle <> 0 Then
                Call yAdvData.cDllDXADVCloseFile(lHandle)
            End If

4860:
            ' Err.Erl gives the last numeric label passed before the exception, which locates the
            ' failing step among those above.
            dy_myExp.Append("Error line: " & Err.Erl).AppendLine()
4870:
            dy_myExp.Append(ex.ToString).AppendLine()

4880:
            clsLog.Eventlog(dy_myExp, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
4890:
            ' A caught exception gives the same value, 1, as the CRC exit, so callers cannot tell
            ' the two apart by the return value.
            fkt_DXADVconvertCSVXLS = 1

        End Try
    End Function

End Module
