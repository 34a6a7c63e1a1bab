' Collects, once at construction, the running assembly's folder, file name, program name and
' version plus the machine name, and exposes them as read-only properties. If any step throws, the
' constructor writes the error text to dy_sErrorMessage and the Windows event log, and properties
' not yet set stay Nothing.
Imports System.Reflection
Imports System.Diagnostics
Public Class clsThisApp
#Region " Private variablen "
    Private mAppPath As String
    Private mExeName As String
    Private mExeVersion As String
    Private mLocalPCName As String
    Private mPrgName As String
#End Region

#Region " Public variablen "
    Public ReadOnly Property LocalPCName() As String
        Get
            Return mLocalPCName
        End Get
    End Property
    Public ReadOnly Property ExeVersion() As String
        Get
            Return mExeVersion
        End Get
    End Property
    Public ReadOnly Property AppPath() As String
        Get
            Return mAppPath
        End Get
    End Property
    Public ReadOnly Property ExeName() As String
        Get
            Return mExeName
        End Get
    End Property
    Public ReadOnly Property PrgName() As String
        Get
            Return mPrgName
        End Get
    End Property
#End Region

#Region " Instanzmakros "
    Public Sub New()
        Try
            mAppPath = System.Reflection.Assembly.GetExecutingAssembly.Location
            ' Dir$ returns only the file-name part of the full assembly path.
            mExeName = Dir$(mAppPath)
            Dim sTokens As String() = Split(mExeName, ".")
            ' The program name is the text before the first dot, so "Svc.Tool.exe" yields "Svc".
            mPrgName = sTokens(0)
            ' Cuts the file name off the end, leaving the folder with its trailing separator, e.g.
            ' "C:\Tools\Svc.exe" becomes "C:\Tools\".
            mAppPath = System.IO.Path.GetFullPath(Left(mAppPath, Len(mAppPath) - Len(mExeName)))
            mLocalPCName = Environment.MachineName
            Dim major As Integer, minor As Integer, build As Integer, revision As Integer
            major = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.Major
            minor = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.Minor
            build = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.Build
            revision = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.Revision
            Dim sAppVersion As String = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString
            mExeVersion = sAppVersion
        Catch
            Dim sProcName As String = "ClsThisApp.New()"
            dy_sErrorMessage = Err.Number & " - " & Err.Source & " - " & Err.Description
            EventLog.WriteEntry("AdvancedReportV2", String.Format("{0} - {1} - {2}", Date.Now.ToString, sProcName, dy_sErrorMessage), EventLogEntryType.Error)
        End Try
    End Sub
#End Region

End Class
