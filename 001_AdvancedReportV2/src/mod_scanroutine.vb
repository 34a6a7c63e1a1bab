' Runs a timer-driven scheduler that reloads project schedules from the INI file and starts file
' conversions when a project's schedule matches the clock. Every 10 s, tm_scantimer_Elapsed calls
' fkt_scanloadSettings to refresh gl_ListScanRoutineData. It then calls fkt_interval, which
' compares the current weekday, hour and minute with each entry and hands matching project names
' to fkt_scanproject. fkt_scanproject collects the project's source files and passes each to
' fkt_convertmain in turn. Separately, the terminate timer ends the ShellAndWait process and
' force-kills AdvancedReportV2.exe through cmd taskkill.
Imports System.IO
Imports System.Text

Module mod_scanroutine
    ''' <summary>
    ''' Interval is switched between 10 s after a good pass and 20 s after a failed one by the
    ''' Elapsed handler below.
    ''' </summary>
    Public WithEvents tm_scantimer As New Timers.Timer With {.Interval = 10000, .AutoReset = True}
    Private WithEvents tm_starttime As New Timers.Timer With {.Interval = 10000, .AutoReset = True}
    ''' <summary>
    ''' 900000 ms is 15 minutes; the handler disables the timer on its first firing, so the kill
    ''' sequence runs once per enabling.
    ''' </summary>
    Private WithEvents tm_terminatetime As New Timers.Timer With {.Interval = 900000, .AutoReset = True}
    Public gl_aProjectData As New List(Of String)
    Public gl_iDayPrev As Integer
    Public gl_iHourPrev As Integer
    ''' <summary>
    ''' Starts at -1 so the first fkt_interval call always sees a new minute, because Now.Minute is
    ''' never negative.
    ''' </summary>
    Public gl_iMinutePrev As Integer = -1
    ''' <summary>
    ''' Process record that the terminate handler passes to ShellAndWaitTerminate before running
    ''' taskkill.
    ''' </summary>
    Private mtShellAndWait As udtShellAndWait
    ''' <summary>
    ''' Last project whose conversion elements were loaded inside fkt_scanproject's file loop; lets
    ''' later files of the same project skip the reload.
    ''' </summary>
    Private dy_oldsProjectName As String
    ''' <summary>
    ''' Kept apart from mtShellAndWait so building the taskkill command does not overwrite the
    ''' record of the process being ended.
    ''' </summary>
    Private mtShellAndWaitTerminate As udtShellAndWait

    '''' <summary>
    '''' End process AdvancedReportV2 if process runs more than 15 min
    '''' </summary>
    Private Sub tm_terminatetime_Elapsed(sender As Object, e As Timers.ElapsedEventArgs) Handles tm_terminatetime.Elapsed
        dy_sErrorMessage = "Software will be kill after long time..."
        clsLog.Eventlog("fkt_RestartService" & vbNewLine & dy_sErrorMessage, cls_Nlog.EventFunction.Events0Main)
        tm_terminatetime.Enabled = False

        '' End ShellAndWait
        ShellAndWaitTerminate(mtShellAndWait)

        '' Wait 2sec
        Wait(2000)

        '' Kill AdvancedReportV2.exe
        Dim dy_sArguments = "/c taskkill /f /im AdvancedReportV2.exe"
        ' taskkill /f /im forces termination of every process with that image name, not just one
        ' instance.
        dy_sErrorMessage = "KILL Software... " & vbNewLine &
                           gl_sPathApplication & vbNewLine &
                           dy_sArguments
        clsLog.Eventlog("fkt_RestartService" & vbNewLine & dy_sErrorMessage, cls_Nlog.EventFunction.Events0Main)

        With mtShellAndWaitTerminate
            .bNoTerminate = False
            .bLogFile = False
            .sCommand = "cmd"
            .sArguments = dy_sArguments
        End With
        ShellAndWait(mtShellAndWaitTerminate)
    End Sub

    ''' <summary>
    ''' scan for New Projects between dy_sProjectName and sProjectListDef
    ''' </summary>
    Private Sub tm_scantimer_Elapsed(sender As Object, e As Timers.ElapsedEventArgs) Handles tm_scantimer.Elapsed
        Dim dy_sMessage_Init As New StringBuilder
        dy_sMessage_Init.Append("mod_scanroutine.tm_scantimer_Elapsed") : dy_sMessage_Init.AppendLine()

        Try
            '--------------------------------------------------------------------------------
            '' disable timer
            ''--------------------------------------------------------------------------------
            If fkt_scanloadSettings() = True Then
                ' Stops further Elapsed events while fkt_interval runs, which can take long
                ' because each converted file adds a 2 s wait.
                tm_scantimer.Enabled = False

                If fkt_interval() = True Then
                    '--------------------------------------------------------------------------------
                    '' set timer to default
                    ''--------------------------------------------------------------------------------
                    tm_scantimer.Interval = 10000

                    '--------------------------------------------------------------------------------
                    '' give timer back time
                    ''--------------------------------------------------------------------------------
                    tm_scantimer.Enabled = True
                Else
                    clsLog.Eventlog("tm_starttime_Elapsed" & vbNewLine & "Error scaning... try again in 20 sec...", cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Warning, True)
                    tm_scantimer.Interval = 20000 '' give software time to clear error... and restart from 0 Time zu korrigieren
                    tm_scantimer.Enabled = True
                End If
            Else
                clsLog.Eventlog("tm_starttime_Elapsed" & vbNewLine & "Error reading Projects... try again in 20 sec...", cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Warning, True)
                tm_scantimer.Interval = 20000 '' give software time to clear error... and restart from 0 Time zu korrigieren
            End If
        Catch ex As Exception
            dy_sMessage_Init.Append("Error line: " & Err.Erl) : dy_sMessage_Init.AppendLine()
            dy_sMessage_Init.Append(ex.ToString()) : dy_sMessage_Init.AppendLine()
            clsLog.Eventlog(dy_sMessage_Init, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
        End Try
    End Sub

    ''' <summary>
    ''' load scan settings
    ''' </summary>
    Public Function fkt_scanloadSettings(Optional bInit As Boolean = False) As Boolean
        ' Reparses the Projects section only when bInit is set or savetogglesvc is "1", then
        ' writes the flag back to "0". The next tick therefore reuses gl_ListScanRoutineData until
        ' something sets the flag again. A missing INI file or a "0" flag also returns True, with
        ' the list unchanged.
        Dim dy_sMessage_Init As New StringBuilder
        dy_sMessage_Init.Append("mod_scanroutine.fkt_scanloadSettings") : dy_sMessage_Init.AppendLine()
        dy_sMessage_Init.Append("bInit:" & bInit.ToString) : dy_sMessage_Init.AppendLine()
        Dim dy_ListBoxData As List(Of String)
        Dim dy_sProjectName As String
        ' Searches gl_sSourcepath with the patterns left by fkt_ReadConversionElement. A file that
        ' matches two patterns is listed, and converted, once. A missing directory throws, and
        ' the whole project is skipped.
        Dim dy_sCurItem As String
        Dim dy_arSplit() As String
        Dim dy_iScantime As Integer

        Try
            ' Entries look like "Name€5": project name, then scan time.
            dy_ListBoxData = New List(Of String) '' all ProjectNames dy_arSplit(0) & € & dy_arSplit(1) ' ProjetName & € & scantime (0, 1, 2, 5, 10 ..)

            If clsFU.FileExists(gl_sIniFile) = True Then
                Dim dy_sSaveTogle As String = clsFU.INIRead(gl_sIniFile, "Settings", "savetogglesvc", "0")
                If bInit = True Or dy_sSaveTogle = "1" Then
                    dy_ListBoxData = clsFU.INIReadAllSection(gl_sIniFile, "Projects")

                    With gl_ListScanRoutineData
                        .Clear()

                        For Each dy_sCurItem In dy_ListBoxData
                            Dim dy_Data As ScanRoutineData

                            '' Split to RAW data Project€Scantime
                            dy_arSplit = dy_sCurItem.Split("€")
                            '' only add not empty Projects > 0
                            dy_sProjectName = dy_arSplit(0) '' ProjectName only
                            ' For "Sales€5", index 0 is "Sales" and Int gives 5. "Sales€0" gives
                            ' 0, so that project is left out. An entry without € makes index 1
                            ' throw; the catch returns False with the list already cleared and
                            ' only partly refilled.
                            dy_iScantime = Int(dy_arSplit(1)) '' Scantime only

                            If dy_iScantime > 0 Then
                                With dy_Data
                                    .sProjectName = dy_sProjectName
                                    .sSourcepath = clsFU.INIRead(gl_sIniFile, dy_sProjectName, "sourcepath", "")
                                    ' INIRead returns strings that are converted implicitly to
                                    ' Integer; a non-numeric value throws and ends the whole
                                    ' reload through the catch.
                                    .iIntervalIndex = clsFU.INIRead(gl_sIniFile, dy_sProjectName, "intervalindex", "0")
                                    .iWeekday = clsFU.INIRead(gl_sIniFile, dy_sProjectName, "weekday", "0")
                                    .iHour = clsFU.INIRead(gl_sIniFile, dy_sProjectName, "hour", "8")
                                    .iMinute = clsFU.INIRead(gl_sIniFile, dy_sProjectName, "minute", "0")
                                End With

                                gl_ListScanRoutineData.Add(dy_Data)

                                ' Under the one-project licence, only the first project with a
                                ' scan time above zero is kept.
                                If AppStatus.bLicenceOneProject = True Then
                                    Exit For
                                End If
                            End If
                        Next
                    End With

                    ' Resets the change flag so the next tick skips the reload.
                    clsFU.INIWrite(gl_sIniFile, "Settings", "savetogglesvc", "0")
                End If
            End If


            Return True
        Catch ex As Exception
            dy_sMessage_Init.Append("Error line: " & Err.Erl) : dy_sMessage_Init.AppendLine()
            dy_sMessage_Init.Append(ex.ToString()) : dy_sMessage_Init.AppendLine()
            clsLog.Eventlog(dy_sMessage_Init, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)

            Return False
        End Try
    End Function

    ''' <summary>
    ''' Walks gl_ListScanRoutineData and calls fkt_scanproject for each entry whose schedule matches
    ''' now. Afterwards it stores the weekday, hour and minute for the next call. Returns False only
    ''' when an exception escapes, which makes the caller back off to 20 s.
    ''' </summary>
    Private Function fkt_interval() As Boolean
        Dim sb_message As New StringBuilder : sb_message.Append("mod_scanroutine.fkt_interval") : sb_message.AppendLine()
10:
        '-------------------------------------------
20:     Dim i_arrayindex As Integer ' please do not use GLOBAL variable, because it can be red and write from concurrent thread
        ' DayOfWeek runs from Sunday = 0 to Saturday = 6; iWeekday must use the same numbering.
        Dim i_weekday As Integer = Now.DayOfWeek
30:     Dim i_hour As Integer = Now.Hour
40:     Dim i_minute As Integer = Now.Minute
        ' Several 10 s ticks fall in the same minute. For example, ticks at 08:00:03 and 08:00:13
        ' both read minute 0, so the second gets False and schedules 0 to 2 fire only once in that
        ' minute. The Prev values are stored only after the loop completes, so after an exception
        ' the same minute can fire again.
        Dim b_newminute As Boolean = Not (i_weekday = gl_iDayPrev And i_hour = gl_iHourPrev And i_minute = gl_iMinutePrev)
        '-------------------------------------------
50:
        Try
60:         For i_arrayindex = 0 To gl_ListScanRoutineData.Count - 1 ' Count -1 because index start with 0
70:             Select Case gl_ListScanRoutineData(i_arrayindex).iIntervalIndex
                    ' Weekly: weekday, hour and minute must all match.
                    Case 0
                        '' weekday / hour / minute 
80:                     If i_weekday = gl_ListScanRoutineData(i_arrayindex).iWeekday Then
90:                         If i_hour = gl_ListScanRoutineData(i_arrayindex).iHour Then
100:                            If i_minute = gl_ListScanRoutineData(i_arrayindex).iMinute AndAlso b_newminute Then
110:                                fkt_scanproject(gl_ListScanRoutineData(i_arrayindex).sProjectName)
120:
                                End If
130:
                            End If
140:
                        End If
150:

                    ' Daily: the weekday is ignored.
                    Case 1
                        '' weekdays / hour / minute
160:                    If i_hour = gl_ListScanRoutineData(i_arrayindex).iHour Then
170:                        If i_minute = gl_ListScanRoutineData(i_arrayindex).iMinute AndAlso b_newminute Then
180:                            fkt_scanproject(gl_ListScanRoutineData(i_arrayindex).sProjectName)
190:
                            End If
200:
                        End If
210:

                    ' Hourly: fires at minute iMinute of every hour.
                    Case 2
                        '' minute
220:                    If i_minute = gl_ListScanRoutineData(i_arrayindex).iMinute AndAlso b_newminute Then
230:                        fkt_scanproject(gl_ListScanRoutineData(i_arrayindex).sProjectName)
240:
                        End If
250:

                    ' Runs on every pass, without the new-minute check, so roughly every 10 s plus
                    ' the length of the pass. Any other iIntervalIndex value never scans.
                    Case 3
                        '' continuous
260:                    fkt_scanproject(gl_ListScanRoutineData(i_arrayindex).sProjectName)
270:
                End Select

280:
            Next

            '--------------------------------------------------------------------------------
            '' store current intervall for next time
            ''--------------------------------------------------------------------------------
290:        gl_iDayPrev = i_weekday
300:        gl_iHourPrev = i_hour
310:        gl_iMinutePrev = i_minute

320:        Return True
        Catch ex As Exception
            sb_message.Append("Error line: " & Err.Erl) : sb_message.AppendLine()
            sb_message.Append(ex.ToString()) : sb_message.AppendLine()
            clsLog.Eventlog(sb_message, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)

            Return False
        End Try
    End Function

    ''' <summary>
    ''' scan project if file exist copy into datapool
    ''' </summary>
    ''' <param name="sProjectName">ProjectName</param>
    Public Function fkt_scanproject(ByVal sProjectName As String)
        Dim sb_message As New StringBuilder : sb_message.Append("mod_scanroutine.fkt_scanproject") : sb_message.AppendLine() : sb_message.Append(sProjectName) : sb_message.AppendLine()
10:
        Dim strFileName As String ' D:\a b\c d e.txt
        Dim strPath As String ' D:\a b
        ' Path of the file's folder relative to gl_sSourcepath, cut off after the separator. Under
        ' D:\in, a folder D:\in\x\y gives x\y.
        Dim sSumSubfolder As String

20:
30:     Dim arrLines As New ArrayList

40:     Dim sParameter As String = ""

50:
        Try
60:         fkt_ReadConversionElement(sProjectName)

70:         sSumSubfolder = ""

80:         arrLines.Clear()

90:         For Each sSource As String In gl_arFormatfile
100:            For Each sFound As String In Directory.GetFiles(gl_sSourcepath, sSource, SearchOption.AllDirectories)
                    ' ArrayList.Contains is a linear search, so collecting n files costs on the
                    ' order of n² comparisons.
                    If Not arrLines.Contains(sFound) Then arrLines.Add(sFound)
                Next

110:
            Next

120:        For Each strFileName In arrLines
130:            strPath = clsFU.GetPathOnly(strFileName, True)

140:            sSumSubfolder = strPath.Substring(gl_sSourcepath.Length + 1)

150:            sParameter = "AdvancedReportV2 "
160:            sParameter = sParameter & " /SOURCE:""" & strFileName & """"
170:            sParameter = sParameter & " /PROJECT:""" & sProjectName & """"
180:            sParameter = sParameter & " /SUBFOLDER:""" & sSumSubfolder & """"
181:            Select Case gl_iBinfilemodus
                    ' sParameter is only logged here, with modes 0 and 2; mode 1 logs nothing.
                    Case 0      '' not used
190:                    clsLog.Eventlog("mod_scanroutine.fkt_scanproject" & vbNewLine &
                                                sParameter, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Information, False)
191:
                    Case 1  '' store only status Success
192:
                    Case 2  '' store all Success and Error
193:                    clsLog.Eventlog("mod_scanroutine.fkt_scanproject" & vbNewLine &
                                                sParameter, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Information, False)
194:
                End Select

                '' save name for search
200:            If sProjectName <> dy_oldsProjectName Then
210:                fkt_ReadConversionElement(sProjectName)

220:                dy_oldsProjectName = sProjectName

230:
                End If

                '------------------------------------------------------------------------
                'Collect 
240:            Dim dy_sDestinationFilename As String = ""
                Dim dy_bOutlookMail As Boolean = False
                ' Files are converted one after another with a 2 s pause after each, so 30 files
                ' take at least 60 s with the scan timer off. A schedule whose exact minute passes
                ' meanwhile is not run, because fkt_interval only compares against the current
                ' minute.
                fkt_convertmain(strFileName, sSumSubfolder, dy_sDestinationFilename, dy_bOutlookMail)
                '------------------------------------------------------------------------
250:            Wait(2000)
260:
            Next
270:
        Catch ex As Exception
            ' Any exception, including a missing source directory, drops the remaining files of
            ' this project; the caller fkt_interval then continues with the next entry.
            sb_message.Append("Error line: " & Err.Erl) : sb_message.AppendLine()
            sb_message.Append(ex.ToString()) : sb_message.AppendLine()
            clsLog.Eventlog(sb_message, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
        End Try
    End Function

End Module
