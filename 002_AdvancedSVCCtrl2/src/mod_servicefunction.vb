Imports System.Text

''' <summary>
''' 002's command line, its restart as administrator, the service state for the window and the
''' service account. The functions log their exceptions and do not throw.
''' </summary>
Module mod_servicefunction

    ''' <summary>
    ''' Reads the command line as 001's ProcessCommandArgs does: element 0 (the program) is skipped,
    ''' each switch is a prefix match on the trimmed upper-case argument, and a value is the rest of
    ''' the original text. 001's program settings give /SERVICENAME:, /APPLICATION:, /USERNAME: and
    ''' /PASSWORT:; the other switches are named after their globals. /APPLICATION: names the program
    ''' whose settings folder keeps the service account. Without any argument the result is False,
    ''' so a plain start opens the window without a message.
    ''' </summary>
    Friend Function ProcessCommandArgs(ByVal cmdArgs As String()) As Boolean
        Dim sErrDescription As New StringBuilder
        sErrDescription.Append("mod_servicefunction.ProcessCommandArgs").AppendLine()

        Dim iErrValue As Integer = 10
        Dim index As Integer
        iErrValue = 20
        If IsNothing(cmdArgs) OrElse UBound(cmdArgs) < 1 Then
            iErrValue = 30
            Return False
        End If
        iErrValue = 50
        Try
            iErrValue = 60
            For index = 1 To UBound(cmdArgs)
                iErrValue = 70
                Select Case True
                    Case Mid(Trim(cmdArgs(index).ToUpper), 1, 13) = "/SERVICENAME:"
                        gl_sCommandServiceName = Trim(Mid(cmdArgs(index), 14))
                        iErrValue = 80
                    Case Mid(Trim(cmdArgs(index).ToUpper), 1, 13) = "/APPLICATION:"
                        gl_sAppExename = Trim(Mid(cmdArgs(index), 14))
                        iErrValue = 90
                    Case Mid(Trim(cmdArgs(index).ToUpper), 1, 10) = "/USERNAME:"
                        gl_sCommandUsername = Trim(Mid(cmdArgs(index), 11))
                        iErrValue = 100
                    Case Mid(Trim(cmdArgs(index).ToUpper), 1, 10) = "/PASSWORT:"
                        gl_sCommandPasswort = Trim(Mid(cmdArgs(index), 11))
                        iErrValue = 110
                    Case Mid(Trim(cmdArgs(index).ToUpper), 1, 10) = "/REMOTEPC:"
                        gl_sCommandRemotePC = Trim(Mid(cmdArgs(index), 11))
                        iErrValue = 120
                    Case Mid(Trim(cmdArgs(index).ToUpper), 1, 13) = "/PATHEXENAME:"
                        gl_sCommandPathExeName = Trim(Mid(cmdArgs(index), 14))
                        iErrValue = 130
                    Case Mid(Trim(cmdArgs(index).ToUpper), 1, 12) = "/CREATEPATH:"
                        gl_sCommandCreatePath = Trim(Mid(cmdArgs(index), 13))
                        iErrValue = 140
                    Case Mid(Trim(cmdArgs(index).ToUpper), 1, 8) = "/INSTALL"
                        gl_bCommandInstall = True
                        iErrValue = 150
                    Case Mid(Trim(cmdArgs(index).ToUpper), 1, 10) = "/UNINSTALL"
                        gl_bCommandUnInstall = True
                        iErrValue = 160
                    Case Mid(Trim(cmdArgs(index).ToUpper), 1, 5) = "/STOP"
                        gl_bCommandSTOP = True
                        iErrValue = 170
                    Case Mid(Trim(cmdArgs(index).ToUpper), 1, 9) = "/STARTSVC"
                        gl_bCommandSTARTSVC = True
                        iErrValue = 180
                    Case Mid(Trim(cmdArgs(index).ToUpper), 1, 8) = "/RESTART"
                        gl_bCommandRestart = True
                        iErrValue = 190
                    Case Mid(Trim(cmdArgs(index).ToUpper), 1, 6) = "/DEBUG"
                        gl_bCommandDebug = True
                        iErrValue = 200
                    Case Mid(Trim(cmdArgs(index).ToUpper), 1, 20) = "/CREATESYSTEMDESKTOP"
                        gl_bCommandCreateSystemDesktop = True
                        iErrValue = 210
                    Case Mid(Trim(cmdArgs(index).ToUpper), 1, 11) = "/RUNASADMIN"
                        gl_CommandRunAsAdmin = True
                        iErrValue = 220
                End Select
                ' Kept for a new start with the same arguments; /RUNASADMIN stays out, or the
                ' elevated program would start itself again.
                If Mid(Trim(cmdArgs(index).ToUpper), 1, 11) <> "/RUNASADMIN" Then
                    gl_sCommandsALL = Trim(gl_sCommandsALL & " " & IIf(cmdArgs(index).Contains(" "), """" & cmdArgs(index) & """", cmdArgs(index)))
                End If
                iErrValue = 230
            Next
            iErrValue = 240
            Return True
        Catch ex As Exception
            sErrDescription.Append("Error line: " & iErrValue).AppendLine()
            sErrDescription.Append(ex.ToString).AppendLine()
            clsLog.Eventlog(sErrDescription, cls_LogEvents.EventPriority.Events0Main, EventLogEntryType.Error, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Starts this program again with administrative rights (UAC) and the same arguments; the
    ''' result is fkt_startandwait's.
    ''' </summary>
    Public Function fkt_runAsAdmin() As Integer
        Return fkt_startandwait(gl_sPathApplication & gl_sExeName, gl_sCommandsALL, 0, True, "", "", "")
    End Function

    ''' <summary>
    ''' The state text of the service on the host, as the window's label shows it ("running",
    ''' "stopped", ...); adapted from 001's fkt_getServiceStatus, which hands it back ByRef.
    ''' "Status unkown" for a service that is not installed, "&lt;host&gt; not available" when the
    ''' host's service manager can't be reached, the error text after an exception.
    ''' </summary>
    Public Function fkt_getServiceStatus(ByVal sServiceName As String, ByVal sHosts As String, Optional ByVal sMoreInfos As String = "") As String
        Dim sErrDescription As New StringBuilder
        sErrDescription.Append("mod_servicefunction.fkt_getServiceStatus").AppendLine()
        sErrDescription.Append("sServiceName: " & sServiceName).AppendLine()
        sErrDescription.Append("sHosts: " & sHosts).AppendLine()
        sErrDescription.Append("sMoreInfos: " & sMoreInfos).AppendLine()
        Try
            Dim objServiceCheck As New ClsServiceCheck(sHosts)
            If objServiceCheck.ConnError Then Return sHosts & " not available"
            Dim status As Integer = objServiceCheck.GetServiceState(sServiceName)
            If status < 0 Then Return "Status unkown"
            Return objServiceCheck.GetStateText(status)
        Catch ex As Exception
            sErrDescription.Append(ex.ToString).AppendLine()
            clsLog.Eventlog(sErrDescription, cls_LogEvents.EventPriority.Events0Main, EventLogEntryType.Error, True)
            Return Err.Description
        End Try
    End Function

    ''' <summary>
    ''' The service account is kept where 001's program settings read it: [settings]
    ''' ServiceStartName and ServiceStartPW of the application's .crc file, e.g.
    ''' &lt;CommonApplicationData&gt;\AdvancedReportV2\AdvancedReportV2.crc.
    ''' </summary>
    Private Function fkt_ServiceUserFile() As String
        Return clsFU.GetSpecialFolder(Environment.SpecialFolder.CommonApplicationData) & "\" & gl_sAppExename & "\" & gl_sAppExename & ".crc"
    End Function

    Public Function fkt_ServiceUserRead(ByRef sUsername As String, ByRef sPassword As String) As Boolean
        Dim sErrDescription As New StringBuilder
        sErrDescription.Append("mod_servicefunction.fkt_ServiceUserRead").AppendLine()
        Try
            sUsername = clsFU.INIRead(fkt_ServiceUserFile(), "settings", "ServiceStartName", "")
            sPassword = clsFU.INIRead(fkt_ServiceUserFile(), "settings", "ServiceStartPW", "")
            Return True
        Catch ex As Exception
            sErrDescription.Append(ex.ToString).AppendLine()
            clsLog.Eventlog(sErrDescription, cls_LogEvents.EventPriority.Events0Main, EventLogEntryType.Error, True)
            Return False
        End Try
    End Function

    Public Function fkt_ServiceUserSave(ByVal sUsername As String, ByVal sPassword As String) As Boolean
        Dim sErrDescription As New StringBuilder
        sErrDescription.Append("mod_servicefunction.fkt_ServiceUserSave").AppendLine()
        Try
            clsFU.INIWrite(fkt_ServiceUserFile(), "settings", "ServiceStartName", sUsername)
            clsFU.INIWrite(fkt_ServiceUserFile(), "settings", "ServiceStartPW", sPassword)
            Return True
        Catch ex As Exception
            sErrDescription.Append(ex.ToString).AppendLine()
            clsLog.Eventlog(sErrDescription, cls_LogEvents.EventPriority.Events0Main, EventLogEntryType.Error, True)
            Return False
        End Try
    End Function

End Module
