' Program entry point: it reads base settings and the command-line arguments, checks whether the
' report service is installed, then picks exactly one start mode in a fixed order. The modes are a
' tray start with scheduled scanning, creating an error-log zip, an unattended service conversion,
' usage help, a command-line conversion with or without a named project, or the interactive main
' window. Service and command-line modes run a single conversion and report a process exit code
' through gl_iExitCode and Environment.ExitCode. ShowDialog lets the tray mode open the main
' window once, turning the scan timer off first.
Imports System.Text
Imports yadvlic
Imports yadvdata
Imports AdvancedReportV2.mod_globalvariable


Module mod_main
    ''' <summary>
    ''' Holds the main window only while ShowDialog opens it; it is set back to Nothing right after
    ''' Show.
    ''' </summary>
    Dim PF As frm_mdi_main
    '//variables
    '//status of the application
    Friend AppStatus As New cls_ApplicationStatus
    ''' <summary>
    ''' Runs as a single-threaded apartment, which Windows Forms needs for its windows and dialogs.
    ''' Main returns 0 by default, 1 after a caught exception, 3 when the project or source is
    ''' missing, or the conversion result in service mode.
    ''' </summary>
    <STAThread()>
    Public Function Main(cmdArgs() As String) As Integer

        Dim sb As Text.StringBuilder
        ' The builder starts with the procedure name, so a logged error shows where it came from.
        Dim sReturn As String = "mod_main.Main"

10:
        sb = New Text.StringBuilder
20:
        sb.Append(sReturn).AppendLine()
30:
        Try

40:
            ' Reset so that every path which sets no code of its own ends with 0.
            gl_iExitCode = 0
50:
            ' Runs before the arguments are processed; those arguments come from
            ' Environment.GetCommandLineArgs, whose first element is the program path, not from
            ' cmdArgs.
            fkt_MainRead()
60:
            '//read parameter and set statement
            If ProcessCommandArgs(System.Environment.GetCommandLineArgs) = True Then
70:
            End If
            '//find out, if report service is installed
80:
            cScan = New ClsServiceCheck("")
90:
            AppStatus.ServiceInstalled = cScan.ServiceInstalled(gl_sServiceName)
100:
            cScan = Nothing
110:
            ' The branches are tested in this order, so a tray start takes precedence over every
            ' other flag or argument.
            If AppStatus.StartFromSystray = True Then
                '//add here the reading of ini file to start scan routine
120:
                ' Scan settings are loaded before the timer is enabled, so they are in place
                ' before the first tick.
                fkt_scanloadSettings(True)
130:
                tm_scantimer.Enabled = True
140:
                clsLog.Eventlog("Start from Startup /Autostart" & vbNewLine &
                            dy_sErrorMessage, cls_Nlog.EventFunction.Events2ScanFunction, EventLogEntryType.Information, False)
150:
                Application.EnableVisualStyles()
160:
                ' Runs the message loop with an application context instead of a form, so the
                ' process keeps running without a visible main window.
                Application.Run(New cls_AppContext())
170:
            ElseIf AppStatus.ErrorLog = True Then
180:
                dy_sErrorMessage = "Information" & vbNewLine _
                     & "Start creating ErrorLog from Command/Parameter"
190:
                clsLog.Eventlog("Start from Parameter: " & vbNewLine &
                            dy_sErrorMessage, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Information, False)
200:
                '// create Zip file now
                fkt_createErrorLogZipFile()
210:
                ' Cleared after the zip is created, so the same request is not handled again.
                AppStatus.ErrorLog = False '// reset request
220:
                Application.Exit()
230:
            ElseIf AppStatus.StartFromService = True Then  'if started from service then process commandline without any userdialog

240:
                dy_sErrorMessage = "Information" & vbNewLine _
                     & "Project: " & gl_sCommandProject & vbNewLine _
                     & "Source: " & gl_sCommandSourceFile & vbNewLine _
                     & "Subfolder:" & gl_sCommandSubfolder
250:
                clsLog.Eventlog("Start from Service: " & vbNewLine &
                                dy_sErrorMessage, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Information, False)
                '//send report to schedule task

260:
                ' Both conditions must hold; AndAlso skips loading the project when the source
                ' file does not exist.
                If clsFU.FileExists(gl_sCommandSourceFile) = True AndAlso
                    fkt_ReadConversionElement(gl_sCommandProject) = True Then
270:
                    ' The conversion's own result becomes the exit code returned to the service.
                    gl_iExitCode = fkt_convertmain(gl_sCommandSourceFile, gl_sCommandSubfolder, gl_sCommandTargetFile, False)
280:
                Else
                    '// there is no reportproject or no sourcefile 
290:
                    dy_sErrorMessage = "Reportproject or Sourcefile does not exist!"
                    gl_iExitCode = 3
300:
                    clsLog.Eventlog("Startup Main Prozedure:" & vbNewLine &
                                dy_sErrorMessage & vbNewLine & gl_sCommandSourceFile & vbNewLine & gl_sCommandProject, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, False)
310:
                    ' Set before the early return, because returning from inside Try skips the
                    ' assignments after End Try.
                    Environment.ExitCode = gl_iExitCode
320:
                    Return gl_iExitCode
                End If
350:
                dy_sErrorMessage = "Information" & vbNewLine _
                       & "Project: " & gl_sCommandProject & vbNewLine _
                       & "Source: " & gl_sCommandSourceFile & vbNewLine _
                       & "Subfolder:" & gl_sCommandSubfolder
360:
                clsLog.Eventlog("Report finished :-) with Service Routine" & vbNewLine &
                                dy_sErrorMessage, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Information, False)
370:
                Environment.ExitCode = gl_iExitCode
380:
                Return gl_iExitCode

            ElseIf AppStatus.Help = True Then
400:
                AppStatus.StartFromCommand = True
410:
                ' Usage text for the accepted arguments; it is logged at error level and shown in
                ' a message box before exit.
                dy_sErrorMessage = "Startup Parameter:" & vbNewLine &
                    "/project:<Reportproject>   (/project:testexcel )  " & vbNewLine &
                    "/source:<Filename>         (/source:""C:\recorder\data file.dae"")  == Use first reportproject if no '/project:' parameter " & vbNewLine &
                    "/target:<Filename>         (/target:""C:\reportfolder\daily_report.xls"") " & vbNewLine &
                    "<Filename>                 (""C:\recorder\data file.dae"")  = Use first reportproject "
420:
                clsLog.Eventlog("Startup Help" & vbNewLine &
                    dy_sErrorMessage, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, False)
430:
                MsgBox(dy_sErrorMessage)
440:
                Application.Exit()
450:

            ElseIf gl_sCommandProject.Length > 0 AndAlso gl_sCommandSourceFile.Length > 7 _
                    AndAlso clsFU.FileExists(gl_sCommandSourceFile) = True Then
                '//start from command line with reportproject and sourcefile
460:
                ' Reached with a project name and an existing source path longer than seven
                ' characters; for example, "C:\a.dae" has eight characters and passes.
                AppStatus.StartFromCommand = True
470:
                If fkt_ReadConversionElement(gl_sCommandProject) = True Then
480:
                    ' The result is not stored, so this path ends with exit code 0 unless an
                    ' exception is caught.
                    fkt_convertmain(gl_sCommandSourceFile, gl_sCommandSubfolder, gl_sCommandTargetFile, False)
490:
                Else
500:
                    dy_sErrorMessage = "Reportproject not exist!"
510:
                    clsLog.Eventlog("Startup Main Prozedure:" & vbNewLine &
                        dy_sErrorMessage & vbNewLine & gl_sCommandProject, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, False)
520:
                    Application.Exit()
530:
                End If
540:

            ElseIf gl_sCommandSourceFile.Length > 7 And clsFU.FileExists(gl_sCommandSourceFile) = True Then
                '//start from command line without reportproject and only with pathfilename
550:
                ' Reached with only a source path; because this test uses And rather than AndAlso,
                ' FileExists runs even when the path is too short.
                AppStatus.StartFromCommand = True
560:
                ' Falls back to the first report project; an empty result means none exists and
                ' ends the run with exit code 3.
                gl_sCommandProject = fkt_ReadFirstReport()
570:
                If gl_sCommandProject.Length = 0 Then
                    '// there is no reportproject or no sourcefile 
580:
                    dy_sErrorMessage = "Reportproject not exist!"
590:
                    clsLog.Eventlog("Startup Main Prozedure: " & dy_sErrorMessage & vbNewLine & gl_sCommandProject, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, False)
600:
                    gl_iExitCode = 3
                    Environment.ExitCode = gl_iExitCode
610:
                    Application.Exit()
                    Return gl_iExitCode
620:
                End If
630:
                If fkt_ReadConversionElement(gl_sCommandProject) = True Then
640:
                    fkt_convertmain(gl_sCommandSourceFile, gl_sCommandSubfolder, gl_sCommandTargetFile, False)
650:
                Else
660:
                    dy_sErrorMessage = "Reportproject not exist!"
670:
                    clsLog.Eventlog("Startup Main Prozedure: " & dy_sErrorMessage & vbNewLine & gl_sCommandProject, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, False)
680:
                    Application.Exit()
690:
                End If
700:

            Else
                ' Enable visual styles for the entire application - System.Windows.Forms;
710:
                Application.EnableVisualStyles()
720:
                ' Marks the start-up state before the main window's message loop begins.
                gl_ApplicationMode = ApplicationModeStatus.Init
730:
                ' The default instance is the window shown, so the forms that set frm_mdi_main.pic_lock
                ' and lbl_DEMO reach it.
                Application.Run(frm_mdi_main)

740:
            End If
750:
        Catch ex As Exception
760:
            ' Err.Erl gives the last numeric label passed before the exception, which locates the
            ' failing step in the log.
            sb.Append("Error line: " & CStr(Err.Erl)).AppendLine()
770:
            sb.Append(ex.ToString).AppendLine()
780:
            clsLog.Eventlog(sb, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
790:
            ' An exception is logged, and the process returns a nonzero code.
            gl_iExitCode = 1
800:
        End Try
810:
        ' Every path that leaves the Try normally ends here, so the returned value and the process
        ' exit code match.
        Environment.ExitCode = gl_iExitCode
820:
        Return gl_iExitCode

    End Function
    ''' <summary>
    ''' exit application
    ''' </summary>
    Public Sub ExitApplication()
        ' Ends all running message loops, including the tray context or the main window.
        Application.Exit()
    End Sub
    ''' <summary>
    ''' start application from the systray, is requested from second user
    ''' </summary>
    Public Sub ShowDialog()
        Dim sb As StringBuilder
        Dim sReturn As String = "mod_main.ShowDialog"

        sb = New StringBuilder
        sb.Append(sReturn).AppendLine()
10:

        Try
20:
            ' Returns at once if the window held in PF still exists and is not disposed.
            If PF IsNot Nothing Then
                If PF.IsDisposed = False Then
                    Exit Sub
                End If
            End If
30:
            Dim bData As Boolean = False
            '//is necessary because the timer event is async
40:
            ' gl_bStartFromSystray works as a one-time latch: the first call stops the scan timer
            ' and shows the window, and later calls do nothing.
            If gl_bStartFromSystray = False Then
50:
                tm_scantimer.Enabled = False
60:
                gl_bStartFromSystray = True
70:
                ' Uses the same default form instance that Main runs and shows it without
                ' blocking; PF is cleared right after, so the guard above finds Nothing on the
                ' next call.
                PF = frm_mdi_main
80:
                PF.Show()
90:
                PF = Nothing
100:
            End If
        Catch ex As Exception
            sb.Append("Error line: " & CStr(Err.Erl)).AppendLine()
            sb.Append(ex.ToString).AppendLine()
            clsLog.Eventlog(sb, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
        End Try
    End Sub

End Module
