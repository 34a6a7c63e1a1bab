' Stand-in for the event-log functions of the Windows advapi32 library (OpenEventLog,
' BackupEventLog, CloseEventLog), which Mono does not have. This machine keeps no Windows event
' log, so OpenEventLog finds no log to open (a zero handle, as Windows answers for a log it cannot
' open) and there is nothing to back up or close. The parts call these in place of their Declare
' lines.
Public Module Advapi32EventLog

    Public Function OpenEventLog(ByVal lpUNCServerName As String, ByVal lpSourceName As String) As IntPtr
        Return IntPtr.Zero
    End Function

    Public Function BackupEventLog(ByVal hEventLog As IntPtr, ByVal lpBackupFileName As String) As Integer
        Return 0
    End Function

    Public Function CloseEventLog(ByVal hEventLog As IntPtr) As IntPtr
        Return IntPtr.Zero
    End Function

End Module
