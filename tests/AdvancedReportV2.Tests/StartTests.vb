Imports System.IO.Compression
Imports AdvancedReportV2

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The start jobs of 001: the main window, the command-line help, the error-log package, the
''' tray start and the info text. Jobs that end in a message box run the program as a process
''' and are read from their side effects; the rest run in this process, with the program's error
''' dialogs switched off as for its service start (AppStatus.StartFromService) where they would
''' only get in the way. Each test restores the program's INI and .crc files.
''' </summary>
Public Class StartTests
    Implements IDisposable

    Private ReadOnly sAppData As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "AdvancedReportV2")
    Private ReadOnly sIni As String = Path.Combine(sAppData, "AdvancedReportV2.ini")
    Private ReadOnly sCrc As String = Path.Combine(sAppData, "AdvancedReportV2.crc")
    Private ReadOnly sDir As String = Path.Combine(Path.GetTempPath(), "adv001_" & Guid.NewGuid.ToString("N"))
    Private ReadOnly sExe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AdvancedReportV2.exe")
    Private ReadOnly oFiles As New ProgramFiles(sIni, sCrc)
    Private oProgram As Process

    Public Sub New()
        Directory.CreateDirectory(sDir)
        File.Delete(sCrc)
        AppStatus.StartFromService = True
    End Sub

    ''' <summary>
    ''' The program's default instance of its main window (frm_mdi_main in its own code).
    ''' </summary>
    Private ReadOnly Property MainWindow As frm_mdi_main
        Get
            Return Global.AdvancedReportV2.My.MyProject.Forms.frm_mdi_main
        End Get
    End Property

    Private Sub StartProgram(ByVal sArgs As String, Optional ByVal sHome As String = Nothing)
        Dim psi As New ProcessStartInfo("mono", """" & sExe & """ " & sArgs) With {.UseShellExecute = False}
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        If sHome IsNot Nothing Then psi.EnvironmentVariables("HOME") = sHome
        oProgram = Process.Start(psi)
    End Sub

    Private Function WaitFor(ByVal fCondition As Func(Of Boolean), Optional ByVal iSeconds As Integer = 60) As Boolean
        For i As Integer = 1 To iSeconds * 10
            If fCondition() Then Return True
            Threading.Thread.Sleep(100)
        Next
        Return False
    End Function

    <Fact>
    Public Sub StartShowsTheMainWindowWithItsStartPageTheDemoLabelAndTheLock()
        File.WriteAllText(sCrc, "[crypt]" & vbCrLf & "c1=p001" & vbCrLf)
        AppStatus.StartFromService = False
        Dim frmShown As frm_mdi_main = Nothing
        Dim bDefaultInstance, bDemo, bLock As Boolean
        Dim frmChild As Form = Nothing
        ' Main runs the window's message loop; the timer looks at the window shown and closes it.
        Dim tm As New Timer With {.Interval = 300}
        AddHandler tm.Tick, Sub()
                                tm.Stop()
                                frmShown = Application.OpenForms.OfType(Of frm_mdi_main).Single
                                bDefaultInstance = frmShown Is MainWindow
                                frmChild = frmShown.ActiveMdiChild
                                bDemo = frmShown.lbl_DEMO.Visible
                                bLock = frmShown.pic_lock.Visible
                                frmShown.Close()
                            End Sub
        tm.Start()
        Assert.Equal(0, Global.AdvancedReportV2.mod_main.Main(New String() {}))
        tm.Dispose()
        ' Other forms reach the window as frm_mdi_main, the default instance.
        Assert.True(bDefaultInstance)
        Assert.IsType(Of frm_mdic_main)(frmChild)
        Assert.True(AppStatus.bDemoVersion)
        Assert.True(bDemo)
        Assert.True(bLock)
    End Sub

    <Fact>
    Public Sub HelpShowsTheUsageAndLogsItOnce()
        Dim sAdded As String = ""
        StartProgram("/HELP")
        Assert.True(WaitFor(Function()
                                sAdded = oFiles.LogAdded()
                                Return sAdded.Contains("<Filename>                 (")
                            End Function))
        ' The usage waits in its message box.
        Assert.False(oProgram.HasExited)
        Assert.Contains("/project:<Reportproject>", sAdded)
        Assert.Contains("/target:<Filename>", sAdded)
        Assert.Equal(1, sAdded.Split(New String() {"Startup Help"}, StringSplitOptions.None).Length - 1)
    End Sub

    <Fact>
    Public Sub ErrorLogPacksTheIniFilesLogsAndDataFilesIntoAZipOnTheDesktop()
        Dim sHome As String = Path.Combine(sDir, "home")
        Dim sTemplate As String = Path.Combine(sDir, "p001template.xlsx")
        Dim sData As String = Path.Combine(sDir, "p001data.dae")
        File.WriteAllText(sTemplate, "template")
        File.WriteAllText(sData, "data")
        File.WriteAllText(sIni, "[Settings]" & vbCrLf & "lastdatafile=" & sData & vbCrLf &
                          "[Projects]" & vbCrLf & "P001Err=1" & vbCrLf & "[P001Err]" & vbCrLf & "excelsourcefile=" & sTemplate & vbCrLf)
        Directory.CreateDirectory(sHome)
        ' /STARTSFROMSERVICE keeps the error dialogs of the Windows programs it calls closed.
        StartProgram("/ERRORLOG /STARTSFROMSERVICE", sHome)
        Dim sDesktop As String = Path.Combine(sHome, "Desktop")
        Dim sZip As String = Nothing
        ' The loose files are deleted once they are in the zip.
        Assert.True(WaitFor(Function()
                                If Not Directory.Exists(sDesktop) Then Return False
                                Dim files = Directory.GetFiles(sDesktop, "*", SearchOption.AllDirectories)
                                If files.Length <> 1 OrElse Not files(0).EndsWith("_Errorlog.zip") Then Return False
                                sZip = files(0)
                                Return True
                            End Function))
        Assert.Matches("^\d{8}_\d{4}_AdvancedReportV2$", Path.GetFileName(Path.GetDirectoryName(sZip)))
        Threading.Thread.Sleep(500)
        Using zip As ZipArchive = ZipFile.OpenRead(sZip)
            Dim names = zip.Entries.Select(Function(z) z.Name).ToList
            Assert.Contains("AdvancedReportV2.ini", names)
            Assert.Contains("p001template.xlsx", names)
            Assert.Contains("p001data.dae", names)
            Using sr As New StreamReader(zip.GetEntry("AdvancedReportV2.ini").Open)
                Assert.Contains("P001Err", sr.ReadToEnd)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub AutostartKeepsRunningWithoutAWindow()
        StartProgram("/AUTOSTART")
        Assert.False(oProgram.WaitForExit(8000))
    End Sub

    <Fact>
    Public Sub TrayMenuOpensTheMainWindowAndToTrayHidesItWithTheScanRunning()
        fkt_MainRead()
        AppStatus.StartFromSystray = True
        Dim ctx As New cls_AppContext
        Try
            ctx.mnu_open.PerformClick()
            Application.DoEvents()
            Assert.True(MainWindow.Visible)
            Assert.False(tm_scantimer.Enabled)
            Dim frm As frm_mdi_main = MainWindow
            frm.tsb_ToTray.PerformClick()
            Assert.False(frm.Visible)
            Assert.True(tm_scantimer.Enabled)
            ' The same window comes back from the tray.
            ctx.mnu_open.PerformClick()
            Application.DoEvents()
            Assert.True(frm.Visible)
            Assert.Same(frm, MainWindow)
        Finally
            tm_scantimer.Enabled = False
            AppStatus.StartFromSystray = False
            gl_bStartFromSystray = False
            MainWindow.Dispose()
            ctx.m_TrayIcon.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub InfoLinkShowsTheInfoTextOfTheProgramFolder()
        fkt_MainRead()
        Dim sInfo As String = Path.Combine(gl_sPathApplication, "p001_" & Guid.NewGuid.ToString("N") & "info.txt")
        File.WriteAllText(sInfo, "p001 what is new")
        Dim sShown As String = Nothing
        Dim frm As New frm_mdic_main
        Dim tm As New Timer With {.Interval = 200}
        AddHandler tm.Tick, Sub()
                                Dim info = Application.OpenForms.OfType(Of frm_info).FirstOrDefault
                                If info Is Nothing Then Return
                                tm.Stop()
                                sShown = info.rtx_info.Text
                                info.Close()
                            End Sub
        Try
            frm.Show()
            tm.Start()
            ' The link opens frm_info as a dialog; the timer reads and closes it.
            GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(
                frm.lbl_whatsnew, {New LinkLabelLinkClickedEventArgs(frm.lbl_whatsnew.Links(0))})
        Finally
            tm.Dispose()
            frm.Dispose()
            File.Delete(sInfo)
        End Try
        Assert.Equal("p001 what is new", sShown)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If oProgram IsNot Nothing Then
            If Not oProgram.HasExited Then oProgram.Kill()
            oProgram.WaitForExit()
            oProgram.Dispose()
        End If
        oFiles.Dispose()
        Directory.Delete(sDir, True)
    End Sub
End Class
