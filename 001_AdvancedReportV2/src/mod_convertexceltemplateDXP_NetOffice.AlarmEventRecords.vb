Option Explicit On

Partial Module mod_convertexceltemplateDXP_NetOffice

    ''' <summary>
    ''' Writes alarms, events, the operating log and up to three signatures from the open data file
    ''' into the template's marked cells, in that order.
    ''' </summary>
    Public Function fkt_DXPconvertXLSALML_NetOffice(ByRef ExcelAppNO As NetOffice.ExcelApi.Application, ByRef ExcelWBkNO As NetOffice.ExcelApi.Workbook, ByRef ExcelWSNO As NetOffice.ExcelApi.Worksheet, ByRef lHandle As Integer, ByRef sSourceFile As String, ByRef lAlarmNum As Integer, ByRef lEventNum As Integer, ByRef lOpeLogNum As Integer) As Object

        ' The header holds only the function name. It is written out only in the catch block,
        ' together with the failing label and the exception text.
        Dim s_ErrorLogText As New System.Text.StringBuilder
        ' Append returns the same StringBuilder, so the chained AppendLine puts the function name
        ' on its own first line, ahead of the label line and exception text added later. Every
        ' section below runs inside the one Try: alarms, events, operating log and signatures. An
        ' exception in any of them therefore skips all later sections and produces a single entry
        ' under this header. Unlike dy_strfkt, set at label 30, this header does not include
        ' sSourceFile.
        s_ErrorLogText.Append("mod_convertexceltemplateDXP_NetOffice.fkt_DXPconvertXLSALML_NetOffice").AppendLine()

        ' nLoop counts only the three signature slots, 0 to 2.
        Dim nLoop As Integer
        ' j is shared by the alarm, event and operating log loops. Each For sets it again, so no
        ' value carries over between sections.
        Dim j As Integer

10:     Try
20:         'Daten werden initialisiert

30:         dy_strfkt = "fkt_DXPconvertXLSALML_NetOffice(" & sSourceFile & ")"
40:         dy_errorstrfkt = dy_strfkt

50:         If lAlarmNum > 0 And gl_bInsertAlarm = "1" Then
                'Bezeichnungen einfügen
60:             ReDim dy_ArrayAlrmChannelRow(17)
70:             ReDim dy_ArrayAlrmChannelCol(17)
80:             ReDim dy_ArrayAlrmChannelSheet(17)

                'Alarmkanal:

90:             Call fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "alchannelno", _
                                         dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), dy_ArrayAlrmChannelSheet(1))

                'alarmlevel 
100:            Call fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "allevel", _
                                        dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), dy_ArrayAlrmChannelSheet(2))

                'alarmtype 
110:            Call fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "altype", _
                                        dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), dy_ArrayAlrmChannelSheet(3))

                'alarmtypeshort
120:            Call fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "altypeshort", _
                                        dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), dy_ArrayAlrmChannelSheet(4))


                'Alamstartdate
130:            Call fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "alstartdate", _
                                        dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), dy_ArrayAlrmChannelSheet(5))

                'Alarmstarttime
140:            Call fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "alstarttime", _
                                        dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), dy_ArrayAlrmChannelSheet(6))

                'Alarmstartno
150:            Call fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "alstartno", _
                                         dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), dy_ArrayAlrmChannelSheet(7))


                'Alarmendate
160:            Call fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "alenddate", _
                                        dy_ArrayAlrmChannelRow(8), dy_ArrayAlrmChannelCol(8), dy_ArrayAlrmChannelSheet(8))

                'Alarmendtime
170:            Call fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "alendtime", _
                                        dy_ArrayAlrmChannelRow(9), dy_ArrayAlrmChannelCol(9), dy_ArrayAlrmChannelSheet(9))

                'Alarmendno
180:            Call fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "alendno", _
                                         dy_ArrayAlrmChannelRow(10), dy_ArrayAlrmChannelCol(10), dy_ArrayAlrmChannelSheet(10))


                'Alarmackdate
