' Entry point that reads the program's environment, parses the command line and then runs at most
' one service action against the local PC or a named remote PC. The actions are install,
' uninstall, stop, start and restart. Separate switches can also create the system-profile Desktop
' folder or any given folder. bStartForm starts true and is cleared by every action that handles
' the run; the main window is shown modally only if it is still true at the end. Exceptions are
' logged to the event log together with Err.Erl.
Imports System.Security.Principal

Module mod_main

    ''' <summary>
    ''' The single-threaded apartment is required for the WinForms modal dialog and MsgBox used
    ''' below.
    ''' </summary>
    <STAThread>
    Public Sub main()
10:     Dim sbErr As New System.Text.StringBuilder
20:     sbErr.Append("mod_main.main").AppendLine()
30:
        ' fkt_MainRead has to run before the arguments are handled, because the admin check and
        ' the application path it sets are read by the stop, start and restart branches.
        Try
40:
            'Konfigdatei einlesen
50:         fkt_MainRead()

60:         Dim bStartForm As Boolean = True

            'Funktion zum setzen der Kommandozeilen-Argumente
70:         If ProcessCommandArgs(Environment.GetCommandLineArgs()) Then
                'Zeigt an, dass als Administrator angemeldet wurde
80:             If gl_CommandRunAsAdmin Then
                    'AdvancedSRV als Admin neu starten
90:                 fkt_runAsAdmin()

100:                bStartForm = False

110:
                End If

                ' The branches are tried in order: install, uninstall, stop, start, restart, and
                ' only the first flag that is set acts. Run-as-admin restarts the program
                ' elevated, yet this process still carries out any service command itself. When
                ' ProcessCommandArgs returns false, no service action is taken, but the folder
                ' switches below are still checked.
                Dim dy_objClsServiceCheck As ClsServiceCheck

120:            If gl_sCommandServiceName.Length > 0 Then
130:                gl_sServiceName = gl_sCommandServiceName
140:                sbErr.Append("Servicename: " + gl_sServiceName).AppendLine()

150:                Dim sHostname As String = gl_sLocalPCName

160:                If gl_sCommandRemotePC.Length > 0 Then
                        ' A remote PC name replaces the local one, and every ClsServiceCheck below
                        ' then works against that host.
                        sHostname = gl_sCommandRemotePC
                    End If

170:                If InStr(gl_sCommandServiceName, "Report") <> 0 Then
                        ' These checks are independent and later matches overwrite earlier ones,
                        ' so a name containing both "SQL" and "User" logs under AdvancedUsrSVC.
                        clsLog.ApplicationName = "AdvancedReportV2"
                    End If

180:                If InStr(gl_sCommandServiceName, "SQL") <> 0 Then
                        clsLog.ApplicationName = "AdvancedSQLV2"
                    End If

190:                If InStr(gl_sCommandServiceName, "User") <> 0 Then
                        clsLog.ApplicationName = "AdvancedUsrSVC"
                    End If

200:                gl_bDebug = gl_bCommandDebug

210:
                    'Install Service
220:                dy_objClsServiceCheck = New ClsServiceCheck(sHostname)

230:                If gl_bCommandInstall Then
                        'Den Service erst stoppen
240:                    Dim bStopped As Boolean = dy_objClsServiceCheck.StopService(gl_sServiceName)
250:

260:                    If bStopped AndAlso dy_objClsServiceCheck.ServiceInstalled(gl_sServiceName) = True Then
                            'Service ist Installiert, jetzt deinstallieren
270:
280:                        Dim dy_objClsServiceCheck2 As ClsServiceCheck
                            ' Uninstalling happens only if the stop succeeded and the service
                            ' exists, but installing follows either way. If the command user
                            ' matches the stored user after trimming, a password containing "****"
                            ' is treated as a mask and replaced by the stored password. The
                            ' credentials used are then saved again.
                            dy_objClsServiceCheck2 = New ClsServiceCheck(sHostname)

290:                        dy_objClsServiceCheck2.UninstallService(gl_sServiceName)

300:
                        End If

310:                    fkt_ServiceUserRead(gl_sUsername, gl_sPassword)

320:                    If gl_sCommandUsername.Length > 0 And gl_sUsername.Trim = gl_sCommandUsername.Trim Then
330:                        If gl_sCommandPasswort.Contains("****") Then
340:                            gl_sCommandPasswort = gl_sPassword
350:
                            End If

360:
                        End If

370:                    dy_objClsServiceCheck.InstallService(gl_sServiceName, gl_sServiceName, gl_sCommandPathExeName, gl_sCommandUsername, gl_sCommandPasswort)

380:                    fkt_ServiceUserSave(gl_sCommandUsername, gl_sCommandPasswort)

390:                    bStartForm = False

400:
                    ElseIf gl_bCommandUnInstall Then
                        'Den Service erst stoppen
