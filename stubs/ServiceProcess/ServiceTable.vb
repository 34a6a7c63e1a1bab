' Stand-in for the Windows service manager, which Mono does not have. It keeps the services
' installed on this machine, with their state, in one file (services.txt below the common
' application data folder), so that every process acts on the same table. It starts no real
' service: a state change is only written to the table.
Imports System.IO
Imports System.Text

Namespace Win32

    Friend Class ServiceEntry
        Public Name As String
        Public DisplayName As String
        Public PathName As String
        Public StartName As String
        Public Status As Integer
    End Class

    Friend Module ServiceTable

        Friend ReadOnly Property TableFile As String
            Get
                Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "ServiceManagerStandIn", "services.txt")
            End Get
        End Property

        ''' <summary>
        ''' Only this machine has a service manager: "", "." and its own name stand for it.
        ''' </summary>
        Friend Function IsLocal(ByVal sMachine As String) As Boolean
            Return String.IsNullOrEmpty(sMachine) OrElse sMachine = "." OrElse
                String.Equals(sMachine, Environment.MachineName, StringComparison.OrdinalIgnoreCase) OrElse
                String.Equals(sMachine, "localhost", StringComparison.OrdinalIgnoreCase)
        End Function

        Friend Function Load() As List(Of ServiceEntry)
            Dim list As New List(Of ServiceEntry)
            If Not File.Exists(TableFile) Then Return list
            For Each sLine As String In File.ReadAllLines(TableFile, Encoding.UTF8)
                Dim parts As String() = sLine.Split(ControlChars.Tab)
                If parts.Length < 5 Then Continue For
                list.Add(New ServiceEntry With {.Name = parts(0), .DisplayName = parts(1), .PathName = parts(2), .StartName = parts(3), .Status = CInt(parts(4))})
            Next
            Return list
        End Function

        Friend Sub Save(ByVal list As List(Of ServiceEntry))
            Directory.CreateDirectory(Path.GetDirectoryName(TableFile))
            Dim sb As New StringBuilder
            For Each e As ServiceEntry In list
                sb.Append(String.Join(ControlChars.Tab, {e.Name, e.DisplayName, e.PathName, e.StartName, CStr(e.Status)})).Append(vbLf)
            Next
            File.WriteAllText(TableFile, sb.ToString, Encoding.UTF8)
        End Sub

        Friend Function Find(ByVal list As List(Of ServiceEntry), ByVal sName As String) As ServiceEntry
            Return list.Find(Function(e) String.Equals(e.Name, sName, StringComparison.OrdinalIgnoreCase))
        End Function
    End Module

    ''' <summary>
    ''' The advapi32 service functions that the parts declare, on the service table. Handles are
    ''' numbers of this process; GetLastError gives the Windows error code of the last failure.
    ''' </summary>
    Public Module Advapi32
        Private Const ERROR_INVALID_HANDLE As Integer = 6
        Private Const ERROR_SERVICE_DOES_NOT_EXIST As Integer = 1060
        Private Const ERROR_SERVICE_EXISTS As Integer = 1073
        Private Const ERROR_SERVICE_MARKED_FOR_DELETE As Integer = 1072

        Private ReadOnly oHandles As New Dictionary(Of Integer, String)
        Private iNextHandle As Integer = 1
        ''' <summary>
        ''' Holds one value for the whole process, while Windows keeps the last error separately for
        ''' each thread.
        ''' </summary>
        Private iLastError As Integer

        Private Function NewHandle(ByVal sName As String) As Integer
            SyncLock oHandles
                iNextHandle += 1
                oHandles(iNextHandle) = sName
                Return iNextHandle
            End SyncLock
        End Function

        Private Function Fail(ByVal iError As Integer) As Integer
            iLastError = iError
            Return 0
        End Function

        Public Function GetLastError() As Integer
            Return iLastError
        End Function

        Public Function OpenSCManager(ByVal sMachName As String, ByVal sDbName As String, ByVal iAccess As Integer) As Integer
            ' The machine, database and access arguments are ignored and a handle is always given,
            ' while Windows fails for a computer it cannot reach or for access it denies.
            Return NewHandle(Nothing)
        End Function

        Public Function CloseServiceHandle(ByVal sHandle As Integer) As Integer
            SyncLock oHandles
                If oHandles.Remove(sHandle) Then Return 1
            End SyncLock
            Return Fail(ERROR_INVALID_HANDLE)
        End Function

        ''' <summary>
        ''' Enters a new stopped service. An existing name (case ignored) is refused.
        ''' </summary>
        Public Function CreateService(ByVal hSCM As Integer, ByVal sName As String, ByVal sDisplay As String, ByVal iAccess As Integer, ByVal iSvcType As Integer, ByVal iStartType As Integer, ByVal iError As Integer, ByVal sPath As String, ByVal sGroup As String, ByVal iTag As Integer, ByVal sDepends As String, ByVal sUser As String, ByVal sPass As String) As Integer
            ' Any open handle passes this check, a service handle too, while Windows requires a
            ' service manager handle.
            If Not oHandles.ContainsKey(hSCM) Then Return Fail(ERROR_INVALID_HANDLE)
            Dim list As List(Of ServiceEntry) = Load()
            If Find(list, sName) IsNot Nothing Then Return Fail(ERROR_SERVICE_EXISTS)
            ' Service type, start type, dependencies, password and access are dropped, while
            ' Windows stores them in the service's configuration.
            list.Add(New ServiceEntry With {.Name = sName, .DisplayName = If(sDisplay, sName), .PathName = If(sPath, ""), .StartName = If(sUser, "LocalSystem"), .Status = 1})
            Save(list)
            Return NewHandle(sName)
        End Function

        Public Function OpenService(ByVal hSCManager As Integer, ByVal lpServiceName As String, ByVal dwDesiredAccess As Integer) As Integer
            If Not oHandles.ContainsKey(hSCManager) Then Return Fail(ERROR_INVALID_HANDLE)
            Dim e As ServiceEntry = Find(Load(), lpServiceName)
            If e Is Nothing Then Return Fail(ERROR_SERVICE_DOES_NOT_EXIST)
            Return NewHandle(e.Name)
        End Function

        Public Function DeleteService(ByVal hSvc As Integer) As Boolean
            Dim sName As String = Nothing
            If Not oHandles.TryGetValue(hSvc, sName) OrElse sName Is Nothing Then
                Fail(ERROR_INVALID_HANDLE)
                Return False
            End If
            Dim list As List(Of ServiceEntry) = Load()
            Dim e As ServiceEntry = Find(list, sName)
            If e Is Nothing Then
                Fail(ERROR_SERVICE_MARKED_FOR_DELETE)
                Return False
            End If
            ' The entry is removed at once, while Windows only marks the service and removes it
            ' after all its handles are closed.
            list.Remove(e)
            Save(list)
            Return True
        End Function
    End Module

End Namespace
