Module mod_ShellAndWait
#Region "ShellAndWait Variables"
    Private Const mclMaxDefault As Integer = 100 * 1024    '100Kb
    Private Const mclMillisecondsDefault As Integer = 1000 '1000 = 1 second
#End Region
#Region "ShellAndWait API and Structures"
    Private Const INFINITE As Long = -1&

    Private Structure STARTUPINFO
        Private iDummy As Integer
    End Structure
    Public Structure PROCESS_INFORMATION
        Public pProcess As Process
    End Structure
    Public Structure udtShellAndWait
        Public sCommand As String
        Public sArguments As String
        Public bShellAndWaitRunning As Boolean
        Public bNoTerminate As Boolean
        Public lMilliseconds As Integer
        Public bLogFile As Boolean
        Public sLogFile As String
        Public lMaxSize As Integer
        Public dStart As Date
        Public dFinish As Date
        Public dDiff As Date
        Public lSeconds As Long
        Public bTerminated As Boolean
        Public dTerminated As Date
        Public tProcess As PROCESS_INFORMATION
        Private tStart As STARTUPINFO
    End Structure
#End Region
#Region "ShellAndWait Functions/Subs"
    ''' <summary>
    ''' Blocks the calling thread until the process exits or bTerminated is seen. It always returns
    ''' True, and it writes dStart, dFinish, dDiff, lSeconds and the wait interval actually used
    ''' back into the caller's record.
    ''' </summary>
    Public Function ShellAndWait(ByRef tShellAndWait As udtShellAndWait) As Boolean
        'Purpose    :   Shell & Wait for a shelled process to terminate.  Optionally that process will be
        '               terminated after a time interval, that time interval is in milliseconds.
        'Parameters :   tShellAndWait
        '                   .bLogFile               True, record results to log file
        '                   .sLogFile               Path + File name of log file to use
        '                   .lMaxSize               Maximum size of the log file, if zero then mclMaxDefault is used
        '                   .lMilliseconds          The total time to wait in milliseconds, if zero use mclMillisecondsDefault
        '                   .bNoTerminate           True, No termination of this process, Wait forever.
        '                   .sCommand               Command to Shell & Wait
        '                   .sArguments             Arguments
        'Returns    :   True for success
        '
        Dim bLoop As Boolean
        Dim lMilliseconds As Integer
        With tShellAndWait
            .dStart = Now
            '
            '   Reset Forced termination values
            '
            .bTerminated = False
            '
            '   Verifications
            '
            lMilliseconds = .lMilliseconds
            ' lMilliseconds is the length of each WaitForExit between checks of bTerminated and
            ' HasExited. Zero or less becomes 1000 ms.
            If lMilliseconds <= 0 Then
                '
                '   Replace with a default
                '
                lMilliseconds = mclMillisecondsDefault
            End If
            ' bNoTerminate overrides any interval: WaitForExit(-1) returns only when the process
            ' exits, so bTerminated is not checked before then.
            If .bNoTerminate Then
                '
                '   No time out mode
                '
                lMilliseconds = INFINITE
            End If
            .lMilliseconds = lMilliseconds
            '
            '   Shell command and WAIT
            '
            .bShellAndWaitRunning = True
            With .tProcess
                .pProcess = New Process
                With .pProcess
                    .EnableRaisingEvents = True
                    .StartInfo.FileName = tShellAndWait.sCommand
                    If Not String.IsNullOrEmpty(tShellAndWait.sArguments) Then
                        .StartInfo.Arguments = tShellAndWait.sArguments
                    End If
                    ' If Start throws, nothing here catches it, so bShellAndWaitRunning stays True
                    ' and no log line is written.
                    .Start()
                    bLoop = True
                    Do While bLoop
                        '
                        '   Check for termination
                        '
                        If tShellAndWait.bTerminated Then
                            bLoop = False
                            Exit Do
                        Else
                            '
                            '   Check for completion
                            '
                            If .HasExited Then
                                bLoop = False
                                Exit Do
                            Else
                                '
                                '   Wait for .sCommand to complete
                                '
                                Call .WaitForExit(lMilliseconds)
                            End If
                        End If
                    Loop
                End With
            End With
            ' Cleared before logging, so a later ShellAndWaitTerminate call on a finished run does
            ' nothing and returns False.
            .bShellAndWaitRunning = False
            '
            '   Logging
            '
            Call WriteLogFile(tShellAndWait)
        End With
        Return True
    End Function
    ''' <summary>
    ''' CloseMainWindow only asks the process to close its main window; it does not kill it. A
    ''' process without a window keeps running.
    ''' </summary>
    Public Function ShellAndWaitTerminate(ByRef tShellAndWait As udtShellAndWait) As Boolean
        Try
            With tShellAndWait
                If .bShellAndWaitRunning Then
                    '
                    '   Terminate
                    '
                    Call .tProcess.pProcess.CloseMainWindow()
                    '
                    '   Tag as did it
                    '
                    .bTerminated = True
                    .dTerminated = Now
                    '
                    '   Log Information
                    '
                    Call WriteLogFileTerminated(tShellAndWait)
                    Return True
                End If
            End With
        Catch
            '
            '   Overwrite command
            '
            With tShellAndWait
                '
                Dim sMsg As String
                '
                sMsg = "Forced termination in function ShellAndWaitTerminate. " & Err().Number.ToString() & ", " & Err().Description
                ' On an exception the error text replaces sCommand, so the log line records the
                ' failure where the command would appear.
                .sCommand = sMsg
                '
                '   Tag as did it
                '
                .bTerminated = True
                .dTerminated = Now
                '
                '   Log Information
                '
                Call WriteLogFile(tShellAndWait)
            End With
        End Try
    End Function
    ''' <summary>
    ''' The times are filled in even when logging is off. Any file error jumps to ErrorTrap and
    ''' returns False.
    ''' </summary>
    Private Function WriteLogFile(ByRef tShellAndWait As udtShellAndWait) As Boolean
        On Error GoTo ErrorTrap
        Dim iFn As Integer
        '
        ' Calculate Seconds between start and stop time
        '
        With tShellAndWait
            .dFinish = Now()
            ' Elapsed time is stored as a Date, and only its time of day is printed. A 25-hour run
            ' prints 01:00:00.
            .dDiff = Date.FromOADate(.dFinish.ToOADate - .dStart.ToOADate)
            ' Counts second boundaries crossed: 10:00:00.9 to 10:00:01.1 gives 1.
            .lSeconds = DateDiff(DateInterval.Second, .dStart, .dFinish)
            '
            ' Log file present?
            '
            If .bLogFile Then
                '
                ' Kill log file if it is too big
                '
                Call KillLogFileIfTooBig(tShellAndWait)
                '
                ' Write to log file
                '
                iFn = FreeFile()
                FileOpen(iFn, .sLogFile, OpenMode.Append)
                ' Line layout: start, finish, elapsed HH:mm:ss, command.
                Print(iFn, Format(.dStart, "general date") & ", ")
                Print(iFn, Format(.dFinish, "general date") & ", ")
                Print(iFn, Format(.dDiff, "HH:mm:ss"))
                Print(iFn, ", ")
                PrintLine(iFn, .sCommand)
                FileClose(iFn)
                Return True
            End If
        End With
        Exit Function
ErrorTrap:
    End Function
    Private Function WriteLogFileTerminated(ByRef tShellAndWait As udtShellAndWait) As Boolean
        On Error GoTo ErrorTrap
        '
        ' Log date format
        '
        Dim lLen As Integer
        Dim iFn As Integer
        lLen = Len(Format(Now(), "general date")) + 2
        With tShellAndWait
            '
            ' Log file present?
            '
            If .bLogFile Then
                '
                ' Kill log file if it is too big
                '
                Call KillLogFileIfTooBig(tShellAndWait)
                '
                ' Write to log file
                '
                iFn = FreeFile()
                FileOpen(iFn, .sLogFile, OpenMode.Append)
                Print(iFn, Format(.dTerminated, "general date"))
                PrintLine(iFn, ", Forced Termination")
                FileClose(iFn)
                Return True
            End If
        End With
        Exit Function
ErrorTrap:
    End Function
    ''' <summary>
    ''' Deletes the whole log once it exceeds the limit (default 100 * 1024 = 102400 bytes); the
    ''' next append starts a new file. The check runs before each write, so the file can pass the
    ''' limit by one line. A missing file makes FileOpen fail, and the function returns False.
    ''' </summary>
    Private Function KillLogFileIfTooBig(ByRef tShellAndWait As udtShellAndWait) As Boolean
        On Error GoTo ErrorTrap
        Dim lMaxSize As Long
        Dim lSize As Long
        Dim iFn As Integer
        With tShellAndWait
            If .bLogFile Then
                ' Only zero selects the default. A negative lMaxSize makes every existing log
                ' count as too big.
                If .lMaxSize = 0 Then
                    lMaxSize = mclMaxDefault
                Else
                    lMaxSize = .lMaxSize
                End If
                iFn = FreeFile()
                FileOpen(iFn, .sLogFile, OpenMode.Input)
                lSize = LOF(iFn)
                FileClose(iFn)
                If lSize > lMaxSize Then
                    Kill(.sLogFile)
                    Return True
                End If
            End If
        End With
        Exit Function
ErrorTrap:
    End Function
#End Region
End Module
