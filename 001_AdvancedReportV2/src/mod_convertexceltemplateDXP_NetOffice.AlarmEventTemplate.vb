' Converts one recorder data file into a filled-in Excel workbook through NetOffice, writing
' header texts, file metadata and alarm, event and operating-log details into a template workbook
' that the caller has already opened. The function first fills the file name, the user-defined
' texts and the software version. It then opens the source file through yAdvData to get a handle,
' and reads the file information and the batch information with that handle. A CRC error stops all
' data insertion unless bManuel is True; otherwise the metadata is written and the per-entry
' output is handed to fkt_DXPconvertXLSALML_NetOffice with the same handle. On both the normal
' path and the error path the handle is closed and the workbook is saved, unless the print-only
' option is set.
Imports EXCEL = NetOffice.ExcelApi

Partial Module mod_convertexceltemplateDXP_NetOffice
#Region "Vars"
    '-----------------------------------------------------------
    'declare varibles for logging
    '-----------------------------------------------------------
    '-----------------------------------------------------------------------------
    'declare varibles for file information
    '-----------------------------------------------------------------------------
    '-----------------------------------------------------------------------------
    'declare varibles for recording time
    '-----------------------------------------------------------------------------
    '-----------------------------------------------------------------------------
    'declare varibles for User
    '-----------------------------------------------------------------------------
    '-----------------------------------------------------------------------------
    'declare varibles for Group
    '-----------------------------------------------------------------------------
    '-----------------------------------------------------------------------------
    'declare varibles for Alarm/event/block/batch
    '-----------------------------------------------------------------------------
    '-----------------------------------------------------------------------------
    'declare varibles for Batch 
    '1.sBatch... als final variable
    '2.l... als value from dll wenn namen geändert werden müssen!
    '-----------------------------------------------------------------------------
    '-----------------------------------------------------------------------------
    'declare varibles for CH
    '-----------------------------------------------------------------------------
#End Region

    ''' <summary>
    ''' Fills the template workbook from sSourceFile. Within this function, sSourceFile and
    ''' sTargetFile appear only in the progress text, and the workbook is saved to its own path
    ''' rather than to sTargetFile. Because ExcelWSNO is ByRef, the caller's worksheet variable is
    ''' replaced by the workbook's first sheet. bManuel = True forces conversion of a file that
    ''' fails the CRC check. The function sets the shared result to 0 at the start and to 1 on CRC
    ''' rejection or on an exception, then returns it as a Short.
    ''' </summary>
    Public Function fkt_DXPconvertXLSTPLALML_NetOffice(ByRef ExcelAppNO As EXCEL.Application, ByRef ExcelWBkNO As EXCEL.Workbook, ByRef ExcelWSNO As EXCEL.Worksheet, ByRef sSourceFile As String, ByRef sTargetFile As String, Optional ByRef bManuel As Boolean = False) As Short
        ' The log buffer is written to the event log only in the Catch block, so a successful run
        ' leaves no entry. Its first line names this function so that an error entry shows where
        ' it came from.
        Dim sLOG As New Text.StringBuilder
        sLOG.Append("mod_convertexceltemplateDXP_NetOffice.fkt_DXPconvertXLSTPLALML_NetOffice").AppendLine()
10:     Try
            ' dy_iReturnValue is not declared in this function, so it keeps its value between
            ' calls. Resetting it here stops a 1 left over from an earlier failed file from being
            ' returned for this one.
            dy_iReturnValue = 0
20:         Call sub_ClearValues()
30:         yAdvData.cDXPClearValues()

            'logical if yAdvData object is instance of others 
40:         bSetObject = False
50:         dy_strfkt = "fkt_DXPconvertXLSTPLALML_NetOffice(" & sSourceFile & " " & sTargetFile & ")"
60:         dy_errorstrfkt = dy_strfkt
70:         dy_format = gl_iTargetformat
80:
90:         ExcelAppNO.Visible = False
100:        ExcelAppNO.EnableEvents = False
110:        ExcelWSNO = ExcelWBkNO.Worksheets(1)
120:        dy_errorstrfkt = dy_strfkt & " - Datei öffnen abgeschlossen/Starte Konvertierung..."
            '-----------------------------------------------------------------------------
            'Insert in XLST File - Batch - Comment 0
            '-----------------------------------------------------------------------------
