' Sets up NLog logging that writes to a dated text file under the shared application-data folder
' and to the Windows event log, then filters and routes each message by a function code and a
' severity. The constructor builds one configuration with two targets and two rules and installs
' it as the process-wide NLog configuration. It then obtains the two loggers whose names match
' those rules. The Eventlog and Log overloads write a message only when its EventFunction code
' appears in the pipe-separated EventlogRateBit list. They pick which of the two loggers receive
' it from the requested severity.
Imports System.IO
Imports NLog
Imports System.Text

Public Class cls_Nlog
    ''' <summary>
    ''' The String default is assigned from the integer 0, so it becomes "0" and only Events0Main
    ''' messages are written until EventlogRateBit is set.
    ''' </summary>
    Private m_sEventlogRate As String = 0
    Private m_iLogLevelEventLog As LogLevel
    Private m_iLogLevelFile As LogLevel
    Private m_sApplicationName As String = ""         'Onoma Efarmogis
    Private m_sPathAllUserApplication As String = ""  'Path Efarmogis

    ''' <summary>
    ''' Holds err_yyyyMMdd.txt, computed once from the construction date, for example
    ''' err_20240305.txt.
    ''' </summary>
    Dim dy_sFilename As String = ""
    Dim dy_sApplication As String = ""
    Dim dy_sFullVersion As String = ""
    Private mAppPath As String
    Private mExeName As String
    Private mExeVersion As String
    Private mLocalPCName As String
    Private mPrgName As String
    ''' <summary>
    ''' Named "eventlog" so that only rule2 matches it and its entries go to the event log target;
    ''' loggerfile below is named "file" for rule1.
    ''' </summary>
    Private logger As Logger
    Private loggerfile As Logger

    ''' <summary>
    ''' These codes are what EventlogRateBit lists; each logging call passes one and is skipped
    ''' unless the list contains its number.
    ''' </summary>
    Friend Enum EventFunction As Integer
        Events0Main = 0
        Events1Middle = 1
        Events2ScanFunction = 2
        Events3ConvertionFunction = 3
        Events4ProgramFunction = 4
    End Enum

    ''' <summary>
    ''' Members are mapped to NLog methods by Select Case on the member, not by numeric value, so
    ''' _Debug = 0 and _Trace = 1 do not follow NLog's own ordering.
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
    ''' An empty sApplicationName falls back to the program name. A non-empty sApplicationNameParent
    ''' replaces the application name as the data-folder name.
    ''' </summary>
    Friend Sub New(Optional sApplicationName As String = "", Optional ByVal sApplicationNameParent As String = "")

        dy_sFilename = "err_" & DateTime.Now.ToString("yyyy") & DateTime.Now.ToString("MM") & DateTime.Now.ToString("dd") & ".txt"

        Me.dy_sApplication = System.Reflection.Assembly.GetExecutingAssembly().GetName().Name
        Me.dy_sFullVersion = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString

        mAppPath = Reflection.Assembly.GetExecutingAssembly.Location
        ' Dir returns just the file name of the assembly path, and taking the part before the
        ' first dot drops the extension, so MyTool.Setup.exe gives MyTool.
        mExeName = Dir(mAppPath)
        Dim dy_Arr() As String = Split(mExeName, ".")
        mPrgName = dy_Arr(0) 'Onoma Programmatos xwris .exe
        mLocalPCName = System.Environment.MachineName 'Onoma PC

        'Arxikopoiei to application name
        m_iLogLevelEventLog = LogLevel.Info
        ' These levels are copied into the rules below during construction, so the file receives
        ' Error and Fatal and the event log Info and above.
        m_iLogLevelFile = LogLevel.Error

        If sApplicationName.Length = 0 Then
            m_sApplicationName = mPrgName
        Else
            m_sApplicationName = sApplicationName
        End If


        ' For example, with parent name Acme this gives the common application data folder
        ' followed by \Acme\, and the folder is created if it does not exist.
        m_sPathAllUserApplication = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
        If sApplicationNameParent.Length > 0 Then
            m_sPathAllUserApplication = m_sPathAllUserApplication.ToString & "\" & sApplicationNameParent & "\"
        Else
            m_sPathAllUserApplication = m_sPathAllUserApplication.ToString & "\" & m_sApplicationName & "\"
        End If


        m_sPathAllUserApplication = clsFU.AddBackSlash(m_sPathAllUserApplication)
        'Dhmiourgia tou directory
        If Not System.IO.Directory.Exists(m_sPathAllUserApplication) Then
            System.IO.Directory.CreateDirectory(m_sPathAllUserApplication)
        End If
        '* Step 1. Create configuration object 
        Dim config As New NLog.Config.LoggingConfiguration()

        ' * Step 2. Create targets and add them to the configuration 
        Dim fileTarget As New NLog.Targets.FileTarget()
        config.AddTarget("file", fileTarget)

        ' Step 3. Set target properties 
        fileTarget.FileName = m_sPathAllUserApplication & dy_sFilename
        ' The ${exception} part is empty for the message-only calls in this class, so each line is
        ' date, logger name and message.
        fileTarget.Layout = "${longdate} ${logger} ${message}${exception:format=ToString}"
        ' NLog rolls the file daily and keeps at most 20 archives.
        fileTarget.MaxArchiveFiles = "20"
        fileTarget.ArchiveEvery = Targets.FileArchivePeriod.Day


        ' * Step 4. Define rules 
        ' One configuration holds both targets: LogManager.Configuration takes a single
        ' configuration, so a second assignment would drop the file target. Each rule serves its
        ' own logger, so an entry reaches each output once.
        Dim rule1 As New NLog.Config.LoggingRule("file", m_iLogLevelFile, fileTarget)
        config.LoggingRules.Add(rule1)


        '#######################################################################
        '*Parametrikopoiisi tou EventLogTarget
        ' * Step 2. Create targets and add them to the configuration 
        Dim eventTarget As New NLog.Targets.EventLogTarget()
        config.AddTarget("eventlog", eventTarget)

        ' Step 3. Set target properties 
        eventTarget.Layout = "${logger}: ${message}${exception:format=ToString}"
        ' The event source is the program name derived from the assembly file, not
        ' m_sApplicationName, so passing sApplicationName does not change it.
        eventTarget.Source = mPrgName
        eventTarget.Name = "eventlog"
        ' The calls in this class attach no event properties, so their entries get event ID 0.
        eventTarget.EventId = "${event-properties:EventID:whenEmpty=0}"
        ' The dot targets the local machine's event log.
        eventTarget.MachineName = "."
        ' * Step 4. Define rules 
        Dim rule2 As New NLog.Config.LoggingRule("eventlog", m_iLogLevelEventLog, eventTarget)
        config.LoggingRules.Add(rule2)
        ' = Step 5. Activate the configuration 
        LogManager.Configuration = config
        ' Configuration is process-wide in NLog, so constructing a second instance replaces the
        ' rules and targets of the first.
        loggerfile = LogManager.GetLogger("file")
        logger = LogManager.GetLogger("eventlog")


    End Sub


    Private Sub Init()

    End Sub

    ''' <summary>
    ''' Changing this after construction does not move the data folder or the file, which were fixed
    ''' in the constructor.
    ''' </summary>
    Friend Property ApplicationName() As String
        Get
            Return m_sApplicationName
        End Get
        Set(ByVal Value As String)
            m_sApplicationName = Value
        End Set
    End Property


    Friend ReadOnly Property PathAllUserApplication() As String
        Get
            Return m_sPathAllUserApplication
        End Get
    End Property

    ''' <summary>
    ''' The setter only stores the value; the rule built in the constructor keeps the level it had
    ''' then.
    ''' </summary>
    Friend Property LogLevelFile() As LogLevel
        Get
            Return Me.m_iLogLevelFile
        End Get
        Set(ByVal value As LogLevel)
            Me.m_iLogLevelFile = value
        End Set
    End Property

    Friend Property LogLevelEventLog() As LogLevel
        Get
            Return Me.m_iLogLevelEventLog
        End Get
        Set(ByVal value As LogLevel)
            Me.m_iLogLevelEventLog = value
        End Set
    End Property


    ''' <summary>
    ''' Expects numbers separated by "|", such as "0|2" to enable Events0Main and
    ''' Events2ScanFunction; an empty or non-numeric entry makes CInt throw when a message is
    ''' logged.
    ''' </summary>
    Public Property EventlogRateBit() As String
        Get
            Return Me.m_sEventlogRate
        End Get
        Set(value As String)
            Me.m_sEventlogRate = value
        End Set
    End Property

    ''' <summary>
    ''' Severity comes from the EventLogEntryType. Information and Warning go to the event logger
    ''' only, and Error goes to both loggers. Any other entry type matches no case and writes
    ''' nothing.
    ''' </summary>
    Friend Function Eventlog(ByVal dy_sErrorMessage As StringBuilder, Optional ByVal dy_iFunction As EventFunction = EventFunction.Events0Main, _
                             Optional ByVal dy_vEventLogEntryType As EventLogEntryType = EventLogEntryType.Information, Optional ByVal dy_bshowmessage As Boolean = True) As Boolean

        Dim sText As String = dy_sErrorMessage.ToString
        ' Re-split on every call, so a change to EventlogRateBit takes effect on the next message.
        Dim dy_event As String() = m_sEventlogRate.Split("|")
        For n As Integer = 0 To dy_event.Count() - 1
            If CInt(dy_event(n)) = dy_iFunction Then
                Select Case dy_vEventLogEntryType
                    Case EventLogEntryType.Information
                        Me.logger.Info(dy_sErrorMessage)
                    Case EventLogEntryType.Warning
                        Me.logger.Warn(dy_sErrorMessage)
                    Case EventLogEntryType.Error
                        Me.logger.Error(dy_sErrorMessage)
                        Me.loggerfile.Error(dy_sErrorMessage)
                End Select
                ' Leaving at the first match means a code listed twice, as in "0|0", still writes
                ' the message once.
                Exit For
            End If
        Next


        If mod_main.AppStatus.StartFromService Then
            dy_bshowmessage = False
        End If

        ' The result is True whether or not anything was written.
        Return True
    End Function

    ''' <summary>
    ''' Same routing as the StringBuilder overload, but the function code is required here.
    ''' </summary>
    Friend Function Eventlog(ByVal dy_sErrorMessage As String, ByVal dy_iFunction As EventFunction, _
                             Optional ByVal dy_vEventLogEntryType As EventLogEntryType = EventLogEntryType.Information, Optional ByVal dy_bshowmessage As Boolean = False) As Boolean

        Dim sText As String = dy_sErrorMessage
        Dim dy_event As String() = m_sEventlogRate.Split("|")
        For n As Integer = 0 To dy_event.Count() - 1
            If CInt(dy_event(n)) = dy_iFunction Then
                Select Case dy_vEventLogEntryType
                    Case EventLogEntryType.Information
                        Me.logger.Info(dy_sErrorMessage)
                    Case EventLogEntryType.Warning
                        Me.logger.Warn(dy_sErrorMessage)
                    Case EventLogEntryType.Error
                        Me.logger.Error(dy_sErrorMessage)
                        Me.loggerfile.Error(dy_sErrorMessage)
                End Select
                Exit For
            End If
        Next


        If mod_main.AppStatus.StartFromService Then
            dy_bshowmessage = False
        End If

        Return True
    End Function

    ''' <summary>
    ''' With the default rule levels (event log Info, file Error), _Trace and _Debug are filtered
    ''' out by both rules. _Warn reaches only the event log, and _Error and _Fatal reach both, so a
    ''' call relying on the default _Trace writes nothing.
    ''' </summary>
    Friend Function Log(ByVal dy_sErrorMessage As StringBuilder, Optional ByVal dy_iFunction As EventFunction = EventFunction.Events0Main, _
                             Optional ByVal dy_vLoglevel As _LogLevel = _LogLevel._Trace) As Boolean

        Dim sText As String = dy_sErrorMessage.ToString
        Dim dy_event As String() = m_sEventlogRate.Split("|")
        For n As Integer = 0 To dy_event.Count() - 1
            If CInt(dy_event(n)) = dy_iFunction Then
                Select Case dy_vLoglevel
                    Case _LogLevel._Debug
                        ' Sent to both loggers, but each rule's minimum level, Info and Error by
                        ' default, discards Debug entries.
                        Me.logger.Debug(dy_sErrorMessage)
                        Me.loggerfile.Debug(dy_sErrorMessage)
                    Case _LogLevel._Trace
                        Me.logger.Trace(dy_sErrorMessage)
                    Case _LogLevel._Info
                        Me.logger.Info(dy_sErrorMessage)
                    Case _LogLevel._Warn
                        Me.logger.Warn(dy_sErrorMessage)
                        ' The file rule's Error minimum drops this copy unless the rule was built
                        ' with a lower level.
                        Me.loggerfile.Warn(dy_sErrorMessage)
                    Case _LogLevel._Error
                        Me.logger.Error(dy_sErrorMessage)
                        Me.loggerfile.Error(dy_sErrorMessage)
                    Case _LogLevel._Fatal
                        Me.logger.Fatal(dy_sErrorMessage)
                        Me.loggerfile.Fatal(dy_sErrorMessage)
                End Select

                Exit For
            End If
        Next

        Return True
    End Function


    ''' <summary>
    ''' Same filtering and level mapping as the StringBuilder overload, taking the message as a
    ''' String.
    ''' </summary>
    Friend Function Log(ByVal dy_sErrorMessage As String, Optional ByVal dy_iFunction As EventFunction = EventFunction.Events0Main, _
                             Optional ByVal dy_vLoglevel As _LogLevel = _LogLevel._Trace) As Boolean

        Dim sText As String = dy_sErrorMessage

        Dim dy_event As String() = m_sEventlogRate.Split("|")
        For n As Integer = 0 To dy_event.Count() - 1
            If CInt(dy_event(n)) = dy_iFunction Then
                Select Case dy_vLoglevel
                    Case _LogLevel._Debug
                        Me.logger.Debug(dy_sErrorMessage)
                        Me.loggerfile.Debug(dy_sErrorMessage)
                    Case _LogLevel._Trace
                        Me.logger.Trace(dy_sErrorMessage)
                    Case _LogLevel._Info
                        Me.logger.Info(dy_sErrorMessage)
                    Case _LogLevel._Warn
                        Me.logger.Warn(dy_sErrorMessage)
                        Me.loggerfile.Warn(dy_sErrorMessage)
                    Case _LogLevel._Error
                        Me.logger.Error(dy_sErrorMessage)
                        Me.loggerfile.Error(dy_sErrorMessage)
                    Case _LogLevel._Fatal
                        Me.logger.Fatal(dy_sErrorMessage)
                        Me.loggerfile.Fatal(dy_sErrorMessage)
                End Select

                ' The first matching code ends the scan, so duplicates in the list do not repeat
                ' the entry.
                Exit For
            End If
        Next

        ' Always True; the value does not report whether any target accepted the message.
        Return True
    End Function

End Class
