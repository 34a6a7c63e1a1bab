Imports System.Reflection

''' <summary>
''' Collects path, file name, program name, machine name and version once at construction; the
''' properties only return them.
''' </summary>
Public Class clsThisApp

    ''' <summary>
    ''' Each field stays Nothing if the constructor fails before reaching its assignment.
    ''' </summary>
    Private mAppPath As String
    Private mExeName As String
    Private mExeVersion As String
    Private mLocalPCName As String
    Private mPrgName As String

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


    ''' <summary>
    ''' Values are read in one Try block, path first and version last, so an error part way keeps
    ''' the values already read.
    ''' </summary>
    Public Sub New()

        Try
            Dim ThisApp As AppDomain
            Dim oWords() As String

            ThisApp = AppDomain.CurrentDomain

            mAppPath = ThisApp.SetupInformation.ApplicationBase
            ' The file name comes from the executing assembly's location, while the path above
            ' comes from the app domain's base directory.
            mExeName = System.IO.Path.GetFileName(Reflection.Assembly.GetExecutingAssembly().Location)
            ' A name with no dot gives a one-element array, so the program name is then the whole
            ' file name.
            oWords = Split(mExeName, ".")
            ' The program name is the text before the first dot, so "Report.Tool.exe" gives
            ' "Report".
            mPrgName = oWords(0)


            mLocalPCName = Environment.MachineName

            Dim Majo, Mino, Rev, Buil As Integer
            Dim s As String
            Majo = Reflection.Assembly.GetExecutingAssembly().GetName().Version.Major
            Mino = Reflection.Assembly.GetExecutingAssembly().GetName().Version.Minor
            Buil = Reflection.Assembly.GetExecutingAssembly().GetName().Version.Build
            Rev = Reflection.Assembly.GetExecutingAssembly().GetName().Version.Revision

            s = Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString
            mExeVersion = s

        Catch
            Dim sProcName As String = "ClsThisApp.New()"
            dy_sErrorMessage = Err.Number & " - " & Err.Source & " - " & Err.Description
        End Try

    End Sub


End Class
