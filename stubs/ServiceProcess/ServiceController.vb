' Stand-in for System.ServiceProcess.ServiceController, which Mono does not implement. It reads
' and changes the service table of the stand-in service manager (ServiceTable.vb). Start, Stop,
' Pause and Continue change the state at once, and refuse a change that the state does not
' allow, as Windows does.
Imports Win32

Namespace System.ServiceProcess

    Public Enum ServiceControllerStatus
        Stopped = 1
        StartPending = 2
        StopPending = 3
        Running = 4
        ContinuePending = 5
        PausePending = 6
        Paused = 7
    End Enum

    Public Class ServiceController

        Private ReadOnly sName As String
        Private ReadOnly sMachine As String
        Private iStatus As Integer = 0

        Public Sub New(ByVal name As String)
            Me.New(name, ".")
        End Sub

        Public Sub New(ByVal name As String, ByVal machineName As String)
            If String.IsNullOrEmpty(name) Then Throw New ArgumentException("Invalid value '' for parameter 'name'.")
            If String.IsNullOrEmpty(machineName) Then Throw New ArgumentException("MachineName value  is invalid.")
            sName = name
            sMachine = machineName
        End Sub

        Public Shared Function GetServices() As ServiceController()
            Return GetServices(".")
        End Function

        Public Shared Function GetServices(ByVal machineName As String) As ServiceController()
            If String.IsNullOrEmpty(machineName) Then Throw New ArgumentException("MachineName value " & machineName & " is invalid.")
            ' Any machine name other than this one throws here, while the framework's class would
            ' open the service manager of that remote computer.
            If Not IsLocal(machineName) Then Throw New InvalidOperationException("Cannot open Service Control Manager on computer '" & machineName & "'.")
            Return Load().Select(Function(e) New ServiceController(e.Name, machineName)).ToArray
        End Function

        ''' <summary>
        ''' The name as the table spells it; throws for a service that is not installed.
        ''' </summary>
        Public ReadOnly Property ServiceName As String
            Get
                Return Entry().Name
            End Get
        End Property

        ''' <summary>
        ''' Read once and kept until Refresh, as the framework's class does.
        ''' </summary>
        Public ReadOnly Property Status As ServiceControllerStatus
            Get
                If iStatus = 0 Then iStatus = Entry().Status
                Return CType(iStatus, ServiceControllerStatus)
            End Get
        End Property

        Public Sub Refresh()
            iStatus = 0
        End Sub

        Private Function Entry() As ServiceEntry
            If Not IsLocal(sMachine) Then Throw New InvalidOperationException("Cannot open Service Control Manager on computer '" & sMachine & "'.")
            Dim e As ServiceEntry = Find(Load(), sName)
            If e Is Nothing Then Throw New InvalidOperationException("Service " & sName & " was not found on computer '" & sMachine & "'.")
            Return e
        End Function

        Private Sub Change(ByVal sVerb As String, ByVal allowed As ServiceControllerStatus(), ByVal target As ServiceControllerStatus)
            If Not IsLocal(sMachine) Then Throw New InvalidOperationException("Cannot open Service Control Manager on computer '" & sMachine & "'.")
            Dim list As List(Of ServiceEntry) = Load()
            Dim e As ServiceEntry = Find(list, sName)
            If e Is Nothing Then Throw New InvalidOperationException("Service " & sName & " was not found on computer '" & sMachine & "'.")
            If Not allowed.Contains(CType(e.Status, ServiceControllerStatus)) Then
                Throw New InvalidOperationException("Cannot " & sVerb & " " & e.Name & " service on computer '" & sMachine & "'.")
            End If
            e.Status = target
            Save(list)
        End Sub

        Public Sub Start()
            Change("start", {ServiceControllerStatus.Stopped}, ServiceControllerStatus.Running)
        End Sub

        Public Sub [Stop]()
            ' Services that depend on this one are left as they are, while the framework's Stop
            ' stops those dependents first.
            Change("stop", {ServiceControllerStatus.Running, ServiceControllerStatus.Paused}, ServiceControllerStatus.Stopped)
        End Sub

        Public Sub Pause()
            ' Any running service may be paused here, while the framework's class passes the
            ' request to the service, which can refuse it.
            Change("pause", {ServiceControllerStatus.Running}, ServiceControllerStatus.Paused)
        End Sub

        Public Sub [Continue]()
            Change("continue", {ServiceControllerStatus.Paused}, ServiceControllerStatus.Running)
        End Sub
    End Class

End Namespace