130:        fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "filename", clsFU.GetFileNameOnly(sSourceFile, True), Nothing)
            'Userdefined1 - from GeneralSetup - excel file
            '-----------------------------------------------------------------------------
140:        fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "userdef1", gl_sUserdef1, Nothing)
            '-----------------------------------------------------------------------------
            'Userdefined2 - from GeneralSetup - excel file
            '-----------------------------------------------------------------------------
150:        fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "userdef2", gl_sUserdef2, Nothing)
            '-----------------------------------------------------------------------------
            '-----------------------------------------------------------------------------
            'Userdefined3 - from GeneralSetup - excel file
            '-----------------------------------------------------------------------------
160:        fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "userdef3", gl_sUserdef3, Nothing)
            '-----------------------------------------------------------------------------
            'Userdefined4 - from GeneralSetup - excel file
            '-----------------------------------------------------------------------------
170:        fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "userdef4", gl_sUserdef4, Nothing)
            '-----------------------------------------------------------------------------
            'Version of Software generate this file.
            '-----------------------------------------------------------------------------
180:        fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "software", gl_sExeName & " " & gl_sExeVersion, Nothing)
            '########################
            '   COLLECTING DATA
            '########################
            'case DLL-DXP
190:        yAdvData.cDllDXPopenReadFile(sSourceFile, lFileType, lHandle)
            'lCRCStatus, sFileType, sDeviceType, sSerialno, sFileMessage, lMeasChannelCount, lMathChannelCount, lValidDataCount,
            'sStartTime, sEndTime, sSampleRate, sTimeCorrect, sTriggerDateTime, sTriggerDate, sTriggerTime, lTriggerNo, lUserInfo,
            'sStartUser, sStopUser, sStartedBy, sStoppedBy, sStartingCond, sDividingCond, lGroupNum, lChInGrpNum, sGroupName,
            'lAlarmNum, lEventNum, lBlockNum, lAlarmON, lAlarmLevels, lOperatinglogNum
200:        yAdvData.cDXPGetInfo(lHandle, sSourceFile, lCRCStatus, sFileType, sDeviceType, sSerialNo, sFileMessage, lMeasChannelCount, lMathChannelCount, lValidDataCount,
                                    sStartTime, sEndTime, sSampleRate, sTimeCorrect, sTriggerDateTime, sTriggerDate, sTriggerTime, lTriggerNo, lUserInfo,
                                    sStartUser, sStopUser, sStartedBy, sStoppedBy, sStartingCond, sDividingCond, lGroupNum, lChInGrpNum, sGroupName,
                                    lAlarmNum, lEventNum, lBlockNum, lAlarmON, lAlarmLevels, lOperatinglogNum)

            '########################
            '   Filestatus CRC
            '########################
210:        If (lCRCStatus > 0) And bManuel = False Then
220:            dy_errorstrfkt = dy_strfkt & " - CRC Error: Check file"
230:            dy_iReturnValue = 1
240:
            Else
                '########################
                '   BatchData
                '########################
260:            yAdvData.cDXPGetBatchInfo(lHandle, sSourceFile, lBatchFlag, sBatchName, lBatchNo, sBatchApplication, sBatchSupervisor,
                                        sBatchManager, sBatchComment1, sBatchComment2, sBatchComment3, sBatchCMMTusername1, sBatchCMMTTime1,
                                        sBatchCMMTusername2, sBatchCMMTTime2, sBatchCMMTusername3, sBatchCMMTTime3, lCommentNumbers)
                '-----------------------------------------------------------------------------
                'Finally filling the file information data for Batch-File
                '-------------------------------------------------------------------------------
                'Recorder Device tytpe
                '-----------------------------------------------------------------------------
