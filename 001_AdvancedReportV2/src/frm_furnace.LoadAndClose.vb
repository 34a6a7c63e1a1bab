' Sets up and tears down the furnace settings form. On load it translates the form and builds one
' row of label, text box and two checkboxes per info-text field inside panel_infos. It then
' fetches those rows and the temperature controls as indexed arrays, wires their events, fills the
' period lists, and reads the project list and field options from the INI file. The order matters,
' because the arrays that fkt_loadSettings indexes exist only after fkt_createInfoFieldControlls
' has built the rows and the Load handler has fetched them. The shared flag
' dy_bFurnacerSettingsChange links load and close: loading clears it, and closing asks to save
' only while it is set.
Imports System.Text

Partial Public Class frm_furnace
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Status strip label that Load fills with the licence name, or with an unregistered notice
    ''' when AppStatus.bDemoVersion is set.
    ''' </summary>
    Friend WithEvents tsl_name As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents pic_warning1 As System.Windows.Forms.PictureBox
    Friend WithEvents pic_warning2 As System.Windows.Forms.PictureBox
    Friend WithEvents pic_warning5 As System.Windows.Forms.PictureBox
    Friend WithEvents pic_warning4 As System.Windows.Forms.PictureBox
    Friend WithEvents pic_warning3 As System.Windows.Forms.PictureBox
    Friend WithEvents pic_warning As System.Windows.Forms.PictureBox
    Friend WithEvents txt_stabilityperiod As System.Windows.Forms.NumericUpDown
    ''' <summary>
    ''' lbl_settingstab0 to lbl_settingstab2 hold the captions that Load copies onto settings tabs
    ''' 0, 1 and 2 after translation.
    ''' </summary>
    Friend WithEvents lbl_settingstab1 As System.Windows.Forms.Label
    Friend WithEvents lbl_settingstab2 As System.Windows.Forms.Label
    Friend WithEvents lbl_settingstab0 As System.Windows.Forms.Label
    Friend WithEvents txt_GroupChannel As System.Windows.Forms.TextBox
    Friend WithEvents cmd_GroupChannel As System.Windows.Forms.Button
    ''' <summary>
    ''' Its text becomes the caption of both checkboxes in every generated info-field row.
    ''' </summary>
    Friend WithEvents lbl_infotextVisible As System.Windows.Forms.Label
    ''' <summary>
    ''' Container whose controls are cleared and rebuilt, one row per info-text field, each time
    ''' fkt_createInfoFieldControlls runs.
    ''' </summary>
    Friend WithEvents panel_infos As System.Windows.Forms.Panel
    Friend WithEvents txt_fieldtext1 As System.Windows.Forms.TextBox
    Friend WithEvents lbl_fieldlabel1 As System.Windows.Forms.Label
    Friend WithEvents lbl_fieldlabel2 As System.Windows.Forms.Label
    Friend WithEvents txt_fieldtext2 As System.Windows.Forms.TextBox
    Friend WithEvents cbx_infotextVisible1q As System.Windows.Forms.CheckBox
    Friend WithEvents cbx_infotextFooterVisible2 As System.Windows.Forms.CheckBox
    Friend WithEvents cbx_infotextVisible2 As System.Windows.Forms.CheckBox
    Friend WithEvents cbx_infotextFooterVisible1 As System.Windows.Forms.CheckBox
    Friend WithEvents cbx_footerall As System.Windows.Forms.CheckBox
    Friend WithEvents cbx_overviewall As System.Windows.Forms.CheckBox
    Friend WithEvents tsb_loadlastsettings As System.Windows.Forms.ToolStripButton

    ''' <summary>
    ''' safe changes
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frm_furnace_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Prompts only while the settings are marked as changed; Load and fkt_loadSettings both
        ' clear this flag, so closing an untouched form exits without asking.
        If dy_bFurnacerSettingsChange = True Then
            ' OkCancel plus AbortRetryIgnore adds up to the Yes/No/Cancel button set, so the
            ' possible answers are Yes, No and Cancel.
            Select Case MsgBox("Do you want to save changes?", MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Critical)
                Case MsgBoxResult.Yes
                    ' The project saved is the one named in lbl_projectname, which tsb_new_Click
                    ' sets to the trimmed name of a newly added project.
                    Dim sProjectname As String = lbl_projectname.Text
                    fkt_SaveConversionElement(sProjectname)
                    ' Cleared after saving so that a later close of the same form does not ask
                    ' again.
                    dy_bFurnacerSettingsChange = False

                Case MsgBoxResult.Cancel
                    ' Setting e.Cancel keeps the form open with its unsaved edits intact.
                    e.Cancel = True

                ' No, or any other answer, lets the form close without saving.
                Case Else ' Unwanted condition
            End Select
        End If

    End Sub

    ''' <summary>
    ''' create control array
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function fkt_createInfoFieldControlls() As Integer
        ' Builds the info-field rows from gl_iInfoTextFieldCount and always returns 0; iErrLine
        ' records the last step reached so the catch block can log where a failure happened.
        Dim iErrLine As Integer = 10
        Dim sbPara As New StringBuilder
        iErrLine = 20
        sbPara.Append("frm_furnace.fkt_createInfoFieldControlls").AppendLine()
        iErrLine = 30
        Try

            iErrLine = 40
            ' Row pitch in pixels: row i sits at Top = 23 * i, so row 1 is at 23 and row 4 at 92,
            ' leaving the band above row 1 empty.
            Dim iDist = 23

            iErrLine = 50

            iErrLine = 60
            Dim i As Integer
            ' With a count of 0 or less, the loop below doesn't run and the panel is left empty
            ' after clearing.
            Dim intCount As Integer = gl_iInfoTextFieldCount
            iErrLine = 70
            'redim controllarrays
            Dim lbl(intCount) As Label
            iErrLine = 80
            Dim txt(intCount) As TextBox
            iErrLine = 90
            Dim cbx(intCount) As CheckBox
            iErrLine = 100
            Dim cbx2(intCount) As CheckBox

            iErrLine = 110
            With panel_infos
                iErrLine = 120
                ' Layout is suspended while rows are added and resumed in Finally, so it is
                ' resumed even when building a row throws.
                .SuspendLayout()
                iErrLine = 130
                ' Clearing first removes rows from an earlier run, so calling this again rebuilds
                ' the rows rather than duplicating them.
                .Controls.Clear()
                iErrLine = 140
            End With
            iErrLine = 150
            For i = 1 To intCount
                iErrLine = 160
                ' ReDim Preserve sets the upper bound to the current row and keeps the controls
                ' already created at lower indexes.
                ReDim Preserve lbl(i)
                iErrLine = 170
                ReDim Preserve txt(i)
                iErrLine = 180
                ReDim Preserve cbx(i)
                iErrLine = 190
                ReDim Preserve cbx2(i)
                iErrLine = 200
                lbl(i) = New Label
                iErrLine = 210
                ' The name is the prefix plus the row number, e.g. lbl_fieldlabel3; Load passes
                ' these same prefixes to getControlArray.
                lbl(i).Name = "lbl_fieldlabel" & i.ToString
                iErrLine = 220
                lbl(i).Text = "Label " & i
                iErrLine = 230
                ' Columns per row: label at 1 (width 200, right-aligned), text box at 220 (width
                ' 300), visibility checkbox at 530 and footer checkbox at 640 (width 100 each).
                lbl(i).Left = 1
                iErrLine = 240
                lbl(i).Width = 200
                iErrLine = 250
                lbl(i).Top = iDist * i
                iErrLine = 260
                lbl(i).TextAlign = ContentAlignment.TopRight
                iErrLine = 270
                panel_infos.Controls.Add(lbl(i))
                iErrLine = 280
                txt(i) = New TextBox
                iErrLine = 290
                txt(i).Name = "txt_fieldtext" & i.ToString
                iErrLine = 300
                txt(i).Text = ""
                iErrLine = 310
                txt(i).Left = 220
                iErrLine = 320
                txt(i).Width = 300
                iErrLine = 330
                txt(i).Top = iDist * i
                iErrLine = 340
                panel_infos.Controls.Add(txt(i))
                iErrLine = 350
                ' The Load handler removes and re-adds this subscription, which leaves one
                ' subscription per text box.
                AddHandler txt(i).TextChanged, AddressOf mtxt_fieldtext_TextChanged
                iErrLine = 360
                cbx(i) = New CheckBox
                iErrLine = 370
                cbx(i).Name = "cbx_infotextVisible" & i.ToString
                iErrLine = 380
                cbx(i).Checked = True
                iErrLine = 390
                ' Rows 1 to 16 start checked and rows 17 onward start unchecked; fkt_loadSettings
                ' later overwrites these states with values from the INI file.
                If i > 16 Then
                    cbx(i).Checked = False
                End If
                iErrLine = 400
                cbx(i).Text = lbl_infotextVisible.Text
                iErrLine = 410
                cbx(i).Left = 530
                iErrLine = 420
                cbx(i).Width = 100
                iErrLine = 430
                cbx(i).Top = iDist * i
                iErrLine = 440
                panel_infos.Controls.Add(cbx(i))
                iErrLine = 450
                AddHandler cbx(i).CheckedChanged, AddressOf mcbx_infotextVisible1_CheckedChanged
                iErrLine = 460
                cbx2(i) = New CheckBox
                iErrLine = 470
                cbx2(i).Name = "cbx_infotextFooterVisible" & i.ToString
                iErrLine = 480
                cbx2(i).Checked = True
                iErrLine = 490
                If i > 16 Then
                    cbx2(i).Checked = False
                End If
                iErrLine = 500
                cbx2(i).Text = lbl_infotextVisible.Text
                iErrLine = 510
                cbx2(i).Left = 640
                iErrLine = 520
                cbx2(i).Width = 100
                iErrLine = 530
                cbx2(i).Top = iDist * i
                iErrLine = 540
                panel_infos.Controls.Add(cbx2(i))
                iErrLine = 550
                ' The footer checkbox shares the visibility checkbox's handler.
                AddHandler cbx2(i).CheckedChanged, AddressOf mcbx_infotextVisible1_CheckedChanged
                iErrLine = 560
            Next
            iErrLine = 570

        Catch ex As Exception
            ' The log entry holds the method name, the last iErrLine value reached and the full
            ' exception text; the function still returns 0 afterwards.
            sbPara.Append("Error line: " & iErrLine).AppendLine()
            iErrLine = 580
            iErrLine = 590
            sbPara.Append(ex.ToString).AppendLine()
            iErrLine = 600
            clsLog.Eventlog(sbPara, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
            iErrLine = 610
        Finally
            iErrLine = 620
            panel_infos.ResumeLayout()
            iErrLine = 630
        End Try
        iErrLine = 640
        Return 0
    End Function

    ''' <summary>
    ''' reload fields
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frm_furnicer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Runs when the form loads; all steps share one Try, so a failure at any step skips the
        ' rest, including fkt_loadSettings, and is logged with its step number.
        Dim sbPara As New StringBuilder
        sbPara.Append("frm_furnace.frm_furnicer_Load").AppendLine()
        Dim iErrLine As Integer = 10
        Dim iCounter As Integer
        iErrLine = 20
        Try
            iErrLine = 30
            ' The language button is shown only in debug mode.
            Me.cmd_lng.Visible = AppStatus.Debug
            iErrLine = 40
            ' Translation runs before the tab captions are copied, so the tabs take the labels'
            ' text as it stands after translation.
            TranslateForm(Me)
            iErrLine = 50
            tab_settings.TabPages(0).Text = lbl_settingstab0.Text
            iErrLine = 60
            tab_settings.TabPages(1).Text = lbl_settingstab1.Text
            iErrLine = 70
            tab_settings.TabPages(2).Text = lbl_settingstab2.Text
            ' The rows must exist before the getControlArray calls below look them up by name
            ' prefix.
            Call fkt_createInfoFieldControlls()
            iErrLine = 80
            mcbx_infotextVisible = cls_DALSATRO_ControlArrayUtils.getControlArray(Me, "cbx_infotextVisible")
            iErrLine = 90
            mcbx_infotextFooterVisible = cls_DALSATRO_ControlArrayUtils.getControlArray(Me, "cbx_infotextFooterVisible")
            iErrLine = 100
            mlbl_fieldlabel = cls_DALSATRO_ControlArrayUtils.getControlArray(Me, "lbl_fieldlabel")
            iErrLine = 110
            mtxt_fieldtext = cls_DALSATRO_ControlArrayUtils.getControlArray(Me, "txt_fieldtext")
            'check box fields
            iErrLine = 120
            ' These loops start at 1, so element 0 of each array is not touched here.
            For iCounter = 1 To mcbx_infotextVisible.Length - 1
                iErrLine = 130
                ' Removing before adding keeps exactly one subscription for controls already wired
                ' by fkt_createInfoFieldControlls, instead of stacking a second one.
                RemoveHandler mcbx_infotextVisible(iCounter).CheckedChanged, AddressOf mcbx_infotextVisible1_CheckedChanged
                AddHandler mcbx_infotextVisible(iCounter).CheckedChanged, AddressOf mcbx_infotextVisible1_CheckedChanged
                iErrLine = 140
            Next
            'texboxen for field lables
            iErrLine = 150
            For iCounter = 1 To mtxt_fieldtext.Length - 1
                iErrLine = 160
                RemoveHandler mtxt_fieldtext(iCounter).TextChanged, AddressOf mtxt_fieldtext_TextChanged
                AddHandler mtxt_fieldtext(iCounter).TextChanged, AddressOf mtxt_fieldtext_TextChanged
                iErrLine = 170
            Next
            'temp setpoint control
            iErrLine = 180
            mlbl_temp = cls_DALSATRO_ControlArrayUtils.getControlArray(Me, "lbl_temp")
            iErrLine = 190
            mtxt_temp = cls_DALSATRO_ControlArrayUtils.getControlArray(Me, "txt_temp")
            iErrLine = 200
            mtxt_uniformity = cls_DALSATRO_ControlArrayUtils.getControlArray(Me, "txt_uniformity")
            iErrLine = 210
            mtxt_controllersetpoint = cls_DALSATRO_ControlArrayUtils.getControlArray(Me, "txt_controllersetpoint")
            iErrLine = 220
            mcbx_recoverytest = cls_DALSATRO_ControlArrayUtils.getControlArray(Me, "cbx_recoverytest")
            'disable all controls
            iErrLine = 230
            ' The counter runs over mtxt_temp but also indexes four other arrays, so each of them
            ' must hold at least as many elements as mtxt_temp.
            For iCounter = 1 To mtxt_temp.Length - 1
                iErrLine = 240
                ' Each temperature row from index 1 upward starts disabled.
                mcbx_recoverytest(iCounter).Enabled = False
                iErrLine = 250
                mtxt_controllersetpoint(iCounter).Enabled = False
                iErrLine = 260
                mtxt_uniformity(iCounter).Enabled = False
                iErrLine = 270
                mtxt_temp(iCounter).Enabled = False
                iErrLine = 280
                mlbl_temp(iCounter).Enabled = False
                iErrLine = 290
            Next

            'Temperature warning
            iErrLine = 300
            For iCounter = 1 To mtxt_temp.Length - 1
                iErrLine = 310
                ' These handlers are added without a prior RemoveHandler, so each run of Load adds
                ' one more subscription per control.
                AddHandler mtxt_temp(iCounter).TextChanged, AddressOf mtxt_temp_TextChanged
                iErrLine = 320
                AddHandler mtxt_uniformity(iCounter).TextChanged, AddressOf mtxt_uniformity_TextChanged
                iErrLine = 330
                AddHandler mtxt_controllersetpoint(iCounter).TextChanged, AddressOf mtxt_controllersetpoint_TextChanged
                iErrLine = 340
                ' All three numeric text boxes in a row share the same KeyPress handler.
                AddHandler mtxt_temp(iCounter).KeyPress, AddressOf txt_temp_KeyPress
                iErrLine = 350
                AddHandler mtxt_uniformity(iCounter).KeyPress, AddressOf txt_temp_KeyPress
                iErrLine = 360
                AddHandler mtxt_controllersetpoint(iCounter).KeyPress, AddressOf txt_temp_KeyPress
                iErrLine = 370
            Next

            'Recovery Test
            iErrLine = 380
            For iCounter = 1 To mcbx_recoverytest.Length - 1
                iErrLine = 390
                AddHandler mcbx_recoverytest(iCounter).CheckedChanged, AddressOf mcbx_recoverytest_CheckedChanged
                iErrLine = 400
            Next
            iErrLine = 410
            ' Defaults to two measurements.
            cmb_measurementcount.Value = 2
            iErrLine = 420
            cmb_dataperiod.Items.Clear()
            iErrLine = 430
            cmb_dataperiod.Items.Add("1")
            iErrLine = 440
            cmb_dataperiod.Items.Add("15")
            iErrLine = 450
            cmb_dataperiod.Items.Add("30")
            iErrLine = 460
            cmb_dataperiod.Items.Add("45")
            iErrLine = 470
            cmb_dataperiod.Items.Add("60")
            iErrLine = 480
            cmb_dataperiod.Items.Add("120")
            iErrLine = 490
            ' The data period list offers values from 1 to 120, and 30 is written as the starting
            ' text.
            cmb_dataperiod.SelectedText = "30"

            iErrLine = 500
            ' Stability periods run from 30 to 360 in the listed steps.
            cmb_stabilityperiod.Items.Clear()
            iErrLine = 510
            cmb_stabilityperiod.Items.Add("30")
            iErrLine = 520
            cmb_stabilityperiod.Items.Add("45")
            iErrLine = 530
            cmb_stabilityperiod.Items.Add("60")
            iErrLine = 540
            cmb_stabilityperiod.Items.Add("90")
            iErrLine = 550
            cmb_stabilityperiod.Items.Add("120")
            iErrLine = 560
            cmb_stabilityperiod.Items.Add("180")
            iErrLine = 570
            cmb_stabilityperiod.Items.Add("240")
            iErrLine = 580
            cmb_stabilityperiod.Items.Add("300")
            iErrLine = 590
            cmb_stabilityperiod.Items.Add("360")

            'demoversion
            iErrLine = 600
            ' Both branches set the same measurement maximum of 12; the demo flag changes only the
            ' DEMO label and the status text.
            If AppStatus.bDemoVersion = True Then
                iErrLine = 610
                Me.lbl_DEMO.Visible = True
                iErrLine = 620
                Me.tsl_name.Text = "NO REGISTERED VERSION."
                iErrLine = 630
                Me.cmb_measurementcount.Maximum = 12
                iErrLine = 640
            Else
                iErrLine = 650
                Me.lbl_DEMO.Visible = False
                iErrLine = 660
                Me.tsl_name.Text = gl_sLicenceName
                iErrLine = 670
                Me.cmb_measurementcount.Maximum = 12
                iErrLine = 680
            End If

            iErrLine = 690
            ' Settings load only after all arrays are fetched, because fkt_loadSettings indexes
            ' mcbx_infotextVisible, mcbx_infotextFooterVisible, mlbl_fieldlabel and
            ' mtxt_fieldtext.
            fkt_loadSettings()
            iErrLine = 700
            Me.cmd_lng.Visible = AppStatus.Debug
            iErrLine = 710
            ' Cleared last so that closing right after loading does not prompt to save.
            dy_bFurnacerSettingsChange = False

        Catch ex As Exception
            sbPara.Append("Error line: " & iErrLine).AppendLine()
            sbPara.Append(ex.ToString).AppendLine()
            clsLog.Eventlog(sbPara, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
        End Try
    End Sub

    Private Sub mcbx_infotextVisible1_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
    End Sub


    ''' <summary>
    ''' loadsettings from ini
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' 201602 infotext
    ''' </remarks>
    Public Function fkt_loadSettings() As Boolean
        ' Reads projects and field options from gl_sIniFileDALSATRO. Returns True when the file is
        ' missing, in which case nothing is loaded. Returns False when the Projects section is
        ' empty or any step throws, and True otherwise.
        Dim iErrLine As Integer = 10
        Dim sbPara As New StringBuilder
        Dim iCounter As Integer
        iErrLine = 20
        sbPara.Append("frm_furnace.fkt_loadSettings").AppendLine()
        iErrLine = 30
        iCounter = 0
        iErrLine = 40
        Try
            iErrLine = 50
            Dim sProjektList As New List(Of String)
            Dim sProjekt As String
            Dim bResult As Boolean = True

            iErrLine = 60
            iErrLine = 70
            iErrLine = 80

            iErrLine = 100
            ' Without the file, the tree and the field controls keep their current content.
            If clsFU.FileExists(gl_sIniFileDALSATRO) Then
                iErrLine = 110
                ' The tree is cleared before reading, so a failure partway through the list leaves
                ' only the projects added before it.
                trv_projects.Nodes.Clear()
                iErrLine = 120
                sProjektList = clsFU.INIReadAllSection(gl_sIniFileDALSATRO, "Projects")
                iErrLine = 130
                If sProjektList.Count = 0 Then
                    ' An empty Projects section still lets the field options load; the method
                    ' then returns False.
                    bResult = False
                End If
                iErrLine = 140
                For Each sProjekt In sProjektList
                    Dim sArray() As String
                    iErrLine = 150
                    ' Each entry is split at the euro sign into a name (part 0) and a whole-number
                    ' ID (part 1), so an entry Alpha€7 becomes a node named Alpha with ID 7.
                    sArray = sProjekt.Split(Convert.ToChar("€"))
                    Dim sName As String
                    iErrLine = 160
                    sName = sArray(0)
                    Dim iID As Integer
                    iErrLine = 170
                    ' An entry with no second part or a non-numeric ID throws here; the catch then
                    ' returns False, and neither the remaining projects nor the field options are
                    ' loaded.
                    iID = Convert.ToInt32(sArray(1))

                    iErrLine = 230
                    trv_projects.Nodes.Add(New cls_ListTreeNode(sName, sName, iID))
                    iErrLine = 250
                Next

                iErrLine = 260
                ' The loop bound comes from mtxt_fieldtext, but the other three arrays are indexed
                ' with the same counter.
                For iCounter = 1 To mtxt_fieldtext.Length - 1
                    iErrLine = 270
                    ' VB's string-to-Boolean conversion turns the INI value into the checked
                    ' state: the default 1 checks the box and 0 leaves it clear, so visibility
                    ' defaults to on and footer to off.
                    mcbx_infotextVisible(iCounter).Checked = clsFU.INIRead(gl_sIniFileDALSATRO, "Settings", "mcbx_infotextVisible" & iCounter.ToString, "1")
                    iErrLine = 280
                    mcbx_infotextFooterVisible(iCounter).Checked = clsFU.INIRead(gl_sIniFileDALSATRO, "Settings", "mcbx_infotextFooterVisible" & iCounter.ToString, "0")
                    iErrLine = 290
                    ' The label shows the stored field text followed by its row number, e.g. a
                    ' stored text Batch in row 3 gives Batch (3); an unset entry gives only the
                    ' bracketed number.
                    mlbl_fieldlabel(iCounter).Text = clsFU.INIRead(gl_sIniFileDALSATRO, "Settings", "mtxt_fieldtext" & iCounter.ToString, "") & " (" & iCounter & ")"
                    iErrLine = 300
                Next
                iErrLine = 310
            End If
            'set project to unchanged
            dy_bFurnacerSettingsChange = False
            iErrLine = 320
            Return bResult
        Catch ex As Exception
            sbPara.Append("Error line: " & iErrLine).AppendLine()
            iErrLine = 340
            iErrLine = 350
            sbPara.Append(ex.ToString).AppendLine()
            iErrLine = 360
            clsLog.Eventlog(sbPara, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
            iErrLine = 370
            Return False
        End Try
    End Function

    ''' <summary>
    ''' handling for toolstripbuttons create new
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsb_new_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsb_new.Click

        ' The trimmed name is stored in dy_sProjectName before fkt_addProject runs, whether or not
        ' the add succeeds.
        dy_sProjectName = Me.txt_projectname.Text.Trim
        If fkt_addProject(dy_sProjectName) = True Then
            ' Writing the trimmed name back to both controls makes lbl_projectname name the
            ' project that the closing prompt saves.
            txt_projectname.Text = dy_sProjectName
            lbl_projectname.Text = dy_sProjectName
            tsb_undo.Enabled = True
            ' Saving happens only when fkt_addProject returned True, and immediately after the
            ' controls are updated.
            fkt_save()
        End If
    End Sub

End Class
