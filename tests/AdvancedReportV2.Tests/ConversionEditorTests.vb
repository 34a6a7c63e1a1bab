Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Reflection
Imports Microsoft.Win32
Imports AdvancedReportV2

''' <summary>
''' The jobs of the conversion project editor frm_mdic_conversion, through its own buttons. The
''' editor asks its questions in message boxes and modal dialogs; a timer on the window's thread
''' answers them as a user would. Each test restores the program's INI and .crc files, its error
''' log and the registry keys it adds.
''' </summary>
Public Class ConversionEditorTests
    Implements IDisposable

    Private ReadOnly sAppData As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "AdvancedReportV2")
    Private ReadOnly sIni As String = Path.Combine(sAppData, "AdvancedReportV2.ini")
    Private ReadOnly sCrc As String = Path.Combine(sAppData, "AdvancedReportV2.crc")
    Private ReadOnly sDir As String = Path.Combine(Path.GetTempPath(), "adv001conv_" & Guid.NewGuid.ToString("N"))
    Private ReadOnly oFiles As New ProgramFiles(sIni, sCrc)
    Private ReadOnly lstAnswers As New List(Of KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form)))
    Private tmAnswers As Timer
    Private ReadOnly lstAllowed As New List(Of String)
    Private ReadOnly lstUnexpected As New List(Of String)
    Private frmMain As frm_mdi_main
    Private frm As frm_mdic_conversion

    Public Sub New()
        Directory.CreateDirectory(sDir)
        File.Delete(sCrc)
        AppStatus.StartFromService = True
    End Sub

    ''' <summary>
    ''' An INI with the active projects P9A (source folder sDir\inA) and P9B, P9A shown last.
    ''' </summary>
    Private Sub WriteIni()
        File.WriteAllText(sIni, String.Join(vbCrLf, "[Settings]", "LastSelectedConvertionProject=P9A", "[Projects]", "P9A=1", "P9B=1",
                                            "[P9A]", "ProjectActive=1", "sourcepath=" & Path.Combine(sDir, "inA"), "targetpath=" & Path.Combine(sDir, "outA"),
                                            "binfilemodusMOVEnoconversion=0", "formatfile=*.dae;",
                                            "[P9B]", "ProjectActive=1", "sourcepath=" & Path.Combine(sDir, "inB"), "binfilemodusMOVEnoconversion=0", "") & vbCrLf)
    End Sub

    ''' <summary>
    ''' Opens the editor with the main window's conversion button, as a user does, and starts the
    ''' timer that answers the editor's modal windows.
    ''' </summary>
    Private Sub OpenEditor()
        If frmMain IsNot Nothing Then frmMain.Dispose()
        If tmAnswers Is Nothing Then
            tmAnswers = New Timer With {.Interval = 100}
            AddHandler tmAnswers.Tick, AddressOf tmAnswers_Tick
            tmAnswers.Start()
        End If
        fkt_MainRead()
        frmMain = New frm_mdi_main
        frmMain.Show()
        frmMain.tsb_conversion.PerformClick()
        frm = frmMain.MdiChildren.OfType(Of frm_mdic_conversion).Single
    End Sub

    ''' <summary>
    ''' Answers a modal window that the code opens: fAnswer runs on the first shown window that fIs
    ''' picks. Answers are given in turn.
    ''' </summary>
    Private Sub Answer(ByVal fIs As Func(Of Form, Boolean), ByVal fAnswer As Action(Of Form))
        lstAnswers.Add(New KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form))(fIs, fAnswer))
    End Sub

    ''' <summary>
    ''' Gives the first waiting answer to its window once shown. A message box that no answer waits
    ''' for is closed and, unless its text is in lstAllowed, noted in lstUnexpected: the test then
    ''' fails instead of waiting for ever.
    ''' </summary>
    Private Sub tmAnswers_Tick(ByVal sender As Object, ByVal e As EventArgs)
        Dim lstShown As List(Of Form) = Application.OpenForms.Cast(Of Form).Where(Function(f) f.Visible).ToList
        If lstAnswers.Count > 0 Then
            Dim answer As KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form)) = lstAnswers(0)
            Dim frmShown As Form = lstShown.FirstOrDefault(Function(f) answer.Key.Invoke(f))
            If frmShown IsNot Nothing Then
                lstAnswers.RemoveAt(0)
                answer.Value.Invoke(frmShown)
                Return
            End If
        End If
        Dim frmBox As Form = lstShown.FirstOrDefault(Function(f) IsMessageBox(f))
        If frmBox Is Nothing Then Return
        If Not lstAllowed.Contains(MessageText(frmBox)) Then lstUnexpected.Add(MessageText(frmBox))
        frmBox.Controls.OfType(Of Button).Last.PerformClick()
    End Sub

    Private Function IsMessageBox(ByVal frmShown As Form) As Boolean
        Return frmShown.GetType.Name = "MessageBoxForm"
    End Function

    Private Function MessageText(ByVal frmBox As Form) As String
        Return CStr(frmBox.GetType.GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frmBox))
    End Function

    ''' <summary>
    ''' Pushes the button sButton of the next message box and adds its text to lstTexts.
    ''' </summary>
    Private Sub AnswerMessageBox(ByVal sButton As String, ByVal lstTexts As List(Of String))
        Answer(AddressOf IsMessageBox,
               Sub(f)
                   lstTexts.Add(MessageText(f))
                   f.Controls.OfType(Of Button).First(Function(b) b.Text = sButton).PerformClick()
               End Sub)
    End Sub

    Private Function IniRead(ByVal sSection As String, ByVal sKey As String) As String
        Return clsFU.INIRead(sIni, sSection, sKey, "--")
    End Function

    Private Function NodeNames() As String()
        Return frm.trv_projects.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray
    End Function

    <Fact>
    Public Sub NewProjectsAreAddedSavedActiveAndShown()
        WriteIni()
        OpenEditor()
        Assert.Equal({"P9A", "P9B"}, NodeNames())
        For Each sName As String In {"P9New", "P9New2"}
            Answer(Function(f) TypeOf f Is frm_addproject,
                   Sub(f)
                       Dim dlg As frm_addproject = CType(f, frm_addproject)
                       dlg.txt_projectname.Text = sName
                       dlg.OK_Button.PerformClick()
                   End Sub)
            frm.tsb_new.PerformClick()
            Assert.Equal(sName, frm.lbl_projectname.Text)
            ' Saved at once, active, and shown again at the next start.
            Assert.Equal("1", IniRead("Projects", sName))
            Assert.Equal("1", IniRead(sName, "ProjectActive"))
            Assert.Matches("^\d{14}$", IniRead(sName, "lastchangetime"))
            Assert.Equal(sName, IniRead("Settings", "LastSelectedConvertionProject"))
        Next
        Assert.Equal({"P9A", "P9B", "P9New", "P9New2"}, NodeNames())
        Assert.Equal("Total:4", frm.lbl_projectcounter.Text)
    End Sub

    <Fact>
    Public Sub NewProjectRefusesATakenOrReservedNameAndASecondProjectOnAOneProjectLicence()
        WriteIni()
        OpenEditor()
        Dim lstRefused As New List(Of String)
        Answer(Function(f) TypeOf f Is frm_addproject,
               Sub(f)
                   Dim dlg As frm_addproject = CType(f, frm_addproject)
                   ' Names are compared without regard to case; a refused name keeps the dialog open.
                   For Each sName As String In {"p9b", "Settings", "PROJECTS"}
                       dlg.txt_projectname.Text = sName
                       dlg.OK_Button.PerformClick()
                       If dlg.Visible AndAlso dlg.txt_projectname.BackColor = Color.Coral Then lstRefused.Add(sName)
                   Next
                   dlg.Cancel_Button.PerformClick()
               End Sub)
        frm.tsb_new.PerformClick()
        Assert.Equal({"p9b", "Settings", "PROJECTS"}, lstRefused)
        Assert.Equal({"P9A", "P9B"}, NodeNames())
        Assert.Equal("--", IniRead("Projects", "Settings"))
        ' Cancelled: the project shown stays, and none is saved.
        Assert.Equal("P9A", frm.lbl_projectname.Text)
        Assert.Equal("--", IniRead("P9B", "lastchangetime"))

        ' A one-project licence allows no second project: no dialog, only the notice.
        AppStatus.bLicenceOneProject = True
        Dim lstTexts As New List(Of String)
        AnswerMessageBox("OK", lstTexts)
        frm.tsb_new.PerformClick()
        Assert.Equal({"Only one project licensed."}, lstTexts)
        Assert.Empty(Application.OpenForms.OfType(Of frm_addproject))
        Assert.Equal({"P9A", "P9B"}, NodeNames())
    End Sub

    <Fact>
    Public Sub SelectingAnotherProjectAsksToSaveTheChangesFirst()
        WriteIni()
        OpenEditor()
        Assert.Equal("P9A", frm.lbl_projectname.Text)
        Dim sEdited As String = Path.Combine(sDir, "edited")
        frm.txt_sourcepath.Text = sEdited
        Dim lstTexts As New List(Of String)
        ' Yes: the changes go to the project shown before, then the chosen one is shown.
        AnswerMessageBox("Yes", lstTexts)
        frm.trv_projects.SelectedNode = frm.trv_projects.Nodes(1)
        Assert.Equal({"Do you want to save changes?"}, lstTexts)
        Assert.Equal(sEdited, IniRead("P9A", "sourcepath"))
        Assert.Equal("P9B", frm.lbl_projectname.Text)
        Assert.Equal(Path.Combine(sDir, "inB"), frm.txt_sourcepath.Text)

        ' Cancel: the shown project and its changes stay, nothing is written.
        frm.txt_sourcepath.Text = sEdited
        AnswerMessageBox("Cancel", lstTexts)
        frm.trv_projects.SelectedNode = frm.trv_projects.Nodes(0)
        Assert.Equal(2, lstTexts.Count)
        Assert.Equal("P9B", frm.lbl_projectname.Text)
        Assert.Equal(sEdited, frm.txt_sourcepath.Text)
        Assert.Equal(Path.Combine(sDir, "inB"), IniRead("P9B", "sourcepath"))

        ' No: the changes are dropped and the chosen project is shown.
        AnswerMessageBox("No", lstTexts)
        frm.trv_projects.SelectedNode = frm.trv_projects.Nodes(1)
        Assert.Equal(3, lstTexts.Count)
        Assert.Equal(Path.Combine(sDir, "inB"), frm.txt_sourcepath.Text)
        Assert.Equal(Path.Combine(sDir, "inB"), IniRead("P9B", "sourcepath"))
    End Sub

    <Fact>
    Public Sub SettingsAreSavedToTheIniReadBackAndAnActiveProjectIsScanned()
        WriteIni()
        Dim sTemplate As String = Path.Combine(sDir, "template.xlsx")
        File.WriteAllText(sTemplate, "template")
        OpenEditor()
        frm.trv_projects.SelectedNode = frm.trv_projects.Nodes(1)
        With frm
            .txt_sourcepath.Text = Path.Combine(sDir, "in")
            .txt_targetpath.Text = Path.Combine(sDir, "out")
            .cbx_binfilemodusMOVEnoconversion.Checked = False
            .opt_binfilemodusINDEX.Checked = True
            .cmb_targetformat.SelectedIndex = 1
            .txt_excelsourcefile.Text = sTemplate
            .lsv_formatfilelist.Items(0).Checked = True
            .cbx_alarm.Checked = True
            .cbx_events.Checked = True
            .cbx_mesurementdata.Checked = True
            .cmb_interval.SelectedIndex = 1
            .txt_hour.Value = 6
            .txt_minute.Value = 30
        End With
        frm.tsb_save.PerformClick()
        Assert.Equal(Path.Combine(sDir, "in"), IniRead("P9B", "sourcepath"))
        Assert.Equal(Path.Combine(sDir, "out"), IniRead("P9B", "targetpath"))
        Assert.Equal("1", IniRead("P9B", "binfilemodus"))
        Assert.Equal("1", IniRead("P9B", "targetformat"))
        Assert.Equal(sTemplate, IniRead("P9B", "excelsourcefile"))
        Assert.Equal("*.gse;", IniRead("P9B", "formatfile"))
        Assert.Equal("1", IniRead("P9B", "alarm"))
        Assert.Equal("1", IniRead("P9B", "events"))
        Assert.Equal("0", IniRead("P9B", "audittrail"))
        Assert.Equal("1", IniRead("P9B", "mesurementdata"))
        Assert.Equal("1", IniRead("P9B", "intervalindex"))
        Assert.Equal("6", IniRead("P9B", "hour"))
        Assert.Equal("30", IniRead("P9B", "minute"))
        Assert.Equal("1", IniRead("Settings", "savetogglesvc"))

        ' Another editor reads the project back as it was saved.
        OpenEditor()
        Assert.Equal("P9B", frm.lbl_projectname.Text)
        Assert.Equal(Path.Combine(sDir, "in"), frm.txt_sourcepath.Text)
        Assert.True(frm.opt_binfilemodusINDEX.Checked)
        Assert.Equal("Excel", frm.cmb_targetformat.Text)
        Assert.Equal(sTemplate, frm.txt_excelsourcefile.Text)
        Assert.True(frm.lsv_formatfilelist.Items(0).Checked)
        Assert.True(frm.cbx_events.Checked)
        Assert.False(frm.cbx_audittrail.Checked)
        Assert.Equal(1, frm.cmb_interval.SelectedIndex)
        Assert.Equal(30D, frm.txt_minute.Value)

        ' The tray scan takes the projects saved as active, with their schedule.
        frm.trv_projects.SelectedNode = frm.trv_projects.Nodes(0)
        frm.cbx_ProjectActive.Checked = False
        frm.tsb_save.PerformClick()
        Assert.True(fkt_scanloadSettings(True))
        Assert.Equal({"P9B"}, gl_ListScanRoutineData.Select(Function(d) d.sProjectName).ToArray)
        Assert.Equal(6, gl_ListScanRoutineData(0).iHour)
        Assert.Equal("0", IniRead("Projects", "P9A"))
    End Sub

    <Fact>
    Public Sub UndoIsEnabledOnceSettingsChangedAndReadsTheProjectBack()
        WriteIni()
        OpenEditor()
        Assert.False(frm.tsb_undo.Enabled)
        ' A box that only marks the settings changed.
        frm.cbx_signature.Checked = True
        Dim sw As Stopwatch = Stopwatch.StartNew
        While Not frm.tsb_undo.Enabled AndAlso sw.ElapsedMilliseconds < 5000
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        End While
        Assert.True(frm.tsb_undo.Enabled)
        frm.tsb_undo.PerformClick()
        Assert.False(frm.cbx_signature.Checked)
        Assert.False(frm.tsb_undo.Enabled)
        Assert.Equal("--", IniRead("P9A", "signature"))
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheProjectAfterTheQuestion()
        WriteIni()
        OpenEditor()
        frm.trv_projects.SelectedNode = frm.trv_projects.Nodes(1)
        Dim lstTexts As New List(Of String)
        ' No keeps it, with no further notice.
        AnswerMessageBox("No", lstTexts)
        frm.tsb_del.PerformClick()
        Assert.Equal({"P9A", "P9B"}, NodeNames())
        AnswerMessageBox("Yes", lstTexts)
        frm.tsb_del.PerformClick()
        Assert.Equal(2, lstTexts.Count)
        Assert.EndsWith(">P9B<", lstTexts(1))
        Assert.Equal({"P9A"}, NodeNames())
        Assert.Equal("Total:1", frm.lbl_projectcounter.Text)
        Assert.Equal("--", IniRead("Projects", "P9B"))
        Assert.False(clsFU.INIReadSectionExist(sIni, "P9B"))
        Assert.Equal("1", IniRead("Projects", "P9A"))
    End Sub

    <Fact>
    Public Sub FindGroupListsTheGroupsAndChannelsOfASampleFile()
        WriteIni()
        Dim sData As String = Path.Combine(sDir, "sample.dae")
        File.WriteAllText(sData, String.Join(vbLf, "[Header]", "sDeviceType=DX2004", "sSerialNo=S1",
                                             "[Channels]", "No;Name", "1;TC1", "2;TC2", "3;TC3",
                                             "[Groups]", "Name;Channels", "Furnace;1,2", "Door;3",
                                             "[Data]", "Date;Time;Msec;1;2;3", "2024/03/01;10:00:00;0;20;21;22", ""))
        OpenEditor()
        ' The file dialog opens in the data folder of the last project read (gl_sSourcepath); there
        ' the file name is typed and the Open button pushed.
        gl_sSourcepath = sDir
        Answer(Function(f) f.Text = "Open",
               Sub(f)
                   Dim fd As FileDialog = frm.OpenFileDialog1
                   CType(GetType(FileDialog).GetField("fileNameComboBox", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(fd), ComboBox).Text = sData
                   CType(GetType(FileDialog).GetField("openSaveButton", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(fd), Button).PerformClick()
               End Sub)
        ' The designer keeps the button hidden, so it is clicked as a visible one would be.
        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm.cmd_findgroup, {EventArgs.Empty})
        Dim aRows = frm.lst_groups.Items.Cast(Of ListViewItem).Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))).ToArray
        Assert.Equal({"Furnace|2|1,2", "Door|1|3"}, aRows)
        Assert.Contains("sSerialNo: S1", frm.lst_fileinfo.Items.Cast(Of Object).Select(Function(o) o.ToString))
    End Sub

    <Fact>
    Public Sub PrintPreviewShowsTheSettingsOfTheProject()
        WriteIni()
        clsFU.INIWrite(sIni, "P9A", "minute", "40")
        clsFU.INIWrite(sIni, "P9B", "minute", "45")
        OpenEditor()
        ' P9B, shown after P9A, prints its own timer as saved.
        frm.trv_projects.SelectedNode = frm.trv_projects.Nodes(1)
        ' Mono without a printer can't draw the preview itself and says so; that notice and the
        ' preview window are closed, and the document's pages are drawn here instead.
        lstAllowed.Add("No printers are installed.")
        Answer(Function(f) TypeOf f Is PrintPreviewDialog AndAlso Not Application.OpenForms.Cast(Of Form).Any(AddressOf IsMessageBox), Sub(f) f.Close())
        frm.tsb_printpreview.PerformClick()

        Assert.Contains(frm.lbl_hour.Text & ": 8  " & frm.lbl_minute.Text & ": 45", Enumerable.Range(1, PScriptLines).Select(Function(r) PrintScript(1, r)))
        Dim sLine As String = frm.lbl_sourcepath.Text & ": " & Path.Combine(sDir, "inB")
        Dim iRow As Integer = Enumerable.Range(1, PScriptLines).First(Function(r) PrintScript(1, r) = sLine)
        Dim iTop As Integer = CInt(PrintScript(3, iRow))
        Dim lstPages As New List(Of Bitmap)
        Dim onPrintPage As MethodInfo = GetType(PrintDocument).GetMethod("OnPrintPage", BindingFlags.Instance Or BindingFlags.NonPublic)
        Try
            Dim bMore As Boolean = True
            While bMore AndAlso lstPages.Count < 5
                ' A letter page at 100 dots per inch: one dot is one unit of the printout.
                Dim bmp As New Bitmap(850, 1100)
                bmp.SetResolution(100, 100)
                lstPages.Add(bmp)
                Using g As Graphics = Graphics.FromImage(bmp)
                    g.Clear(Color.White)
                    Dim e As New PrintPageEventArgs(g, New Rectangle(100, 100, 650, 900), New Rectangle(0, 0, 850, 1100), Nothing)
                    onPrintPage.Invoke(mod_PrintModule.PieceOfPaper, {e})
                    bMore = e.HasMorePages
                End Using
            End While
            Assert.Equal(2, lstPages.Count)
            ' The source path's line is drawn where it is queued, and the page is blank below the
            ' last setting.
            Assert.True(DarkPixels(lstPages(0), New Rectangle(100, iTop, 400, 18)) > 100)
            Assert.Equal(0, DarkPixels(lstPages(0), New Rectangle(0, 900, 850, 120)))
            Assert.True(DarkPixels(lstPages(1), New Rectangle(60, 80, 200, 20)) > 20)
        Finally
            lstPages.ForEach(Sub(b) b.Dispose())
        End Try
    End Sub

    Private Function DarkPixels(ByVal bmp As Bitmap, ByVal rect As Rectangle) As Integer
        Dim iCount As Integer = 0
        For x As Integer = rect.Left To rect.Right - 1
            For y As Integer = rect.Top To rect.Bottom - 1
                If bmp.GetPixel(x, y).GetBrightness < 0.5 Then iCount += 1
            Next
        Next
        Return iCount
    End Function

    <Fact>
    Public Sub SavingAddsTheTargetFolderAsExcelTrustedLocationAndDeletingRemovesIt()
        Const OFFICE As String = "Software\Microsoft\Office"
        Const LOCATIONS As String = OFFICE & "\11.0\Excel\Security\Trusted Locations"
        ' The first key of the path that this test adds, removed with all below it at the end.
        Dim sAdded As String = {"Software\Microsoft", OFFICE, OFFICE & "\11.0"}.First(Function(k) Registry.CurrentUser.OpenSubKey(k) Is Nothing)
        Registry.CurrentUser.CreateSubKey(LOCATIONS).Close()
        Try
            WriteIni()
            OpenEditor()
            frm.tsb_save.PerformClick()
            frm.tsb_save.PerformClick()
            Using rk As RegistryKey = Registry.CurrentUser.OpenSubKey(LOCATIONS & "\Location0")
                Assert.Equal(Path.Combine(sDir, "outA") & "\", rk.GetValue("Path"))
                Assert.Equal("AdvancedReport Project: P9A", rk.GetValue("Description"))
                Assert.Equal(1, rk.GetValue("AllowSubFolders"))
            End Using
            ' Saved twice, listed once.
            Assert.Null(Registry.CurrentUser.OpenSubKey(LOCATIONS & "\Location1"))

            Dim lstTexts As New List(Of String)
            AnswerMessageBox("Yes", lstTexts)
            frm.tsb_del.PerformClick()
            Assert.Equal({"P9B"}, NodeNames())
            Assert.Null(Registry.CurrentUser.OpenSubKey(LOCATIONS & "\Location0"))
        Finally
            Registry.CurrentUser.DeleteSubKeyTree(sAdded, False)
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If tmAnswers IsNot Nothing Then tmAnswers.Dispose()
        If frmMain IsNot Nothing Then frmMain.Dispose()
        AppStatus.bLicenceOneProject = False
        oFiles.Dispose()
        Directory.Delete(sDir, True)
        Assert.Empty(lstUnexpected)
    End Sub
End Class
