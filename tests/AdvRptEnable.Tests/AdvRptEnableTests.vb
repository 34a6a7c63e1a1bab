Imports System.Reflection
Imports AdvRptEnable

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' 003 edits the conversion projects of AdvancedReportV2. After the program's own fkt_MainRead,
''' each test points its paths at a temp folder holding an INI with two projects, and drives the
''' window through its controls. Xvfb has no window manager, so the activation that a window
''' manager gives a shown window (it lists the projects) is raised by hand.
''' </summary>
Public Class AdvRptEnableTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own folder from a fresh GUID. The trailing "/" is needed because the
    ''' paths below are built by plain concatenation (sDir &amp; name).
    ''' </summary>
    Private ReadOnly sDir As String = Path.Combine(Path.GetTempPath(), "adv003_" & Guid.NewGuid.ToString("N")) & "/"
    ''' <summary>
    ''' Keeps the INI path that fkt_MainRead chose before the constructor redirects it, so the first
    ''' test can still check it.
    ''' </summary>
    Private ReadOnly sProgramIni As String
    ''' <summary>
    ''' Every window from Open is kept here so that Dispose frees it, even when a test fails before
    ''' closing it.
    ''' </summary>
    Private ReadOnly oForms As New List(Of Form)

    Public Sub New()
        Directory.CreateDirectory(sDir)
        AppStatus.StartFromService = True
        ' fkt_MainRead must run before the three assignments below, so that the temp-folder paths,
        ' not the program's, are what the window later uses.
        fkt_MainRead()
        sProgramIni = gl_sIniFile
        gl_sPathAllUserApplication = sDir
        gl_sIniFile = sDir & gl_sPrgName & ".ini"
        gl_sCrcFile = sDir & gl_sPrgName & ".crc"
        ' Furnace1 is active (-1, which CBool reads as True) and Furnace2 is inactive, with a
        ' target path and binfilemodus=1. The final "" ends the file with a line break.
        File.WriteAllText(gl_sIniFile, String.Join(vbCrLf, {"[Projects]", "Furnace1=-1", "Furnace2=0",
            "[Furnace1]", "ProjectActive=-1", "sourcepath=/data/furnace1", "binfilemodusMOVEnoconversion=0",
            "[Furnace2]", "ProjectActive=0", "sourcepath=/data/furnace2", "targetpath=/reports/furnace2",
            "binfilemodusMOVEnoconversion=0", "binfilemodus=1", ""}))
    End Sub

    ''' <summary>
    ''' Shows a new main window and raises its protected OnActivated by reflection, which lists the
    ''' projects.
    ''' </summary>
    Private Function Open() As frm_main
        Dim f As New frm_main
        oForms.Add(f)
        f.Show()
        GetType(Form).GetMethod("OnActivated", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {EventArgs.Empty})
        ' Pumps queued messages so that work started by showing and activating has run before a
        ' test reads the controls.
        Application.DoEvents()
        Return f
    End Function

    Private Function OpenProject(ByVal sName As String) As frm_main
        Dim f As frm_main = Open()
        ' Nodes(sName) looks the node up by its key (Name), not its text, and gives Nothing if no
        ' key matches. Setting SelectedNode raises the tree's selection events, which fill the
        ' controls the tests then read.
        f.trv_projects.SelectedNode = f.trv_projects.Nodes(sName)
        Return f
    End Function

    Private Function Ini(ByVal sSection As String, ByVal sKey As String) As String
        ' A key missing from the redirected INI reads as the empty string.
        Return clsFU.INIRead(gl_sIniFile, sSection, sKey, "")
    End Function

    ''' <summary>
    ''' Starts a timer that handles the first open dialog of type T once the call below opens it.
    ''' </summary>
    Private Sub OnDialog(Of T As Form)(ByVal handle As Action(Of T))
        ' A WinForms timer ticks on the UI thread, so it still fires inside the modal dialog's own
        ' message loop. That is why it must be started before the call that opens the dialog.
        Dim tm As New Timer With {.Interval = 100}
        AddHandler tm.Tick, Sub()
                                Dim dlg As T = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(x) x.Visible)
                                If dlg Is Nothing Then Return
                                ' Stopping before handle runs keeps a later tick from finding the
                                ' same dialog again while handle is still working on it.
                                tm.Stop()
                                handle(dlg)
                            End Sub
        tm.Start()
    End Sub

    <Fact>
    Public Sub StartListsTheProjectsOfAdvancedReportV2WithTheirState()
        Assert.EndsWith("\AdvancedReportV2\AdvancedReportV2.ini", sProgramIni)
        Dim f As frm_main = Open()
        Assert.Equal({"Furnace1", "Furnace2"}, f.trv_projects.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
        ' Furnace2 is listed as 0 in [Projects] and gets image 0 in the tree.
        Assert.Equal(0, f.trv_projects.Nodes("Furnace2").ImageIndex)
        Assert.Equal("Total:2", f.lbl_projectcounter.Text)
        Assert.Equal("Furnace1", f.lbl_projectname.Text)
    End Sub

    <Fact>
    Public Sub SelectingAProjectShowsItsSettings()
        Dim f As frm_main = OpenProject("Furnace2")
        Assert.Equal("Furnace2", f.lbl_projectname.Text)
        Assert.Equal("/data/furnace2", f.txt_sourcepath.Text)
        Assert.Equal("/reports/furnace2", f.txt_targetpath.Text)
        Assert.False(f.cbx_ProjectActive.Checked)
        ' binfilemodus=1 in Furnace2's section checks the INDEX option, and the inactive project
        ' shows lbl_deactiv.
        Assert.True(f.opt_binfilemodusINDEX.Checked)
        Assert.True(f.lbl_deactiv.Visible)
    End Sub

    <Fact>
    Public Sub SwitchingOnEnablesMoveOnlyAndBothChangeTheNotice()
        Dim f As frm_main = OpenProject("Furnace2")
        ' Move-only starts disabled for the inactive project. Checking active enables it and shows
        ' lbl_activ, and checking move-only brings lbl_deactiv back, so the notice depends on both
        ' boxes.
        Assert.False(f.cbx_binfilemodusMOVEnoconversion.Enabled)
        f.cbx_ProjectActive.Checked = True
        Assert.True(f.cbx_binfilemodusMOVEnoconversion.Enabled)
        Assert.True(f.lbl_activ.Visible)
        f.cbx_binfilemodusMOVEnoconversion.Checked = True
        Assert.True(f.lbl_deactiv.Visible)
        Assert.True(gl_bSettingsChange)
        ' Activating the window again keeps the unsaved change.
        GetType(Form).GetMethod("OnActivated", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {EventArgs.Empty})
        Assert.True(f.cbx_ProjectActive.Checked)
        Assert.True(gl_bSettingsChange)
    End Sub

    <Fact>
    Public Sub SaveWritesTheProjectForTheServiceAndTheNextStartSelectsItAgain()
        Dim f As frm_main = OpenProject("Furnace2")
        f.cbx_ProjectActive.Checked = True
        f.cbx_binfilemodusMOVEnoconversion.Checked = True
        f.tsb_save.PerformClick()
        Assert.True(CBool(Ini("Projects", "Furnace2")))
        Assert.True(CBool(Ini("Furnace2", "ProjectActive")))
        Assert.True(CBool(Ini("Furnace2", "binfilemodusMOVEnoconversion")))
        ' Besides the project keys, saving writes savetogglesvc=1 under [Settings].
        Assert.Equal("1", Ini("Settings", "savetogglesvc"))
        f.Close()
        ' A new window on the same INI opens on Furnace2, the project saved last.
        Assert.Equal("Furnace2", Open().lbl_projectname.Text)
    End Sub

    <Fact>
    Public Sub TheLockRefusesAWrongPasswordAndSavesWithTheStoredOne()
        ' A .crc file with c1 set turns the lock on. Saving then asks for a password in
        ' frm_password, and only the stored one lets the change reach the INI.
        File.WriteAllText(gl_sCrcFile, "[crypt]" & vbCrLf & "c1=secret" & vbCrLf)
        Dim f As frm_main = OpenProject("Furnace2")
        Assert.True(f.pic_lock.Visible)
        f.cbx_ProjectActive.Checked = True
        For Each sPassword In {"wrong", "secret"}
            ' The handler is armed before each click because the modal dialog keeps PerformClick
            ' from returning until it closes.
            OnDialog(Of frm_password)(Sub(dlg)
                                          dlg.txt_password.Text = sPassword
                                          dlg.cmd_ok.PerformClick()
                                      End Sub)
            f.tsb_save.PerformClick()
            Assert.Equal(sPassword = "secret", CBool(Ini("Furnace2", "ProjectActive")))
        Next
    End Sub

    <Fact>
    Public Sub UndoReadsTheProjectBackOnceAChangeIsNoticed()
        Dim f As frm_main = OpenProject("Furnace2")
        f.cbx_ProjectActive.Checked = True
        ' Undo is enabled some time after the change rather than at once, so messages are pumped
        ' for up to five seconds. Undo then rereads ProjectActive=0 from the INI.
        Dim dEnd As Date = Now.AddSeconds(5)
        While Not f.tsb_undo.Enabled AndAlso Now < dEnd
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        End While
        f.tsb_undo.PerformClick()
        Assert.False(f.cbx_ProjectActive.Checked)
    End Sub

    <Fact>
    Public Sub HelpOpensTheManualInTheProgramFolder()
        ' A script stands for the PDF, as there is no PDF viewer here; it notes that it was opened.
        gl_sPathApplication = sDir
        ' The file named like the manual is a shell script made executable, so opening it runs it
        ' and writes opened.txt. Polling follows because the opening is not awaited.
        File.WriteAllText(sDir & "Advancedreportv2.pdf", "#!/bin/sh" & vbLf & "echo opened > """ & sDir & "opened.txt""" & vbLf)
        Process.Start("chmod", "+x """ & sDir & "Advancedreportv2.pdf""").WaitForExit()
        Open().tsb_mnu_help.PerformButtonClick()
        Dim dEnd As Date = Now.AddSeconds(5)
        While Not File.Exists(sDir & "opened.txt") AndAlso Now < dEnd
            Threading.Thread.Sleep(50)
        End While
        Assert.True(File.Exists(sDir & "opened.txt"))
    End Sub

    <Fact>
    Public Sub AboutShowsTheServiceContactsAndADetailsButton()
        Dim sInfo As String = ""
        Dim bDetails As Boolean
        OnDialog(Of AboutBox)(Sub(dlg)
                                  ' The values are copied out before OK closes the dialog.
                                  sInfo = dlg.txt_moreinfo.Text
                                  bDetails = dlg.cmd_details.Visible
                                  dlg.cmd_ok.PerformClick()
                              End Sub)
        Open().tsb_about.PerformClick()
        Assert.Contains("https://www.welbetor.example/de/", sInfo)
        Assert.True(bDetails)
    End Sub

    <Fact>
    Public Sub TheStartOpensTheWindowAndExitEndsTheProgram()
        Dim bShown As Boolean
        OnDialog(Of frm_main)(Sub(f)
                                  bShown = True
                                  f.tsb_close.PerformClick()
                              End Sub)
        ' Main runs its own message loop, which lets the OnDialog timer tick. The exit button
        ' closes the window, and Main then returns.
        mod_main.Main(New String() {})
        Assert.True(bShown)
    End Sub

    <Fact>
    Public Sub SavingAnObjectThatCannotBeSerializedFailsAndKeepsTheSavedFile()
        Dim sFile As String = sDir & "saved.bin"
        clsFU.SaveSerializedObject(sFile, "kept")
        ' The first save writes a string. Saving a ManualResetEvent must throw, and loading still
        ' gives "kept", so a failed save leaves the earlier file as it was.
        Assert.ThrowsAny(Of Exception)(Sub() clsFU.SaveSerializedObject(sFile, New Threading.ManualResetEvent(False)))
        Assert.Equal("kept", clsFU.LoadSerializedObject(sFile))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f In oForms
            f.Dispose()
        Next
        ' The windows are disposed first, then the recursive delete removes the INI, the .crc file
        ' and any scripts.
        Directory.Delete(sDir, True)
    End Sub
End Class
