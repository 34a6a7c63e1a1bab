' Fills the first worksheet of an Excel template package with header data and the alarm, event and
' operating-log block taken from a recorder data file, and returns 0 on success or 1 on rejection
' or error. The function writes file, user and software fields first, then opens the source file
' through yAdvData and reads its device information. A file with a CRC error is rejected unless
' bManuel is True. Otherwise it writes device, time, channel and count fields, and hands the
' still-open handle to fkt_DXPconvertXLSALML_EPP for the alarm block. Results and status travel
' through module-level fields such as dy_iReturnValue, dy_errorstrfkt, lHandle and the values
' filled by cDXPGetInfo.
Option Strict Off
Option Explicit On

Imports OfficeOpenXml

Partial Module mod_convertexceltemplateDXP_EPP
    ' Variable mit dem Rückgabewert der DLL/Function übernehmen 

    'Geräteinformationen

    '----------------------------
    '----------------------------
    '----------------------------
    '----------------------------

    '----------------------------

    Public Function fkt_DXPconvertXLSTPLALML_EPP(ByRef ExcelAppEPP As ExcelPackage, ByRef ExcelWBk As ExcelWorkbook, ByRef _
                                                 ExcelWS As ExcelWorksheet, ByRef sSourceFile As String, ByRef _
                                                 sTargetFile As String,
                                                 Optional ByRef bManuel As Boolean = False) As Short

        ' Temp errormeldung; in einer kummulative Meldung zusammengefasst,
        ' die dann ausgegeben wird
        Dim sb As New Text.StringBuilder
        ' The builder starts with the function name and is only written to the log in the Catch
        ' block, where the failing step and exception text are appended.
        sb.Append("mod_convertexceltemplateDXP_EPP.fkt_DXPconvertXLSTPLALML_EPP").AppendLine _
            ()
        ' The counter is set to a new value before each step and is logged as "Error line" when an
        ' exception occurs. For example, a failure while reading device info would be logged as
        ' 200.
        Dim i As Integer = 10

        Try
            ' The result starts at 0 and is only changed to 1 on a CRC rejection or an exception.
            ' Resetting it here keeps a 1 from an earlier call from carrying over.
            dy_iReturnValue = 0
            ' Variable clean
            i = 20
            ' Both clear calls run before any value is read from the new file.
            Call sub_ClearValues()
            i = 30
            yAdvData.cDXPClearValues()
            i = 40
            bSetObject = False
            i = 50
            ' This holds both paths, and dy_errorstrfkt is this text plus a suffix for the current
            ' stage, so the status names the file being converted.
            dy_strfkt = "fkt_DXPconvertXLSTPLALML_EPP(" & sSourceFile & " " & sTargetFile & ")"
            i = 60
            dy_errorstrfkt = dy_strfkt
            i = 70
            dy_format = gl_iTargetformat
            i = 80

            i = 110
            ' ExcelWS is ByRef, so the caller gets back the worksheet that all the placeholders
            ' below are written to.
            ExcelWS = ExcelWBk.Worksheets(1)
            i = 120
            dy_errorstrfkt = String.Concat(dy_strfkt, " - Datei öffnen abgeschlossen/Starte Konvertierung...")

            ' Application
            i = 130
            ' Output
            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "filename", clsFU.GetFileNameOnly _
                (sSourceFile, True))
            ' The file name, user fields and software entries are written before the source file
            ' is opened, so a file rejected for a CRC error still gets these fields filled.
            i = 140
            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "userdef1", gl_sUserdef1)
            i = 150
            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "userdef2", gl_sUserdef2)
            i = 160
            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "userdef3", gl_sUserdef3)
            i = 170
            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "userdef4", gl_sUserdef4)
            ' Software
            i = 180
            ' Name and version are joined with one space, for example "Report" and "2.1" give
            ' "Report 2.1".
            Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "software", String.Concat(gl_sExeName, _
                                                                                                      " ", _
                                                                                                      gl_sExeVersion))
            ' Datei öffnen
            i = 190
            ' This opens the source file and sets lHandle, which all later reads and both close
            ' calls use. The close calls treat a value greater than 0 as an open file.
            Call yAdvData.cDllDXPopenReadFile(sSourceFile, lFileType, lHandle)

            '----------------------------------------------------------------------------------------
            ' Geräte- und Messstelleninformation abholen
            i = 200
            ' A single call fills all the device, time, channel, trigger, group and count fields
            ' from the open handle, and the placeholder writes below read those fields.
            Call yAdvData.cDXPGetInfo(lHandle, sSourceFile, lCRCStatus, sFileType, sDeviceType, sSerialNo, _
                                      sFileMessage, lMeasChannelCount, lMathChannelCount, lValidDataCount, _
                                      sStartTime, sEndTime, sSampleRate, sTimeCorrect, sTriggerDateTime, _
                                      sTriggerDate, sTriggerTime, lTriggerNo, lUserInfo, sStartUser, sStopUser, _
                                      sStartedBy, sStoppedBy, sStartingCond, sDividingCond, lGroupNum, _
                                      lChInGrpNum, sGroupName, lAlarmNum, lEventNum, lBlockNum, lAlarmON, _
                                      lAlarmLevels, lOperatinglogNum)

            '----------------------------------------------------------------------------------------
            ' Dateicheck (Name & Typ) und Checksumme
            i = 210
            ' With lCRCStatus = 2 and bManuel False the file is rejected and 1 is returned. With
            ' bManuel True the same file is converted, and the damage note is added at the
            ' filemessage step.
            If lCRCStatus > 0 And bManuel = False Then
                i = 220
                dy_errorstrfkt = String.Concat(dy_strfkt, " - CRC Error: Check file")
                i = 230
                ' The rejection is recorded in the module field together with the status text set
                ' just above, and returned at the end.
                dy_iReturnValue = 1
                i = 240
            Else
                ' Batchinfo holen
                i = 260
                ' Batch data is read from the same handle into module-level fields. The
                ' placeholder writes in this function do not use them.
                Call yAdvData.cDXPGetBatchInfo(lHandle, sSourceFile, lBatchFlag, sBatchName, lBatchNo, _
                                               sBatchApplication, sBatchSupervisor, sBatchManager, _
                                               sBatchComment1, sBatchComment2, sBatchComment3, _
                                               sBatchCMMTusername1, sBatchCMMTTime1, sBatchCMMTusername2, _
                                               sBatchCMMTTime2, sBatchCMMTusername3, sBatchCMMTTime3, _
                                               lCommentNumbers)

                ' Geräteinformationen
                i = 270
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "recordertype", sDeviceType)
                i = 280
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "serialno", sSerialNo)
                i = 290
                ' The note is appended only when a CRC error was accepted through bManuel, so the
                ' report shows the file as damaged.
                If lCRCStatus > 0 Then sFileMessage = sFileMessage & " <File damaged [CRC Error]>"
                i = 300
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "filemessage", sFileMessage)

                ' Starttime
                i = 310
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "starttime", sStartTime)
                ' Endtime
                i = 320
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "endtime", sEndTime)
                ' Timechange
                i = 330
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "timechange", sTimeCorrect)
                ' Start By
                i = 340
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "startedby", sStartedBy)
                ' Stopped By
                i = 350
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "stoppedby", sStoppedBy)
                ' Starting Cond
                i = 360
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "startingcond", sStartingCond)
                ' Dividing Cond
                i = 370
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "dividingcond", sDividingCond)
                ' used units
                i = 380
                ' Counts are passed as numbers rather than text. The same insert routine handles
                ' both kinds.
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "measchannelcount", lMeasChannelCount)
                i = 390
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "mathchannelcount", lMathChannelCount)
                i = 400
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "validdatacount", lValidDataCount)
                ' Sample
                i = 410
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "samplerate", sSampleRate)
                ' Triggerpunkt und Zeit 
                i = 420
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "triggertime", sTriggerDateTime)
                i = 430
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "triggerpoint", lTriggerNo)
                ' Gruppenname
                i = 440
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "groupname", sGroupName)
                ' Filetyp 
                i = 450
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "filetype", sFileType)

                'operating events
                i = 460
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "operatinglogcount", _
                                                 lOperatinglogNum)
                i = 470
                ' The alarm, event and operating-log counts written here are the same values later
                ' passed to the alarm block.
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "alarmcount", lAlarmNum)
                i = 480
                Call fkt_excelInsertAdvanced_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, "eventcount", lEventNum)

                ' Alarmblock
                i = 490
                ' The handle is still open here, and this call must run before the close below. It
                ' gets the three counts from cDXPGetInfo together with the handle.
                Call fkt_DXPconvertXLSALML_EPP(ExcelAppEPP, ExcelWBk, ExcelWS, lHandle, sSourceFile, lAlarmNum, _
                                               lEventNum, lOperatinglogNum)
            End If

            '------------------------------------------------------------------------------------------
            ' Datei Schließen
            i = 500
            ' The file is closed on both paths, including after a CRC rejection, because it was
            ' opened before the check.
            If lHandle > 0 Then
                Call yAdvData.cDllDXPcloseReadFile(lHandle)
            End If
            i = 520

            '----------------------------------------------------------------------------------------
            ' Fehlerabfangroutine
        Catch ex As Exception
            ' This records the last step reached before the exception.
            sb.Append(String.Concat("Error line: ", CStr(i))).AppendLine()
            i = 530
            ' Handle an open an active reader.
            If lHandle > 0 Then
                ' An exception can occur after the file is opened but before the normal close is
                ' reached, so the handle is closed here as well.
                Call yAdvData.cDllDXPcloseReadFile(lHandle)
            End If

            sb.Append(ex.ToString()).AppendLine()
            ' The log entry contains the function name, the failing step and the full exception
            ' text.
            clsLog.Eventlog(sb, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)

            i = 570

            '20150629 auch ohne protokoll kopieren
            gl_dontcopySourcefile = True
            ' An exception returns 1, the same value as a CRC rejection. Only dy_errorstrfkt and
            ' the log tell the two cases apart.
            dy_iReturnValue = 1

            i = 580
        End Try
        ' The module-level result is narrowed to Short, and its value is always 0 or 1 at this
        ' point.
        Return CShort(dy_iReturnValue)
    End Function


End Module
