' Queries and controls Windows services on one host through System.ServiceProcess, and installs or
' removes services on the local machine through Service Control Manager API calls. The constructor
' stores the host name that every ServiceController call here uses, and records whether that
' host's services could be listed. Each start, stop, pause, continue or state call first maps the
' caller's name to the exact registered name via RealServiceName, which lists the host's services
' again on every call. GetServiceState yields the numeric status that GetStateText and
' GetStateColor turn into a label and a display colour. Control and install methods catch their
' own exceptions, log them through clsLog.Eventlog and return False.
Imports System.ServiceProcess
Imports System.Runtime.InteropServices
Imports System.Threading

Public Class ClsServiceCheck
#Region " Private variablen "
    ''' <summary>
    ''' Host passed to the constructor; used by every ServiceController call, but not by the
    ''' OpenSCManager calls in InstallService and UninstallService.
    ''' </summary>
    Private mvar_sHost As String
    Private ma_svc() As System.ServiceProcess.ServiceController
    ''' <summary>
    ''' True when listing the host's services in the constructor threw; it is set once and not
    ''' updated afterwards.
    ''' </summary>
    Private mvar_ConnError As Boolean
#End Region

#Region " Konstanten "
    ''' <summary>
    ''' Win32 access-right, service-type, start-type and error-control flags for OpenSCManager,
    ''' OpenService and CreateService.
    ''' </summary>
    Private Const STANDARD_RIGHTS_REQUIRED As Integer = &HF0000
    Private Const SC_MANAGER_CONNECT As Integer = &H1
    Private Const SC_MANAGER_CREATE_SERVICE As Integer = &H2
    Private Const SC_MANAGER_ENUMERATE_SERVICE As Integer = &H4
    Private Const SC_MANAGER_LOCK As Integer = &H8
    Private Const SC_MANAGER_QUERY_LOCK_STATUS As Integer = &H10
    Private Const SC_MANAGER_MODIFY_BOOT_CONFIG As Integer = &H20
    Private Const SC_MANAGER_ALL_ACCESS As Integer = &HF003F
    Private Const SERVICE_QUERY_CONFIG As Integer = &H1
    Private Const SERVICE_CHANGE_CONFIG As Integer = &H2
    Private Const SERVICE_QUERY_STATUS As Integer = &H4
    Private Const SERVICE_ENUMERATE_DEPENDENTS As Integer = &H8
    Private Const SERVICE_START As Integer = &H10
    Private Const SERVICE_STOP As Integer = &H20
    Private Const SERVICE_PAUSE_CONTINUE As Integer = &H40
    Private Const SERVICE_INTERROGATE As Integer = &H80
    Private Const SERVICE_USER_DEFINED_CONTROL As Integer = &H100
    Private Const SERVICE_ALL_ACCESS As Integer = &HF01FF
    Private Const SERVICE_WIN32_OWN_PROCESS As Integer = &H10
    Private Const SERVICE_AUTO_START As Integer = &H2
    Private Const SERVICE_ERROR_NORMAL As Integer = &H1
#End Region

#Region " Enumerationen "
    Public Enum EServiceStatus
        SStart = 0
        SStop = 1
        SPause = 2
        SContinuose = 3
    End Enum
#End Region

#Region " Deklarationen API - Funktionen "
    ' OpenSCManager Function 
    ' CloseServiceHandle Function 
    ' CreateService Function 
    ' OpenService Function 
    ' DeleteService Function 
    ' Last Error 