190:            Call fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "alackdate", _
                                        dy_ArrayAlrmChannelRow(11), dy_ArrayAlrmChannelCol(11), dy_ArrayAlrmChannelSheet(11))

                'Alarmacktime
200:            Call fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "alacktime", _
                                        dy_ArrayAlrmChannelRow(12), dy_ArrayAlrmChannelCol(12), dy_ArrayAlrmChannelSheet(12))

                'Alarmackno
210:            Call fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "alackno", _
                                         dy_ArrayAlrmChannelRow(13), dy_ArrayAlrmChannelCol(13), dy_ArrayAlrmChannelSheet(13))


                'Alarmackuser
220:            Call fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "alackuser", _
                                        dy_ArrayAlrmChannelRow(14), dy_ArrayAlrmChannelCol(14), dy_ArrayAlrmChannelSheet(14))

230:            For j = 0 To lAlarmNum - 1

                    'Daten der Quelldateien einlesen
240:                Call yAdvData.cDXPGetAlarmInfo(lHandle, sSourceFile, j, lAlarmChannelNo, lAlarmStartNo, sAlarmStartDate, sAlarmStartTime, lAlarmEndNo, _
                            sAlarmEndDate, sAlarmEndTime, sAlarmType, sAlarmTypeShort, lAlarmLevel, lAlarmAckNo, sAlarmAckDate, sAlarmAckTime, _
                           lAlarmAckUserFlag, sAlarmAckUser)

250:                If AppStatus.bDemoVersion And (Right$(Str$(j), 1) = "0" Or Right$(Str$(j), 1) = "5") Then
                        'Jede Zehnte und Fünfte nummer

260:                    Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), lAlarmChannelNo, j + 1, 0, dy_ArrayAlrmChannelSheet(1))
270:                    Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), lAlarmLevel, j + 1, 0, dy_ArrayAlrmChannelSheet(2))
280:                    Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), sAlarmType, j + 1, 0, dy_ArrayAlrmChannelSheet(3))
290:                    Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), sAlarmTypeShort, j + 1, 0, dy_ArrayAlrmChannelSheet(4))
300:                    Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), sAlarmStartDate, j + 1, 0, dy_ArrayAlrmChannelSheet(5))
310:                    Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), sAlarmStartTime, j + 1, 0, dy_ArrayAlrmChannelSheet(6))
320:                    Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), lAlarmStartNo, j + 1, 0, dy_ArrayAlrmChannelSheet(7))
330:                    Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(8), dy_ArrayAlrmChannelCol(8), sAlarmEndDate, j + 1, 0, dy_ArrayAlrmChannelSheet(8))
340:                    Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(9), dy_ArrayAlrmChannelCol(9), sAlarmEndTime, j + 1, 0, dy_ArrayAlrmChannelSheet(9))
350:                    Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(10), dy_ArrayAlrmChannelCol(10), lAlarmEndNo, j + 1, 0, dy_ArrayAlrmChannelSheet(10))
360:                    Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(11), dy_ArrayAlrmChannelCol(11), sAlarmAckDate, j + 1, 0, dy_ArrayAlrmChannelSheet(11))
370:                    Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(12), dy_ArrayAlrmChannelCol(12), "DEMO", j + 1, 0, dy_ArrayAlrmChannelSheet(12))
380:                    Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(13), dy_ArrayAlrmChannelCol(13), "DEMO", j + 1, 0, dy_ArrayAlrmChannelSheet(13))
390:                    Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(14), dy_ArrayAlrmChannelCol(14), "DEMO", j + 1, 0, dy_ArrayAlrmChannelSheet(14))
400:                Else

