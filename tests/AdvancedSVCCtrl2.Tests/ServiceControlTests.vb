Imports System.ServiceProcess
Imports System.Reflection
Imports AdvancedSVCCtrl2

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' 002 acts on the service table of the service manager stand-in. The command-line jobs run the
''' built program as a process, the way 001's program settings start it; the window's jobs run
''' frm_main in this process, and a timer answers the dialogs that it opens (the login dialog and
''' the message boxes), so that none stays open. Each test has its own service and application
''' name, and removes them afterwards.
''' </summary>
Public Class ServiceControlTests
    Implements IDisposable

    Private Shared ReadOnly sCommonData As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
    ''' <summary>
    ''' sId is the first 8 hex digits of a new GUID; the service, application and temp names all
    ''' carry it, so each test (xUnit makes a new instance per test) gets names of its own, for
    ''' example "P002Svc" followed by those 8 digits.
    ''' </summary>
    Private ReadOnly sId As String = Guid.NewGuid.ToString("N").Substring(0, 8)
    Private ReadOnly sService As String = "P002Svc" & sId
    Private ReadOnly sApp As String = "P002App" & sId
    Private ReadOnly sTemp As String = Path.Combine(Path.GetTempPath(), "p002_" & sId)
    ''' <summary>
    ''' The timer takes answers from oAnswers in order. oUnexpected collects dialogs that found no
    ''' answer, and Dispose asserts it is empty. oSeen keeps a dialog that is still open on a later
    ''' tick from taking a second answer.
    ''' </summary>
    Private ReadOnly oAnswers As New Queue(Of Action(Of Form))
    Private ReadOnly oUnexpected As New List(Of String)
    Private ReadOnly oSeen As New HashSet(Of Form)
    Private oAnswerTimer As Timer
    Private oWindow As frm_main

    Public Sub New()
        ' Creates the application's folder so that CrcFile has a directory before the tests or the
        ' program write it. Dispose deletes it with everything in it.
        Directory.CreateDirectory(Path.Combine(sCommonData, sApp))
    End Sub

    Private ReadOnly Property CrcFile As String
        Get
            ' Resolves to CommonApplicationData/<sApp>/<sApp>.crc, the folder and the file both
            ' named after the test's application.
            Return Path.Combine(sCommonData, sApp, sApp & ".crc")
        End Get
    End Property

    ''' <summary>
    ''' Runs AdvancedSVCCtrl2.exe with the arguments; a program that does not end (a message box)
    ''' is killed and fails the test.
    ''' </summary>
    Private Sub Run(ParamArray args As String())
        Dim sExe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AdvancedSVCCtrl2.exe")
        ' The exe path and each argument are wrapped in double quotes and joined by spaces. An
        ' argument such as "/USERNAME:.\svcuser" therefore reaches the program as one argument.
        ' The program runs under mono with no shell.
        Using p As Process = Process.Start(New ProcessStartInfo("mono", String.Join(" ", {sExe}.Concat(args).Select(Function(a) """" & a & """"))) With {.UseShellExecute = False})
            ' Kills the process before Assert.Fail throws, so a program stuck on a message box
            ' does not outlive the test. The Using block still disposes p.
            If Not p.WaitForExit(60000) Then
                p.Kill()
                Assert.Fail("AdvancedSVCCtrl2 " & String.Join(" ", args) & " did not end")
            End If
        End Using
    End Sub

    ''' <summary>
    ''' The service's row in the table: name, display name, program, account, state.
    ''' </summary>
    Private Function Row() As String()
        ' The table holds one tab-separated line per service, with the service name in the first
        ' field.
        Dim sTable As String = Path.Combine(sCommonData, "ServiceManagerStandIn", "services.txt")
        If Not File.Exists(sTable) Then Return Nothing
        ' A leading U+FEFF is trimmed from every line, so a first row that starts with a byte
        ' order mark still matches on its name. The function returns Nothing when the file or the
        ' row is missing. Callers that index Row()(n) rely on the row being there.
        Return File.ReadAllLines(sTable).Select(Function(l) l.TrimStart(ChrW(&HFEFF)).Split(ControlChars.Tab)).FirstOrDefault(Function(r) r(0) = sService)
    End Function

    Private Function State() As ServiceControllerStatus?
        Dim r As String() = Row()
        ' A missing service gives Nothing, so Assert.Equal against a state fails rather than
        ' throwing.
        If r Is Nothing Then Return Nothing
        ' The fifth field holds the numeric ServiceControllerStatus, for example "1" for Stopped,
        ' "4" for Running and "7" for Paused.
        Return CType(CInt(r(4)), ServiceControllerStatus)
    End Function

    Private Sub AddService(ByVal eState As ServiceControllerStatus)
        ' Enters the service through the same Advapi32 wrapper the program uses, with "/bin/true"
        ' as its program. The service handle is closed before the manager handle.
        Dim hSCM As Integer = Win32.Advapi32.OpenSCManager(Nothing, Nothing, 0)
        Win32.Advapi32.CloseServiceHandle(Win32.Advapi32.CreateService(hSCM, sService, sService, 0, 0, 0, 0, "/bin/true", Nothing, 0, Nothing, Nothing, Nothing))
        Win32.Advapi32.CloseServiceHandle(hSCM)
        Dim sc As New ServiceController(sService)
        ' Any state other than Stopped starts the service first, so Paused is reached by Start and
        ' then Pause.
        If eState <> ServiceControllerStatus.Stopped Then sc.Start()
        If eState = ServiceControllerStatus.Paused Then sc.Pause()
    End Sub

    ''' <summary>
    ''' Opens the window as mod_main does after reading a command line with the service name and
    ''' the application.
    ''' </summary>
    Private Function OpenWindow() As frm_main
        ' gl_sAppExename and gl_sServiceName are set after fkt_MainRead and before the window is
        ' created and shown.
        mod_main.fkt_MainRead()
        gl_sAppExename = sApp
        gl_sServiceName = sService
        oWindow = New frm_main
        oWindow.Show()
        ' With no arguments, Answer only starts the timer. A dialog the window opens while
        ' loading, with no answer queued, is then closed and recorded as unexpected.
        Answer()
        Return oWindow
    End Function

    ''' <summary>
    ''' Lets the window run until its status label shows the text (at most 10 s), and gives the
    ''' label's text.
    ''' </summary>
    Private Function StatusShows(ByVal sText As String) As String
        ' Polls with DoEvents so the window's timers and events run on this thread. It returns the
        ' label's text either way, so an assert shows the actual text after the 10 s run out.
        Dim tEnd As Date = Now.AddSeconds(10)
        While oWindow.lbl_StatusService.Text <> sText AndAlso Now < tEnd
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Return oWindow.lbl_StatusService.Text
    End Function

    ''' <summary>
    ''' Each dialog that opens from now on gets the next answer; one with no answer left is closed
    ''' and fails the test.
    ''' </summary>
    Private Sub Answer(ParamArray answers As Action(Of Form)())
        For Each a In answers
            oAnswers.Enqueue(a)
        Next
        ' There is one timer per test instance; later calls only add answers to the queue.
        If oAnswerTimer IsNot Nothing Then Return
        oAnswerTimer = New Timer With {.Interval = 100}
        AddHandler oAnswerTimer.Tick, Sub()
                                          ' OpenForms is copied with ToList because answering a
                                          ' dialog can close it and change the collection during
                                          ' the loop.
                                          For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                                              ' Only visible modal forms count as dialogs. A
                                              ' dialog answered on an earlier 100 ms tick is
                                              ' skipped through oSeen.
                                              If Not f.Modal OrElse Not f.Visible OrElse oSeen.Contains(f) Then Continue For
                                              oSeen.Add(f)
                                              If oAnswers.Count > 0 Then
                                                  oAnswers.Dequeue()(f)
                                              Else
                                                  ' The unanswered dialog's title and text are kept
                                                  ' for Dispose's assert. DialogResult Cancel closes
                                                  ' it, so the call that opened it returns.
                                                  oUnexpected.Add(f.Text & ": " & MessageText(f))
                                                  f.DialogResult = DialogResult.Cancel
                                              End If
                                          Next
                                      End Sub
        oAnswerTimer.Start()
    End Sub

    ''' <summary>
    ''' The text of a message box (Mono shows it as a form that keeps its text in a field).
    ''' </summary>
    Private Shared Function MessageText(ByVal f As Form) As String
        ' Joins the values of the non-public String instance fields that GetFields returns for the
        ' form's type. A field holding Nothing adds an empty piece. The tests check this text only
        ' with Contains, so extra fields in the join do not matter.
        Return String.Join(" ", f.GetType.GetFields(BindingFlags.NonPublic Or BindingFlags.Instance).
            Where(Function(fi) fi.FieldType Is GetType(String)).Select(Function(fi) CStr(fi.GetValue(f))))
    End Function

    ''' <summary>
    ''' Builds an answer that first records the dialog's text in note, if one is given, and then
    ''' closes the dialog with the result.
    ''' </summary>
    Private Shared Function Reply(ByVal result As DialogResult, Optional ByVal note As List(Of String) = Nothing) As Action(Of Form)
        Return Sub(f)
                   If note IsNot Nothing Then note.Add(MessageText(f))
                   f.DialogResult = result
               End Sub
    End Function

    '---------------------------------------------------------------- command line

    <Fact>
    Public Sub InstallFromTheCommandLineEntersTheServiceWithItsAccountAndKeepsTheAccountFor001()
        ' The service's program is expected to be the service name plus ".exe" in this folder. The
        ' account is expected in the table and, with the password, in the application's .crc file.
        Run("/SERVICENAME:" & sService, "/INSTALL", "/APPLICATION:" & sApp, "/USERNAME:.\svcuser", "/PASSWORT:Secret1")
        Dim r As String() = Row()
        Assert.NotNull(r)
        Assert.Equal(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, sService & ".exe"), r(2))
        Assert.Equal(".\svcuser", r(3))
        Assert.Equal(ServiceControllerStatus.Stopped, State())
        ' 001's program settings read the account back from here
        Dim fu As New cls_FileUtilities
        Assert.Equal(".\svcuser", fu.INIRead(CrcFile, "settings", "ServiceStartName"))
        Assert.Equal("Secret1", fu.INIRead(CrcFile, "settings", "ServiceStartPW"))
    End Sub

    <Fact>
    Public Sub InstallOverAnInstalledServiceReplacesItAndFourStarsKeepTheStoredPassword()
        AddService(ServiceControllerStatus.Running)
        Dim fu As New cls_FileUtilities
        fu.INIWrite(CrcFile, "settings", "ServiceStartName", ".\svcuser")
        fu.INIWrite(CrcFile, "settings", "ServiceStartPW", "Stored1")
        ' "****" as the password must leave the password stored beforehand ("Stored1") in the .crc
        ' file. The running service must end up replaced and stopped.
        Run("/SERVICENAME:" & sService, "/INSTALL", "/APPLICATION:" & sApp, "/USERNAME:.\svcuser", "/PASSWORT:****")
        Assert.Equal(ServiceControllerStatus.Stopped, State())
        Assert.EndsWith(sService & ".exe", Row()(2))
        Assert.Equal(".\svcuser", Row()(3))
        Assert.Equal("Stored1", fu.INIRead(CrcFile, "settings", "ServiceStartPW"))
    End Sub

    <Fact>
    Public Sub UninstallFromTheCommandLineStopsAndRemovesTheService()
        AddService(ServiceControllerStatus.Running)
        Run("/SERVICENAME:" & sService, "/UNINSTALL")
        Assert.Null(Row())
    End Sub

    <Fact>
    Public Sub StopFromTheCommandLine()
        AddService(ServiceControllerStatus.Running)
        Run("/SERVICENAME:" & sService, "/STOP")
        Assert.Equal(ServiceControllerStatus.Stopped, State())
    End Sub

    <Fact>
    Public Sub StartFromTheCommandLine()
        AddService(ServiceControllerStatus.Stopped)
        Run("/SERVICENAME:" & sService, "/STARTSVC")
        Assert.Equal(ServiceControllerStatus.Running, State())
    End Sub

    <Fact>
    Public Sub RestartFromTheCommandLineLeavesTheServiceRunning()
        ' Starts from Paused, so the restart has to bring the service back to Running, not only
        ' stop and start it.
        AddService(ServiceControllerStatus.Paused)
        Run("/SERVICENAME:" & sService, "/RESTART")
        Assert.Equal(ServiceControllerStatus.Running, State())
    End Sub

    <Fact>
    Public Sub CreatePathFromTheCommandLine()
        ' Only creates the nested folders; a null Row shows that no service was entered.
        Run("/SERVICENAME:" & sService, "/CREATEPATH:" & Path.Combine(sTemp, "a", "b"))
        Assert.True(Directory.Exists(Path.Combine(sTemp, "a", "b")))
        Assert.Null(Row())
    End Sub

    ''' <summary>
    ''' mod_main reads this process's own command line (the test host's), which names no service.
    ''' </summary>
    <Fact>
    Public Sub ACommandLineWithoutServiceNameSaysSoAndOpensTheWindow()
        ' Guard: the test host has arguments, so mod_main.main reads a command line that names no
        ' service.
        Assert.True(Environment.GetCommandLineArgs.Length > 1)
        Dim said As New List(Of String)
        Dim bWindow As Boolean = False
        ' The first dialog is the message, answered OK and recorded. The second is frm_main shown
        ' modally; its type is noted and it is closed so that main returns.
        Answer(Reply(DialogResult.OK, said), Sub(f)
                                                   bWindow = TypeOf f Is frm_main
                                                   f.Close()
                                               End Sub)
        mod_main.main()
        Assert.Contains("No Service Name as Command.", said.Single)
        Assert.True(bWindow)
    End Sub

    '---------------------------------------------------------------- window

    <Fact>
    Public Sub TheWindowShowsTheServiceStateAndFollowsItsChanges()
        AddService(ServiceControllerStatus.Stopped)
        OpenWindow()
        Assert.Equal("stopped", StatusShows("stopped"))
        Run("/SERVICENAME:" & sService, "/STARTSVC")
        Assert.Equal("running", StatusShows("running"))
    End Sub

    <Theory>
    <InlineData("cmd_svcstart", ServiceControllerStatus.Stopped, ServiceControllerStatus.Running, "running")>
    <InlineData("cmd_svcstop", ServiceControllerStatus.Running, ServiceControllerStatus.Stopped, "stopped")>
    <InlineData("cmd_svcpause", ServiceControllerStatus.Running, ServiceControllerStatus.Paused, "paused")>
    <InlineData("cmd_svccont", ServiceControllerStatus.Paused, ServiceControllerStatus.Running, "running")>
    Public Sub TheWindowsButtonsStartStopPauseAndContinueTheService(ByVal sButton As String, ByVal eFrom As ServiceControllerStatus, ByVal eTo As ServiceControllerStatus, ByVal sLabel As String)
        AddService(eFrom)
        OpenWindow()
        ' Find with searchAll True also searches nested containers. Single fails if the button's
        ' name is missing or not unique.
        CType(oWindow.Controls.Find(sButton, True).Single, Button).PerformClick()
        ' The table's state is read right after the click, with no wait.
        Assert.Equal(eTo, State())
        Assert.Equal(sLabel, StatusShows(sLabel))
        Assert.False(oWindow.lbl_serviceerror.Visible)
    End Sub

    <Fact>
    Public Sub ARequestTheStateRefusesShowsTheErrorAndTheHint()
        AddService(ServiceControllerStatus.Stopped)
        OpenWindow()
        Dim said As New List(Of String)
        Answer(Reply(DialogResult.OK, said))
        ' Pausing a stopped service is refused. The message box is answered OK and recorded, and
        ' the state must stay Stopped.
        oWindow.cmd_svcpause.PerformClick()
        Assert.Contains("Could not Pause service", said.Single)
        Assert.True(oWindow.lbl_serviceerror.Visible)
        Assert.Equal(ServiceControllerStatus.Stopped, State())
    End Sub

    <Fact>
    Public Sub InstallFromTheWindowAsksForTheAccount()
        OpenWindow()
        ' With no service in the table, the label shows the program's text for an unknown state,
        ' spelled as the program writes it.
        Assert.Equal("Status unkown", StatusShows("Status unkown"))
        ' The next dialog, the login dialog, is filled in and confirmed with its OK button.
        Answer(Sub(f)
                   Dim login As frm_username = CType(f, frm_username)
                   login.txt_Username.Text = ".\winuser"
                   login.txt_Password.Text = "Secret2"
                   login.OK.PerformClick()
               End Sub)
        oWindow.cmd_installservice.PerformClick()
        Assert.Equal(".\winuser", Row()(3))
        Assert.Equal("stopped", StatusShows("stopped"))
        Assert.Equal(".\winuser", oWindow.lbl_serviceusernameset.Text)
        Assert.Equal("Secret2", New cls_FileUtilities().INIRead(CrcFile, "settings", "ServiceStartPW"))
    End Sub

    <Fact>
    Public Sub UninstallFromTheWindowOnlyAfterYes()
        AddService(ServiceControllerStatus.Running)
        OpenWindow()
        Dim said As New List(Of String)
        ' No must leave the service running. A later Yes removes it, and both questions are
        ' recorded and checked for the same text.
        Answer(Reply(DialogResult.No, said))
        oWindow.cmd_uninstallservice.PerformClick()
        Assert.Equal(ServiceControllerStatus.Running, State())
        Answer(Reply(DialogResult.Yes, said))
        oWindow.cmd_uninstallservice.PerformClick()
        Assert.Null(Row())
        Assert.Equal("Status unkown", StatusShows("Status unkown"))
        Assert.All(said, Sub(s) Assert.Contains("Do you realy want to uninstall the service?", s))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The timer is disposed first, so no tick answers or closes anything during cleanup.
        If oAnswerTimer IsNot Nothing Then oAnswerTimer.Dispose()
        If oWindow IsNot Nothing Then oWindow.Dispose()
        Dim hSCM As Integer = Win32.Advapi32.OpenSCManager(Nothing, Nothing, 0)
        Dim hSvc As Integer = Win32.Advapi32.OpenService(hSCM, sService, 0)
        ' The service is deleted only when OpenService returns a nonzero handle, that is, when the
        ' test's service still exists.
        If hSvc <> 0 Then Win32.Advapi32.DeleteService(hSvc) : Win32.Advapi32.CloseServiceHandle(hSvc)
        Win32.Advapi32.CloseServiceHandle(hSCM)
        Directory.Delete(Path.Combine(sCommonData, sApp), True)
        If Directory.Exists(sTemp) Then Directory.Delete(sTemp, True)
        ' The assert comes last, so the service and folders are removed even when unexpected
        ' dialogs fail the test.
        Assert.Empty(oUnexpected)
    End Sub
End Class
