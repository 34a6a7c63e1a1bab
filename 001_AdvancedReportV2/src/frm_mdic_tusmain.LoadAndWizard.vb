' Runs the main form's startup and its four-step tab wizard. On load it translates captions,
' gathers numbered controls into arrays and attaches their handlers. It then reads the project
' list, info field and comment settings from the INI file and applies the licence limits. Next,
' back and toolbar buttons move through tab_menu, and most steps save the current inputs under
' "tmpsettings". Step 1 is checked before it can be left, and the last step builds the report. The
' three project combo boxes share one handler, guarded by a flag, so keeping their texts in step
' does not reload settings twice.
Imports System.Text
Imports System.IO.Ports
Imports System.Data.OleDb
Imports yadvdata
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Net.Mail
Imports System.IO.Compression

Partial Public Class frm_mdic_tusmain
   Inherits Form

#Region "Form_events"
   ''' <summary>
   ''' The control arrays must be filled before fkt_loadSettings runs, because that function indexes
   ''' mtxt_fieldtext, mcbx_infotextVisible, mlbl_fieldlabel, mlbl_comment and mtxt_commenttext.
   ''' Every loop starts at 1, so element 0 of each array gets no handler and no setup. The test row
   ''' controls are disabled before their handlers are attached. The numeric statement labels let
   ''' Erl() in the Catch report the failing step, for example "Error line: 880" when loading
   ''' settings throws.
   ''' </summary>
   Private Sub frm_main_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
10:   Dim Err As New StringBuilder
      ' The licence branch runs after fkt_loadSettings and overrides the default measurement count
      ' of 2 set above: demo mode forces it to 1 and locks it, and a licensed copy may choose 1 to
      ' 12.
      Dim i As Integer
20:   Err.Append("frm_main.frm_main_Load").AppendLine()
30:   i = 0
40:   Try
50:      cbx_recoverytest1.Visible = gl_bShowRecoverytest
60:      cbx_recoverytest2.Visible = gl_bShowRecoverytest
70:      cbx_recoverytest3.Visible = gl_bShowRecoverytest
80:      cbx_recoverytest4.Visible = gl_bShowRecoverytest
90:      cbx_recoverytest5.Visible = gl_bShowRecoverytest
100:     cbx_recoverytest6.Visible = gl_bShowRecoverytest
110:     cbx_recoverytest7.Visible = gl_bShowRecoverytest
120:     cbx_recoverytest8.Visible = gl_bShowRecoverytest
130:     cbx_recoverytest9.Visible = gl_bShowRecoverytest
140:     cbx_recoverytest10.Visible = gl_bShowRecoverytest
150:     cbx_recoverytest11.Visible = gl_bShowRecoverytest
160:     cbx_recoverytest12.Visible = gl_bShowRecoverytest

170:     cmd_lng.Visible = AppStatus.Debug
180:     pic_debug.Visible = AppStatus.Debug

190:     TranslateForm(Me)
200:     tsp_cmd_0.Text = lbl_tsp_cmd_0.Text
210:     tsp_cmd_1.Text = lbl_tsp_cmd_1.Text
220:     tsp_cmd_2.Text = lbl_tsp_cmd_2.Text
230:     tsp_cmd_3.Text = lbl_tsp_cmd_3.Text

240:     lst_datafiles.Columns(0).Text = lbl_Col0_lst_datafiles.Text
250:     lst_datafiles.Columns(1).Text = lbl_Col1_lst_datafiles.Text
260:     lst_datafiles.Columns(2).Text = lbl_Col2_lst_datafiles.Text
270:     lst_datafiles.Columns(3).Text = lbl_Col3_lst_datafiles.Text
280:     lst_datafiles.Columns(4).Text = lbl_Col4_lst_datafiles.Text
290:     lst_datafiles.Columns(5).Text = lbl_Col5_lst_datafiles.Text


         'furnace recorder template
300:     tsb_furnacertemplates.Text = lbl_furnacertemplates.Text
310:     tsl_furnacertemplates.Text = lbl_furnacertemplates.Text
320:     tsl_furnacertemplates1.Text = lbl_furnacertemplates.Text
322:     tsl_furnacertemplates3.Text = lbl_furnacertemplates.Text

         'correction table