410:                    Dim bStopped As Boolean = dy_objClsServiceCheck.StopService(gl_sServiceName)
420:

430:                    If bStopped AndAlso dy_objClsServiceCheck.ServiceInstalled(gl_sServiceName) = True Then
                            'Service ist Installiert, jetzt deinstallieren
440:                        dy_objClsServiceCheck.UninstallService(gl_sServiceName)

450:
                        End If

460:                    bStartForm = False

470:
                    ElseIf gl_bCommandSTOP Then
480:                    If gl_bAdmin Then
490:                        dy_objClsServiceCheck.StopService(gl_sServiceName)
500:
                        Else
510:                        sbErr.Append("STOP no possible! The user have no administative right!!").AppendLine()
520:                        clsLog.Eventlog(sbErr, cls_LogEvents.EventPriority.Events0Main, Diagnostics.EventLogEntryType.Error, True)
530:
                        End If

540:                    bStartForm = False

550:
                    ElseIf gl_bCommandSTARTSVC Then
560:                    If gl_bAdmin Then
570:                        dy_objClsServiceCheck.StartService(gl_sServiceName)
580:
                        Else
590:                        sbErr.Append("START no possible! The user have no administative right!!").AppendLine()
600:                        clsLog.Eventlog(sbErr, cls_LogEvents.EventPriority.Events0Main, Diagnostics.EventLogEntryType.Error, True)
610:
                        End If

620:                    bStartForm = False

630:
                    ElseIf gl_bCommandRestart Then
640:                    If gl_bAdmin Then
650:                        fkt_RestartService(sHostname)
660:
                        Else
670:                        sbErr.Append("Restart no possible! The user have no administative right!!").AppendLine()
680:                        clsLog.Eventlog(sbErr, cls_LogEvents.EventPriority.Events0Main, Diagnostics.EventLogEntryType.Error, True)
690:
                        End If

700:                    bStartForm = False

710:
                    Else
720:
                    End If

730:
                Else
740:                MsgBox("No Service Name as Command.")

750:
                End If

760:
            End If

770:        If gl_bCommandCreateSystemDesktop Then
780:            Dim sSystem32 As String = clsFU.GetSpecialFolder(Environment.SpecialFolder.Windows)

790:            Dim sSysSystem32 As String = sSystem32 + "\System32\config\systemprofile\Desktop"

800:            Dim sWOW64 As String = sSystem32 + "\SysWOW64\config\systemprofile\Desktop"

810:            Dim dy_sSystemPath As String = sSystem32 + "\SysWOW64\config\systemprofile\Desktop"

820:            If clsOS.Is64BitOS Then
830:                dy_sSystemPath = sWOW64

840:
                Else
850:                dy_sSystemPath = sSysSystem32

860:
                End If

870:            If clsFU.FolderExists(dy_sSystemPath) = False Then
880:                If clsFU.CreatePath(dy_sSystemPath) = False Then
890:
                    End If

900:
                End If

910:            bStartForm = False

920:
            End If

930:        If gl_sCommandCreatePath.Length > 0 Then
940:            Dim dy_sPath As String = gl_sCommandCreatePath

950:            If clsFU.FolderExists(dy_sPath) = False Then
960:                If clsFU.CreatePath(dy_sPath) = False Then
970:
                    End If

980:
                End If

990:            bStartForm = False

1000:
            End If

1010:       If bStartForm Then
1020:           frm_main.ShowDialog()
1030:
            End If

1040:

        Catch ex As Exception
1050:       sbErr.Append("Error line: " & Err.Erl).AppendLine()
1060:       sbErr.Append(ex.ToString).AppendLine()

1070:       clsLog.Eventlog(sbErr, cls_LogEvents.EventPriority.Events0Main, Diagnostics.EventLogEntryType.Error, True)
1080:
        End Try
    End Sub

    ''' <summary>
    ''' Reads the program's environment at start: its names, version and PC name (004's
    ''' fkt_ReadVersion), its own folder, where the service programs it installs lie, and whether it
    ''' runs with administrative rights, which the stop, start and restart commands ask before the
    ''' window is loaded. It stands here because 004's mod_function, which brings Wait and
    ''' OpenDocument, has its own fkt_MainRead, which takes the folder from the INI's AppFolder.
    ''' </summary>
    Public Function fkt_MainRead() As Boolean
        Dim bRetValue As Boolean = fkt_ReadVersion()
        gl_sPathApplication = clsTAp.AppPath
        ' Under UAC an administrator in a non-elevated process has a filtered token, so this is
        ' true only when the process actually runs elevated.
        gl_bAdmin = New WindowsPrincipal(WindowsIdentity.GetCurrent()).IsInRole(WindowsBuiltInRole.Administrator)
        ' Only the version read decides the result; the path and the admin flag are set either
        ' way.
        Return bRetValue
    End Function

End Module
