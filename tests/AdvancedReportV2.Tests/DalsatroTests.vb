Imports AdvancedReportV2
Imports OfficeOpenXml

''' <summary>
''' The furnace survey (DALSATRO) jobs of 001, each driven through the forms' own code: the report
''' wizard (furnace template, recorder file, channels, test temperature, correction factors, report),
''' the furnace templates, the report settings, the correction-factor tables and the demo limits.
''' The modal windows that the program opens (file dialogs, name prompts, questions) are answered by a
''' timer on the test's thread, as a user would answer them; the program's error dialogs stay closed
''' as for its service start (AppStatus.StartFromService). Each test restores the INI files it changes,
''' the program's error log and Mono's file-dialog memory.
''' </summary>
Public Class DalsatroTests
    Implements IDisposable

    Private ReadOnly sDir As String = Path.Combine(Path.GetTempPath(), "dals_" & Guid.NewGuid.ToString("N"))
    Private ReadOnly oFiles As ProgramFiles
    ' Mono's file dialog keeps its last folder and the files it gave in these files.
    Private ReadOnly dicDialogFiles As New Dictionary(Of String, String)
    Private ReadOnly oDialogFolder As New DialogFolder(sDir)
    ''' <summary>Made on the test's own thread, whose message loop runs its timer.</summary>
    Private oAnswersMade As ModalAnswers

    Public Sub New()
        Directory.CreateDirectory(sDir)
        AppStatus.StartFromService = True
        fkt_MainRead()
        Dim sAppData As String = ProgramFiles.sAppData
        Dim sNames() As String = {"AdvancedReportV2.ini", "AdvancedReportV2_DALSATRO.ini", "Correctionfactor.ini", "lastsettings.ini", "tmpsettings.ini"}
        oFiles = New ProgramFiles(sNames.Select(Function(s) Path.Combine(sAppData, s)).ToArray)
        For Each sName As String In sNames.Skip(1)
            File.Delete(Path.Combine(sAppData, sName))
        Next
        Dim sHome As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        For Each sFile As String In {Path.Combine(sHome, ".mono", "mwf_config"), Path.Combine(sHome, ".recently-used")}
            dicDialogFiles(sFile) = If(File.Exists(sFile), File.ReadAllText(sFile), Nothing)
        Next
        CheckIniNames(sAppData)
    End Sub

    ''' <summary>
    ''' The DALSATRO files lie beside the program INI. (Read in a method of its own: Mono sets the
    ''' DALSATRO module up, from the start's globals, as soon as a method that uses it is compiled,
    ''' and the constructor sets those globals first.)
    ''' </summary>
    Private Shared Sub CheckIniNames(ByVal sAppData As String)
        Assert.Equal(Path.Combine(sAppData, "AdvancedReportV2_DALSATRO.ini"), Path.GetFullPath(gl_sIniFileDALSATRO.Replace("\", "/")))
    End Sub

    Private ReadOnly Property oAnswers As ModalAnswers
        Get
            If oAnswersMade Is Nothing Then oAnswersMade = New ModalAnswers
            Return oAnswersMade
        End Get
    End Property

#Region "Input and output"

    ''' <summary>A CX recorder file (stand-in format): three channels in two groups, one reading a minute.</summary>
    Private Function WriteRecorderFile(ByVal sName As String) As String
        Dim sb As New Text.StringBuilder
        sb.AppendLine("[Header]").AppendLine("sFileType=DISPLAY FILE").AppendLine("sDeviceType=CX2000").AppendLine("sSerialNo=S5TDALS01").AppendLine("sSampleRate=1")
        sb.AppendLine("[Channels]").AppendLine("No;Name;Unit;DecPoint;Min;Max")
        sb.AppendLine("1;TC1;C;1;0;1200").AppendLine("2;TC2;C;1;0;1200").AppendLine("3;TC3;C;1;0;1200")
        sb.AppendLine("[Groups]").AppendLine("Name;Channels").AppendLine("Load;1,2").AppendLine("Door;3")
        sb.AppendLine("[Data]").AppendLine("Date;Time;Msec;1;2;3")
        For i As Integer = 0 To 59
            sb.Append(New Date(2024, 3, 1, 10, i, 0).ToString("yyyy\/MM\/dd;HH:mm:ss", Globalization.CultureInfo.InvariantCulture)).Append(";0")
            For iChannel As Integer = 1 To 3
                sb.Append(";").Append(Value(i, iChannel).ToString(Globalization.CultureInfo.InvariantCulture))
            Next
            sb.AppendLine()
        Next
        Dim sFile As String = Path.Combine(sDir, sName)
        File.WriteAllText(sFile, sb.ToString)
        Return sFile
    End Function

    ''' <summary>
    ''' The reading of a channel in a row (minute): up 10 °C a minute, steady at 100 °C with a small
    ''' swing from the ninth minute to the end (no sample leaves the band: the survey passes).
    ''' </summary>
    Private Shared Function Value(ByVal iRow As Integer, ByVal iChannel As Integer) As Double
        If iRow < 8 Then Return 20 + iRow * 10 + iChannel
        Return 99.95 + 0.05 * ((iRow + iChannel) Mod 3)
    End Function

    ''' <summary>An .xlsx report template with one sheet.</summary>
    Private Function WriteTemplate() As String
        Dim sFile As String = Path.Combine(sDir, "furnace_template.xlsx")
        Using pkg As New ExcelPackage(New FileInfo(sFile))
            pkg.Workbook.Worksheets.Add("Cover").Cells(1, 1).Value = "Survey"
            pkg.Save()
        End Using
        Return sFile
    End Function

    Private Shared Sub WriteIni(ByVal sFile As String, ByVal ParamArray sLines() As String)
        File.WriteAllText(sFile.Replace("\", "/"), String.Join(vbCrLf, sLines) & vbCrLf)
    End Sub

    Private Shared Function ReadIni(ByVal sFile As String, ByVal sSection As String, ByVal sKey As String) As String
        Return clsFU.INIRead(sFile, sSection, sKey, "")
    End Function

    ''' <summary>The wizard on its first step, opened by the main window's DALSATRO button.</summary>
    Private Shared Function ShowWizard() As frm_mdic_tusmain
        Dim frmMain As New frm_mdi_main
        frmMain.Show()
        frmMain.tsb_tusreport.PerformClick()
        Application.DoEvents()
        Return frmMain.MdiChildren.OfType(Of frm_mdic_tusmain).Single
    End Function

    ''' <summary>Closes the main window with the wizard in it.</summary>
    Private Shared Sub CloseWizard(ByVal frm As frm_mdic_tusmain)
        frm.MdiParent.Dispose()
    End Sub

#End Region

    <Fact>
    Public Sub ReportWizardBuildsTheSurveyWorkbookFromTheRecorderFiles()
        Dim sTemplate As String = WriteTemplate()
        Dim sData As String = WriteRecorderFile("furnace1.cds")
        Dim sCC1 As String = Path.Combine(sDir, "furnace1.pdl")
        File.WriteAllLines(sCC1, {"EH1,SET,1,1005,1000", "EH2,SET,1,996,1000"})
        Dim sReport As String = Path.Combine(sDir, "survey.xlsx")
        ' A furnace template (as frm_furnace writes it), with the report settings' Advanced View on.
        WriteIni(gl_sIniFileDALSATRO, "[Projects]", "Oven3=1", "[Oven3]", "measurementcount=1", "mtxt_temp1=100", "mtxt_uniformity1=5",
                 "mtxt_controllersetpoint1=100", "mcbx_recoverytest1=1", "template=" & sTemplate, "configfile=" & sCC1, "defaultdir=" & sDir,
                 "defaulttargetdir=" & sDir, "stabilityperiod=30", "dataperiod=30", "correcteddata=1", "mtxt_fieldtext1=Oven 3", "mcbx_infotextVisible1=1",
                 "[Settings]", "mtxt_fieldtext1=Furnace", "mcbx_infotextFooterVisible1=1", "SaveAsFileName=$O", "AdvancedView=1")
        ' The group finder's file dialog lists the files of the last conversion project's pattern
        ' first; an earlier test may have left it empty, and Mono's dialog does not come back from
        ' an empty pattern.
        gl_sFormatfile = "*.cds"
        Dim frm As frm_mdic_tusmain = ShowWizard()
        Try
            ' Step 0: the furnace template with its info texts.
            frm.cmb_projects.SelectedIndex = frm.cmb_projects.Items.IndexOf("Oven3")
            Assert.Equal(sTemplate, frm.txt_template.Text)
            frm.cmd_next.PerformClick()
            ' Step 1: the recorder file, the channels of the group "Load" (1 and 2, not 3; both
            ' groups ticked give all three), the stabilisation point set by hand.
            oAnswers.FileDialog(sData)
            frm.cmd_datafiles.PerformClick()
            Assert.Equal("S5TDALS01", frm.lst_datafiles.Items(0).SubItems(2).Text)
            Dim sBothGroups As String = Nothing
            oAnswers.Add(Of frm_channelselection)(Sub(dlg)
                                                     oAnswers.FileDialog(sData)
                                                     dlg.cmd_findgroup.PerformClick()
                                                     dlg.lst_groups.Items(0).Checked = True
                                                     dlg.lst_groups.Items(1).Checked = True
                                                     sBothGroups = dlg.txt_GroupChannel.Text
                                                     dlg.lst_groups.Items(1).Checked = False
                                                     dlg.OK_Button.PerformClick()
                                                 End Sub)
            frm.cmd_channelselection.PerformClick()
            Assert.Equal("1|2|3|", sBothGroups)
            Assert.Equal("1|2|", frm.txt_GroupChannel.Text)
            frm.cbx_manualtimeset.Checked = True
            frm.cmd_next.PerformClick()
            ' Step 2 before any correction table exists: one row a channel all the same.
            Assert.Equal(2, frm.tab_menu.SelectedIndex)
            Assert.Equal("TC2", frm.panmain.Controls("lbl_tcserialno1")?.Text)
            ' A correction-factor table (as frm_calibrationfactor writes it); the step's button
            ' lists it. Its factors, one serial number a channel, correct the report.
            WriteIni(gl_sIniFileDALSATROCorrectionFactor, "[Projects]", "TCSet=1", "[TCSet]", "serialnocount=2", "serialno0=TC-A", "serialnoValue_1_0=0.5",
                     "serialno1=TC-B", "serialnoValue_1_1=-0.3")
            frm.tsp_cmd_2.PerformClick()
            frm.cmb_correctionfactor.SelectedIndex = frm.cmb_correctionfactor.Items.IndexOf("TCSet")
            frm.cmd_next.PerformClick()
            ' Step 3: the report, saved where the save dialog says; the recovery and the
            ' stabilisation point of the test temperature are asked for. A time before the band is
            ' shown in a message whose Cancel keeps the dialog open for another.
            oAnswers.FileDialog(sReport)
            oAnswers.Add(Of frm_stabilisation)(Sub(dlg)
                                                  dlg.txt_time.Text = "10:10:00"
                                                  dlg.OK_Button.PerformClick()
                                              End Sub)
            Dim bOpenAfterCancel As Boolean
            oAnswers.Add(Of frm_stabilisation)(Sub(dlg)
                                                  dlg.txt_time.Text = "09:00:00"
                                                  oAnswers.Add(Function(f) f.GetType.Name = "MessageBoxForm",
                                                               Sub(f) f.Controls.OfType(Of Button).Last.PerformClick())
                                                  dlg.OK_Button.PerformClick()
                                                  bOpenAfterCancel = dlg.Visible
                                                  dlg.txt_time.Text = "10:20:00"
                                                  If dlg.Visible Then dlg.OK_Button.PerformClick()
                                              End Sub)
            frm.cmd_next.PerformClick()
            oAnswers.AssertAllUsed()
            Assert.True(bOpenAfterCancel)
        Finally
            CloseWizard(frm)
        End Try

        Using pkg As New ExcelPackage(New FileInfo(sReport))
            Dim sheets = pkg.Workbook.Worksheets
            Assert.Equal({"Cover", "Test_Data", "TEST_DATA2", "CORRECTIONFACTOR", "Overview", "OVERVIEW_GRAPH", "100_DATA", "100_GRAPH", "100"},
                         sheets.Select(Function(ws) ws.Name).ToArray)
            ' The header: test temperature, recorder file, info text.
            Assert.Equal("100 °C", sheets("Test_Data").Cells("A5").Value)
            Assert.Equal("S5TDALS01", sheets("Test_Data").Cells("I5").Value)
            Assert.Equal("furnace1.cds", sheets("Test_Data").Cells("L5").Value)
            Assert.Equal("Oven 3", sheets("Test_Data").Cells("B9").Value)
            ' The correction table and the CC1 calibration points.
            Assert.Equal("TC-A", sheets("TEST_DATA2").Cells("B9").Value)
            Assert.Equal(0.5, CDbl(sheets("TEST_DATA2").Cells("E9").Value))
            Assert.Equal("100.5", sheets("CORRECTIONFACTOR").Cells("C10").Value)
            ' The overview: the maximum of channel 1, the first sample in the band (of all
            ' channels), the recovery and the stabilisation point set by hand, each below its label.
            Assert.Equal(100.05, CDbl(sheets("Overview").Cells("C8").Value), 6)
            Assert.Equal("2024/03/01 10:08:00 [1]", sheets("Overview").Cells("B13").Value)
            Assert.Equal("2024/03/01 10:10:00", sheets("Overview").Cells("B14").Value)
            Assert.NotEqual("2024/03/01 10:10:00", sheets("Overview").Cells("A14").Value)
            Assert.Equal("2024/03/01 10:20:00", sheets("Overview").Cells("B15").Value)
            ' The data sheet: the readings of channels 1 and 2, corrected by the table.
            Dim data As ExcelWorksheet = sheets("100_DATA")
            Assert.Equal("10:07:00", data.Cells("B9").Value)
            Assert.Equal(Value(7, 1) + 0.5, CDbl(data.Cells("C9").Value), 6)
            Assert.Equal(Value(7, 2) - 0.3, CDbl(data.Cells("D9").Value), 6)
            Assert.Equal(61, data.Dimension.End.Row)
            Assert.Equal(4, data.Dimension.End.Column)
            ' The chart sheets, and the hidden table they draw.
            Assert.IsType(Of ExcelChartsheet)(sheets("100_GRAPH"))
            Assert.IsType(Of ExcelChartsheet)(sheets("OVERVIEW_GRAPH"))
            Assert.Equal(eWorkSheetHidden.Hidden, sheets("100").Hidden)
        End Using
        ' The PDF export reached Excel without an error, and the passing survey's Advanced View
        ' has no time to the first sample out of the band.
        Assert.DoesNotContain("fkt_SaveWorksheetAsPDF_DALSATRO", oFiles.LogAdded())
        Assert.DoesNotContain("fkt_CheckResultData", oFiles.LogAdded())
        Assert.Equal(sReport, ReadIni(gl_sPathAllUserApplication & "lastsettings.ini", "lastsettings", "SavedReport"))
    End Sub

    <Fact>
    Public Sub FurnaceTemplatesAreCreatedSavedAndDeletedAndTheWizardOffersThem()
        Dim sTemplate As String = WriteTemplate()
        Dim bUndo As Boolean
        Dim frm As frm_mdic_tusmain = ShowWizard()
        Try
            ' The wizard's button opens the furnace templates; a new one is named and filled in.
            oAnswers.Add(Of frm_furnace)(Sub(dlg)
                                            oAnswers.Add(Of frm_addproject)(Sub(dlgName)
                                                                               dlgName.txt_projectname.Text = "Oven7"
                                                                               dlgName.OK_Button.PerformClick()
                                                                           End Sub)
                                            dlg.tsb_new.PerformClick()
                                            dlg.cmb_measurementcount.Value = 1
                                            dlg.txt_temp1.Text = "250"
                                            dlg.txt_uniformity1.Text = "10"
                                            dlg.txt_controllersetpoint1.Text = "245"
                                            dlg.txt_template.Text = sTemplate
                                            ' An edit enables undo ("Reload") within a tick of its timer.
                                            Dim dtEnd As Date = Date.Now.AddSeconds(5)
                                            While Not dlg.tsb_undo.Enabled AndAlso Date.Now < dtEnd
                                                Application.DoEvents()
                                            End While
                                            bUndo = dlg.tsb_undo.Enabled
                                            dlg.tsb_save.PerformClick()
                                            dlg.tsb_close.PerformClick()
                                        End Sub)
            frm.tsb_furnacertemplates.PerformClick()
            oAnswers.AssertAllUsed()
            Assert.True(bUndo)
            Assert.NotEqual("", ReadIni(gl_sIniFileDALSATRO, "Projects", "Oven7"))
            Assert.Equal("250", ReadIni(gl_sIniFileDALSATRO, "Oven7", "mtxt_temp1"))
            ' The wizard lists it and takes its values.
            frm.cmb_projects.SelectedIndex = frm.cmb_projects.Items.IndexOf("Oven7")
            Assert.Equal("250", frm.txt_temp1.Text)
            Assert.Equal("10", frm.txt_uniformity1.Text)
            Assert.Equal("245", frm.txt_controllersetpoint1.Text)
            Assert.Equal(sTemplate, frm.txt_template.Text)
        Finally
            CloseWizard(frm)
        End Try

        ' Deleting asks first.
        Dim frmFurnace As New frm_furnace
        Try
            frmFurnace.Show()
            Application.DoEvents()
            Assert.Equal(1, frmFurnace.trv_projects.Nodes.Count)
            frmFurnace.txt_projectname.Text = "Oven7"
            oAnswers.MessageBox("Yes")
            frmFurnace.tsb_del.PerformClick()
            oAnswers.AssertAllUsed()
            Assert.Equal(0, frmFurnace.trv_projects.Nodes.Count)
        Finally
            frmFurnace.Dispose()
        End Try
        Assert.Equal("", ReadIni(gl_sIniFileDALSATRO, "Projects", "Oven7"))
        Assert.Equal("", ReadIni(gl_sIniFileDALSATRO, "Oven7", "mtxt_temp1"))
    End Sub

    <Fact>
    Public Sub ReportSettingsAreSavedExportedAndImportedAndTheWizardReadsThem()
        Dim sExport As String = Path.Combine(sDir, "exported_DALSATRO.ini")
        ' The language file the build puts beside the program (the runner's shadow copy of the
        ' program, where it would be looked for, holds the assemblies only).
        gl_sLanguageFile = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "english.lng")
        Dim frm As frm_mdic_tusmain = ShowWizard()
        Try
            ' The settings window is modal: what is saved there reaches the wizard when it closes.
            oAnswers.Add(Of frm_settings)(
                Sub(frmSettings)
                    ' The colour boxes are filled by a one-shot timer after the window opens.
                    Dim dtEnd As Date = Date.Now.AddSeconds(20)
                    While frmSettings.pancolor.Controls.Count < 48 AndAlso Date.Now < dtEnd
                        Application.DoEvents()
                    End While
                    ' Each node of the tree opens its own page, by the page titles of english.lng.
                    frmSettings.trv_projects.SelectedNode = frmSettings.trv_projects.Nodes(4)
                    Assert.Same(frmSettings.tab_5, frmSettings.tab_settings.SelectedTab)
                    frmSettings.panel_infos.Controls("txt_fieldtext1").Text = "Customer"
                    frmSettings.cmd_colormin.SelectColorRGB(System.Drawing.Color.Green.ToArgb)
                    frmSettings.txt_TempUnit.Text = "°F"
                    frmSettings.txt_stabilisation.Text = "0.5"
                    frmSettings.tsb_save.PerformClick()
                    Assert.Equal("Customer", ReadIni(gl_sIniFileDALSATRO, "settings", "mtxt_fieldtext1"))
                    Assert.Equal(System.Drawing.Color.Green.ToArgb.ToString, ReadIni(gl_sIniFileDALSATRO, "settings", "colormin"))
                    ' Export writes the DALSATRO settings under the name asked for.
                    oAnswers.FileDialog(sExport)
                    frmSettings.tsb_export.PerformClick()
                    oAnswers.AssertAllUsed()
                    Assert.Equal(File.ReadAllText(gl_sIniFileDALSATRO.Replace("\", "/")), File.ReadAllText(sExport))
                    ' Import takes another settings file in.
                    File.WriteAllText(sExport, File.ReadAllText(sExport).Replace("tempunit=°F", "tempunit=K").Replace("Customer", "Site"))
                    oAnswers.FileDialog(sExport)
                    frmSettings.tsb_import.PerformClick()
                    oAnswers.AssertAllUsed()
                    Assert.Equal("K", frmSettings.txt_TempUnit.Text)
                    Assert.Equal("K", ReadIni(gl_sIniFileDALSATRO, "settings", "tempunit"))
                    ' A channel colour the user picks is a change: closing asks whether to save it.
                    DirectCast(frmSettings.pancolor.Controls("cmb_channelcolor0"), ComboBoxColors).SelectColorRGB(System.Drawing.Color.Olive.ToArgb)
                    oAnswers.MessageBox("No")
                    frmSettings.Close()
                    oAnswers.AssertAllUsed()
                End Sub)
            frm.tsb_settings.PerformClick()
            oAnswers.AssertAllUsed()
            ' The wizard takes the texts, unit, stabilisation tolerance and colours into the report.
            Assert.Equal("K", gl_sTempUnit)
            Assert.Equal(0.5, gl_dStabilisationTolerance)
            Assert.Equal("Site (01)", frm.panel_infos.Controls("lbl_fieldlabel1").Text)
            ' A minimum stabilisation counter set by hand in [settings] is read too.
            clsFU.INIWrite(gl_sIniFileDALSATRO, "settings", "MinimumStabilistionCounter", "3")
            frm.fkt_ReadReportSettings()
            Assert.Equal(System.Drawing.Color.Green.ToArgb, gl_iColorMin)
            Assert.Equal(0.5, gl_dStabilisationTolerance)
            Assert.Equal(3, gl_iAnzahlMinimumWerteImToleranzbereich)
        Finally
            CloseWizard(frm)
        End Try
    End Sub

    <Fact>
    Public Sub CorrectionFactorTablesAreSavedAndExchangedAsCsv()
        Dim sExport As String = Path.Combine(sDir, "factors.csv")
        Dim sImport As String = Path.Combine(sDir, "more.csv")
        Dim sSep As String = gl_sSeparatorList
        File.WriteAllText(sImport, "TC-10" & sSep & "1.5" & vbCrLf)
        Dim frm As frm_mdic_tusmain = ShowWizard()
        Try
            oAnswers.Add(Of frm_calibrationfactor)(
                Sub(dlg)
                    oAnswers.Add(Of frm_addproject)(Sub(dlgName)
                                                       dlgName.txt_projectname.Text = "SetB"
                                                       dlgName.OK_Button.PerformClick()
                                                   End Sub)
                    dlg.tsb_new.PerformClick()
                    dlg.grd_grid(0, 0).Value = "TC-9"
                    dlg.grd_grid(1, 0).Value = "0.7"
                    dlg.tsb_save.PerformClick()
                    ' CSV out and in, through the file dialogs.
                    oAnswers.FileDialog(sExport)
                    dlg.tsb_export.PerformClick()
                    oAnswers.FileDialog(sImport)
                    dlg.tsb_import.PerformClick()
                    dlg.tsb_save.PerformClick()
                    dlg.tsb_close.PerformClick()
                End Sub)
            frm.tsb_correctionfactor.PerformClick()
            oAnswers.AssertAllUsed()
        Finally
            CloseWizard(frm)
        End Try
        Dim sHeader As String = String.Join(sSep, {"Serial No"}.Concat(Enumerable.Range(1, 12).Select(Function(i) i.ToString)))
        Assert.Equal({sHeader, String.Join(sSep, {"TC-9", "0.7"}.Concat(Enumerable.Repeat("0", 11)))}, File.ReadAllLines(sExport))
        Dim sTables As String = gl_sIniFileDALSATROCorrectionFactor
        Assert.Equal("1", ReadIni(sTables, "Projects", "SetB"))
        Assert.Equal("2", ReadIni(sTables, "SetB", "serialnocount"))
        Assert.Equal("TC-9", ReadIni(sTables, "SetB", "serialno0"))
        Assert.Equal("0.7", ReadIni(sTables, "SetB", "serialnoValue_1_0"))
        Assert.Equal("TC-10", ReadIni(sTables, "SetB", "serialno1"))
        Assert.Equal("1.5", ReadIni(sTables, "SetB", "serialnoValue_1_1"))
    End Sub

    <Fact>
    Public Sub DemoVersionAllowsOneTestTemperatureOneTemplateAndOneTableAndMarksTheFooter()
        Assert.True(AppStatus.bDemoVersion)
        WriteIni(gl_sIniFileDALSATRO, "[Projects]", "Oven3=1", "[Oven3]", "measurementcount=3", "mtxt_temp1=100", "mtxt_temp2=200", "mtxt_temp3=300",
                 "mtxt_fieldtext1=Oven 3", "[Settings]", "mtxt_fieldtext1=Furnace", "mcbx_infotextFooterVisible1=1")
        WriteIni(gl_sIniFileDALSATROCorrectionFactor, "[Projects]", "TCSet=1", "[TCSet]", "serialnocount=1", "serialno0=TC-A")
        Dim frm As frm_mdic_tusmain = ShowWizard()
        Try
            Assert.Equal("NO REGISTERED VERSION.", frm.tsl_name.Text)
            Assert.Equal("DEMOVERSION", frm.txt_comment1.Text)
            Assert.False(frm.txt_comment1.Enabled)
            ' A template of three test temperatures gives one.
            frm.cmb_projects.SelectedIndex = frm.cmb_projects.Items.IndexOf("Oven3")
            Assert.Equal(1D, frm.cmb_measurementcount.Value)
            Assert.False(frm.cmb_measurementcount.Enabled)
            Assert.Equal("", frm.txt_temp2.Text)
            frm.sub_createfooter()
            Assert.Equal("DEMO VERSION! Oven 3", gl_sFooter)
        Finally
            CloseWizard(frm)
        End Try
        ' A second furnace template or correction table is not started: no name is asked for.
        Dim frmFurnace As New frm_furnace
        Dim frmTables As New frm_calibrationfactor
        Try
            frmFurnace.Show()
            frmTables.Show()
            Application.DoEvents()
            frmFurnace.txt_projectname.Text = "Oven4"
            frmFurnace.tsb_new.PerformClick()
            frmTables.txt_projectname.Text = "SetC"
            frmTables.tsb_new.PerformClick()
            Assert.Equal(1, frmFurnace.trv_projects.Nodes.Count)
            Assert.Equal(1, frmTables.trv_projects.Nodes.Count)
        Finally
            frmFurnace.Dispose()
            frmTables.Dispose()
        End Try
        Assert.Equal("", ReadIni(gl_sIniFileDALSATRO, "Projects", "Oven4"))
        Assert.Equal("", ReadIni(gl_sIniFileDALSATROCorrectionFactor, "Projects", "SetC"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        oAnswersMade?.Dispose()
        For Each kv In dicDialogFiles
            If kv.Value Is Nothing Then File.Delete(kv.Key) Else File.WriteAllText(kv.Key, kv.Value)
        Next
        oDialogFolder.Dispose()
        oFiles.Dispose()
        AppStatus.StartFromService = False
        Directory.Delete(sDir, True)
    End Sub

    ''' <summary>
    ''' Answers the modal windows that the code under test opens, in the order they are queued: a
    ''' timer on the test's thread (whose ticks also run inside a modal window's message loop) finds
    ''' the window and acts on it.
    ''' </summary>
    Private Class ModalAnswers
        Implements IDisposable

        Private ReadOnly tm As New Timer With {.Interval = 150}
        Private ReadOnly qAnswers As New List(Of KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form)))
        Private frmSeen As Form
        Private dtSeen As Date

        Public Sub New()
            AddHandler tm.Tick, AddressOf Tick
            tm.Start()
        End Sub

        Public Sub Add(ByVal fMatch As Func(Of Form, Boolean), ByVal aAct As Action(Of Form))
            qAnswers.Add(New KeyValuePair(Of Func(Of Form, Boolean), Action(Of Form))(fMatch, aAct))
        End Sub

        Public Sub Add(Of T As Form)(ByVal aAct As Action(Of T))
            Add(Function(f) TypeOf f Is T, Sub(f) aAct(DirectCast(f, T)))
        End Sub

        ''' <summary>
        ''' A file dialog (Mono's own window): the file name is typed and Open or Save pressed. Mono's
        ''' dialog opens in the folder it used last, and is stuck on a missing Desktop folder when that
        ''' folder has since been deleted (by an earlier test); so it is pointed at the file's folder
        ''' first, as a user would browse there.
        ''' </summary>
        Public Sub FileDialog(ByVal sFile As String)
            DialogFolder.Open(Path.GetDirectoryName(sFile))
            Add(Function(f) f.GetType.Name = "DialogForm",
                Sub(f)
                    AllControls(f).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = sFile
                    AllControls(f).OfType(Of Button).First(Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick()
                End Sub)
        End Sub

        ''' <summary>A message box: the button with the given text is pressed.</summary>
        Public Sub MessageBox(ByVal sButton As String)
            Add(Function(f) f.GetType.Name = "MessageBoxForm",
                Sub(f) AllControls(f).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = sButton).PerformClick())
        End Sub

        Public Sub AssertAllUsed()
            Assert.Equal(0, qAnswers.Count)
        End Sub

        Private Shared Function AllControls(ByVal c As Control) As IEnumerable(Of Control)
            Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(AllControls(x)))
        End Function

        Private Sub Tick(sender As Object, e As EventArgs)
            If qAnswers.Count = 0 Then Return
            Dim frmFound As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Visible AndAlso qAnswers(0).Key(f))
            If frmFound Is Nothing Then Return
            ' A window is answered once it has been up for a second: Mono's file dialog fills its
            ' file list after it opens, and does not come back from a click before that.
            If frmFound IsNot frmSeen Then
                frmSeen = frmFound
                dtSeen = Date.Now
            End If
            If Date.Now < dtSeen.AddSeconds(1) Then Return
            ' Run after the tick, from the window's message loop: the action may open the next
            ' window, and a timer does not tick while its own tick runs.
            Dim aAct As Action(Of Form) = qAnswers(0).Value
            qAnswers.RemoveAt(0)
            frmFound.BeginInvoke(aAct, frmFound)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            tm.Dispose()
        End Sub
    End Class
End Class