330:     tsb_correctionfactor.Text = lbl_correctionfactor.Text
340:     tsl_correctionfactor.Text = lbl_correctionfactor.Text

         'fill control arrays
350:     fkt_createInfoFieldControlls()
360:     mcbx_infotextVisible = DirectCast(cls_DALSATRO_ControlArrayUtils.getControlArray(Me, "cbx_infotextVisible"), CheckBox())
370:     mcbx_infotextFooterVisible = DirectCast(cls_DALSATRO_ControlArrayUtils.getControlArray(Me, "cbx_infotextFooterVisible"), CheckBox())
380:     mlbl_fieldlabel = DirectCast(cls_DALSATRO_ControlArrayUtils.getControlArray(Me, "lbl_fieldlabel"), Label())
390:     mtxt_fieldtext = DirectCast(cls_DALSATRO_ControlArrayUtils.getControlArray(Me, "txt_fieldtext"), TextBox())
400:     For i = 1 To mcbx_infotextVisible.Length - 1
410:        AddHandler mcbx_infotextVisible(i).CheckedChanged, AddressOf mcbx_infotextVisible1_CheckedChanged
420:
         Next i
430:     For i = 1 To mcbx_infotextFooterVisible.Length - 1
440:        AddHandler mcbx_infotextFooterVisible(i).CheckedChanged, AddressOf mcbx_infotextFooterVisible1_CheckedChanged
450:
         Next i
460:     For i = 1 To mtxt_fieldtext.Length - 1
470:        AddHandler mtxt_fieldtext(i).TextChanged, AddressOf mtxt_fieldtext_TextChanged  'Event !!!!!!!!!
480:
         Next i

         'controlls for tests
490:     mlbl_temp = DirectCast(cls_DALSATRO_ControlArrayUtils.getControlArray(Me, "lbl_temp"), Label())
500:     mtxt_temp = DirectCast(cls_DALSATRO_ControlArrayUtils.getControlArray(Me, "txt_temp"), TextBox())
510:     mtxt_uniformity = DirectCast(cls_DALSATRO_ControlArrayUtils.getControlArray(Me, "txt_uniformity"), TextBox())
520:     mtxt_controllersetpoint = DirectCast(cls_DALSATRO_ControlArrayUtils.getControlArray(Me, "txt_controllersetpoint"), TextBox())
530:     mcbx_recoverytest = DirectCast(cls_DALSATRO_ControlArrayUtils.getControlArray(Me, "cbx_recoverytest"), CheckBox())
540:     For i = 1 To mtxt_temp.Length - 1
550:        mcbx_recoverytest(i).Enabled = False
560:        mtxt_controllersetpoint(i).Enabled = False
570:        mtxt_uniformity(i).Enabled = False
580:        mtxt_temp(i).Enabled = False   'MUST BE FALSE !!!! WHY : because Event !!
590:        mlbl_temp(i).Enabled = False
600:
         Next i
610:     For i = 1 To mtxt_temp.Length - 1
620:        AddHandler mtxt_temp(i).TextChanged, AddressOf mtxt_temp_TextChanged  'Event !!!!!!!!!
630:        AddHandler mtxt_uniformity(i).TextChanged, AddressOf mtxt_uniformity_TextChanged  'Event !!!!!!!!!
640:        AddHandler mtxt_controllersetpoint(i).TextChanged, AddressOf mtxt_controllersetpoint_TextChanged  'Event !!!!!!!!!
650:        AddHandler mtxt_temp(i).KeyPress, AddressOf txt_temp_KeyPress
660:        AddHandler mtxt_uniformity(i).KeyPress, AddressOf txt_temp_KeyPress
670:        AddHandler mtxt_controllersetpoint(i).KeyPress, AddressOf txt_temp_KeyPress
680:
         Next i
690:     For i = 1 To mcbx_recoverytest.Length - 1
700:        AddHandler mcbx_recoverytest(i).CheckedChanged, AddressOf mcbx_recoverytest_CheckedChanged  'Event !!!!!!!!!
710:
         Next i
720:     mlbl_comment = DirectCast(cls_DALSATRO_ControlArrayUtils.getControlArray(Me, "lbl_comment"), Label())
730:     mtxt_commenttext = DirectCast(cls_DALSATRO_ControlArrayUtils.getControlArray(Me, "txt_comment"), TextBox())

