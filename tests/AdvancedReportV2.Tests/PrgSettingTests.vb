Imports System.Drawing.Printing
Imports System.Reflection
Imports AdvancedReportV2

''' <summary>
''' The program settings (frm_mdic_prgsetting, from the main window's settings button) and the
''' service status viewer (frm_status, from its events button). A timer answers the dialogs the
''' jobs open; the program's error dialogs are off as for its service start. Each test restores
''' the program's INI, .crc and Status.ini (and Mono's list of recent files), removes its own
''' service from the service table and the system-profile folders that the form made.
''' </summary>
Public Class PrgSettingTests
    Implements IDisposable

    Private ReadOnly sAppData As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "AdvancedReportV2")
    Private ReadOnly sIni As String = Path.Combine(sAppData, "AdvancedReportV2.ini")
    Private ReadOnly sCrc As String = Path.Combine(sAppData, "AdvancedReportV2.crc")
    Private ReadOnly sDir As String = Path.Combine(Path.GetTempPath(), "prg001_" & Guid.NewGuid.ToString("N"))
    Private ReadOnly sService As String = "prg001svc_" & Guid.NewGuid.ToString("N")
    ' Mono's file dialog lists the files it gave in the home folder's .recently-used.
    Private ReadOnly oFiles As New ProgramFiles(sIni, sCrc, sIni & ".old", Path.Combine(sAppData, "Status.ini"), Path.Combine(sAppData, "AdvancedReportV2_DALSATRO.ini"),
                                                Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), ".recently-used"))
    Private ReadOnly oDialogFolder As New DialogFolder(sDir)
    Private ReadOnly dicFolders As New Dictionary(Of String, Boolean)
    Private ReadOnly sServiceName As String = gl_sServiceName
    Private ReadOnly sLanguageFile As String
    Private ReadOnly sPathApplication As String

    ''' <summary>
    ''' Field initializers have already captured the service name at this point, before fkt_MainRead
    ''' runs; the language file and application path are captured only after it, so they hold what
    ''' the program derived from its start.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(sDir)
        ' The folders that the form's check and its button create, from the top down.
        Dim sWin As String = Environment.GetFolderPath(Environment.SpecialFolder.Windows).Replace("\", "/")
        ' Each path grows step by step, so each system folder adds four nested entries, outermost
        ' first: for System32 these are <win>/System32, then /config, then /systemprofile, then
        ' /Desktop, which gives eight entries in all.
        For Each sSys As String In {"/System32", "/SysWOW64"}
            ' Backslashes were replaced above so that these keys match the slash-built paths used
            ' by the tests and by Dispose.
            Dim sPath As String = sWin & sSys
            For Each sSub As String In {"", "/config", "/systemprofile", "/Desktop"}
                sPath &= sSub
                ' Records whether the folder existed before any test ran, so Dispose can bring
                ' back exactly that state.
                dicFolders(sPath) = Directory.Exists(sPath)
            Next
        Next
        ' Removing the .crc before the program reads its settings means no lock password, licence
        ' name or service account is left over from an earlier run.
        File.Delete(sCrc)
        ' ErrorCountMAXService=20 is the baseline that later checks compare with: the settings
        ' form must load 20, and a refused save must leave 20 in the INI.
        File.WriteAllText(sIni, "[Settings]" & vbCrLf & "ErrorCountMAXService=20" & vbCrLf)
        AppStatus.StartFromService = True
        fkt_MainRead()
        ' Read after fkt_MainRead so that Dispose can write back the values the program itself
        ' set, after a test has overwritten the globals.
        sLanguageFile = gl_sLanguageFile
        sPathApplication = gl_sPathApplication
    End Sub

    Private ReadOnly Property MainWindow As frm_mdi_main
        Get
            ' My.Forms hands out one default instance and makes a new one once the old one is
            ' disposed, so the window disposed in Dispose is fresh again for the next test.
            Return Global.AdvancedReportV2.My.MyProject.Forms.frm_mdi_main
        End Get
    End Property

    ''' <summary>
    ''' Shows the main window and opens the settings with its button.
    ''' </summary>
    Private Function OpenSettings() As frm_mdic_prgsetting
        MainWindow.Show()
        MainWindow.tsb_prg_settings1.PerformClick()
        ' Pumps the click's messages so the settings child window exists before it is searched
        ' for; Single throws if the button opened none or more than one.
        Application.DoEvents()
        Return MainWindow.MdiChildren.OfType(Of frm_mdic_prgsetting).Single
    End Function

    ''' <summary>
    ''' Polls every 50 ms while pumping messages, so timers and form events run on this thread, and
    ''' returns True as soon as fCondition holds or False after iSeconds. The condition is always
    ''' tried at least once; the default of 10 s allows about 200 polls.
    ''' </summary>
    Private Shared Function WaitFor(ByVal fCondition As Func(Of Boolean), Optional ByVal iSeconds As Integer = 10) As Boolean
        Dim dEnd As Date = Date.Now.AddSeconds(iSeconds)
        Do
            Application.DoEvents()
            If fCondition() Then Return True
            Threading.Thread.Sleep(50)
        Loop While Date.Now < dEnd
        Return False
    End Function

    ''' <summary>
    ''' Runs fRun; a timer hands the first visible form that fIs picks, once it shows, to fAnswer.
    ''' </summary>
    Private Shared Sub Answer(ByVal fIs As Func(Of Form, Boolean), ByVal fAnswer As Action(Of Form), ByVal fRun As Action)
        ' A Windows Forms timer ticks through the UI thread's message loop, so it still fires
        ' while the modal dialog opened by fRun runs its own loop, and it can touch that dialog
        ' directly.
        Dim tm As New Timer With {.Interval = 200}
        AddHandler tm.Tick, Sub()
                                Dim dlg As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Visible AndAlso fIs(f))
                                If dlg Is Nothing Then Return
                                ' Stopped before answering, so a dialog that stays visible for a
                                ' moment is answered only once; each Answer call handles a single
                                ' dialog.
                                tm.Stop()
                                fAnswer(dlg)
                            End Sub
        tm.Start()
        Try
            fRun()
        Finally
            ' Disposed even when fRun throws, so a pending timer cannot answer a dialog in a later
            ' test.
            tm.Dispose()
        End Try
    End Sub

    Private Shared Function Field(ByVal o As Object, ByVal t As Type, ByVal sName As String) As Object
        ' GetField with these flags finds only private fields declared on t itself, not those of
        ' its base classes, which is why callers name CommonDialog or FileDialog explicitly; a
        ' missing field throws.
        Return t.GetField(sName, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(o)
    End Function

    ''' <summary>
    ''' Answers a file dialog of the form: its file name box gets fName of what the code put
    ''' there, then its Open/Save button is pressed.
    ''' </summary>
    Private Shared Sub AnswerFileDialog(ByVal dlg As FileDialog, ByVal fName As Func(Of String, String), ByVal fRun As Action)
        ' Matches only the dialog's own window, held in CommonDialog's private field form, so no
        ' other form is answered.
        Answer(Function(f) f Is Field(dlg, GetType(CommonDialog), "form"),
               Sub(f)
                   Dim cmb As ComboBox = CType(Field(dlg, GetType(FileDialog), "fileNameComboBox"), ComboBox)
                   ' fName gets the name the code proposed, so a test can record it (export) or
                   ' replace it with its own path (import).
                   cmb.Text = fName(cmb.Text)
                   CType(Field(dlg, GetType(FileDialog), "openSaveButton"), Button).PerformClick()
               End Sub, fRun)
    End Sub

    Private Shared Function IsMessageBox(ByVal f As Form) As Boolean
        ' The message box window is a nested type that is not public, so it can only be recognised
        ' by its full name.
        Return f.GetType.FullName = "System.Windows.Forms.MessageBox+MessageBoxForm"
    End Function

    <Fact>
    Public Sub ServiceMenuOfTheSettingsStartsPausesContinuesAndStopsTheService()
        ' The service has a name unique to this test; Dispose uninstalls it only if it is still
        ' installed.
        Assert.True(New ClsServiceCheck(".").InstallService(sService, sService))
        gl_sServiceName = sService
        Dim frm As frm_mdic_prgsetting = OpenSettings()
        ' The form fills in the service status after it opens, so the test waits for it rather
        ' than reading it at once.
        Assert.True(WaitFor(Function() frm.lbl_StatusService.Text = "stopped"))
        ' A right click on the status opens the service menu.
        GetType(Control).GetMethod("OnMouseClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(
            frm.lbl_StatusService, {New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0)})
        ' OnMouseClick is protected and is called through reflection; the menu is closed again so
        ' that its items can be clicked directly.
        Assert.True(frm.mnu_service.Visible)
        frm.mnu_service.Close()
        ' The order matters, because each step starts from the state the previous one left:
        ' stopped, running, paused, running, and finally stopped again before Dispose uninstalls
        ' the service.
        For Each oStep In {Tuple.Create(frm.mnu_start, "running"), Tuple.Create(frm.mnu_pause, "paused"),
                          Tuple.Create(frm.mnu_conti, "running"), Tuple.Create(frm.mnu_stop, "stopped")}
            oStep.Item1.PerformClick()
            Assert.True(WaitFor(Function() frm.lbl_StatusService.Text = oStep.Item2), oStep.Item1.Text)
        Next
    End Sub

    <Fact>
    Public Sub ServiceControlButtonRunsPart002WithTheServiceAndItsAccount()
        gl_sServiceName = sService
        ' The test host runs a shadow copy of the program; 002 lies beside the built one.
        gl_sPathApplication = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c) & "/"
        ' The form takes the account for the control program's command line from the [settings]
        ' section of the .crc.
        File.WriteAllText(sCrc, "[settings]" & vbCrLf & "ServiceStartName=prg001user" & vbCrLf & "ServiceStartPW=prg001pw" & vbCrLf)
        Dim frm As frm_mdic_prgsetting = OpenSettings()
        frm.cmd_servicectrl.PerformClick()
        ' This is the process object that the click left in mod_StartAndWait, read right after the
        ' click.
        Dim oCtrl As Process = mod_StartAndWait.dy_oExterneAnwendung
        Dim sCmdLine As String = ""
        Try
            ' The command line of the started process, once Mono has handed it to 002.
            Assert.True(WaitFor(Function()
                                    ' /proc/<pid>/cmdline separates arguments with NUL bytes;
                                    ' turning them into spaces gives one line that can be
                                    ' searched. It is polled because the exe name appears there
                                    ' only after the runtime has started it.
                                    sCmdLine = File.ReadAllText("/proc/" & oCtrl.Id & "/cmdline").Replace(ChrW(0), " ")
                                    Return sCmdLine.Contains("AdvancedSVCCtrl2.exe")
                                End Function))
            ' The password appears on the command line only as four asterisks.
            Assert.Contains(gl_sPathApplication & "AdvancedSVCCtrl2.exe /SERVICENAME:" & sService & " /APPLICATION:AdvancedReportV2 /USERNAME:prg001user /PASSWORT:****", sCmdLine)
            ' 002 reads the password from the .crc file; no process listing shows it.
            Assert.DoesNotContain("prg001pw", sCmdLine)
            ' 002 waits in its window for the service.
            Assert.False(oCtrl.WaitForExit(3000))
        Finally
            Try
                oCtrl.Kill()
            Catch
                ' Not started, or ended already.
            End Try
        End Try
    End Sub

    <Fact>
    Public Sub ProgramLockIsSetAskedForAndClearedWithTheLockIconFollowing()
        Dim frm As frm_mdic_prgsetting = OpenSettings()
        Assert.False(MainWindow.pic_lock.Visible)
        ' Checking the lock box opens the set-password dialog; the timer types the same password
        ' into both boxes and confirms.
        Answer(Function(f) TypeOf f Is frm_passwordset,
               Sub(f)
                   Dim dlg As frm_passwordset = CType(f, frm_passwordset)
                   dlg.txt_password.Text = "prg001lock"
                   dlg.txt_passwordconfirm.Text = "prg001lock"
                   dlg.OK_Button.PerformClick()
               End Sub, Sub() frm.cbx_prglock.Checked = True)
        ' The test expects c1 in [crypt] to hold the password exactly as typed.
        Assert.Equal("prg001lock", clsFU.INIRead(gl_sCrcFile, "crypt", "c1", ""))
        Assert.True(MainWindow.pic_lock.Visible)
        ' Saving now asks for the password: a wrong one writes nothing, the right one saves.
        frm.txt_ErrorCountMAXService.Value = 42
        ' The wrong password has to come first, so that its check still finds the baseline 20.
        For Each sTyped As String In {"wrong", "prg001lock"}
            Answer(Function(f) TypeOf f Is frm_password,
                   Sub(f)
                       CType(f, frm_password).txt_password.Text = sTyped
                       CType(f, frm_password).cmd_ok.PerformClick()
                   End Sub, Sub() frm.tsb_save.PerformClick())
            Assert.Equal(If(sTyped = "wrong", "20", "42"), clsFU.INIRead(gl_sIniFile, "Settings", "ErrorCountMAXService", ""))
        Next
        ' Unchecking the box asks for the password too; once it is accepted, c1 is emptied and the
        ' lock flag and icon are cleared.
        Answer(Function(f) TypeOf f Is frm_password,
               Sub(f)
                   CType(f, frm_password).txt_password.Text = "prg001lock"
                   CType(f, frm_password).cmd_ok.PerformClick()
               End Sub, Sub() frm.cbx_prglock.Checked = False)
        Assert.Equal("", clsFU.INIRead(gl_sCrcFile, "crypt", "c1", ""))
        Assert.False(AppStatus.PasswordLocked)
        Assert.False(MainWindow.pic_lock.Visible)
    End Sub

    <Fact>
    Public Sub LicenceKeyIsRefusedTheBoxesTurnRedAndDemoStays()
        Dim frm As frm_mdic_prgsetting = OpenSettings()
        ' The DEMO label is hidden first, so that seeing it again proves the refused key showed
        ' it.
        MainWindow.lbl_DEMO.Visible = False
        frm.txt_LicenceName.Text = "prg001"
        frm.txt_LicenceSerial1.Text = "ABCDEFGHIJ"
        frm.txt_LicenceSerial2.Text = "KLMNOPQRST"
        frm.txt_LicenceSerial3.Text = "UVWXYZ01234"
        Dim sMessage As String = Nothing
        Answer(AddressOf IsMessageBox,
               Sub(f)
                   ' The box's text is read from its private field msgbox_text before closing, so
                   ' it can be checked once the click has returned.
                   sMessage = CStr(Field(f, f.GetType, "msgbox_text"))
                   f.Close()
               End Sub, Sub() frm.cmd_serialno.PerformClick())
        Assert.True(AppStatus.bDemoVersion)
        For Each txt As TextBox In {frm.txt_LicenceName, frm.txt_LicenceSerial1, frm.txt_LicenceSerial2, frm.txt_LicenceSerial3}
            ' Every one of the four licence boxes must be marked in LightCoral.
            Assert.Equal(Color.LightCoral, txt.BackColor)
        Next
        Assert.Equal("DEMO", frm.lbl_version.Text)
        Assert.True(MainWindow.lbl_DEMO.Visible)
        ' Nothing is stored, so the stored licence name does not match: the rights warning.
        Assert.Equal("", clsFU.INIRead(gl_sCrcFile, "crypt", "c2", ""))
        Assert.Equal("No administrative Rights!", sMessage)
    End Sub

    <Fact>
    Public Sub LanguageListComesFromTheProgramFolderAndIsSaved()
        Dim sName As String = "prg001_" & Guid.NewGuid.ToString("N")
        ' The .lng file goes in the program folder, where the list is built from; its [Details]
        ' code becomes the language code once it is saved.
        Dim sLng As String = gl_sPathApplication & sName & ".lng"
        File.WriteAllText(sLng, "[Details]" & vbCrLf & "code=p1" & vbCrLf)
        Try
            Dim frm As frm_mdic_prgsetting = OpenSettings()
            ' The list shows the file name without its .lng extension.
            Assert.True(WaitFor(Function() frm.cmb_language.Items.Contains(sName)))
            frm.cmb_language.SelectedItem = sName
            frm.tsb_save.PerformClick()
            ' Saving stores the full path of the file, not the name shown in the list.
            Assert.Equal(sLng, clsFU.INIRead(gl_sIniFile, "Settings", "Lang.File", ""))
            Assert.Equal("p1", gl_sLanguageCode)
        Finally
            File.Delete(sLng)
        End Try
    End Sub

    <Fact>
    Public Sub CreatePathMakesTheSystemProfileDesktopFolders()
        ' Only the two Desktop entries are taken; their parent folders come from dicFolders as
        ' well.
        Dim sDesktops As String() = dicFolders.Keys.Where(Function(s) s.EndsWith("/Desktop")).ToArray
        For Each s As String In sDesktops
            If Directory.Exists(s) Then Directory.Delete(s)
        Next
        ' A file where the folder belongs keeps the form's own check from creating it.
        Directory.CreateDirectory(Path.GetDirectoryName(sDesktops(0)))
        ' An empty file with the folder's name makes the form's own check fail to create it.
        File.WriteAllText(sDesktops(0), "")
        Dim frm As frm_mdic_prgsetting = OpenSettings()
        Assert.True(WaitFor(Function() frm.cmd_createpath.Visible))
        ' A DarkRed label together with a visible button marks a Desktop folder that is missing.
        Assert.Equal(Color.DarkRed, frm.lbl_checkpath.ForeColor)
        ' The blocking file is removed so the button's folder creation can succeed.
        File.Delete(sDesktops(0))
        frm.cmd_createpath.PerformClick()
        Assert.All(sDesktops, Sub(s) Assert.True(Directory.Exists(s), s))
        Assert.False(frm.cmd_createpath.Visible)
        Assert.Equal(Color.DarkGray, frm.lbl_checkpath.ForeColor)
    End Sub

    <Fact>
    Public Sub SaveWritesTheSettingsAndUndoReadsThemBack()
        ' The last event-log item, which the form's Load adds, is read when the form opens.
        File.AppendAllText(sIni, "EventlogRateBit=0|4" & vbCrLf)
        Dim frm As frm_mdic_prgsetting = OpenSettings()
        ' Waits until the form has loaded the baseline 20 from the INI.
        Assert.True(WaitFor(Function() frm.txt_ErrorCountMAXService.Value = 20))
        Assert.True(frm.clb_eventlograte.GetItemChecked(4))
        frm.txt_ErrorCountMAXService.Value = 33
        frm.clb_eventlograte.SetItemChecked(2, True)
        frm.tsb_save.PerformClick()
        Assert.Equal("33", clsFU.INIRead(gl_sIniFile, "Settings", "ErrorCountMAXService", ""))
        ' The saved value lists the checked item indexes in ascending order joined by "|": items 0
        ' and 4 loaded, item 2 added, giving "0|2|4".
        Assert.Equal("0|2|4", clsFU.INIRead(gl_sIniFile, "Settings", "EventlogRateBit", ""))
        ' Save also writes savetogglesvc=1, which the INI from the constructor lacks.
        Assert.Equal("1", clsFU.INIRead(gl_sIniFile, "Settings", "savetogglesvc", ""))
        frm.txt_ErrorCountMAXService.Value = 44
        frm.clb_eventlograte.SetItemChecked(3, True)
        ' Undo reads the INI again, so the unsaved 44 and item 3 are dropped and the saved 33 and
        ' item 2 come back.
        frm.tsb_undo.PerformClick()
        Assert.Equal(33D, frm.txt_ErrorCountMAXService.Value)
        Assert.False(frm.clb_eventlograte.GetItemChecked(3))
        Assert.True(frm.clb_eventlograte.GetItemChecked(2))
    End Sub

    <Fact>
    Public Sub ExportCopiesTheIniToADatedFile()
        ' The value 21 makes this INI's content differ from the other tests' INIs.
        File.WriteAllText(sIni, "[Settings]" & vbCrLf & "ErrorCountMAXService=21" & vbCrLf)
        Dim frm As frm_mdic_prgsetting = OpenSettings()
        Dim sOffered As String = Nothing
        AnswerFileDialog(frm.SaveFileDialog1,
                         Function(s)
                             sOffered = s
                             Return Path.Combine(sDir, s)
                         End Function, Sub() frm.tsb_export.PerformClick())
        ' The proposed name is eight digits, an underscore, four digits, and then the INI's file
        ' name.
        Assert.Matches("^\d{8}_\d{4}_AdvancedReportV2\.ini$", sOffered)
        Assert.Equal(File.ReadAllText(sIni), File.ReadAllText(Path.Combine(sDir, sOffered)))
    End Sub

    <Fact>
    Public Sub ImportReplacesTheIniAndKeepsTheOldOneAsBackup()
        Dim sDalsatro As String = Path.Combine(sAppData, "AdvancedReportV2_DALSATRO.ini")
        File.WriteAllText(sDalsatro, "[Settings]" & vbCrLf & "tempunit=C" & vbCrLf)
        Dim sOld As String = File.ReadAllText(sIni)
        Dim sImport As String = Path.Combine(sDir, "prg001import.ini")
        ' InstanceCounterTotal=3 shows that the form reloads its fields from the imported file.
        File.WriteAllText(sImport, "[Settings]" & vbCrLf & "ErrorCountMAXService=77" & vbCrLf & "InstanceCounterTotal=3" & vbCrLf)
        Dim frm As frm_mdic_prgsetting = OpenSettings()
        AnswerFileDialog(frm.OpenFileDialog1, Function(s) sImport, Sub() frm.tsb_import.PerformClick())
        Assert.Equal("77", clsFU.INIRead(gl_sIniFile, "Settings", "ErrorCountMAXService", ""))
        Assert.Equal(3D, frm.txt_InstanceCounterTotal.Value)
        ' The .old file keeps the INI content from before the import.
        Assert.Equal(sOld, File.ReadAllText(sIni & ".old"))
        ' The import leaves the DALSATRO INI in place.
        Assert.True(File.Exists(sDalsatro))
    End Sub

    <Fact>
    Public Sub PrintAndPrintPreviewHandTheSettingsPageToThePrintModule()
        Assert.True(New ClsServiceCheck(".").InstallService(sService, sService))
        gl_sServiceName = sService
        Dim frm As frm_mdic_prgsetting = OpenSettings()
        Assert.True(WaitFor(Function() frm.lbl_StatusService.Text = "stopped"))
        ' Built from the form's own label texts, the same way as the status line in the print
        ' script.
        Dim sLine As String = frm.lbl_StatusServiceLabel.Text & ": " & frm.lbl_StatusService.Text
        ' OnPrintPage is protected; calling it through reflection draws the page into a bitmap
        ' without a printer.
        Dim onPrintPage As MethodInfo = GetType(PrintDocument).GetMethod("OnPrintPage", BindingFlags.Instance Or BindingFlags.NonPublic)
        For Each tsb As ToolStripButton In {frm.tsb_print, frm.tsb_printpreview}
            ' Mono without a printer can't print or draw the preview and says so; the timer closes
            ' its notice and the dialog, and the document's page is drawn here instead.
            Dim iTicks As Integer = 0
            Dim tm As New Timer With {.Interval = 200}
            AddHandler tm.Tick, Sub()
                                    iTicks += 1
                                    ' Takes the most recently opened visible modal form: a message
                                    ' box closes at once, any other modal dialog after more than
                                    ' five ticks, that is on the sixth tick, about 1.2 s at 200
                                    ' ms.
                                    Dim dlg As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Visible AndAlso f.Modal)
                                    If dlg IsNot Nothing AndAlso (IsMessageBox(dlg) OrElse iTicks > 5) Then dlg.Close()
                                End Sub
            tm.Start()
            Dim oBefore As PrintDocument = mod_PrintModule.PieceOfPaper
            Try
                tsb.PerformClick()
            Finally
                tm.Dispose()
            End Try
            ' A new PrintDocument after each click shows that the button built its own page rather
            ' than reusing the old one.
            Assert.NotSame(oBefore, mod_PrintModule.PieceOfPaper)
            ' Rows run from 1 to PScriptLines, with column 1 as the text and column 3 used as the
            ' line's top in printout units; First throws if the status line is not queued.
            Dim iRow As Integer = Enumerable.Range(1, PScriptLines).First(Function(r) PrintScript(1, r) = sLine)
            Dim iTop As Integer = CInt(PrintScript(3, iRow))
            ' A letter page at 100 dots per inch: one dot is one unit of the printout.
            Using bmp As New Bitmap(850, 1100)
                bmp.SetResolution(100, 100)
                Using g As Graphics = Graphics.FromImage(bmp)
                    g.Clear(Color.White)
                    ' The margin bounds span x 100 to 750 and y 100 to 1000 inside the 850 by 1100
                    ' page.
                    Dim e As New PrintPageEventArgs(g, New Rectangle(100, 100, 650, 900), New Rectangle(0, 0, 850, 1100), Nothing)
                    onPrintPage.Invoke(mod_PrintModule.PieceOfPaper, {e})
                    Assert.False(e.HasMorePages)
                End Using
                ' The service status is drawn where it is queued, and nothing below the last line.
                Assert.True(DarkPixels(bmp, New Rectangle(100, iTop, 300, 18)) > 50, tsb.Text)
                ' The strip from iTop+40 must end within the 1100-pixel page, or GetPixel throws.
                Assert.Equal(0, DarkPixels(bmp, New Rectangle(0, iTop + 40, 850, 300)))
            End Using
        Next
    End Sub

    ''' <summary>
    ''' Counts pixels whose brightness is below 0.5, with the rectangle's Right and Bottom excluded,
    ''' so at most width times height pixels are tested.
    ''' </summary>
    Private Shared Function DarkPixels(ByVal bmp As Bitmap, ByVal rect As Rectangle) As Integer
        Dim iCount As Integer = 0
        For x As Integer = rect.Left To rect.Right - 1
            For y As Integer = rect.Top To rect.Bottom - 1
                If bmp.GetPixel(x, y).GetBrightness < 0.5 Then iCount += 1
            Next
        Next
        Return iCount
    End Function

    <Fact>
    Public Sub EventsButtonShowsTheLinesOfTheStatusFile()
        ' The two lines go into the status file that the events window lists.
        File.WriteAllLines(gl_sFileStatus, {"prg001 service started", "prg001 scan done"})
        MainWindow.Show()
        Assert.True(MainWindow.tsb_events.Enabled)
        MainWindow.tsb_events.PerformClick()
        ' Single requires exactly one status window to be open after the click.
        Dim frm As frm_status = Application.OpenForms.OfType(Of frm_status).Single
        Try
            Assert.True(WaitFor(Function() frm.lst_status.Items.Count = 2))
            Assert.Equal({"prg001 service started", "prg001 scan done"}, frm.lst_status.Items.Cast(Of String).ToArray)
        Finally
            ' Closed even when an assertion fails, so the window does not outlive the test.
            frm.Close()
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Disposing the main window also closes its settings child.
        MainWindow.Dispose()
        Dim oServices As New ClsServiceCheck(".")
        ' Only the service tests install the service, so the check avoids uninstalling one that
        ' does not exist.
        If oServices.ServiceInstalled(sService) Then oServices.UninstallService(sService)
        gl_sServiceName = sServiceName
        gl_sPathApplication = sPathApplication
        gl_sLanguageFile = sLanguageFile
        ' These lock flags and the password may be left set by the lock test and are reset here.
        AppStatus.PasswordLocked = False
        AppStatus.ExitVerboten = False
        gl_sPassword = ""
        oFiles.Dispose()
        ' Reverse handles the innermost paths first: folders that existed are recreated, folders
        ' the tests created are deleted with their content, and a blocking file left in a folder's
        ' place is removed.
        For Each kv In dicFolders.Reverse
            If kv.Value Then
                Directory.CreateDirectory(kv.Key)
            ElseIf Directory.Exists(kv.Key) Then
                Directory.Delete(kv.Key, True)
            ElseIf File.Exists(kv.Key) Then
                File.Delete(kv.Key)
            End If
        Next
        ' Disposed before sDir itself is deleted.
        oDialogFolder.Dispose()
        Directory.Delete(sDir, True)
    End Sub
End Class
