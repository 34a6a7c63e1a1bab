Imports System.Text

''' <summary>
''' 002's event log: each entry goes to the Windows application event log, with the entry type
''' given, under the source ApplicationName. mod_main sets that name after the kind of service it
''' controls (AdvancedReportV2, AdvancedSQLV2, AdvancedUsrSVC); until then it is this program's
''' name. Nothing is shown on screen: every exception ends up in the event log (see mod_main).
''' </summary>
Public Class cls_LogEvents
    Private m_sApplicationName As String = System.Reflection.Assembly.GetExecutingAssembly().GetName().Name

    Public Enum EventPriority
        Events0Main = 0
    End Enum

    Public Property ApplicationName() As String
        Get
            Return m_sApplicationName
        End Get
        Set(ByVal Value As String)
            m_sApplicationName = Value
        End Set
    End Property

    Public Function Eventlog(ByVal dy_sErrorMessage As StringBuilder, Optional ByVal dy_iPriority As EventPriority = EventPriority.Events0Main,
                             Optional ByVal dy_vEventLogEntryType As EventLogEntryType = EventLogEntryType.Information, Optional ByVal dy_bshowmessage As Boolean = True) As Boolean
        System.Diagnostics.EventLog.WriteEntry(m_sApplicationName, dy_sErrorMessage.ToString, dy_vEventLogEntryType)
        Return True
    End Function

    ''' <summary>
    ''' The procedure's name heads the entry, as in 004's fkt_Eventlog.
    ''' </summary>
    Public Function Eventlog(ByVal dy_sErrorProzedure As String, ByVal dy_sErrorMessage As String, Optional ByVal dy_iPriority As EventPriority = EventPriority.Events0Main,
                             Optional ByVal dy_vEventLogEntryType As EventLogEntryType = EventLogEntryType.Information, Optional ByVal dy_bshowmessage As Boolean = True) As Boolean
        System.Diagnostics.EventLog.WriteEntry(m_sApplicationName, dy_sErrorProzedure & vbCrLf & dy_sErrorMessage, dy_vEventLogEntryType)
        Return True
    End Function
End Class