740:     cmb_dataperiod.Items.Clear()
750:     cmb_dataperiod.Items.Add("1")
760:     cmb_dataperiod.Items.Add("15")
770:     cmb_dataperiod.Items.Add("30")
780:     cmb_dataperiod.Items.Add("45")
790:     cmb_dataperiod.Items.Add("60")
800:     cmb_dataperiod.Items.Add("120")
810:     cmb_dataperiod.Text = "30"
820:     cmb_measurementcount.Value = 2

830:     clsLFS = New cls_DALSATRO_ListViewSorter(lst_datafiles)
840:     clsLFS.ListViewRef = lst_datafiles
850:     clsLFS.Column = 4
860:     clsLFS.SortOrder = SortOrder.Ascending

870:     tab_menu.Dock = DockStyle.Fill

880:     Call fkt_loadSettings()

890:     If AppStatus.bDemoVersion Then
900:        tsl_name.Text = "NO REGISTERED VERSION."
910:        cmb_measurementcount.Maximum = 12
920:        cmb_measurementcount.Value = 1
930:        cmb_measurementcount.Enabled = False
940:
         Else
950:        tsl_name.Text = gl_sLicenceName
960:        cmb_measurementcount.Maximum = 12
970:        cmb_measurementcount.Enabled = True
980:        If AppStatus.bLicence90Days Then
990:           tsl_name.Text = Translate("Licenceexpired", "") & String.Format(CStr(2), gl_sLicenceDate)
1000:
            End If
1010:
         End If

1020:    SetHintText(txt_channelsexclude, Translate("channelsexcludeSample", ""))
1030:    SetHintText(txt_comment1, Translate("commentset", ""))
1040:    SetHintText(txt_template, Translate("templateset", ""))

1050:    tab_menu.SelectedIndex = 0

1060:    dy_iActiveTab = 0

1070:

      Catch ex As Exception
