' Restarts a service in two timed phases that share one timer and one flag with the Elapsed
' handler. In the stop phase StopService is repeated until it succeeds. Once the timer has fired,
' each further try also deletes the service executable through wmic. After a five-second pause the
' start phase calls StartService and polls the state. The polling stops at the running state, or
' after one more start attempt once the timer fires again.
Imports System.Timers
Imports Microsoft.VisualBasic.FileIO

Module mod_restart
    ''' <summary>
    ''' The 20 s interval applies only to the first restart. The start phase raises it to 30 s and
    ''' it is never set back, so later restarts in the same process use 30 s for both phases.
    ''' </summary>
    Private WithEvents tm_restarttime As New Timers.Timer With {.Interval = 20000, .AutoReset = True}
    ''' <summary>
    ''' Written by the timer's thread-pool callback and read by the loops; it stays true until a
    ''' phase ends and clears it.
    ''' </summary>
    Private dy_bTimerElapsed As Boolean = False
    Private mtShellAndWait As mod_ShellAndWait.udtShellAndWait

    ''' <summary>
    ''' Returns 1 once both phases finish and 0 on an exception. The stop loop has no way out other
    ''' than StopService succeeding.
    ''' </summary>
    Public Function fkt_RestartService(sHostName As String) As Integer
10:     Dim sbErr As New System.Text.StringBuilder

20:     sbErr.Append("mod_restart.fkt_RestartService").AppendLine()

30:     sbErr.Append(gl_sServiceName).AppendLine()

40:
50:
        Try
60:
            'Stop Service
70:         Dim dy_objClsServiceCheck As New ClsServiceCheck(sHostName)

            'In EventLog schreiben, dass RESTART läuft
            clsLog.Eventlog(sbErr, cls_LogEvents.EventPriority.Events0Main, Diagnostics.EventLogEntryType.Information, True)

80:         tm_restarttime.Enabled = True

90:         While Not dy_objClsServiceCheck.StopService(gl_sServiceName)
100:            If dy_bTimerElapsed Then
110:
                    Dim sArguments As String
                    Dim sTaskKill As String

                    sArguments = "taskkill /f /im " + gl_sServiceName + ".exe"
                    sTaskKill = "wmic"

                    ' The effective command is wmic with a WQL filter on the service name plus
                    ' ".exe", so the service name must match its executable's base name. Example:
                    ' "MySvc" gives name='MySvc.exe'. Backslashes and quotes are escaped as in
                    ' mod_StartAndWait.
                    sArguments = "process where name='" + Replace(Replace(gl_sServiceName, "\", "\\"), "'", "\'") + ".exe' delete"

120:                dy_sErrorMessage = "KILL Service... " + vbCrLf + gl_sPathApplication + vbCrLf + sArguments

130:                clsLog.Eventlog("fkt_RestartService", dy_sErrorMessage, cls_LogEvents.EventPriority.Events0Main, EventLogEntryType.Warning, True)


140:                With mtShellAndWait
150:                    .bNoTerminate = False
160:                    .bLogFile = False
170:                    .sCommand = sTaskKill
180:                    .sArguments = sArguments

190:
                    End With

200:                ShellAndWait(mtShellAndWait)

210:
                End If

220:
            End While

230:        tm_restarttime.Enabled = False
240:        dy_bTimerElapsed = False
250:        dy_objClsServiceCheck = Nothing

260:        Wait(5000)

270:        dy_objClsServiceCheck = New ClsServiceCheck(sHostName)

280:        tm_restarttime.Interval = 30000
            'In EventLog schreiben, dass RESTART Starten läuft
290:        tm_restarttime.Enabled = True

            ' A state of 4 is the Windows service state for running, and the loop re-reads the
            ' state until it gets that value.
            dy_objClsServiceCheck.StartService(gl_sServiceName)

300:        While dy_objClsServiceCheck.GetServiceState(gl_sServiceName) <> 4 'not started yet
310:            Select Case dy_bTimerElapsed
                    ' On timeout one more start is requested and the loop ends without checking
                    ' the state again, so 1 is returned even if the service never reached running.
                    Case True
                        dy_objClsServiceCheck.StartService(gl_sServiceName)

320:                    Exit While
                    Case Else
340:
                End Select
            End While

350:        tm_restarttime.Enabled = False
360:        dy_bTimerElapsed = False
370:        dy_objClsServiceCheck = Nothing

380:        Return 1
        Catch ex As Exception
400:        sbErr.Append("Error line: " & Err.Erl).AppendLine()
410:        sbErr.Append(ex.ToString).AppendLine()
420:        clsLog.Eventlog(sbErr, cls_LogEvents.EventPriority.Events0Main, Diagnostics.EventLogEntryType.Error, True)

430:        Return 0
        End Try

    End Function

    ''' <summary>
    ''' Turning Enabled off and on again restarts the countdown, so the next elapse is a full
    ''' interval after this one.
    ''' </summary>
    Private Sub tm_restarttime_Elapsed(sender As Object, e As System.Timers.ElapsedEventArgs) Handles tm_restarttime.Elapsed
        tm_restarttime.Enabled = False
        dy_bTimerElapsed = True
        tm_restarttime.Enabled = True
    End Sub


End Module
