Imports System
Imports System.ServiceProcess
Imports System.ComponentModel
Imports System.Threading


''' <summary>
''' Wraps ServiceController and the advapi32 service functions. Status queries and start, pause and
''' continue go to the host given to the constructor. Stop, install, uninstall and the installed
''' check act on the local machine.
''' </summary>
Public Class ClsServiceCheck
    ''' <summary>
    ''' These values belong to this class and do not match ServiceControllerStatus, whose Stopped is
    ''' 1 and Running is 4, so one must not be passed where the other is expected.
    ''' </summary>
    Enum EServiceStatus
        SStart = 0
        SStop = 1
        SPause = 2
        SContinuose = 3
    End Enum
    Private mvar_sHost As String

    Private ma_svc() As ServiceController
    Private mvar_ConnError As Boolean = False

   
    Private Const STANDARD_RIGHTS_REQUIRED As Integer = &HF0000
    'Needed to open the SC Manager
    Private Const SC_MANAGER_CONNECT As Integer = &H1
    Private Const SC_MANAGER_CREATE_SERVICE As Integer = &H2
    Private Const SC_MANAGER_ENUMERATE_SERVICE As Integer = &H4
    Private Const SC_MANAGER_LOCK As Integer = &H8
    Private Const SC_MANAGER_QUERY_LOCK_STATUS As Integer = &H10
    Private Const SC_MANAGER_MODIFY_BOOT_CONFIG As Integer = &H20
    ''' <summary>
    ''' Equals STANDARD_RIGHTS_REQUIRED plus all six manager rights above: &amp;HF0000 Or &amp;H3F =
    ''' &amp;HF003F.
    ''' </summary>
    Private Const SC_MANAGER_ALL_ACCESS As Integer = &HF003F
    'Needed to Open/Delete the Service
    Private Const SERVICE_QUERY_CONFIG As Integer = &H1
    Private Const SERVICE_CHANGE_CONFIG As Integer = &H2
    Private Const SERVICE_QUERY_STATUS As Integer = &H4
    Private Const SERVICE_ENUMERATE_DEPENDENTS As Integer = &H8
    Private Const SERVICE_START As Integer = &H10
    Private Const SERVICE_STOP As Integer = &H20

    Private Const SERVICE_PAUSE_CONTINUE As Integer = &H40
    Private Const SERVICE_INTERROGATE As Integer = &H80
    Private Const SERVICE_USER_DEFINED_CONTROL As Integer = &H100


    ''' <summary>
    ''' Works out to &amp;HF0000 Or &amp;H1FF = &amp;HF01FF. The standard part includes the DELETE
    ''' right that DeleteService needs.
    ''' </summary>
    Private Const SERVICE_ALL_ACCESS As Integer = STANDARD_RIGHTS_REQUIRED Or
    SERVICE_QUERY_CONFIG Or
    SERVICE_CHANGE_CONFIG Or
    SERVICE_QUERY_STATUS Or
    SERVICE_ENUMERATE_DEPENDENTS Or
    SERVICE_START Or
    SERVICE_STOP Or
    SERVICE_PAUSE_CONTINUE Or
    SERVICE_INTERROGATE Or
    SERVICE_USER_DEFINED_CONTROL
    'needed to call create service function
    'Handles which types of services can be opened
    Private Const SERVICE_WIN32_OWN_PROCESS As Integer = &H10
    'Handles when the service can be opened
    Private Const SERVICE_AUTO_START As Integer = &H2
    'Handles the error handling of the service.
    'Set this to Error Normal
    Private Const SERVICE_ERROR_NORMAL = &H1






    ''' <summary>
    ''' Every nonzero handle these return must be released with CloseServiceHandle; zero means the
    ''' call failed.
    ''' </summary>



    ''' <summary>
    ''' True when the constructor's enumeration on the host threw; any exception counts.
    ''' </summary>
    Public Function ConnError() As Boolean
        ConnError = mvar_ConnError
    End Function
    Public Sub New(ByVal sHost As String)
        mvar_sHost = sHost
        ' get services on specified host
        Try
            ' This call also probes the host: any exception sets the connection error flag instead
            ' of escaping the constructor.
            ma_svc = ServiceController.GetServices(sHost)
            mvar_ConnError = False
        Catch
            mvar_ConnError = True
        End Try
    End Sub
    ''' <summary>
    ''' Returns the ServiceControllerStatus value as Integer, or -1 if the service or host cannot be
    ''' read. -1 matches no status, so it shows as "error" and dark red.
    ''' </summary>
    Public Function GetServiceState(ByVal sServiceName As String) As Integer
        Try
            Dim _svc As New ServiceController(sServiceName, mvar_sHost)
            GetServiceState = _svc.Status
        Catch
            GetServiceState = -1
        End Try
    End Function

    ''' <summary>
    ''' lState is a ServiceControllerStatus value (Stopped 1 to Paused 7), as returned by
    ''' GetServiceState; anything else gives "error".
    ''' </summary>
    Public Function GetStateText(ByVal lState As Integer) As String
        Select Case lState
            Case ServiceControllerStatus.Running
                Return "running"
            Case ServiceControllerStatus.StartPending
                Return "start pending"
            Case ServiceControllerStatus.Stopped
                Return "stopped"
            Case ServiceControllerStatus.StopPending
                Return "stop pending"
            Case ServiceControllerStatus.Paused
                Return "paused"
            Case ServiceControllerStatus.ContinuePending
                Return "continue pending"
            Case ServiceControllerStatus.PausePending
                Return "pause pending"
            Case Else
                Return "error"
        End Select
    End Function
    Public Function GetStateColor(ByVal lState As Integer) As Color
        Select Case lState
            Case ServiceControllerStatus.Running
                Return Color.Green
            Case ServiceControllerStatus.StartPending
                Return Color.DarkGreen
            Case ServiceControllerStatus.Stopped
                Return Color.Tomato
            Case ServiceControllerStatus.StopPending
                Return Color.Tan
            Case ServiceControllerStatus.Paused
                Return Color.Snow
            Case ServiceControllerStatus.ContinuePending
                Return Color.LightGreen
            Case ServiceControllerStatus.PausePending
                Return Color.LightSalmon
            Case Else
                Return Color.DarkRed
        End Select
    End Function

    ''' <summary>
    ''' Exceptions from Stop and the status calls are not caught here and reach the caller. False is
    ''' returned only after the wait limit.
    ''' </summary>
    Function StopService(ByVal ServiceName As String) As Boolean
        Dim CtrSecond As Integer = 0
        Dim TimeOut As Boolean = False
        Dim MonPause As ServiceController
        MonPause = New ServiceController(ServiceName)

        ' Stop on a service that is already stopped throws, so this returns early.
        If MonPause.Status = ServiceProcess.ServiceControllerStatus.Stopped Then
            Return True
        End If

        MonPause.Stop()

        CtrSecond = 0
        ' ServiceController caches Status, hence the Refresh after each wait; without it the loop
        ' would never see the change.
        While MonPause.Status <> ServiceProcess.ServiceControllerStatus.Stopped
            Call Thread.Sleep(1000)
            CtrSecond = CtrSecond + 1
            ' Polls once a second and gives up after the 121st wait, about two minutes.
            If CtrSecond > 120 Then
                TimeOut = True
                Exit While
            End If
            MonPause.Refresh()

        End While

        StopService = Not TimeOut

    End Function

    ''' <summary>
    ''' True means only that the start request was sent; the service may still be start pending. Any
    ''' exception shows a message box and returns False.
    ''' </summary>
    Public Function StartService(ByVal ServiceName As String) As Boolean

        Try
            Dim MonPause As ServiceController
            MonPause = New ServiceController(ServiceName, mvar_sHost)
            MonPause.Start()
            MonPause = Nothing
            Return True

        Catch ex As Exception
            MessageBox.Show("Could not start service.  Ensure it is not disabled", "Fatal Error: " & ex.Source)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' As with StartService, this returns before the service reaches Paused. A service that cannot
    ''' pause also ends in the message box and False.
    ''' </summary>
    Public Function PauseService(ByVal ServiceName As String) As Boolean

        Try
            Dim MonPause As ServiceController
            MonPause = New ServiceController(ServiceName, mvar_sHost)
            MonPause.Pause()
            MonPause = Nothing
            Return True

        Catch ex As Exception
            MessageBox.Show("Could not Pause service.  Ensure it is not disabled", "Fatal Error: " & ex.Source)
            Return False
        End Try
    End Function
    Public Function ContinueService(ByVal ServiceName As String) As Boolean

        Try
            Dim MonPause As ServiceController
            MonPause = New ServiceController(ServiceName, mvar_sHost)
            MonPause.Continue()
            MonPause = Nothing
            Return True

        Catch ex As Exception
            MessageBox.Show("Could not Continue service. Ensure it is not disabled", "Fatal Error: " & ex.Source)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns False without a message when the service already exists, so a False here is not
    ''' always a failure.
    ''' </summary>
    Function InstallService(ByVal ServiceName As String, ByVal DisplayName As String) As Boolean

        ' Purpose:      Install the Background Service
        ' Accepts:      sServiceName, String for the Service Name to be created as
        '               sDisplayName, String for the Display Name to be Created as, I usually
        '               Add the ComputerName in front of the actual Display Name
        '               to prevent problems when upgrading a service from a different
        '               computer.
        ' Returns:      True if success or error if problems occur



        ' If the Service is already installed then exit
        If ServiceInstalled(ServiceName) Then
            Exit Function
        End If

        Dim hSCM As Integer
        Dim hSvc As Integer
        Dim CrString As String
        ' Open the Service Control Manager
        ' Note:
        '   You will have to manually start the Service Control Manager
        '   if your Computer has not done this already
        ' ALL_ACCESS needed to Create Service
        hSCM = OpenSCManager(vbNullString, vbNullString, SC_MANAGER_ALL_ACCESS)


        ' Null machine and database names open the active services database on the local machine.
        If hSCM = 0 Then
            MsgBox("InstallService: Unable to open Service Control Manager." & _
                   "Error: " & GetLastError.ToString & vbCrLf & _
                   "Start Program as User with administrative Rights " & _
                   "(Administrator User).")
            Return False
        End If
        ' gl_sPathApplication must end with a path separator; "C:\App\" and "Svc" give
        ' "C:\App\Svc.exe", enclosed in double quotes.
        CrString = """" & gl_sPathApplication & ServiceName & ".exe" & """"
        ' Own process, automatic start, normal error control. The null account and password make
        ' it run as LocalSystem, and no group or dependencies are set.
        hSvc = CreateService(hSCM, _
                             ServiceName, _
                             DisplayName, _
                             SERVICE_ALL_ACCESS, _
                             SERVICE_WIN32_OWN_PROCESS, _
                             SERVICE_AUTO_START, _
                             SERVICE_ERROR_NORMAL, _
                             CrString, _
                             vbNullString, _
                             0, _
                             vbNullString, _
                             vbNullString, _
                             vbNullString)

        ' If return value is 0, then vbErrors occurs
        If hSvc = 0 Then
            ' The manager handle is closed on this failure path as well, so no handle outlives the
            ' call.
            CloseServiceHandle(hSCM)
            MsgBox("Unable to install service, could not create service handle. " & _
                   "Error: " & GetLastError.ToString)
            Return False
        End If
        ' Close handle, if not closed Windows will
        ' think the service has not yet been installed
        CloseServiceHandle(hSvc)

        ' Close the Service Control Manager
        CloseServiceHandle(hSCM)

        Return True


    End Function

    ''' <summary>
    ''' Uninstall a Windows Service
    ''' </summary>
    Function UninstallService(ByVal ServiceName As String) As Boolean
        Dim hSCM As Integer
        Dim hSvc As Integer

        ' Purpose:      Uninstall the Background Service
        ' Accepts:      sServiceName, String for the Service Name to be created as
        ' Returns:      True if success or error if problems occur

        ' Test if the Service is not installed then exit
        If Not ServiceInstalled(ServiceName) Then
            ' Exit Function leaves the default False, the same result as a failure.
            Exit Function
        End If

        ' Make sure the service is not running
        If Not StopService(ServiceName) Then
            MsgBox("UninstallService: Could not stop service. " & _
                   "Error: " & GetLastError.ToString)
            Return False
        End If


        ' Open the Service Control Manager
        hSCM = OpenSCManager(vbNullString, _
                             vbNullString, _
                             SC_MANAGER_ALL_ACCESS)

        ' Make sure there were no vbErrors
        If hSCM = 0 Then
            MsgBox("UninstallService: Unable to open Service Control Manager. " & _
                    "Error: " & GetLastError.ToString)

            Return False
        End If

        ' Open the Service
        hSvc = OpenService(hSCM, _
                           ServiceName, _
                           SERVICE_ALL_ACCESS)

        ' Make sure there were no vbErrors
        If hSvc = 0 Then
            CloseServiceHandle(hSCM)

            MsgBox("UninstallService: Unable to open service: " & _
                     GetLastError.ToString)
            Return False
        End If

        'Delete the service
        If Not DeleteService(hSvc) Then
            CloseServiceHandle(hSvc)
            CloseServiceHandle(hSCM)

            MsgBox("UninstallService: Unable to delete service: " & _
                    GetLastError.ToString)


            ' Exit Function returns False, as the other failure paths do.
            Exit Function
        End If

        ' Close the Service Control Manager handles
        CloseServiceHandle(hSvc)
        CloseServiceHandle(hSCM)

        Return True
    End Function

    ' Purpose: Test if the Service is Installed or not
    ' Accepts: ServiceName, String for the Service to be tested for
    ' Returns: True if the Service is installed or False if not
    Function ServiceInstalled(ByVal ServiceName As String) As Boolean
        ' Create a new ServiceController instance for the Services on
        ' your local machine
        Dim sc() As ServiceController = ServiceController.GetServices
        Dim s As ServiceController

        ' Loop all the Services, exit if we find our Service
        For Each s In sc
            ' Names compare case-insensitively, as the service manager treats them.
            If s.ServiceName.ToUpper = ServiceName.ToUpper Then
                Return True
            End If
        Next

        Return False
    End Function

End Class