1080:    Err.Append("Error line: " & CStr(Erl()) & "").AppendLine()
1090:    Err.Append(ex.ToString()).AppendLine()
1100:    clsLog.Eventlog(Err, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
1110:
      End Try
   End Sub
   ''' <summary>
   ''' cmd_lng is shown only when AppStatus.Debug is set during load, so this handler can only fire
   ''' in debug sessions.
   ''' </summary>
   Private Sub cmd_lng_Click(sender As Object, e As System.EventArgs) Handles cmd_lng.Click
      TranslateFormSet(Me)
   End Sub
   ''' <summary>
   ''' Returns True once every setting is applied, or False after logging any exception. On a
   ''' failure the controls may be only partly filled. The project list is rebuilt only if the INI
   ''' file exists, but the info field and comment loops read from it either way, using their
   ''' defaults. Info field checkboxes receive the INI strings directly, default "0", which converts
   ''' to False. Each label gets the stored text plus a two-digit number, so field 3 stored as
   ''' "Oven" shows "Oven (03)". Comment visibility defaults to "1", converted through Int16 so any
   ''' nonzero value shows the row. Hidden rows keep their design-time label. The stabilisation
   ''' tolerance string passes through ReplaceDec with gl_sSeparatorDec before it is assigned to the
   ''' global.
   ''' </summary>
   Public Function fkt_loadSettings() As Boolean
10:   Dim Err As New StringBuilder
20:   Err.Append("frm_main.fkt_loadSettings").AppendLine()
30:   Try
40:      Dim i As Integer = 0
50:      Dim sSection As New List(Of String)

60:
70:


         'read recorder template
80:      If clsFU.FileExists(gl_sIniFileDALSATRO) Then
90:         cmb_projects.Items.Clear()
100:        cmb_projects.Items.Add(Translate("lastdata", ""))
110:        cmb_projects1.Items.Clear()
120:        cmb_projects1.Items.Add(Translate("lastdata", ""))
130:        sSection = clsFU.INIReadAllSection(gl_sIniFileDALSATRO, "Projects")
140:        For Each Project In sSection
150:           Dim cols() As String = Project.Split("€")
160:           Dim value As String = cols(0)
170:           cmb_projects.Items.Add(value)
180:           cmb_projects1.Items.Add(value)
190:
            Next
200:
         End If
         'read infofields
210:     For i = 1 To mtxt_fieldtext.Length - 1
220:        mcbx_infotextVisible(i).Checked = clsFU.INIRead(gl_sIniFileDALSATRO, "Settings", "mcbx_infotextVisible" & i.ToString, "0")
230:        mcbx_infotextFooterVisible(i).Checked = clsFU.INIRead(gl_sIniFileDALSATRO, "Settings", "mcbx_infotextFooterVisible" & i.ToString, "0")
240:        mlbl_fieldlabel(i).Text = clsFU.INIRead(gl_sIniFileDALSATRO, "Settings", "mtxt_fieldtext" & i.ToString, "") & " (" & i.ToString("0#") & ")"
290:
         Next i

300:     Dim bShow As Boolean = True
310:     For i = 1 To mlbl_comment.Length - 1
320:        bShow = Convert.ToBoolean(Convert.ToInt16(clsFU.INIRead(gl_sIniFileDALSATRO, "Settings", "mcbx_commentVisible" & i.ToString, "1")))
330:        mlbl_comment(i).Visible = bShow
340:        mtxt_commenttext(i).Visible = bShow
350:        If bShow Then
360:           mlbl_comment(i).Text = clsFU.INIRead(gl_sIniFileDALSATRO, "Settings", "mtxt_commenttext" & i.ToString, "Comment " & i.ToString)
370:           If AppStatus.bDemoVersion Then
380:              mtxt_commenttext(i).Text = "DEMOVERSION"
390:              mtxt_commenttext(i).Enabled = False
400:
               End If
410:
            End If
420:
         Next i
430:     gl_sTempUnit = clsFU.INIRead(gl_sIniFileDALSATRO, "Settings", "tempunit", "°C")
440:     Dim sStabilisation As String = clsFU.INIRead(gl_sIniFileDALSATRO, "Settings", "stabilisation", "0.2")
450:     sStabilisation = clsConvertDALSATRO.ReplaceDec(sStabilisation, gl_sSeparatorDec)
460:     gl_dStabilisationTolerance = sStabilisation
470:     Return True
      Catch ex As Exception
490:     Err.Append("Error line: " & CStr(Erl()) & "").AppendLine()
500:     Err.Append(ex.ToString()).AppendLine()
510:     clsLog.Eventlog(Err, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
520:     Return False
      End Try
   End Function
   ''' <summary>
   ''' A single back handler for the toolbar back buttons on tabs 2 to 4.
   ''' </summary>
   Private Sub tsb_back_Click(sender As System.Object, e As System.EventArgs) Handles tsb_back_3.Click, tsb_back_2.Click, tsb_back_4.Click
      showBoxBack()
   End Sub
   ''' <summary>
   ''' Every toolbar next button, including the one on tab 1, goes through showBoxNext, so the step
   ''' 1 check cannot be bypassed this way.
   ''' </summary>
   Private Sub tsb_next_Click(sender As Object, e As EventArgs) Handles tsb_next_3.Click, tsb_next_2.Click, tsb_next_4.Click, tsb_next_1.Click
      showBoxNext()
   End Sub
   Private Sub cmd_next_Click(sender As System.Object, e As System.EventArgs) Handles cmd_next.Click
      showBoxNext()
   End Sub
   Private Sub cmd_back_Click(sender As System.Object, e As System.EventArgs) Handles cmd_back.Click
      showBoxBack()
   End Sub
   ''' <summary>
   ''' Acts on the current tab, then advances the index only while it is 2 or less, so tab 3 stays
   ''' selected after the report is built. Each case saves the inputs to "tmpsettings" and enables
   ''' the toolbar shortcut to the next tab. For example, on tab 1 with valid settings it enables
   ''' tsp_cmd_2, computes the correction factors and moves to tab 2.
   ''' </summary>
   Public Sub showBoxNext()
10:   Dim Err As New StringBuilder
20:   Err.Append("frm_mdic_tusmain.showBoxNext").AppendLine()
30:   Try
         'panel Select
40:      Select Case tab_menu.SelectedIndex
            ' Passing tab 0 enables tsp_cmd_1, which allows a direct jump back to tab 1 later.
            Case 0
50:            tsp_cmd_1.Enabled = True
60:            cmd_next.BackgroundImage = My.Resources._1rightarrow
80:            fkt_SaveConversionElement("tmpsettings")
90:            cmd_next.Enabled = True
110:

            ' fkt_correctionfactor runs here and in tsp_cmd_2_Click, so tab 2 shows fresh factors
            ' whichever way it is reached.
            Case 1
120:           If fkt_tab1SettingsOK() = False Then
                  ' Returning here skips the index increment below, so the user stays on tab 1
                  ' with the warning icons from fkt_tab1SettingsOK visible.
                  Return
               End If
130:           tsp_cmd_2.Enabled = True
140:           cmd_next.BackgroundImage = My.Resources._1rightarrow
160:           fkt_SaveConversionElement("tmpsettings")
170:           fkt_correctionfactor()
180:           cmd_next.Enabled = True
200:
            ' Switching cmd_next to the ok image shows that the next press on tab 3 creates the
            ' report.
            Case 2
210:           tsp_cmd_3.Enabled = True
220:           cmd_next.BackgroundImage = My.Resources.ok
240:           fkt_SaveConversionElement("tmpsettings")
250:           cmd_next.Enabled = True
270:
            ' A closed non-modal form is disposed, so the waiting form from an earlier run is
            ' recreated rather than reused. Refresh paints it before fkt_createReport blocks the
            ' UI thread, and TopMost keeps it above the main form meanwhile. cmd_next is disabled
            ' afterwards and re-enabled only by showBoxBack.
            Case 3
280:           fkt_SaveConversionElement("tmpsettings")
290:           If fMsg.IsDisposed = False Then
300:              fMsg.Visible = True
310:              fMsg.Refresh()
320:
               Else
330:              fMsg = New frm_waiting
340:              fMsg.Visible = True
350:              fMsg.Refresh()
360:
               End If
370:           fMsg.TopMost = True
380:           ShowStatus("Start Report...")
390:           fkt_createReport()
400:           fMsg.Close()
410:           cmd_next.Enabled = False
430:
         End Select

440:     If tab_menu.SelectedIndex <= 2 Then
450:        tab_menu.SelectedIndex += 1
460:
         End If
470:
      Catch ex As Exception
480:     Err.Append("Error line: " & CStr(Erl()) & "").AppendLine()
490:     Err.Append(ex.ToString()).AppendLine()
500:     clsLog.Eventlog(Err, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
510:
      End Try
   End Sub
   ''' <summary>
   ''' Mirrors showBoxNext. Each case records in dy_sActiveBox the tab being returned to, saves the
   ''' inputs to "tmpsettings", restores the arrow image and re-enables cmd_next. The index then
   ''' drops by one unless it is already 0.
   ''' </summary>
   Public Sub showBoxBack()
10:   Dim Err As New StringBuilder
20:   Err.Append("frm_mdic_tusmain.showBoxBack").AppendLine()
30:   Try
40:      Select Case tab_menu.SelectedIndex
            ' Tab 0 has no earlier step, so nothing is saved and the index stays at 0.
            Case 0
50:
            Case 1
60:            dy_sActiveBox = "tab_0"
70:            cmd_next.BackgroundImage = My.Resources._1rightarrow
80:            fkt_SaveConversionElement("tmpsettings")
90:            cmd_next.Enabled = True
100:
            Case 2
110:           dy_sActiveBox = "tab_1"
120:           cmd_next.BackgroundImage = My.Resources._1rightarrow
130:           fkt_SaveConversionElement("tmpsettings")
140:           cmd_next.Enabled = True
150:
            ' Leaving tab 3 undoes both the ok image and the disabled cmd_next left behind by the
            ' report step.
            Case 3
160:           dy_sActiveBox = "tab_2"
170:           cmd_next.BackgroundImage = My.Resources._1rightarrow
180:           fkt_SaveConversionElement("tmpsettings")
190:           cmd_next.Enabled = True
200:
         End Select

210:     If tab_menu.SelectedIndex >= 1 Then
220:        tab_menu.SelectedIndex -= 1
230:
         End If
240:
      Catch ex As Exception
250:     Err.Append("Error line: " & CStr(Erl()) & "").AppendLine()
260:     Err.Append(ex.ToString()).AppendLine()
270:     clsLog.Eventlog(Err, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
280:
      End Try
   End Sub

   ''' <summary>
   ''' Hides all warning icons first so that icons from an earlier attempt do not linger. It then
   ''' checks every rule without stopping at the first failure, so each problem is flagged at once.
   ''' The result is True only when the file list is non-empty, both periods are positive, the
   ''' template file exists and every active measurement row is complete.
   ''' </summary>
   Private Function fkt_tab1SettingsOK() As Boolean
      Dim i As Integer = 0
      Dim bBoxOK As Boolean = True
      pic_warning1.Visible = False
      pic_warning3.Visible = False
      pic_warning4.Visible = False
      pic_warning5.Visible = False
      pic_warning6.Visible = False

      If lst_datafiles.Items.Count = 0 Then
         pic_warning3.Visible = True
         bBoxOK = False
      End If
      If txt_stabilityperiod.Value <= 0 Then
         pic_warning5.Visible = True
         bBoxOK = False
      End If
      ' Every listed period, 1 to 120, is positive, so this warning can only come from a typed
      ' value.
      If Convert.ToInt16(cmb_dataperiod.Text) <= 0 Then
         pic_warning6.Visible = True
         bBoxOK = False
      End If

      'default template
      If clsFU.FileExists(txt_template.Text) = False Then
         pic_warning1.Visible = True
         bBoxOK = False
      End If

      ' Only the first cmb_measurementcount rows are checked. A count of 3 checks rows 1 to 3 and
      ' ignores rows 4 to 12. The arrays are indexed from 1 to match the control numbering.
      For i = 1 To Convert.ToInt32(cmb_measurementcount.Value)
         If mtxt_controllersetpoint(i).Text.Length = 0 OrElse mtxt_uniformity(i).Text.Length = 0 OrElse mtxt_temp(i).Text.Length = 0 Then
            pic_warning4.Visible = True
            bBoxOK = False
         End If
      Next i
      Return bBoxOK
   End Function

   ''' <summary>
   ''' Keeps dy_iActiveTab in step with tab_menu however the tab changes: wizard buttons, toolbar
   ''' shortcuts or direct clicks.
   ''' </summary>
   Private Sub tab_menu_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles tab_menu.SelectedIndexChanged
      dy_iActiveTab = tab_menu.SelectedIndex
   End Sub

   ''' <summary>
   ''' The toolbar shortcuts jump straight to a tab without validation or saving. showBoxNext
   ''' enables tsp_cmd_1 to tsp_cmd_3 as the user moves forward.
   ''' </summary>
   Private Sub tsp_cmd_0_Click(sender As System.Object, e As System.EventArgs) Handles tsp_cmd_0.Click
      tab_menu.SelectedIndex = 0
      cmd_next.BackgroundImage = My.Resources._1rightarrow
   End Sub
   Private Sub tsp_cmd_1_Click(sender As System.Object, e As System.EventArgs) Handles tsp_cmd_1.Click
      tab_menu.SelectedIndex = 1
      cmd_next.BackgroundImage = My.Resources._1rightarrow
   End Sub
   ''' <summary>
   ''' This recomputes the correction factors, as the step from tab 1 to tab 2 does.
   ''' </summary>
   Private Sub tsp_cmd_2_Click(sender As System.Object, e As System.EventArgs) Handles tsp_cmd_2.Click
      tab_menu.SelectedIndex = 2
      cmd_next.BackgroundImage = My.Resources._1rightarrow
      fkt_correctionfactor()
   End Sub
   ''' <summary>
   ''' Shows the ok image because pressing next on tab 3 builds the report.
   ''' </summary>
   Private Sub tsp_cmd_3_Click(sender As System.Object, e As System.EventArgs) Handles tsp_cmd_3.Click
      tab_menu.SelectedIndex = 3
      cmd_next.BackgroundImage = My.Resources.ok
   End Sub

   Private Sub cmb_projects_Click(sender As Object, e As EventArgs) Handles cmb_projects.Click, cmb_projects1.Click, cmb_projects3.Click
   End Sub

   ''' <summary>
   ''' Setting the Text of the other two combos at the end can raise this event again. The flag
   ''' makes those nested calls exit at once, so the settings are read only once per user choice.
   ''' </summary>
   Private Sub cmb_projects_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmb_projects.SelectedIndexChanged, cmb_projects1.SelectedIndexChanged, cmb_projects3.SelectedIndexChanged
      If dy_bcmb_projects_SelectedIndexChanged Then
         Exit Sub
      End If
      dy_bcmb_projects_SelectedIndexChanged = True
      Dim sName As String = sender.Text.Trim()
      ' Names shorter than 2 characters are ignored. The flag must be cleared before exiting, or
      ' every later selection would be skipped.
      If sName.Length < 2 Then
         dy_bcmb_projects_SelectedIndexChanged = False
         Exit Sub
      End If
      gl_bLastSettings = False
      ' Index 0 is the translated "lastdata" entry added by fkt_loadSettings. It is mapped to the
      ' fixed key "*lastdata" so the loaded entry does not depend on the interface language.
      If sender.SelectedIndex = 0 Then
         sName = "*" & "lastdata"
         gl_bLastSettings = True
      End If
      fkt_ReadConversionElement(sName)

      ' Shows the same project in all three combos, whichever one the user changed.
      cmb_projects.Text = sender.text
      cmb_projects1.Text = sender.text
      cmb_projects3.Text = sender.text
      dy_bcmb_projects_SelectedIndexChanged = False
   End Sub

   'save template
   Private Sub cmd_saveprojecttemplate_Click(sender As System.Object, e As System.EventArgs) Handles cmd_saveprojecttemplate.Click, cmd_saveprojecttemplate1.Click, cmd_saveprojecttemplate3.Click
      ' Only cmb_projects is read, whichever of the three buttons was pressed. If it is empty or
      ' shows the "lastdata" entry, the user is asked for a new name. Cancelling returns without
      ' saving.
      Dim Err As New StringBuilder
      Err.Append("frm_mdic_tusmain.cmd_saveprojecttemplate_Click").AppendLine()
      Try
         ' The reserved names passed to frm_addproject are "PROJECTS", "SETTINGS", "[MASTER]", "."
         ' and every current entry, including the translated "lastdata" caption. This keeps a new
         ' name from clashing with an INI section or an existing project. A new name is added only
         ' to cmb_projects before the save.
         Dim sFile As String
10:      sFile = cmb_projects.Text
20:      If sFile.Length = 0 Or cmb_projects.SelectedIndex = 0 Then
30:         Dim sWrongProjectnames As New List(Of String)
40:         sWrongProjectnames.Clear()
50:         sWrongProjectnames.Add("PROJECTS")
60:         sWrongProjectnames.Add("SETTINGS")
70:         sWrongProjectnames.Add("[MASTER]")
80:         sWrongProjectnames.Add(".")
90:         Dim i As Integer
100:        For i = 0 To cmb_projects.Items.Count - 1
110:           sWrongProjectnames.Add(cmb_projects.Items.Item(i).ToString)
120:
            Next i
130:        Dim newproject As New frm_addproject
140:        newproject.dy_sWrongProjectnames = sWrongProjectnames
150:        newproject.txt_projectname.Text = ""
160:        If newproject.ShowDialog() = DialogResult.OK Then 'Fenster mit Klick auf OK schliessen
170:           newproject.Dispose()
180:           sFile = newproject.txt_projectname.Text
190:
            Else
200:           Return
            End If
220:        cmb_projects.Items.Add(sFile)
230:        cmb_projects.Text = sFile
240:
         End If
250:     fkt_SaveConversionElement(sFile)
      Catch ex As Exception
         Err.Append("Error line: " & CStr(Erl()) & "").AppendLine()
         Err.Append(ex.ToString()).AppendLine()
         clsLog.Eventlog(Err, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
      End Try
   End Sub
   ''' <summary>
   ''' Copies the master state into each overview checkbox from index 1. Every change raises
   ''' mcbx_infotextVisible1_CheckedChanged, which was attached during load.
   ''' </summary>
   Private Sub cbx_overviewall_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles cbx_overviewall.CheckedChanged
      Dim i As Integer
      For i = 1 To mcbx_infotextVisible.Length - 1
         mcbx_infotextVisible(i).Checked = cbx_overviewall.Checked
      Next
   End Sub
   ''' <summary>
   ''' Works the same way for the footer checkboxes. Each change raises
   ''' mcbx_infotextFooterVisible1_CheckedChanged.
   ''' </summary>
   Private Sub cbx_footerall_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles cbx_footerall.CheckedChanged
      Dim i As Integer
      For i = 1 To mcbx_infotextFooterVisible.Length - 1
         mcbx_infotextFooterVisible(i).Checked = cbx_footerall.Checked
      Next
   End Sub
#End Region

End Class