270:            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "recordertype", sDeviceType, Nothing)
                '-----------------------------------------------------------------------------
                'Serialno of Recdata
                '-----------------------------------------------------------------------------
280:            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "serialno", sSerialNo, Nothing)
                '-----------------------------------------------------------------------------
                'Checking CRC -> and integrate in the Filemessage
                '-------------------------------------------------------------------------------
290:            If lCRCStatus > 0 Then
                    ' This runs only when lCRCStatus is 0 or bManuel is True. For example, with
                    ' lCRCStatus = 3 and bManuel = True the note is appended and the damaged file
                    ' is still converted, so the report marks the damage under "filemessage". With
                    ' bManuel = False the same file is rejected before this point and none of this
                    ' metadata is inserted.
                    sFileMessage = sFileMessage + " <File damaged [CRC Error]>"
                End If
                '-----------------------------------------------------------------------------
                'Message of the file  - good enough - (Ok, CRC Error...)
                '-------------------------------------------------------------------------------
300:            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "filemessage", sFileMessage, Nothing)
                '-----------------------------------------------------------------------------
                'Start time of the file
                '-----------------------------------------------------------------------------
310:            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "starttime", sStartTime, Nothing)
                '-----------------------------------------------------------------------------
                'End time fo the file
                '-----------------------------------------------------------------------------
320:            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "endtime", sEndTime, Nothing)
                '-----------------------------------------------------------------------------
                'Time correct status
                '-----------------------------------------------------------------------------
330:            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "timechange", sTimeCorrect, Nothing)
                '-----------------------------------------------------------------------------
                'Started by manual input user
                '-----------------------------------------------------------------------------
340:            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "startedby", sStartedBy, Nothing)
                '-----------------------------------------------------------------------------
                'Stopped by manual input user
                '-----------------------------------------------------------------------------
350:            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "stoppedby", sStoppedBy, Nothing)
                '-----------------------------------------------------------------------------
                'Starting condition of the file
                '-----------------------------------------------------------------------------
360:            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "startingcond", sStartingCond, Nothing)
                '-----------------------------------------------------------------------------
                'Dividing condition of the file
                '-----------------------------------------------------------------------------
370:            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "dividingcond", sDividingCond, Nothing)
                '-----------------------------------------------------------------------------
                'Count of measchannel
                '-----------------------------------------------------------------------------
380:            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "measchannelcount", lMeasChannelCount, Nothing)
                '-----------------------------------------------------------------------------
                'Count of mathchannel
                '-----------------------------------------------------------------------------
390:            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "mathchannelcount", lMathChannelCount, Nothing)
                '-----------------------------------------------------------------------------
                'Count of validdatacount
                '-----------------------------------------------------------------------------
400:            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "validdatacount", lValidDataCount, Nothing)
                '-----------------------------------------------------------------------------
                'Count of Samplerate
                '-----------------------------------------------------------------------------
410:            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "samplerate", sSampleRate, Nothing)
                '-----------------------------------------------------------------------------
                'Count of triggertime
                '-----------------------------------------------------------------------------
420:            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "triggertime", sTriggerDateTime, Nothing)
                '-----------------------------------------------------------------------------
                'Count of triggerdatetime
                '-----------------------------------------------------------------------------
430:            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "triggerpoint", lTriggerNo, Nothing)
                '-----------------------------------------------------------------------------
                'Count of groupname
                '-----------------------------------------------------------------------------
440:            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "groupname", sGroupName, Nothing)
                '-----------------------------------------------------------------------------
                'Count of filetype
                '-----------------------------------------------------------------------------
450:            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "filetype", sFileType, Nothing)
                '-----------------------------------------------------------------------------
                'Count of twoimes alarms in Advanced Reportfile
                '-----------------------------------------------------------------------------
460:            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "operatinglogcount", lOperatinglogNum, Nothing)
                '-----------------------------------------------------------------------------
                'Count of alarm in real alarms
                '-----------------------------------------------------------------------------
470:            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "alarmcount", lAlarmNum, Nothing)
                '-----------------------------------------------------------------------------
                'Count of alarm in realevents
                '-----------------------------------------------------------------------------
