''' <summary>
''' Main runs startup in a fixed order: it reads the startup settings through fkt_MainRead,
''' processes the command-line arguments, and records in AppStatus whether the service named
''' gl_sServiceName is installed. It then runs frm_main as the message loop. Any exception is logged
''' together with Err.Erl, which reports the last numeric line label passed, and sets exit code 1.
''' The exit code is copied to Environment.ExitCode and also returned.
''' </summary>
Module mod_main

    Friend AppStatus As New cls_ApplicationStatus

    <STAThread>
    Public Function Main(cmdArgs As String()) As Integer
10:
        Try
20:         gl_iExitCode = 0

            '  ######## Starting main part #########

            ' Start main function
30:         fkt_MainRead()
            ' Process the command arguments
40:         If ProcessCommandArgs(System.Environment.GetCommandLineArgs()) Then
50:
            End If

            '
            ' System Control
            '
60:         cScan = New ClsServiceCheck("")
            ' Is service installed ?
70:         AppStatus.ServiceInstalled = cScan.ServiceInstalled(gl_sServiceName)
80:         cScan = Nothing

            '  ######## Starting main part #########
600:        Application.EnableVisualStyles()

610:        gl_ApplicationMode = ApplicationModeStatus.Init 'Init map read status

            ' Start MainForm
620:        Application.Run(New frm_main())

640:
        Catch ex As Exception
650:        dy_sErrorMessage = "Error line: " & Err.Erl
660:        fkt_Eventlog("mod_main.Main", dy_sErrorMessage & vbCrLf & ex.ToString, EventPriority.Events0Main, EventLogEntryType.Error, True)
670:        gl_iExitCode = 1
680:
        End Try

690:    System.Environment.ExitCode = gl_iExitCode

700:    Return gl_iExitCode

    End Function

    Public Sub ExitApplication()
        Application.Exit()
    End Sub


End Module