410:                    Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), lAlarmChannelNo, j + 1, 0, dy_ArrayAlrmChannelSheet(1))
420:                    Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), lAlarmLevel, j + 1, 0, dy_ArrayAlrmChannelSheet(2))
430:                    Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), sAlarmType, j + 1, 0, dy_ArrayAlrmChannelSheet(3))
440:                    Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), sAlarmTypeShort, j + 1, 0, dy_ArrayAlrmChannelSheet(4))
450:                    Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), sAlarmStartDate, j + 1, 0, dy_ArrayAlrmChannelSheet(5))
460:                    Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), sAlarmStartTime, j + 1, 0, dy_ArrayAlrmChannelSheet(6))
470:                    Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), lAlarmStartNo, j + 1, 0, dy_ArrayAlrmChannelSheet(7))
480:                    Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(8), dy_ArrayAlrmChannelCol(8), sAlarmEndDate, j + 1, 0, dy_ArrayAlrmChannelSheet(8))
490:                    Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(9), dy_ArrayAlrmChannelCol(9), sAlarmEndTime, j + 1, 0, dy_ArrayAlrmChannelSheet(9))
500:                    Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(10), dy_ArrayAlrmChannelCol(10), lAlarmEndNo, j + 1, 0, dy_ArrayAlrmChannelSheet(10))
510:                    Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(11), dy_ArrayAlrmChannelCol(11), sAlarmAckDate, j + 1, 0, dy_ArrayAlrmChannelSheet(11))
520:                    Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(12), dy_ArrayAlrmChannelCol(12), sAlarmAckTime, j + 1, 0, dy_ArrayAlrmChannelSheet(12))
530:                    Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(13), dy_ArrayAlrmChannelCol(13), lAlarmAckNo, j + 1, 0, dy_ArrayAlrmChannelSheet(13))
540:                    Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(14), dy_ArrayAlrmChannelCol(14), sAlarmAckUser, j + 1, 0, dy_ArrayAlrmChannelSheet(14))


550:                End If
560:            Next j
570:        End If
            '==========================================================================================================
            'EVENTS/MELDUNGEN
580:        If lEventNum > 0 And gl_bInsertEvents = True Then

590:            dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Meldungen)"
                'Bezeichnungen einfügen
600:            ReDim dy_ArrayAlrmChannelRow(7)
610:            ReDim dy_ArrayAlrmChannelCol(7)
620:            ReDim dy_ArrayAlrmChannelSheet(7)

630:            Call fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "evscanno", _
                                         dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), dy_ArrayAlrmChannelSheet(1))

                'Datum 
640:            Call fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "evdate", _
                                        dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), dy_ArrayAlrmChannelSheet(2))

                'Zeit 
650:            Call fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "evtime", _
                                        dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), dy_ArrayAlrmChannelSheet(3))


                'Meldungs NR 
660:            Call fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "evmessageno", _
                                        dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), dy_ArrayAlrmChannelSheet(4))

                'Meldungen
670:            Call fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "evmessage", _
                                        dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), dy_ArrayAlrmChannelSheet(5))


                'USER 
680:            Call fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "evuser", _
                                        dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), dy_ArrayAlrmChannelSheet(6))
                'Funktionen text
690:            Call fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "evtype", _
                                        dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), dy_ArrayAlrmChannelSheet(7))

                'Ereignisse eintragen

700:            For j = 0 To lEventNum - 1

710:                dy_lineno = dy_lineno + 1
                    'Daten der Quelldateien einlesen
720:                Call yAdvData.cDXPGetEventInfo(lHandle, sSourceFile, j, lEventScanNo, sEventDate, sEventTime, sEventDataType, lEventMessageNo, _
                            lEventUserInfo, sEventStr, sEventUser)


730:                Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), lEventScanNo, j + 1, 0, dy_ArrayAlrmChannelSheet(1))
740:                Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), sEventDate, j + 1, 0, dy_ArrayAlrmChannelSheet(2))
750:                Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), sEventTime, j + 1, 0, dy_ArrayAlrmChannelSheet(3))
760:                Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), lEventMessageNo, j + 1, 0, dy_ArrayAlrmChannelSheet(4))
770:                Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), sEventStr, j + 1, 0, dy_ArrayAlrmChannelSheet(5))
780:                Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), sEventUser, j + 1, 0, dy_ArrayAlrmChannelSheet(6))
790:                Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), sEventDataType, j + 1, 0, dy_ArrayAlrmChannelSheet(7))

800:            Next j
810:        End If

            'OPERATINGLOG

