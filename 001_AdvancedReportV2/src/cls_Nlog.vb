' Sets up NLog for the program and sends messages to the Windows event log and to a daily error
' file under the common application data folder. The constructor builds one configuration with two
' targets, each tied to its own named logger, and installs it process-wide. The Eventlog and Log
' overloads then choose which of the two loggers gets a message, based on its level. Every
' overload first checks the caller's category against the pipe-separated list in m_sEventlogRate.
' That list starts as "0", so only Events0Main messages are written until EventlogRateBit is
' changed. The Eventlog overloads can also show a dialog, unless the program was started from a
' service.
Imports NLog.Targets
Imports NLog.Config
Imports System.IO
Imports System.Reflection

Public Class cls_Nlog

    ''' <summary>
    ''' Caller-facing level for Log; these values are only matched in Log's Select Case and are
    ''' never passed to NLog, so their order has no effect on filtering.
    ''' </summary>
    Friend Enum _LogLevel
        _Debug = 0
        _Trace = 1
        _Info = 2
        _Warn = 3
        _Error = 4
        _Fatal = 5
    End Enum

    ''' <summary>
    ''' Category a caller tags each message with; its integer value must appear in the
    ''' m_sEventlogRate list for the message to be written.
    ''' </summary>
    Friend Enum EventFunction
        Events0Main = 0
        Events1Middle = 1
        Events2ScanFunction = 2
        Events3ConvertionFunction = 3
        Events4ProgramFunction = 4
    End Enum

    ''' <summary>
    ''' Pipe-separated category numbers such as "0|2"; each token reached must parse as an integer,
    ''' since CInt on a non-numeric or empty token throws in every logging overload.
    ''' </summary>
    Private m_sEventlogRate As String = "0"
    ''' <summary>
    ''' Minimum levels handed to the two LoggingRules; only the constructor reads these fields, so a
    ''' value set later through LogLevelEventLog or LogLevelFile doesn't reach the rules already
    ''' installed.
    ''' </summary>
    Private m_iLogLevelEventLog As NLog.LogLevel
    Private m_iLogLevelFile As NLog.LogLevel

    Private m_sApplicationName As String = ""
    Private m_sPathAllUserApplication As String = ""
    Dim dy_sFilename As String = ""
    Dim dy_sApplication As String = ""
    Dim dy_sFullVersion As String = ""

    Dim mAppPath As String
    Dim mExeName As String
    Dim mExeVersion As String
    Dim mLocalPCName As String
    Dim mPrgName As String
    ''' <summary>
    ''' Fetched by the names "eventlog" and "file"; each matches only the rule with the same name,
    ''' so a call on one never reaches the other target.
    ''' </summary>
    Dim logger As NLog.Logger
    Dim loggerfile As NLog.Logger

    ''' <summary>
    ''' Builds everything once: the folder, the file target, the event log target and the global
    ''' configuration. With no arguments the program name becomes both ApplicationName and the
    ''' folder name; a parent name changes only the folder.
    ''' </summary>
    Friend Sub New(Optional ByVal sApplicationName As String = "", Optional sApplicationNameParent As String = "")

        ' The name is err_ plus the four-digit year, two-digit month and two-digit day, fixed when
        ' the instance is made; a process still running the next day keeps this name.
        dy_sFilename = "err_" & Date.Now.ToString("yyyy") & Date.Now.ToString("MM") & Date.Now.ToString("dd") & ".txt"
        dy_sApplication = System.Reflection.Assembly.GetExecutingAssembly().GetName().Name
        dy_sFullVersion = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString

        mAppPath = System.Reflection.Assembly.GetExecutingAssembly().Location  'AppPath
        ' Dir returns just the assembly's file name; the text before its first dot becomes the
        ' program name, e.g. "Report.Tool.exe" gives "Report", which is also the event log source.
        mExeName = Dir(mAppPath)   'ExeName
        Dim name() As String = Split(mExeName, ".")
        mPrgName = name(0)

        mLocalPCName = System.Environment.MachineName

        ' Defaults: the event log takes Info and above, the file takes Error and above.
        m_iLogLevelEventLog = NLog.LogLevel.Info
        m_iLogLevelFile = NLog.LogLevel.Error

        If sApplicationName.Length = 0 Then
            m_sApplicationName = mPrgName
        Else
            m_sApplicationName = sApplicationName
        End If

        m_sPathAllUserApplication = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
        If sApplicationNameParent.Length > 0 Then
            ' With parent "Suite" the folder becomes the common application data path plus
            ' \Suite\, whatever ApplicationName is.
            m_sPathAllUserApplication = m_sPathAllUserApplication.ToString + "\" + sApplicationNameParent + "\"
        Else
            m_sPathAllUserApplication = m_sPathAllUserApplication.ToString + "\" + m_sApplicationName + "\"
        End If

        m_sPathAllUserApplication = clsFU.AddBackSlash(m_sPathAllUserApplication)
        ' The folder must exist before the file target points into it.
        If System.IO.Directory.Exists(m_sPathAllUserApplication) = False Then
            'create path
            System.IO.Directory.CreateDirectory(m_sPathAllUserApplication)
        End If

        '---------------------------------------------------------------------

        'logging in file
        Dim config As New LoggingConfiguration()
        Dim logfile As New FileTarget()
        config.AddTarget("file", logfile)
        logfile.FileName = m_sPathAllUserApplication & dy_sFilename
        logfile.Layout = "${longdate} ${logger} ${message}${exception:format=ToString}"
        ' Keeps at most 20 archived files, rolled once a day; the string is converted to the
        ' property's integer type.
        logfile.MaxArchiveFiles = "20"
        logfile.ArchiveEvery = NLog.Targets.FileArchivePeriod.Day

        ' One configuration holds both targets: LogManager.Configuration takes a single
        ' configuration, so a second assignment would drop the file target. Each rule serves its
        ' own logger, so an entry reaches each output once.
        Dim rule2 As New LoggingRule("file", m_iLogLevelFile, logfile)
        config.LoggingRules.Add(rule2)

        '-------------------------------------------------------------------
        'logging in eventlog

        Dim logeventlogtarget As New NLog.Targets.EventLogTarget()
        config.AddTarget("eventlog", logeventlogtarget)
        logeventlogtarget.Layout = "${logger}: ${message}${exception:format=ToString}"
        logeventlogtarget.Source = mPrgName
        logeventlogtarget.Name = "eventlog"
        '--------------------------------------------------------------------------------------------------------------------------
        logeventlogtarget.EventId = "${event-properties:EventID:whenEmpty=0}"
        ' "." stands for the local machine.
        logeventlogtarget.MachineName = "."
        '--------------------------------------------------------------------------------------------------------------------------
        Dim rule1 As New LoggingRule("eventlog", m_iLogLevelEventLog, logeventlogtarget)
        config.LoggingRules.Add(rule1)
        ' This replaces the process-wide NLog configuration, so constructing another instance
        ' swaps out this one's targets as well; the loggers are fetched after the assignment.
        NLog.LogManager.Configuration = config
        loggerfile = NLog.LogManager.GetLogger("file")
        logger = NLog.LogManager.GetLogger("eventlog")

    End Sub

    Private Sub Init()

    End Sub

    Friend Property ApplicationName As String
        Get
            ApplicationName = m_sApplicationName
        End Get
        Set(value As String)
            m_sApplicationName = value
        End Set
    End Property

    Friend ReadOnly Property PathAllUserApplication As String
        Get
            PathAllUserApplication = m_sPathAllUserApplication
        End Get
    End Property

    Friend Property LogLevelFile() As NLog.LogLevel
        Get
            LogLevelFile = m_iLogLevelFile
        End Get
        Set(value As NLog.LogLevel)
            m_iLogLevelFile = value
        End Set
    End Property

    Friend Property LogLevelEventLog() As NLog.LogLevel
        Get
            LogLevelEventLog = m_iLogLevelEventLog
        End Get
        Set(value As NLog.LogLevel)
            m_iLogLevelEventLog = value
        End Set
    End Property

    ''' <summary>
    ''' Read as text: the value is split on | and each token is compared for equality with the
    ''' caller's category, e.g. "0|3" lets Events0Main and Events3ConvertionFunction through.
    ''' </summary>
    Public Property EventlogRateBit() As String
        Get
            '"0|1|2" --> add only those events for logging --> Bitmask 
            EventlogRateBit = m_sEventlogRate
        End Get
        Set(ByVal value As String)
            m_sEventlogRate = value
        End Set
    End Property

    ''' <summary>
    ''' Logs by event log entry type. Information and Warning go to the event log logger only; Error
    ''' goes to both loggers, and any other entry type writes nothing. This overload shows a dialog
    ''' by default; the String overload does not. Returns True on every path that doesn't throw.
    ''' </summary>
    Friend Function Eventlog(ByVal dy_sErrorMessage As System.Text.StringBuilder, Optional ByVal dy_iFunction As EventFunction = EventFunction.Events0Main, Optional ByVal dy_vEventLogEntryType As EventLogEntryType = EventLogEntryType.Information, Optional ByVal dy_bshowmessage As Boolean = True) As Boolean
        Dim dy_sErr As String = dy_sErrorMessage.ToString
        ' Example: with rate "0|2" and category 2, token 0 fails and token 2 matches, so the entry
        ' is written and Exit For stops the loop; a repeated token such as "2|2" still writes only
        ' once.
        Dim dy_sA() As String = m_sEventlogRate.Split(CType("|", Char))
        For i As Integer = 0 To dy_sA.Count - 1
            If CInt(dy_sA(i)) = dy_iFunction Then
                Select Case dy_vEventLogEntryType
                    Case EventLogEntryType.Information
                        logger.Info(dy_sErrorMessage)
                    Case EventLogEntryType.Warning
                        logger.Warn(dy_sErrorMessage)
                    Case EventLogEntryType.Error
                        logger.Error(dy_sErrorMessage)
                        loggerfile.Error(dy_sErrorMessage)
                End Select
                Exit For
            End If
        Next i

        ' Starting from a service overrides the caller's choice, and no dialog is shown.
        If AppStatus.StartFromService Then dy_bshowmessage = False

        If dy_bshowmessage Then
            ' The dialog always shows this fixed sentence, never the caller's message.
            dy_sErr = "We register an Error. Please check the Windows-Event-Log."

            Dim dy_vIcon As cls_MessageWindowDialog.MessageWindowIcon = cls_MessageWindowDialog.MessageWindowIcon.SecurityShieldError

            ' Only Information changes the icon; Warning and Error keep the shield-error icon set
            ' above.
            Select Case dy_vEventLogEntryType
                Case EventLogEntryType.Information
                    dy_vIcon = cls_MessageWindowDialog.MessageWindowIcon.Information
                Case EventLogEntryType.Warning
                Case EventLogEntryType.Error
            End Select

            ShowMessageDialog(dy_sErr, "", "", dy_vIcon, cls_MessageWindowDialog.MessageWindowButton.OK, gl_iPopupdelaytime * 4)
        End If

        Return True

    End Function

    ''' <summary>
    ''' Same steps as the StringBuilder overload, except the category is required and the dialog is
    ''' off unless the caller asks for it.
    ''' </summary>
    Friend Function Eventlog(ByVal dy_sErrorMessage As String, ByVal dy_iFunction As EventFunction, Optional ByVal dy_vEventLogEntryType As EventLogEntryType = EventLogEntryType.Information, Optional ByVal dy_bshowmessage As Boolean = False) As Boolean
        Dim dy_sErr As String = dy_sErrorMessage
        Dim dy_sA() As String = m_sEventlogRate.Split(CType("|", Char))
        For i As Integer = 0 To dy_sA.Count - 1
            If CInt(dy_sA(i)) = dy_iFunction Then
                Select Case dy_vEventLogEntryType
                    Case EventLogEntryType.Information
                        logger.Info(dy_sErrorMessage)
                    Case EventLogEntryType.Warning
                        logger.Warn(dy_sErrorMessage)
                    Case EventLogEntryType.Error
                        logger.Error(dy_sErrorMessage)
                        loggerfile.Error(dy_sErrorMessage)
                End Select
                Exit For
            End If
        Next i

        If AppStatus.StartFromService Then dy_bshowmessage = False

        If dy_bshowmessage Then
            dy_sErr = "We register an Error. Please check the Windows-Event-Log."
            Dim dy_vIcon As cls_MessageWindowDialog.MessageWindowIcon = cls_MessageWindowDialog.MessageWindowIcon.SecurityShieldError

            Select Case dy_vEventLogEntryType
                Case EventLogEntryType.Information
                    dy_vIcon = cls_MessageWindowDialog.MessageWindowIcon.Information
                Case EventLogEntryType.Warning
                Case EventLogEntryType.Error
            End Select

            ShowMessageDialog(dy_sErr, "", "", dy_vIcon, cls_MessageWindowDialog.MessageWindowButton.OK, gl_iPopupdelaytime * 4)
        End If

        Return True

    End Function

    ''' <summary>
    ''' Logs by the class's own level enum and never shows a dialog. Debug, Warn, Error and Fatal go
    ''' to both loggers; Trace and Info go to the event log logger only. With the constructor's
    ''' levels, Debug and Trace pass neither rule, Info and Warn reach only the event log, and Error
    ''' and Fatal reach both.
    ''' </summary>
    Friend Function Log(ByVal dy_sErrorMessage As System.Text.StringBuilder, Optional ByVal dy_iFunction As EventFunction = EventFunction.Events0Main, Optional ByVal dy_vLoglevel As _LogLevel = _LogLevel._Trace) As Boolean
        Dim dy_sErr As String = dy_sErrorMessage.ToString
        ' Same category filter as Eventlog; a non-numeric token reached before a match throws
        ' before anything is written.
        Dim dy_sA() As String = m_sEventlogRate.Split(CType("|", Char))
        For i As Integer = 0 To dy_sA.Count - 1
            If CInt(dy_sA(i)) = dy_iFunction Then
                Select Case dy_vLoglevel
                    Case _LogLevel._Debug
                        logger.Debug(dy_sErrorMessage)
                        loggerfile.Debug(dy_sErrorMessage)
                    Case _LogLevel._Trace
                        logger.Trace(dy_sErrorMessage)
                    Case _LogLevel._Info
                        logger.Info(dy_sErrorMessage)
                    Case _LogLevel._Warn
                        logger.Warn(dy_sErrorMessage)
                        loggerfile.Warn(dy_sErrorMessage)
                    Case _LogLevel._Error
                        logger.Error(dy_sErrorMessage)
                        loggerfile.Error(dy_sErrorMessage)
                    Case _LogLevel._Fatal
                        logger.Fatal(dy_sErrorMessage)
                        loggerfile.Fatal(dy_sErrorMessage)
                End Select
                Exit For
            End If
        Next i
        Return True
    End Function

    ''' <summary>
    ''' String twin of the overload above; the category stays optional here and defaults to
    ''' Events0Main.
    ''' </summary>
    Friend Function Log(ByVal dy_sErrorMessage As String, Optional ByVal dy_iFunction As EventFunction = EventFunction.Events0Main, Optional ByVal dy_vLoglevel As _LogLevel = _LogLevel._Trace) As Boolean

        Dim dy_sErr As String = dy_sErrorMessage
        Dim dy_sA() As String = m_sEventlogRate.Split(CType("|", Char))
        For i As Integer = 0 To dy_sA.Count - 1
            If CInt(dy_sA(i)) = dy_iFunction Then
                Select Case dy_vLoglevel
                    Case _LogLevel._Debug
                        logger.Debug(dy_sErrorMessage)
                        loggerfile.Debug(dy_sErrorMessage)
                    Case _LogLevel._Trace
                        logger.Trace(dy_sErrorMessage)
                    Case _LogLevel._Info
                        logger.Info(dy_sErrorMessage)
                    Case _LogLevel._Warn
                        logger.Warn(dy_sErrorMessage)
                        loggerfile.Warn(dy_sErrorMessage)
                    Case _LogLevel._Error
                        logger.Error(dy_sErrorMessage)
                        loggerfile.Error(dy_sErrorMessage)
                    Case _LogLevel._Fatal
                        logger.Fatal(dy_sErrorMessage)
                        loggerfile.Fatal(dy_sErrorMessage)
                End Select
                Exit For
            End If
        Next i
        Return True

    End Function


End Class