#End Region
    ''' <summary>
    ''' Tells callers whether the host could be reached when this object was built; later calls do
    ''' not change it.
    ''' </summary>
    Public Function ConnError() As Boolean
        Return mvar_ConnError
    End Function
    ''' <summary>
    ''' Listing the services doubles as a reachability test: any exception, such as an unknown host
    ''' or missing rights, sets the connection-error flag instead of failing construction.
    ''' </summary>
    Public Sub New(ByVal sHost As String)
        mvar_sHost = sHost
        Try
            ma_svc = ServiceProcess.ServiceController.GetServices(sHost)
            mvar_ConnError = False
        Catch
            mvar_ConnError = True
        End Try
    End Sub
    ''' <summary>
    ''' Returns the ServiceControllerStatus as a number, e.g. 1 stopped or 4 running. An unknown
    ''' name becomes an empty string in RealServiceName, which the controller rejects, so the catch
    ''' returns -1.
    ''' </summary>
    Public Function GetServiceState(ByVal sServiceName As String) As Integer
        Try
            sServiceName = RealServiceName(sServiceName)
            Dim sController As New ServiceController(sServiceName, mvar_sHost)
            Return CType(sController.Status, Integer)
        Catch
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' Maps a value from GetServiceState to a label; -1, 0 or any value outside the status enum
    ''' falls through to "error".
    ''' </summary>
    Public Function GetStateText(ByVal lState As Integer) As String
        Select Case CType(lState, ServiceProcess.ServiceControllerStatus)
            Case ServiceProcess.ServiceControllerStatus.ContinuePending : Return "continue pending"
            Case ServiceProcess.ServiceControllerStatus.PausePending : Return "pause pending"
            Case ServiceProcess.ServiceControllerStatus.Paused : Return "paused"
            Case ServiceProcess.ServiceControllerStatus.StartPending : Return "start pending"
            Case ServiceProcess.ServiceControllerStatus.Stopped : Return "stopped"
            Case ServiceProcess.ServiceControllerStatus.Running : Return "running"
            Case ServiceProcess.ServiceControllerStatus.StopPending : Return "stop pending"
        End Select
        Return "error"
    End Function
    ''' <summary>
    ''' Same mapping as GetStateText but to colours; e.g. 4 gives Green, 1 gives Tomato, and -1
    ''' gives DarkRed.
    ''' </summary>
    Public Function GetStateColor(ByVal lState As Integer) As System.Drawing.Color
        Select Case CType(lState, ServiceProcess.ServiceControllerStatus)
            Case ServiceProcess.ServiceControllerStatus.ContinuePending : Return Drawing.Color.LightGreen
            Case ServiceProcess.ServiceControllerStatus.PausePending : Return Drawing.Color.LightSalmon
            Case ServiceProcess.ServiceControllerStatus.Paused : Return Drawing.Color.Snow
            Case ServiceProcess.ServiceControllerStatus.StartPending : Return Drawing.Color.DarkGreen
            Case ServiceProcess.ServiceControllerStatus.Stopped : Return Drawing.Color.Tomato
            Case ServiceProcess.ServiceControllerStatus.Running : Return Drawing.Color.Green
            Case ServiceProcess.ServiceControllerStatus.StopPending : Return Drawing.Color.Tan
        End Select
        Return Color.DarkRed
    End Function
    ''' <summary>
    ''' Requests a stop and waits until the service reports Stopped. A service that is not
    ''' installed, or is already stopped, counts as success.
    ''' </summary>
    Public Function StopService(ByVal ServiceName As String) As Boolean
        Dim sErrMsg As New System.Text.StringBuilder
        Dim WaitCount As Integer = 0
        Dim bTimeAbort As Boolean = False
        sErrMsg.Append("ClsServiceCheck.StopService").AppendLine()
        sErrMsg.Append(ServiceName).AppendLine()
        Try
            ServiceName = RealServiceName(ServiceName)
            ' RealServiceName returned an empty string for an unknown name, so this check also
            ' turns unknown names into a True result.
            If ServiceInstalled(ServiceName) = False Then Return True
            Dim sController As New ServiceController(ServiceName, mvar_sHost)
            If sController.Status = ServiceControllerStatus.Stopped Then Return True
            sController.Stop()
            WaitCount = 0
            ' Polls once a second; WaitCount reaches 121 after roughly 121 seconds of sleeping,
            ' which ends the wait and makes the method return False.
            While sController.Status <> ServiceControllerStatus.Stopped
                Threading.Thread.Sleep(1000)
                WaitCount += 1
                If WaitCount > 120 Then
                    bTimeAbort = True
                    Exit While
                End If
                ' ServiceController caches Status, so without Refresh the loop would keep seeing
                ' the old value and never leave before the timeout.
                sController.Refresh()
            End While
            Return Not (bTimeAbort)
        Catch ex As Exception        'UAC benötigt
            sErrMsg.Append("Could not Stop service.  Ensure it is not disabled or check User Rights!").AppendLine()
            sErrMsg.Append(ex.ToString).AppendLine()
            clsLog.Eventlog(sErrMsg, cls_LogEvents.EventPriority.Events0Main, EventLogEntryType.Error, True)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Start only sends the request and does not wait, so True means the request was accepted, not
    ''' that the service is already running.
    ''' </summary>
    Public Function StartService(ByVal ServiceName As String) As Boolean
        Dim sErrMsg As New System.Text.StringBuilder
        sErrMsg.Append("ClsServiceCheck.StartService").AppendLine()
        sErrMsg.Append(ServiceName).AppendLine()
        Try
            ServiceName = RealServiceName(ServiceName)
            Dim sController As New ServiceController(ServiceName, mvar_sHost)
            sController.Start()
            sController = Nothing
            Return True
        Catch ex As Exception
            sErrMsg.Append("Could not start service.  Ensure it is not disabled or check User Rights!").AppendLine()
            sErrMsg.Append(ex.ToString).AppendLine()
            clsLog.Eventlog(sErrMsg, cls_LogEvents.EventPriority.Events0Main, EventLogEntryType.Error, True)
            ' The value &H200000 corresponds to MessageBoxOptions.ServiceNotification.
            MessageBox.Show("Could not start service.  Ensure it is not disabled" & vbNewLine & ServiceName, "Fatal Error: " & ex.Source, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, CType(&H200000, MessageBoxOptions))
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Pause throws when the service is not running or does not accept pause requests; that lands
    ''' in the catch, which logs, shows a message box and returns False.
    ''' </summary>
    Public Function PauseService(ByVal ServiceName As String) As Boolean
        Dim sErrMsg As New System.Text.StringBuilder
        sErrMsg.Append("ClsServiceCheck.PauseService").AppendLine()
        sErrMsg.Append(ServiceName).AppendLine()
        Try
            ServiceName = RealServiceName(ServiceName)
            Dim sController As New ServiceController(ServiceName, mvar_sHost)
            sController.Pause()
            sController = Nothing
            Return True
        Catch ex As Exception
            sErrMsg.Append("Error line: " & CStr(Err.Erl)).AppendLine()
            sErrMsg.Append(ex.ToString).AppendLine()
            clsLog.Eventlog(sErrMsg, cls_LogEvents.EventPriority.Events0Main, EventLogEntryType.Error, True)
            MessageBox.Show("Could not Pause service.  Ensure it is not disabled" & vbNewLine & ServiceName, "Fatal Error: " & ex.Source, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, CType(&H200000, MessageBoxOptions))
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Like StartService, this does not wait for the Running state; a service that is not paused or
    ''' cannot continue throws into the catch.
    ''' </summary>
    Public Function ContinueService(ByVal ServiceName As String) As Boolean
        Dim sErrMsg As New System.Text.StringBuilder
        sErrMsg.Append("ClsServiceCheck.ContinueService").AppendLine()
        sErrMsg.Append(ServiceName).AppendLine()
        Try
            ServiceName = RealServiceName(ServiceName)
            Dim sController As New ServiceController(ServiceName, mvar_sHost)
            sController.Continue()
            sController = Nothing
            Return True
        Catch ex As Exception
            sErrMsg.Append("Could not Continue service.  Ensure it is not disabled or check User Rights!").AppendLine()
            sErrMsg.Append(ex.ToString).AppendLine()
            clsLog.Eventlog(sErrMsg, cls_LogEvents.EventPriority.Events0Main, EventLogEntryType.Error, True)
            MessageBox.Show("Could not Continue service. Ensure it is not disabled" & vbNewLine & ServiceName, "Fatal Error: " & ex.Source, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1, CType(&H200000, MessageBoxOptions))
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Registers a new auto-start service on the local machine. Returns False if a service with
    ''' that name already exists, so reinstalling requires UninstallService first.
    ''' </summary>
    Public Function InstallService(ByVal ServiceName As String, ByVal DisplayName As String, Optional ByVal PathExeName As String = "", Optional ByVal sUserName As String = Nothing, Optional ByVal sPasswort As String = Nothing) As Boolean
        Dim sErrMsg As New System.Text.StringBuilder
        sErrMsg.Append("ClsServiceCheck.InstallService").AppendLine()
        Dim lSCMHandle, lSvcHandle As Integer
        Dim strName, strPath As String
        Try
            If ServiceInstalled(ServiceName) = True Then Return False
            strName = "Welbetor Service"
            ' Nothing as machine name opens the local computer's manager; full access is required
            ' to create services, hence the administrator hint below.
            lSCMHandle = OpenSCManager(Nothing, Nothing, SC_MANAGER_ALL_ACCESS)
            If lSCMHandle = 0 Then
                sErrMsg.Append("InstallService: Unable to open Service Control Manager." & _
                               "Error: " & GetLastError().ToString & vbNewLine & _
                               "Start Program as User with administrative Rights (Administrator User).").AppendLine()
                clsLog.Eventlog(sErrMsg, cls_LogEvents.EventPriority.Events0Main, EventLogEntryType.Error, True)
                Return False
            End If
            ' Default executable is the service name plus ".exe" in the application folder; an
            ' explicit PathExeName replaces it only if that file exists.
            strPath = gl_sPathApplication & ServiceName & ".exe"
            If PathExeName.Length > 0 And clsFU.FileExists(PathExeName) Then strPath = PathExeName
            ' A null account name makes CreateService run the service as LocalSystem, and that
            ' account takes no password, so both are cleared together.
            If String.IsNullOrEmpty(sUserName) Then
                sUserName = Nothing
                sPasswort = Nothing
            End If
            ' No load-order group, tag, or dependencies are set.
            lSvcHandle = CreateService(lSCMHandle, ServiceName, DisplayName, SERVICE_ALL_ACCESS, SERVICE_WIN32_OWN_PROCESS, SERVICE_AUTO_START, SERVICE_ERROR_NORMAL, strPath, Nothing, 0, Nothing, sUserName, sPasswort)
            If lSvcHandle = 0 Then
                CloseServiceHandle(lSCMHandle)
                sErrMsg.Append("Unable to install service, could not create service handle. Error: " & GetLastError().ToString()).AppendLine()
                sErrMsg.Append("  Check Username for Service Installation!!").AppendLine()
                clsLog.Eventlog(sErrMsg, cls_LogEvents.EventPriority.Events0Main, EventLogEntryType.Error, True)
                MsgBox("Unable to install service, could not create service handle. Error: " + GetLastError().ToString & vbNewLine & "Check Username for Service Installation!!")
                Return False
            End If
            ' The service handle is closed before the manager handle it was created from.
            CloseServiceHandle(lSvcHandle)
            CloseServiceHandle(lSCMHandle)
            Return True
        Catch exer As Exception
            sErrMsg.Append("Error line: " & CStr(Err.Erl)).AppendLine()
            sErrMsg.Append(exer.ToString).AppendLine()
            clsLog.Eventlog(sErrMsg, cls_LogEvents.EventPriority.Events0Main, EventLogEntryType.Error, True)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Removes a service from the local machine after stopping it; returns False if it is not
    ''' installed or any step fails.
    ''' </summary>
    Public Function UninstallService(ByVal ServiceName As String) As Boolean
        Dim sErrMsg As New System.Text.StringBuilder
        sErrMsg.Append("ClsServiceCheck.UninstallService").AppendLine()
        ' Procedure : Uninstall()
        ' $Comment  : Check and remove a service from the system
        Dim lSCMHandle, lSvcHandle As Integer
        Try
            ServiceName = RealServiceName(ServiceName)
            If ServiceInstalled(ServiceName) = False Then Return False
            ' DeleteService only marks a running service for deletion, so the service is stopped
            ' first; StopService waits up to about two minutes.
            If StopService(ServiceName) = False Then
                sErrMsg.Append("UninstallService: Could not stop service. Error: " & GetLastError().ToString).AppendLine()
                Return False
            End If
            lSCMHandle = OpenSCManager(Nothing, Nothing, SC_MANAGER_ALL_ACCESS)
            If lSCMHandle = 0 Then
                sErrMsg.Append("UninstallService: Unable to open Service Control Manager. Error: " & GetLastError().ToString).AppendLine()
                Return False
            End If
            ' Full access on the service handle includes the delete right that DeleteService
            ' needs.
            lSvcHandle = OpenService(lSCMHandle, ServiceName, SERVICE_ALL_ACCESS)
            If lSvcHandle = 0 Then
                CloseServiceHandle(lSCMHandle)
                sErrMsg.Append("UninstallService: Unable to open service: " & GetLastError().ToString()).AppendLine()
                Return False
            End If
            ' Every failure path closes each handle it opened before returning.
            If DeleteService(lSvcHandle) = False Then
                CloseServiceHandle(lSvcHandle)
                CloseServiceHandle(lSCMHandle)
                sErrMsg.Append("UninstallService: Unable to delete service: " & GetLastError().ToString()).AppendLine()
                Return False
            End If
            CloseServiceHandle(lSvcHandle)
            CloseServiceHandle(lSCMHandle)
            Return True
        Catch exer As Exception
            sErrMsg.Append("Error line: " & CStr(Err.Erl)).AppendLine()
            sErrMsg.Append(exer.ToString).AppendLine()
            clsLog.Eventlog(sErrMsg, cls_LogEvents.EventPriority.Events0Main, EventLogEntryType.Error, True)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Lists the host's services again on each call and compares names case-insensitively; device
    ''' drivers are not part of this list.
    ''' </summary>
    Public Function ServiceInstalled(ByVal ServiceName As String) As Boolean
        For Each sc As ServiceController In ServiceController.GetServices(mvar_sHost)
            If String.Compare(sc.ServiceName, ServiceName, True) = 0 Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' Returns the registered spelling of a name matched case-insensitively, e.g. "SPOOLER" gives
    ''' "Spooler", or an empty string when no service matches.
    ''' </summary>
    Public Function RealServiceName(ByVal ServiceName As String) As String
        For Each sc As ServiceController In ServiceController.GetServices(mvar_sHost)
            If String.Compare(sc.ServiceName, ServiceName, True) = 0 Then Return sc.ServiceName
        Next
        Return ""
    End Function
End Class