480:            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, "eventcount", lEventNum, Nothing)
                '-----------------------------------------------------------------------------
                'Call CH Information Functions for alarm , event and operaterlogging
                '-----------------------------------------------------------------------------
490:            fkt_DXPconvertXLSALML_NetOffice(ExcelAppNO, ExcelWBkNO, ExcelWSNO, lHandle, sSourceFile, lAlarmNum, lEventNum, lOperatinglogNum)
            End If
            '########################
            '   CLOSE YADV OBJECT
            '########################
500:        If lHandle > 0 Then
                ' The source file was opened before the CRC check, so the handle is closed here
                ' after either branch, including a CRC rejection. The > 0 test skips the close
                ' when opening produced no handle.
                yAdvData.cDllDXPcloseReadFile(lHandle)
                ' Clearing the handle after closing matters if the Save below throws. The Catch
                ' block then sees lHandle = 0 and does not close the same handle a second time.
                lHandle = 0
            End If
            'solved: convert_main function fkt_Targetdirectorycopy
            'be sure and no CTS (now improvement by bPrintfirst in fkt_save2file()
510:        If gl_bOptionOnlyPrintNotSave = False Then
                ' Save writes the workbook back to the path it was opened from, so the header
                ' values are kept even when the CRC check rejected the file. When
                ' gl_bOptionOnlyPrintNotSave is True, the filled workbook is left unsaved in the
                ' open Excel instance.
                ExcelWBkNO.Save()
            End If
520:
        Catch ex As Exception
            ' Erl returns the last numeric statement label (10, 20, … 580) reached before the
            ' exception. For example, an exception raised inside fkt_DXPconvertXLSALML_NetOffice
            ' reports 490. The value is read first because the nested Try/Catch below resets the
            ' Err object if Save fails.
            Dim iErrLine As Integer = Err().Erl
530:        If lHandle > 0 Then
                ' The handle is closed on the error path too, so the source file does not stay
                ' open when conversion aborts partway. lHandle is not cleared afterwards, so its
                ' value stays as it was.
                yAdvData.cDllDXPcloseReadFile(lHandle)
            End If
            'solved: convert_main function fkt_Targetdirectorycopy
            'be sure and no CTS (now improvement by bPrintfirst in fkt_save2file()
540:        If gl_bOptionOnlyPrintNotSave = False Then
                ' The workbook is saved even after a failure so that values inserted before the
                ' exception are kept. Wrapping the save in its own Try keeps a failing save from
                ' escaping the Catch and hiding the original exception.
                Try
                    ExcelWBkNO.Save()
                Catch exSave As Exception
                    ' A save error is logged ahead of the error line and the original exception,
                    ' so a combined entry reads in that order: save failure, then the Erl label,
                    ' then the conversion exception.
                    sLOG.Append(exSave.ToString).AppendLine()
                End Try
            End If
            ' With the example above, this adds "Error line: 490", which points at the statement
            ' that was running when the exception occurred.
            sLOG.Append("Error line: " & iErrLine).AppendLine()
            ' Exception.ToString includes the exception type, the message and the stack trace, so
            ' the entry shows the failing call path below the labelled statement.
            sLOG.Append(ex.ToString).AppendLine()
            ' All collected text goes out as one entry of type EventLogEntryType.Error under the
            ' Events0Main function category.
            clsLog.Eventlog(sLOG, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
            'and abbruch the file from excel_load, copy and Callback-Function and
            'present a info which file has prob
570:        gl_dontcopySourcefile = True
            ' Together with gl_dontcopySourcefile, which is set to True just above, this marks the
            ' file as failed for the caller. This function sets that flag but never clears it, so
            ' it is still True when the function returns.
            dy_iReturnValue = 1
            'marker for the disabled "Callback-Function"
580:
        End Try
        ' CShort converts the shared result to the declared Short return type. A caller sees 0
        ' when conversion finished and 1 when the CRC check rejected the file or an exception was
        ' caught.
        Return CShort(dy_iReturnValue)
    End Function

End Module