820:        If lOpeLogNum > 0 And gl_bInsertEvents = True Then


830:            Dim sOpeDate(lOpeLogNum) As String
840:            Dim sOpeTime(lOpeLogNum) As String
850:            Dim lOpeScanNo(lOpeLogNum) As Integer
860:            Dim lOpeDataNo(lOpeLogNum) As Integer
870:            Dim lOpeConfigIndex(lOpeLogNum) As Integer
880:            Dim lOpeLogIndex(lOpeLogNum) As Integer
890:            Dim sOpeInputType(lOpeLogNum) As String
900:            Dim sOpeAction(lOpeLogNum) As String
910:            Dim sOpeActionShort(lOpeLogNum) As String
920:            Dim sOpeUsername(lOpeLogNum) As String


930:            ReDim dy_ArrayAlrmChannelRow(17)
940:            ReDim dy_ArrayAlrmChannelCol(17)
950:            ReDim dy_ArrayAlrmChannelSheet(17)

                'Datum/Uhrzeit/Events eintragen

960:            Call fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "opelogno", _
                                         dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), dy_ArrayAlrmChannelSheet(1))

970:            Call fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "opelognoserial", _
                                        dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), dy_ArrayAlrmChannelSheet(2))

980:            Call fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "opeconfigserial", _
                                      dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), dy_ArrayAlrmChannelSheet(3))

990:            Call fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "opedatano", _
                                        dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), dy_ArrayAlrmChannelSheet(4))


1000:           Call fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "opedate", _
                                        dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), dy_ArrayAlrmChannelSheet(5))

1010:           Call fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "opetime", _
                                        dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), dy_ArrayAlrmChannelSheet(6))

1020:           Call fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "opeinputtype", _
                                        dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), dy_ArrayAlrmChannelSheet(7))
1030:           Call fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "opeaction", _
                                        dy_ArrayAlrmChannelRow(8), dy_ArrayAlrmChannelCol(8), dy_ArrayAlrmChannelSheet(8))
1040:           Call fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "opeactionshort", _
                                        dy_ArrayAlrmChannelRow(9), dy_ArrayAlrmChannelCol(9), dy_ArrayAlrmChannelSheet(9))

1050:           Call fkt_excelChanneldef_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "opeusername", _
                                        dy_ArrayAlrmChannelRow(10), dy_ArrayAlrmChannelCol(10), dy_ArrayAlrmChannelSheet(10))

1060:           Call yAdvData.cDXPGetOperatingLogInf(lHandle, sSourceFile, lOpeLogNum, sOpeDate, sOpeTime, lOpeScanNo, lOpeDataNo, _
                                                     lOpeConfigIndex, lOpeLogIndex, sOpeInputType, sOpeAction, sOpeActionShort, sOpeUsername)

1070:           For j = 0 To lOpeLogNum - 1

1080:               If AppStatus.bDemoVersion And (Right$(Str$(j), 1) = "0" Or Right$(Str$(j), 1) = "5") Then
                        'Jede Zehnte und Fünfte nummer

1090:                   Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), lOpeScanNo(j), j + 1, 0, dy_ArrayAlrmChannelSheet(1))
1100:                   Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), lOpeDataNo(j), j + 1, 0, dy_ArrayAlrmChannelSheet(2))
1110:                   Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), lOpeConfigIndex(j), j + 1, 0, dy_ArrayAlrmChannelSheet(3))
1120:                   Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), lOpeLogIndex(j), j + 1, 0, dy_ArrayAlrmChannelSheet(4))
1130:                   Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), sOpeDate(j), j + 1, 0, dy_ArrayAlrmChannelSheet(5))
1140:                   Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), sOpeTime(j), j + 1, 0, dy_ArrayAlrmChannelSheet(6))
1150:                   Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), "DEMO", j + 1, 0, dy_ArrayAlrmChannelSheet(7))
1160:                   Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(8), dy_ArrayAlrmChannelCol(8), "DEMO", j + 1, 0, dy_ArrayAlrmChannelSheet(8))
1170:                   Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(9), dy_ArrayAlrmChannelCol(9), "DEMO", j + 1, 0, dy_ArrayAlrmChannelSheet(9))
1180:                   Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(10), dy_ArrayAlrmChannelCol(10), "DEMO", j + 1, 0, dy_ArrayAlrmChannelSheet(10))


