' Fills an EPPlus workbook template with up to four kinds of recorder data for one source file, in
' order: alarm records, event messages, operating-log entries and three signature blocks. Each
' table section first locates its placeholder keywords through fkt_excelChanneldef_EPP. It stores
' their row, column and sheet in the shared module arrays dy_ArrayAlrmChannelRow/Col/Sheet, then
' loops over the records, writing each value with fkt_excelinsertfest_EPP at a record-based offset
' from its keyword. Because each section re-dimensions those shared arrays, every section relies
' only on positions it looked up itself. A single Try covers everything, so a failure logs the
' last progress marker and stops all remaining sections.
Imports System.Text

Imports NetOffice
Imports System.Reflection
Imports Microsoft.Office.Interop.Excel.XlBordersIndex
Imports Microsoft.Office.Interop.Excel.XlLineStyle
Imports Microsoft.Office.Interop.Excel.XlBorderWeight
Imports Microsoft.Office.Interop.Excel.XlBarShape
Imports Microsoft.Office.Interop.Excel.XlFindLookIn
Imports Microsoft.Office.Interop.Excel.XlLookAt

Imports advancedReportFunctionLib.modFunktions

Partial Module mod_convertexceltemplateDXP_EPP


    ''' <summary>
    ''' Reads records for the file identified by lHandle and sSourceFile through yAdvData and writes
    ''' them into ExcelWS. It also uses module state to decide what to write: gl_bInsertAlarm,
    ''' gl_bInsertEvents, gl_bInsertSignature and AppStatus.bDemoVersion. lAlarmNum, lEventNum and
    ''' lOpeLogNum are the record counts that bound each loop, and a count of 0 or less skips that
    ''' table entirely. No value is assigned to the function result, so callers learn of a failure
    ''' only through the log and gl_dontcopySourcefile.
    ''' </summary>
    Public Function fkt_DXPconvertXLSALML_EPP(ByRef ExcelAppEPP As OfficeOpenXml.ExcelPackage, ByRef ExcelWBk As OfficeOpenXml.ExcelWorkbook,
                                          ByRef ExcelWS As OfficeOpenXml.ExcelWorksheet, ByRef lHandle As Int32,
                                          ByRef sSourceFile As String,
                                          ByRef lAlarmNum As Integer,
                                          ByRef lEventNum As Integer,
                                          ByRef lOpeLogNum As Integer)

        ' One counter is reused by all four loops, which is possible only because the sections run
        ' one after another and never nest.
        Dim kk As Integer

        ' The buffer starts with the function name so that an error entry written in the Catch
        ' block identifies where it came from.
        Dim sbuilder As New StringBuilder
        sbuilder.Append("mod_convertexceltemplateDXP_EPP.fkt_DXPconvertXLSALML_EPP").AppendLine()

        ' lErr is a progress marker that is updated before nearly every step. It is only read in
        ' the Catch block, where it shows how far execution got, for example 740 means the failure
        ' happened while writing an event date.
        Dim lErr As Integer = 10
        Try
            lErr = 20
            lErr = 30
            ' The label includes the source file name, and the event section later extends this
            ' label with a status suffix.
            dy_strfkt = "fkt_DXPconvertXLSALML_EPP(" & sSourceFile & ")"

            lErr = 40
            dy_errorstrfkt = dy_strfkt

            lErr = 50
            ' VB's And does not short-circuit, so both conditions are always evaluated. The alarm
            ' flag is compared against the string "1", not tested as a Boolean.
            If lAlarmNum > 0 And gl_bInsertAlarm = "1" Then

                'Alarmfield
                lErr = 60
                ' Without Preserve, this ReDim discards any positions left over from an earlier
                ' use of the shared arrays. Upper bound 17 gives slots 0 to 17, but only slots 1
                ' to 14 are filled and read below, so slot n always belongs to the nth keyword.
                ReDim dy_ArrayAlrmChannelRow(17)

                lErr = 70
                ReDim dy_ArrayAlrmChannelCol(17)

                lErr = 80
                ReDim dy_ArrayAlrmChannelSheet(17)

                lErr = 90
                ' Each keyword call is tied to one slot index. The row, column and sheet left in
                ' slot n are what every later insert for that field uses, so keyword order and
                ' slot numbers must stay in step with the insert calls in both branches below.
                fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alchannelno", dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), dy_ArrayAlrmChannelSheet(1))

                lErr = 100
                fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "allevel", dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), dy_ArrayAlrmChannelSheet(2))

                lErr = 110
                fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "altype", dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), dy_ArrayAlrmChannelSheet(3))

                lErr = 120
                fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "altypeshort", dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), dy_ArrayAlrmChannelSheet(4))

                lErr = 130
                fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alstartdate", dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), dy_ArrayAlrmChannelSheet(5))

                lErr = 140
                fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alstarttime", dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), dy_ArrayAlrmChannelSheet(6))

                lErr = 150
                fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alstartno", dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), dy_ArrayAlrmChannelSheet(7))

                lErr = 160
                fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alenddate", dy_ArrayAlrmChannelRow(8), dy_ArrayAlrmChannelCol(8), dy_ArrayAlrmChannelSheet(8))

                lErr = 170
                fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alendtime", dy_ArrayAlrmChannelRow(9), dy_ArrayAlrmChannelCol(9), dy_ArrayAlrmChannelSheet(9))

                lErr = 180
                fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alendno", dy_ArrayAlrmChannelRow(10), dy_ArrayAlrmChannelCol(10), dy_ArrayAlrmChannelSheet(10))

                lErr = 190
                fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alackdate", dy_ArrayAlrmChannelRow(11), dy_ArrayAlrmChannelCol(11), dy_ArrayAlrmChannelSheet(11))

                lErr = 200
                fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alacktime", dy_ArrayAlrmChannelRow(12), dy_ArrayAlrmChannelCol(12), dy_ArrayAlrmChannelSheet(12))

                lErr = 210
                fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alackno", dy_ArrayAlrmChannelRow(13), dy_ArrayAlrmChannelCol(13), dy_ArrayAlrmChannelSheet(13))

                lErr = 220
                fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alackuser", dy_ArrayAlrmChannelRow(14), dy_ArrayAlrmChannelCol(14), dy_ArrayAlrmChannelSheet(14))

                lErr = 230
                ' Records are zero-based, so for lAlarmNum = 3 the loop runs kk = 0, 1, 2 and
                ' fetches alarm records 0 to 2.
                For kk = 0 To lAlarmNum - 1

                    lErr = 240
                    ' The alarm fields come back through module-level variables rather than a
                    ' return value. Each iteration overwrites them before the inserts read them.
                    yAdvData.cDXPGetAlarmInfo(lHandle, sSourceFile, kk, lAlarmChannelNo, lAlarmStartNo, sAlarmStartDate, sAlarmStartTime, lAlarmEndNo, sAlarmEndDate, sAlarmEndTime,
                       sAlarmType, sAlarmTypeShort, lAlarmLevel, lAlarmAckNo, sAlarmAckDate, sAlarmAckTime, lAlarmAckUserFlag, sAlarmAckUser)

                    'DEMO ****************************************************************
                    lErr = 250
                    ' Str of a non-negative integer has a leading space, and Right(...,1) takes
                    ' its last digit, so the test hits every kk ending in 0 or 5. For example, kk
                    ' = 0, 5 and 15 are masked, while kk = 12 gives " 12" → "2" and is written in
                    ' full.
                    If AppStatus.bDemoVersion And (Right(Str(kk), 1) = "0" Or Right(Str(kk), 1) = "5") Then

                        lErr = 260
                        ' The offset argument kk + 1 places record kk one step past the keyword
                        ' position, so record 0 lands at offset 1. The following 0 is passed
                        ' unchanged for every field.
                        Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), lAlarmChannelNo, kk + 1, 0, dy_ArrayAlrmChannelSheet(1))

                        lErr = 270
                        Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), lAlarmLevel, kk + 1, 0, dy_ArrayAlrmChannelSheet(2))

                        lErr = 280
                        Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), sAlarmType, kk + 1, 0, dy_ArrayAlrmChannelSheet(3))

                        lErr = 290
                        Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), sAlarmTypeShort, kk + 1, 0, dy_ArrayAlrmChannelSheet(4))

                        lErr = 300
                        Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), sAlarmStartDate, kk + 1, 0, dy_ArrayAlrmChannelSheet(5))

                        lErr = 310
                        Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), sAlarmStartTime, kk + 1, 0, dy_ArrayAlrmChannelSheet(6))

                        lErr = 320
                        Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), lAlarmStartNo, kk + 1, 0, dy_ArrayAlrmChannelSheet(7))

                        lErr = 330
                        Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(8), dy_ArrayAlrmChannelCol(8), sAlarmEndDate, kk + 1, 0, dy_ArrayAlrmChannelSheet(8))

                        lErr = 340
                        Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(9), dy_ArrayAlrmChannelCol(9), sAlarmEndTime, kk + 1, 0, dy_ArrayAlrmChannelSheet(9))

                        lErr = 350
                        Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(10), dy_ArrayAlrmChannelCol(10), lAlarmEndNo, kk + 1, 0, dy_ArrayAlrmChannelSheet(10))

                        lErr = 360
                        Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(11), dy_ArrayAlrmChannelCol(11), sAlarmAckDate, kk + 1, 0, dy_ArrayAlrmChannelSheet(11))

                        lErr = 370
                        ' In the demo branch, slots 12 to 14 (acknowledge time, number and user)
                        ' receive the literal "DEMO" instead of the record values. All other alarm
                        ' fields are written exactly as in the full branch.
                        Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(12), dy_ArrayAlrmChannelCol(12), "DEMO", kk + 1, 0, dy_ArrayAlrmChannelSheet(12))

                        lErr = 380
                        Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(13), dy_ArrayAlrmChannelCol(13), "DEMO", kk + 1, 0, dy_ArrayAlrmChannelSheet(13))

                        lErr = 390
                        Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(14), dy_ArrayAlrmChannelCol(14), "DEMO", kk + 1, 0, dy_ArrayAlrmChannelSheet(14))

                        lErr = 400
                    Else
                        '*********************************************************************
                        lErr = 410
                        ' The full branch writes all 14 fields. It must keep the same
                        ' slot-to-field mapping as the demo branch so that masked and unmasked
                        ' rows line up in the same columns.
                        Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), lAlarmChannelNo, kk + 1, 0, dy_ArrayAlrmChannelSheet(1))

                        lErr = 420
                        Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), lAlarmLevel, kk + 1, 0, dy_ArrayAlrmChannelSheet(2))

                        lErr = 430
                        Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), sAlarmType, kk + 1, 0, dy_ArrayAlrmChannelSheet(3))

                        lErr = 440
                        Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), sAlarmTypeShort, kk + 1, 0, dy_ArrayAlrmChannelSheet(4))

                        lErr = 450
                        Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), sAlarmStartDate, kk + 1, 0, dy_ArrayAlrmChannelSheet(5))

                        lErr = 460
                        Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), sAlarmStartTime, kk + 1, 0, dy_ArrayAlrmChannelSheet(6))

                        lErr = 470
                        Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), lAlarmStartNo, kk + 1, 0, dy_ArrayAlrmChannelSheet(7))

                        lErr = 480
                        Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(8), dy_ArrayAlrmChannelCol(8), sAlarmEndDate, kk + 1, 0, dy_ArrayAlrmChannelSheet(8))

                        lErr = 490
                        Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(9), dy_ArrayAlrmChannelCol(9), sAlarmEndTime, kk + 1, 0, dy_ArrayAlrmChannelSheet(9))

                        lErr = 500
                        Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(10), dy_ArrayAlrmChannelCol(10), lAlarmEndNo, kk + 1, 0, dy_ArrayAlrmChannelSheet(10))

                        lErr = 510
                        Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(11), dy_ArrayAlrmChannelCol(11), sAlarmAckDate, kk + 1, 0, dy_ArrayAlrmChannelSheet(11))

                        lErr = 520
                        ' Slots 12 to 14 are the only alarm fields that differ between the two
                        ' branches.
                        Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(12), dy_ArrayAlrmChannelCol(12), sAlarmAckTime, kk + 1, 0, dy_ArrayAlrmChannelSheet(12))

                        lErr = 530
                        Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(13), dy_ArrayAlrmChannelCol(13), lAlarmAckNo, kk + 1, 0, dy_ArrayAlrmChannelSheet(13))

                        lErr = 540
                        Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(14), dy_ArrayAlrmChannelCol(14), sAlarmAckUser, kk + 1, 0, dy_ArrayAlrmChannelSheet(14))

                        lErr = 550
                    End If

                    lErr = 560
                Next kk

                lErr = 570
            End If


            'eventfield
            lErr = 580
            ' The event table is skipped when there are no events or when the event flag is off,
            ' and in that case the alarm positions in the shared arrays stay as they were.
            If lEventNum > 0 And gl_bInsertEvents Then

                lErr = 590
                ' The status suffix is added to the error label so that a later error report shows
                ' the failure happened during event conversion.
                dy_errorstrfkt = dy_strfkt & " - Daten werden jetzt convertiert...(Meldungen)"

                lErr = 600
                ' Re-dimensioning to 7 clears the alarm positions, so this section depends only on
                ' the seven event keywords looked up below.
                ReDim dy_ArrayAlrmChannelRow(7)

                lErr = 610
                ReDim dy_ArrayAlrmChannelCol(7)

                lErr = 620
                ReDim dy_ArrayAlrmChannelSheet(7)

                lErr = 630
                ' The seven event keywords map to slots 1 to 7 in the order scan number, date,
                ' time, message number, message text, user and type.
                fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "evscanno", dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), dy_ArrayAlrmChannelSheet(1))

                lErr = 640
                fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "evdate", dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), dy_ArrayAlrmChannelSheet(2))

                lErr = 650
                fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "evtime", dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), dy_ArrayAlrmChannelSheet(3))

                lErr = 660
                fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "evmessageno", dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), dy_ArrayAlrmChannelSheet(4))

                lErr = 670
                fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "evmessage", dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), dy_ArrayAlrmChannelSheet(5))

                lErr = 680
                fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "evuser", dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), dy_ArrayAlrmChannelSheet(6))

                lErr = 690
                fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "evtype", dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), dy_ArrayAlrmChannelSheet(7))

                lErr = 700
                ' Event rows have no demo masking, so every event record is written in full.
                For kk = 0 To lEventNum - 1

                    lErr = 710
                    ' dy_lineno is module state that grows by one per event written. It is not
                    ' reset here, so its value accumulates across calls.
                    dy_lineno += 1

                    lErr = 720
                    ' cDXPGetEventInfo fills module-level variables for record kk, the same way
                    ' the alarm fetch does, and those variables are reused on each iteration.
                    yAdvData.cDXPGetEventInfo(lHandle, sSourceFile, kk, lEventScanNo, sEventDate, sEventTime, sEventDataType, lEventMessageNo, lEventUserInfo, sEventStr, sEventUser)

                    lErr = 730
                    ' The events use the same kk + 1 offset scheme as the alarms, so event 0 is
                    ' written one step from each keyword.
                    Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), lEventScanNo, kk + 1, 0, dy_ArrayAlrmChannelSheet(1))

                    lErr = 740
                    Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), sEventDate, kk + 1, 0, dy_ArrayAlrmChannelSheet(2))

                    lErr = 750
                    Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), sEventTime, kk + 1, 0, dy_ArrayAlrmChannelSheet(3))

                    lErr = 760
                    Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), lEventMessageNo, kk + 1, 0, dy_ArrayAlrmChannelSheet(4))

                    lErr = 770
                    Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), sEventStr, kk + 1, 0, dy_ArrayAlrmChannelSheet(5))

                    lErr = 780
                    Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), sEventUser, kk + 1, 0, dy_ArrayAlrmChannelSheet(6))

                    lErr = 790
                    ' The "evtype" slot receives sEventDataType, which is filled by the event
                    ' fetch above.
                    Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), sEventDataType, kk + 1, 0, dy_ArrayAlrmChannelSheet(7))

                    lErr = 800
                Next kk

                lErr = 810
            End If

            'operating log
            lErr = 820
            ' The operating log is gated by gl_bInsertEvents, the same flag as the event table, so
            ' turning that flag off suppresses both sections.
            If lOpeLogNum > 0 And gl_bInsertEvents Then

                lErr = 830
                ' Each array is declared with bounds 0 to lOpeLogNum, so it holds one more element
                ' than there are entries. Only indices 0 to lOpeLogNum - 1 are read by the loop
                ' below.
                Dim lScanno(0 To lOpeLogNum) As String
                lErr = 840
                Dim lScanno2(0 To lOpeLogNum) As String
                lErr = 850
                Dim lScanno3(0 To lOpeLogNum) As Integer
                lErr = 860
                Dim lScanno4(0 To lOpeLogNum) As Integer
                lErr = 870
                Dim lScanno5(0 To lOpeLogNum) As Integer
                lErr = 880
                Dim lScanno6(0 To lOpeLogNum) As Integer
                lErr = 890
                Dim lScanno7(0 To lOpeLogNum) As String
                lErr = 900
                Dim lScanno8(0 To lOpeLogNum) As String
                lErr = 910
                Dim lScanno9(0 To lOpeLogNum) As String
                lErr = 920
                Dim lScanno10(0 To lOpeLogNum) As String

                lErr = 930
                ' This ReDim discards the event positions before the ten operating-log keywords
                ' are looked up. As with the alarms, the upper bound 17 leaves slots beyond 10
                ' unused.
                ReDim dy_ArrayAlrmChannelRow(17)

                lErr = 940
                ReDim dy_ArrayAlrmChannelCol(17)

                lErr = 950
                ReDim dy_ArrayAlrmChannelSheet(17)

                lErr = 960
                ' The ten keywords fill slots 1 to 10. The insert calls below pull from the
                ' lScanno arrays in a different order than their numbering, so the slot numbers,
                ' not the array names, decide which cell gets which value.
                fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "opelogno", dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), dy_ArrayAlrmChannelSheet(1))

                lErr = 970
                fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "opelognoserial", dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), dy_ArrayAlrmChannelSheet(2))

                lErr = 980
                fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "opeconfigserial", dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), dy_ArrayAlrmChannelSheet(3))

                lErr = 990
                fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "opedatano", dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), dy_ArrayAlrmChannelSheet(4))

                lErr = 1000
                fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "opedate", dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), dy_ArrayAlrmChannelSheet(5))

                lErr = 1010
                fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "opetime", dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), dy_ArrayAlrmChannelSheet(6))

                lErr = 1020
                fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "opeinputtype", dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), dy_ArrayAlrmChannelSheet(7))

                lErr = 1030
                fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "opeaction", dy_ArrayAlrmChannelRow(8), dy_ArrayAlrmChannelCol(8), dy_ArrayAlrmChannelSheet(8))

                lErr = 1040
                fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "opeactionshort", dy_ArrayAlrmChannelRow(9), dy_ArrayAlrmChannelCol(9), dy_ArrayAlrmChannelSheet(9))

                lErr = 1050
                fkt_excelChanneldef_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "opeusername", dy_ArrayAlrmChannelRow(10), dy_ArrayAlrmChannelCol(10), dy_ArrayAlrmChannelSheet(10))

                lErr = 1060
                ' All operating-log entries are fetched in one call that fills the ten arrays,
                ' rather than one call per record as the alarms and events do. The loop below
                ' therefore only reads from these arrays.
                Call yAdvData.cDXPGetOperatingLogInf(lHandle, sSourceFile, lOpeLogNum, lScanno, lScanno2, lScanno3, lScanno4, lScanno5, lScanno6, lScanno7, lScanno8, lScanno9, lScanno10)


                lErr = 1070
                ' For lOpeLogNum = 4, kk runs 0 to 3 and writes entries at offsets 1 to 4.
                For kk = 0 To lOpeLogNum - 1

                    'DEMO ****************************************************************
                    lErr = 1080
                    ' The same last-digit test is used as for alarms, so entries 0, 5, 10 and so
                    ' on are masked in the demo build.
                    If AppStatus.bDemoVersion And (Right(Str(kk), 1) = "0" Or Right(Str(kk), 1) = "5") Then

                        lErr = 1090
                        ' Slots 1 to 4 are taken from lScanno3 to lScanno6, and slots 5 and 6 from
                        ' lScanno and lScanno2. This mapping is shared by both branches.
                        Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), lScanno3(kk), kk + 1, 0, dy_ArrayAlrmChannelSheet(1))

                        lErr = 1100
                        Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), lScanno4(kk), kk + 1, 0, dy_ArrayAlrmChannelSheet(2))

                        lErr = 1110
                        Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), lScanno5(kk), kk + 1, 0, dy_ArrayAlrmChannelSheet(3))

                        lErr = 1120
                        Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), lScanno6(kk), kk + 1, 0, dy_ArrayAlrmChannelSheet(4))

                        lErr = 1130
                        Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), lScanno(kk), kk + 1, 0, dy_ArrayAlrmChannelSheet(5))

                        lErr = 1140
                        Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), lScanno2(kk), kk + 1, 0, dy_ArrayAlrmChannelSheet(6))

                        lErr = 1150
                        ' In the demo branch, slots 7 to 10 (input type, action, short action and
                        ' user name) are replaced by "DEMO". The numeric fields and the date and
                        ' time are still written.
                        Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), "DEMO", kk + 1, 0, dy_ArrayAlrmChannelSheet(7))

                        lErr = 1160
                        Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(8), dy_ArrayAlrmChannelCol(8), "DEMO", kk + 1, 0, dy_ArrayAlrmChannelSheet(8))

                        lErr = 1170
                        Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(9), dy_ArrayAlrmChannelCol(9), "DEMO", kk + 1, 0, dy_ArrayAlrmChannelSheet(9))

                        lErr = 1180
                        Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(10), dy_ArrayAlrmChannelCol(10), "DEMO", kk + 1, 0, dy_ArrayAlrmChannelSheet(10))

                        lErr = 1190
                    Else
                        '*********************************************************************
                        lErr = 1200
                        ' The full branch repeats the demo branch's slot mapping for slots 1 to 6,
                        ' so that masked and unmasked rows line up.
                        Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(1), dy_ArrayAlrmChannelCol(1), lScanno3(kk), kk + 1, 0, dy_ArrayAlrmChannelSheet(1))

                        lErr = 1210
                        Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(2), dy_ArrayAlrmChannelCol(2), lScanno4(kk), kk + 1, 0, dy_ArrayAlrmChannelSheet(2))

                        lErr = 1220
                        Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(3), dy_ArrayAlrmChannelCol(3), lScanno5(kk), kk + 1, 0, dy_ArrayAlrmChannelSheet(3))

                        lErr = 1230
                        Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(4), dy_ArrayAlrmChannelCol(4), lScanno6(kk), kk + 1, 0, dy_ArrayAlrmChannelSheet(4))

                        lErr = 1240
                        Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(5), dy_ArrayAlrmChannelCol(5), lScanno(kk), kk + 1, 0, dy_ArrayAlrmChannelSheet(5))

                        lErr = 1250
                        Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(6), dy_ArrayAlrmChannelCol(6), lScanno2(kk), kk + 1, 0, dy_ArrayAlrmChannelSheet(6))

                        lErr = 1260
                        ' Slots 7 to 10 take lScanno7 to lScanno10 directly, matching the keyword
                        ' order opeinputtype, opeaction, opeactionshort and opeusername.
                        Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(7), dy_ArrayAlrmChannelCol(7), lScanno7(kk), kk + 1, 0, dy_ArrayAlrmChannelSheet(7))

                        lErr = 1270
                        Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(8), dy_ArrayAlrmChannelCol(8), lScanno8(kk), kk + 1, 0, dy_ArrayAlrmChannelSheet(8))

                        lErr = 1280
                        Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(9), dy_ArrayAlrmChannelCol(9), lScanno9(kk), kk + 1, 0, dy_ArrayAlrmChannelSheet(9))

                        lErr = 1290
                        Call fkt_excelinsertfest_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, dy_ArrayAlrmChannelRow(10), dy_ArrayAlrmChannelCol(10), lScanno10(kk), kk + 1, 0, dy_ArrayAlrmChannelSheet(10))

                        lErr = 1300
                    End If

                    lErr = 1310
                Next kk

                lErr = 1320
            End If

            lErr = 1330
            ' Signatures are written independently of the record counts, whenever the signature
            ' flag is set.
            If gl_bInsertSignature Then

                lErr = 1340
                ' The loop runs three times, for signature indices 0, 1 and 2, and kk + 1 turns
                ' these into the 1-based suffixes used in the keywords.
                For kk = 0 To 2

                    lErr = 1350
                    ' Each call overwrites the same sSign*1 module variables, so every signature
                    ' is written before the next one is fetched.
                    yAdvData.cDXPGetSignData(lHandle, sSourceFile, kk, sSignUser1, sSignSts1, sSignComment1, sSignDate1, sSignTime1, sSignHardw1)

                    lErr = 1360
                    ' Str(kk + 1) returns a leading space, and Trim removes it, so kk = 0 gives
                    ' the keyword "signname1" rather than "signname 1". The value goes through
                    ' fkt_excelInsertAdvanced_EPP, which takes a keyword directly instead of
                    ' looked-up positions and an offset.
                    fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "signname" & Trim(Str(kk + 1)), sSignUser1)

                    lErr = 1370
                    fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "signdate" & Trim(Str(kk + 1)), sSignDate1)

                    lErr = 1380
                    fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "signtime" & Trim(Str(kk + 1)), sSignTime1)

                    lErr = 1390
                    fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "signcomment" & Trim(Str(kk + 1)), sSignComment1)

                    lErr = 1400
                    fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "signhardw" & Trim(Str(kk + 1)), sSignHardw1)

                    lErr = 1410
                    ' Every signature index writes six keyword/value pairs: name, date, time,
                    ' comment, hardware and status.
                    fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "signsts" & Trim(Str(kk + 1)), sSignSts1)

                    lErr = 1420
                Next kk

                lErr = 1430
            End If

            lErr = 1440

        Catch ex As Exception
            ' The log entry holds the function name, the last progress marker and the full
            ' exception text, in that order.
            sbuilder.Append("Error line: " & lErr).AppendLine()
            lErr = 1450
            sbuilder.Append(ex.ToString).AppendLine()
            ' The error is written through the application's logger as an Error-type entry in the
            ' main event category. Data written to the sheet before the failure is not rolled
            ' back.
            clsLog.Eventlog(sbuilder, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)

            ' The flag is raised only on failure, and it is left set here for code outside this
            ' function to read.
            gl_dontcopySourcefile = True

            lErr = 1480
        End Try
    End Function
End Module