1190:               Else

1200:                   Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), lOpeScanNo(j), j + 1, 0, dy_ArrayAlrmChannelSheet(1))
1210:                   Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), lOpeDataNo(j), j + 1, 0, dy_ArrayAlrmChannelSheet(2))
1220:                   Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), lOpeConfigIndex(j), j + 1, 0, dy_ArrayAlrmChannelSheet(3))
1230:                   Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), lOpeLogIndex(j), j + 1, 0, dy_ArrayAlrmChannelSheet(4))
1240:                   Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), sOpeDate(j), j + 1, 0, dy_ArrayAlrmChannelSheet(5))
1250:                   Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), sOpeTime(j), j + 1, 0, dy_ArrayAlrmChannelSheet(6))
1260:                   Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), sOpeInputType(j), j + 1, 0, dy_ArrayAlrmChannelSheet(7))
1270:                   Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(8), dy_ArrayAlrmChannelCol(8), sOpeAction(j), j + 1, 0, dy_ArrayAlrmChannelSheet(8))
1280:                   Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(9), dy_ArrayAlrmChannelCol(9), sOpeActionShort(j), j + 1, 0, dy_ArrayAlrmChannelSheet(9))
1290:                   Call fkt_excelinsertfest_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, dy_ArrayAlrmChannelRow(10), dy_ArrayAlrmChannelCol(10), sOpeUsername(j), j + 1, 0, dy_ArrayAlrmChannelSheet(10))
1300:               End If
1310:           Next j


1320:       End If

            '------------------------------------------
            'SIGNATUR:

1330:       If gl_bInsertSignature = True Then
                'vlaue = befülllung
1340:           For nLoop = 0 To 2
1350:               Call yAdvData.cDXPGetSignData(lHandle, _
                                                  sSourceFile, nLoop, sSignUser1, sSignSts1, sSignComment1, sSignDate1, sSignTime1, sSignHardw1)
1360:               Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "signname" & Trim(Str(nLoop + 1)), sSignUser1, Nothing)
1370:               Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "signdate" & Trim(Str(nLoop + 1)), sSignDate1, Nothing)
1380:               Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "signtime" & Trim(Str(nLoop + 1)), sSignTime1, Nothing)
1390:               Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "signcomment" & Trim(Str(nLoop + 1)), sSignComment1, Nothing)
1400:               Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "signhardw" & Trim(Str(nLoop + 1)), sSignHardw1, Nothing)
1410:               Call fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "signsts" & Trim(Str(nLoop + 1)), sSignSts1, Nothing)

1420:           Next nLoop
1430:       End If

            '****************************************************************************

1440:   Catch ex As Exception
            ' Err.Erl gives the last numbered label reached before the exception. For example, a
            ' failure while filling the fourth signature field logs 1390. A failure in a statement
            ' without a label reports the label before it, and 0 means no label had been reached.
            s_ErrorLogText.Append("Error line: " & Err.Erl()).AppendLine()
            ' ex.ToString adds the exception type, message and stack trace after the line number,
            ' so both appear in one log entry.
            s_ErrorLogText.Append(ex.ToString).AppendLine()
            ' The whole builder is passed, so the entry holds the function name, the label line
            ' and the exception text in that order, at the standard EventLogEntryType.Error level.
            ' The exception is not rethrown, and execution continues after End Try. The function
            ' never assigns its result, so it returns Nothing whether or not a section failed.
            ' Cells filled before the failure, such as earlier alarm rows, stay in the workbook as
            ' written.
            clsLog.Eventlog(s_ErrorLogText, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
            ' This is set to True only on failure and is not reset in this function. Once one
            ' conversion fails, the flag stays set for whatever reads it later.
            gl_dontcopySourcefile = True
1480:   End Try
    End Function

End Module
