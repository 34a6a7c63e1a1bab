' Builds and runs a settings window. On load it translates the form, fills the file-name
' placeholder list and creates one row of label, text box and two check boxes per info field. It
' then gathers those controls by name prefix, wires their change handlers, reads the "settings"
' section and shows a single tab page chosen from a tree. The text and check handlers for info
' fields and comment texts only raise the shared flag gl_bSettingsChange, and the closing handler
' reads that flag to ask whether to save. Tab pages live in _tabPagesNotShow and are swapped into
' tab_settings one at a time, matched by caption, while toolbar buttons save, reread, export a
' copy of gl_sIniFileDALSATRO or import a file over it.
Imports System.ComponentModel
Imports System.Text
Imports yadvdata.cls_modbustable
Imports yadvlic
Imports System.Text.RegularExpressions


Partial Public Class frm_settings
    Inherits System.Windows.Forms.Form

#Region "Class: cls_settings /2011-04-21/"
    '---------------------------------------------------------------------------------------
    ' Class: cls_settings /2011-04-21/
    '---------------------------------------------------------------------------------------
    '
    ' Description: cls_settings
    '
    ' Change History
    ' Date/Time   /Version/Reason for Change                /Changed by
    ' 2014-08-20  /1.1.1  /New Me.fkt_loadSettings          /Name, Firstname
    '---------------------------------------------------------------------------------------
    'Class: cls_settings /1.1.1/

#Region "Control Declaration"

    ''' <summary>
    ''' The form asks only when gl_bSettingsChange is set. Yes writes the "settings" section, No
    ''' closes without writing, and Cancel sets e.Cancel so the form stays open with its edits
    ''' intact.
    ''' </summary>
    Private Sub frm_settings_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If gl_bSettingsChange Then
            Select Case MsgBox("Do you want to save changes?", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Critical, Nothing)
                Case MsgBoxResult.Yes
                    Dim section As String = "settings"
                    fkt_SaveConversionElement(section)
                    ' The flag is cleared after saving so that nothing else in this handler treats
                    ' the form as still changed.
                    gl_bSettingsChange = False

                    Exit Select

                Case MsgBoxResult.No

                    'Do not save
                    Exit Select

                Case MsgBoxResult.Cancel
                    e.Cancel = True
                    Exit Select
            End Select
        End If

    End Sub


    ''' <summary>
    ''' Rebuilds panel_infos with gl_iInfoTextFieldCount rows numbered from 1. Each row holds a
    ''' caption label, a text box and two check boxes, all named with the row number appended, so
    ''' frm_settings_Load can gather them again through getControlArray. Returns 0 whether or not an
    ''' error was logged.
    ''' </summary>
    Function fkt_createInfoFieldControlls() As Integer
        Dim log As New StringBuilder
        ' step_ is moved forward before each statement as a progress marker. The Catch block logs
        ' Err.Erl() and the exception text rather than step_.
        Dim step_ As Integer = 10
        log = New StringBuilder()
        step_ = 20
        log.Append("frm_furnace.fkt_createInfoFieldControlls").AppendLine()
        step_ = 30
        Try
            step_ = 40
            ' Row spacing in pixels: row i sits at Top = 23 * i, so row 1 is at 23 and row 3 at
            ' 69, and nothing is placed at 0.
            Dim Y_Position As Integer = 23
            step_ = 50
            Dim i As Integer
            step_ = 60
            ' These local arrays are sized to j + 1, so index 0 is never filled. They shadow the
            ' form-level arrays of the same names, which frm_settings_Load fills separately by
            ' name prefix.
            Dim j As Integer = gl_iInfoTextFieldCount
            step_ = 70
            Dim mlbl_fieldlabel(j) As System.Windows.Forms.Label
            step_ = 80
            Dim mtxt_fieldtext(j) As TextBox
            step_ = 90
            Dim mcbx_infotextVisible(j) As CheckBox
            step_ = 100
            Dim mcbx_infotextFooterVisible(j) As CheckBox
            step_ = 110
            With Me.panel_infos

                step_ = 120
                ' Layout is suspended while rows are added and resumed in the Finally block, so an
                ' error part-way still lets the panel lay out again.
                .SuspendLayout()
                step_ = 130
                ' Clearing first means a second call replaces the rows instead of stacking another
                ' set. With a count of zero the loop below does not run and the panel stays empty.
                .Controls.Clear()
                step_ = 140
            End With
            step_ = 150
            For i = 1 To j
                step_ = 160
                ' Each pass sets the upper bound to i and keeps elements 0 to i, so after the last
                ' pass every array again ends at index j.
                ReDim Preserve mlbl_fieldlabel(i)  ' Reservieren der Grafikobjekte
                step_ = 170
                ReDim Preserve mtxt_fieldtext(i)  ' Reservieren der Grafikobjekte
                step_ = 180
                ReDim Preserve mcbx_infotextVisible(i)  ' Reservieren der Grafikobjekte
                step_ = 190
                ReDim Preserve mcbx_infotextFooterVisible(i)  ' Reservieren der Grafikobjekte
                step_ = 200
                mlbl_fieldlabel(i) = New System.Windows.Forms.Label()
                step_ = 210
                mlbl_fieldlabel(i).Name = "lbl_fieldlabel" & i.ToString
                step_ = 220
                ' The caption is the text of the form's lbl_fieldlabel followed by the row number
                ' in brackets; row 2 gets that text plus " (2)".
                mlbl_fieldlabel(i).Text = lbl_fieldlabel.Text & " (" & i & ")"
                step_ = 230
                ' Column layout per row: label at left 1 (160 wide), text box at 180 (300 wide),
                ' visible check box at 490 and footer check box at 600, both 100 wide.
                mlbl_fieldlabel(i).Left = 1
                step_ = 240
                mlbl_fieldlabel(i).Width = 160
                step_ = 250
                mlbl_fieldlabel(i).Top = Y_Position * i
                step_ = 260
                mlbl_fieldlabel(i).TextAlign = ContentAlignment.TopRight
                step_ = 270
                panel_infos.Controls().Add(mlbl_fieldlabel(i))
                step_ = 280
                mtxt_fieldtext(i) = New TextBox()
                step_ = 290
                mtxt_fieldtext(i).Name = "txt_fieldtext" & i.ToString
                step_ = 300
                mtxt_fieldtext(i).Text = ""
                step_ = 310
                mtxt_fieldtext(i).Left = 180
                step_ = 320
                mtxt_fieldtext(i).Width = 300
                step_ = 330
                mtxt_fieldtext(i).Top = Y_Position * i
                step_ = 340
                panel_infos.Controls().Add(mtxt_fieldtext(i))
                step_ = 350
                ' Typing in any field text box marks the settings as changed.
                AddHandler mtxt_fieldtext(i).TextChanged, AddressOf mtxt_fieldtext_TextChanged
                step_ = 360
                mcbx_infotextVisible(i) = New CheckBox()
                step_ = 370
                mcbx_infotextVisible(i).Name = "cbx_infotextVisible" & i.ToString
                step_ = 380
                mcbx_infotextVisible(i).Checked = True
                step_ = 390
                ' Rows 1 to 16 start checked and rows from 17 on start unchecked; the footer check
                ' box below follows the same rule.
                If i > 16 Then mcbx_infotextVisible(i).Checked = False
                step_ = 400
                mcbx_infotextVisible(i).Text = lbl_infotextVisible.Text
                step_ = 410
                mcbx_infotextVisible(i).Left = 490
                step_ = 420
                mcbx_infotextVisible(i).Width = 100
                step_ = 430
                mcbx_infotextVisible(i).Top = Y_Position * i
                step_ = 440
                panel_infos.Controls().Add(mcbx_infotextVisible(i))
                step_ = 450
                ' Both check boxes of a row share one handler, which only sets gl_bSettingsChange,
                ' so the handler cannot tell which box or row changed.
                AddHandler mcbx_infotextVisible(i).CheckedChanged, AddressOf mcbx_infotextVisible1_CheckedChanged
                step_ = 460
                mcbx_infotextFooterVisible(i) = New CheckBox()
                step_ = 470
                mcbx_infotextFooterVisible(i).Name = "cbx_infotextFooterVisible" & i.ToString
                step_ = 480
                mcbx_infotextFooterVisible(i).Checked = True
                step_ = 490
                If i > 16 Then mcbx_infotextFooterVisible(i).Checked = False
                step_ = 500
                ' The footer box gets the same caption as the visible box; only its column and
                ' name tell the two apart.
                mcbx_infotextFooterVisible(i).Text = lbl_infotextVisible.Text
                step_ = 510
                mcbx_infotextFooterVisible(i).Left = 600
                step_ = 520
                mcbx_infotextFooterVisible(i).Width = 100
                step_ = 530
                mcbx_infotextFooterVisible(i).Top = Y_Position * i
                step_ = 540
                panel_infos.Controls().Add(mcbx_infotextFooterVisible(i))
                step_ = 550
                AddHandler mcbx_infotextFooterVisible(i).CheckedChanged, AddressOf mcbx_infotextVisible1_CheckedChanged
                step_ = 560
            Next
            step_ = 570
        Catch ex As Exception

            step_ = 580
            ' The log holds the method name, Err.Erl() and the full exception text. The error is
            ' not rethrown, so the caller continues with whatever rows were built.
            log.Append("Error line: " & Err.Erl()).AppendLine()
            step_ = 590
            log.Append(ex.ToString).AppendLine()
            step_ = 600
            clsLog.Eventlog(log, cls_Nlog.EventFunction.Events0Main, System.Diagnostics.EventLogEntryType.Error, True)
            step_ = 610
        Finally
            step_ = 620
            Me.panel_infos.ResumeLayout()
            step_ = 630
        End Try
        step_ = 640
        Return 0
    End Function


    ''' <summary>
    ''' set parameters if form is starting
    ''' </summary>
    ''' <param name="sender">[object]:</param>
    ''' <param name="e">[EventArgs]:</param>
    ''' <remarks>
    ''' Change History
    ''' Date/Time   /Version/Reason for Change                /Changed by
    ''' 2014-08-06  /1.0.0  /Sort mcbx_infotextVisible and mcbx_infotextFooterVisible  /Name, Firstname
    ''' </remarks>
    Private Sub frm_settings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '---------------------------------------------------------------------------------------
        ' Procedure  : Form frm_settings_Load
        ' Description: set parameters if form is starting
        '---------------------------------------------------------------------------------------
        '
        ' Parameters:
        ' (In-Out)     sender as Object
        ' (In-Out)     e as EventArgs
        '---------------------------------------------------------------------------------------
        ' Change History
        ' Date/Time   /Version/Reason for Change                /Changed by
        ' 2014-08-06  /1.0.0  /Sort mcbx_infotextVisible and mcbx_infotextFooterVisible  /Name, Firstname
        '---------------------------------------------------------------------------------------
        ' Procedure: frm_settings_Load /1.0.0/
        '---------------------------------------------------------------------------------------
        Dim log As New StringBuilder
        ' This uses the same progress marker as fkt_createInfoFieldControlls. The Catch block logs
        ' and swallows any error, so the form still opens with whatever was set up before the
        ' failure.
        Dim step_ As Integer = 10
        Dim i As Integer
        log = New StringBuilder()

        step_ = 20
        log.Append("frm_settings.frm_settings_Load").AppendLine()

        step_ = 30

        step_ = 40
        Try
            Me.TopMost = True
            step_ = 50
            ' TranslateForm runs before the tab captions are copied, so each tab takes whatever
            ' text TranslateForm left in its lbl_settingstab label.
            Call TranslateForm(Me)
            step_ = 60
            tab_0.Text = lbl_settingstab0.Text
            step_ = 70
            tab_1.Text = lbl_settingstab1.Text
            step_ = 80
            tab_2.Text = lbl_settingstab2.Text
            step_ = 90
            tab_3.Text = lbl_settingstab3.Text
            step_ = 100
            tab_5.Text = lbl_settingstab5.Text
            step_ = 110
            ' cmd_lng shows only when AppStatus.Debug is true; the same assignment is repeated
            ' further down.
            cmd_lng.Visible = AppStatus.Debug
            step_ = 120
            ' These five pages form the pool that fkt_loadSettings and trv_projects_AfterSelect
            ' pick from by caption.
            _tabPagesNotShow.Add(tab_0)
            step_ = 130
            _tabPagesNotShow.Add(tab_1)
            step_ = 140
            _tabPagesNotShow.Add(tab_2)
            step_ = 150
            _tabPagesNotShow.Add(tab_3)
            step_ = 160
            _tabPagesNotShow.Add(tab_5)
            step_ = 170
            ' The list is cleared first so it does not grow on repeated loads. It ends with 22
            ' entries: a header, the original-name token $O, six date and time tokens and fourteen
            ' detail tokens $I1 to $I14, each followed by its translated meaning in brackets. $O
            ' alone is separated from its bracket by a tab character instead of a space.
            dy_sElementArr.Clear()
            step_ = 180
            dy_sElementArr.Add("[Elements]")
            step_ = 190
            dy_sElementArr.Add("$O" & Chr(9) & "[" & Translate("Original file name", "") & "]")
            step_ = 200
            ' $YYYY and $YY share the label Year and differ only in token length. $MM (month) is
            ' told from $mm (minute) only by letter case.
            dy_sElementArr.Add("$YYYY [" & Translate("Year", "") & "]")
            step_ = 210
            dy_sElementArr.Add("$YY [" & Translate("Year", "") & "]")
            step_ = 220
            dy_sElementArr.Add("$MM [" & Translate("Month", "") & "]")
            step_ = 230
            dy_sElementArr.Add("$DD [" & Translate("Day", "") & "]")
            step_ = 240
            dy_sElementArr.Add("$HH [" & Translate("Hour", "") & "]")
            step_ = 250
            dy_sElementArr.Add("$mm [" & Translate("Minute", "") & "]")
            step_ = 260
            dy_sElementArr.Add("$I1 [" & Translate("DetailInformation", "") & " 1]")
            step_ = 270
            dy_sElementArr.Add("$I2 [" & Translate("DetailInformation", "") & " 2]")
            step_ = 280
            dy_sElementArr.Add("$I3 [" & Translate("DetailInformation", "") & " 3]")
            step_ = 290
            dy_sElementArr.Add("$I4 [" & Translate("DetailInformation", "") & " 4]")
            step_ = 300
            dy_sElementArr.Add("$I5 [" & Translate("DetailInformation", "") & " 5]")
            step_ = 310
            dy_sElementArr.Add("$I6 [" & Translate("DetailInformation", "") & " 6]")
            step_ = 320
            dy_sElementArr.Add("$I7 [" & Translate("DetailInformation", "") & " 7]")
            step_ = 330
            dy_sElementArr.Add("$I8 [" & Translate("DetailInformation", "") & " 8]")
            step_ = 340
            dy_sElementArr.Add("$I9 [" & Translate("DetailInformation", "") & " 9]")
            step_ = 350
            dy_sElementArr.Add("$I10 [" & Translate("DetailInformation", "") & " 10]")
            step_ = 360
            dy_sElementArr.Add("$I11 [" & Translate("DetailInformation", "") & " 11]")
            step_ = 370
            dy_sElementArr.Add("$I12 [" & Translate("DetailInformation", "") & " 12]")
            step_ = 380
            dy_sElementArr.Add("$I13 [" & Translate("DetailInformation", "") & " 13]")
            step_ = 390
            dy_sElementArr.Add("$I14 [" & Translate("DetailInformation", "") & " 14]")
            step_ = 400
            cmb_SaveAsFileName.Items.Clear()
            step_ = 410
            ' The combo box gets the entries in the same order, so item 0 is the "[Elements]"
            ' header line.
            For i = 0 To dy_sElementArr.Count - 1
                step_ = 420
                cmb_SaveAsFileName.Items.Add(dy_sElementArr.Item(i))
                step_ = 430
            Next

            step_ = 440
            ' There are only two choices, so the selected index of cmb_OverviewDiplay can only be
            ' 0 or 1.
            cmb_OverviewDiplay.Items.Clear()
            step_ = 450
            cmb_OverviewDiplay.Items.Add(txt_OverviewDiplay0.Text)
            step_ = 460
            cmb_OverviewDiplay.Items.Add(txt_OverviewDiplay1.Text)

            step_ = 470
            ' The rows must exist before the getControlArray calls below, which collect controls
            ' by the same name prefixes given them when they were created.
            fkt_createInfoFieldControlls()
            step_ = 480
            mcbx_infotextVisible = cls_DALSATRO_ControlArrayUtils.getControlArray(Me, "cbx_infotextVisible")
            step_ = 490
            mcbx_infotextFooterVisible = cls_DALSATRO_ControlArrayUtils.getControlArray(Me, "cbx_infotextFooterVisible")
            step_ = 500
            mlbl_fieldlabel = cls_DALSATRO_ControlArrayUtils.getControlArray(Me, "lbl_fieldlabel")
            step_ = 510
            mtxt_fieldtext = cls_DALSATRO_ControlArrayUtils.getControlArray(Me, "txt_fieldtext")

            ' Sort ControlArrar
            step_ = 520
            ' The loops start at 1 because rows are numbered from 1. The footer array is indexed
            ' with the visible array's bound, so both must hold the same number of rows.
            For i = 1 To mcbx_infotextVisible.Length - 1
                step_ = 530
                AddHandler mcbx_infotextVisible(i).CheckedChanged, AddressOf mcbx_infotextVisible1_CheckedChanged
                step_ = 540
                AddHandler mcbx_infotextFooterVisible(i).CheckedChanged, AddressOf mcbx_infotextVisible1_CheckedChanged
                step_ = 550
            Next
            step_ = 560
            For i = 1 To mtxt_fieldtext.Length - 1
                step_ = 570
                AddHandler mtxt_fieldtext(i).TextChanged, AddressOf mtxt_fieldtext_TextChanged
                step_ = 580
            Next
            step_ = 590
            ' The comment controls are gathered by name prefix the same way. Each check box
            ' enables or disables the label and text box with its own number, and each text box
            ' marks the settings as changed.
            mcbx_commentVisible = cls_DALSATRO_ControlArrayUtils.getControlArray(Me, "cbx_commentVisible")
            step_ = 600
            mlbl_comment = cls_DALSATRO_ControlArrayUtils.getControlArray(Me, "lbl_comment")
            step_ = 610
            mtxt_commenttext = cls_DALSATRO_ControlArrayUtils.getControlArray(Me, "txt_comment")
            step_ = 620
            For i = 1 To mcbx_commentVisible.Length - 1
                step_ = 630
                AddHandler mcbx_commentVisible(i).CheckedChanged, AddressOf mcbx_commentVisible_CheckedChanged
                step_ = 640
            Next
            step_ = 650
            For i = 1 To mtxt_commenttext.Length - 1
                step_ = 660
                AddHandler mtxt_commenttext(i).TextChanged, AddressOf mtxt_commenttext_TextChanged
                step_ = 670
            Next

            step_ = 680
            cmd_lng.Visible = AppStatus.Debug
            step_ = 690
            ' The timer is enabled only after every handler above is attached.
            tm_start.Enabled = True
            step_ = 700
            ' The "settings" section is read after the handlers are attached; fkt_loadSettings
            ' then reduces the tab control to a single page.
            fkt_ReadConversionElement("settings", "")
            step_ = 710
            fkt_loadSettings()

            step_ = 720
            ' The flag is cleared last, so the form opens with no pending change even if reading
            ' the settings raised TextChanged or CheckedChanged on the controls above.
            gl_bSettingsChange = False

            step_ = 730
        Catch ex As Exception
            step_ = 740
            log.Append("Error line: " & Err.Erl()).AppendLine()
            step_ = 750
            log.Append(ex.ToString).AppendLine()
            step_ = 760
            clsLog.Eventlog(log, cls_Nlog.EventFunction.Events0Main, System.Diagnostics.EventLogEntryType.Error, True)
            step_ = 770
        End Try
    End Sub

    ''' <summary>
    ''' Fills pancolor with 48 rows, indices 0 to 47, each with a translated "channelcolor" label
    ''' and a ComboBoxColors box. Row j sits at Top = 90 + 25 * j, so row 0 is at 90 and row 47 at
    ''' 1265. The dy_lbl_ChannelName and dy_cmb_channelcolor arrays must already have room for index
    ''' 47. The function always returns True.
    ''' </summary>
    Function fkt_setcolorCombobox() As Boolean
        Dim color_margine_top As Integer = 25
        Dim color_margine_left As Integer = 50
        Dim j As Integer

        For j = 0 To 47
            dy_lbl_ChannelName(j) = New System.Windows.Forms.Label
            dy_lbl_ChannelName(j).Name = "lbl_channelcolor" & j.ToString
            dy_lbl_ChannelName(j).Text = Translate("channelcolor", "")
            dy_lbl_ChannelName(j).Left = 1
            dy_lbl_ChannelName(j).Width = 160
            dy_lbl_ChannelName(j).Top = 90 + (color_margine_top * j)
            dy_lbl_ChannelName(j).TextAlign = ContentAlignment.TopRight
            pancolor.Controls.Add(dy_lbl_ChannelName(j))


            dy_cmb_channelcolor(j) = New ComboBoxColors()
            dy_cmb_channelcolor(j).Name = "cmb_channelcolor" & j.ToString
            ' The Tag holds the row index, so a handler can tell which channel's box raised an
            ' event.
            dy_cmb_channelcolor(j).Tag = j
            dy_cmb_channelcolor(j).Text = " "
            dy_cmb_channelcolor(j).Left = 177
            dy_cmb_channelcolor(j).Width = 121
            dy_cmb_channelcolor(j).Top = 90 + (color_margine_top * j)
            pancolor.Controls.Add(dy_cmb_channelcolor(j))
            ' Each box starts on a colour from RandomRGBColor, so the starting selection differs
            ' from one run to the next.
            dy_cmb_channelcolor(j).SelectColorRGB(RandomRGBColor())

        Next
        Return True
    End Function

    ''' <summary>
    ''' Only sets gl_bSettingsChange, like the other change handlers.
    ''' </summary>
    Private Sub dy_cmb_color_SelectedIndexChanged(sender As Object, e As EventArgs)

        gl_bSettingsChange = True

    End Sub
#End Region

    ''' <summary>
    ''' Every info row's two check boxes use this handler. It only marks the settings as changed,
    ''' and the closing prompt reads that flag.
    ''' </summary>
    Private Sub mcbx_infotextVisible1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        gl_bSettingsChange = True

    End Sub

    ''' <summary>
    ''' Finds the row from the sender's name: every non-digit is removed, so "cbx_commentVisible3"
    ''' becomes "3", and row 3's label and text box follow the box's checked state. It does not set
    ''' gl_bSettingsChange.
    ''' </summary>
    Private Sub mcbx_commentVisible_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' select number from string
        Dim is_integer As New System.Text.RegularExpressions.Regex("[^0-9]")
        ' A name with no digits leaves an empty string, which Convert.ToInt16 rejects with a
        ' FormatException. This handler has no Try block to catch it.
        Dim mtag As String = is_integer.Replace(sender.name, String.Empty)
        Dim r As Short = Convert.ToInt16(mtag)
        mlbl_comment(r).Enabled = sender.checked
        mtxt_commenttext(r).Enabled = sender.checked

    End Sub

#Region "Events"
    ''' <summary>
    ''' Any edit of an info field text marks the settings as changed.
    ''' </summary>
    Private Sub mtxt_fieldtext_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        gl_bSettingsChange = True

    End Sub

    ''' <summary>
    ''' Any edit of a comment text marks the settings as changed.
    ''' </summary>
    Private Sub mtxt_commenttext_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        gl_bSettingsChange = True

    End Sub
#End Region

    ''' <summary>
    ''' fkt_loadSettings at start form
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' Change History
    ''' Date/Time   /Version/Reason for Change                /Changed by
    ''' 2014-06-20  /1.0.0  /New                              /Name, Firstname
    '''     Remove and add tabPages if step into the study
    ''' 2014-08-20  /1.1.1  /Follow Changes for Variable localization  /Name, Firstname
    ''' 2015-07-08  /1.2.0  /Program not save unit with different profile
    ''' </remarks>
    Public Function fkt_loadSettings() As Boolean
        '---------------------------------------------------------------------------------------
        ' Procedure  : Function fkt_loadSettings
        ' Description: Initialize and specify all necessary variables for conversion
        '---------------------------------------------------------------------------------------
        '
        ' Parameters:
        ' (In-Out)     none
        ' Return Value:
        ' Name                         /Typ    /Description
        ' fkt_loadSettings             ^Boolean^True = success, False = exit with error
        '---------------------------------------------------------------------------------------
        ' Change History
        ' Date/Time   /Version/Reason for Change                /Changed by
        ' 2014-06-20  /1.0.0  /New                              /Name, Firstname
        '     Remove and add tabPages if step into the study
        ' 2014-08-20  /1.1.1  /Follow Changes for Variable localization  /Name, Firstname
        ' 2015-07-08  /1.2.0  /Program not save unit with different profile
        '---------------------------------------------------------------------------------------
        ' Procedure: fkt_loadSettings /1.2.0/
        '---------------------------------------------------------------------------------------
        ' (Template file: TemplateFunction.vb)

        Dim log As New StringBuilder
        Dim step_ As Integer = 10
        Dim i As Integer
        Dim imgindex As Integer
        log.Append("frm_settings.fkt_loadSettings").AppendLine()
        step_ = 20
        Try

            step_ = 30

            step_ = 40: ' Template Title; changes by Conversioneditor

            step_ = 50
            ' Every tree node added below uses image index 1.
            imgindex = 1

            step_ = 60
            ' The caption of the page that is first in tab_settings becomes the project name label
            ' and picks the page shown after the rebuild.
            Dim tabTitle As String = tab_settings.TabPages.Item(0).Text

            step_ = 70
            lbl_projectname.Text = tabTitle
            step_ = 80
            ' Adds one node per page currently in tab_settings, keyed "tab_0", "tab_1" and so on
            ' by position, with the page caption as node text. Selecting a node later finds its
            ' page by that caption, not by the key.
            For i = 0 To tab_settings.TabCount - 1
                step_ = 90
                Dim textRead As String = tab_settings.TabPages.Item(i).Text
                step_ = 100
                trv_projects.Nodes.Add("tab_" & i.ToString, textRead, imgindex)
                step_ = 110
            Next
            step_ = 120
            ' All pages are removed, then only the pool page whose caption equals tabTitle is
            ' added back. With no match the tab control stays empty.
            While tab_settings.TabCount >= 1
                step_ = 130
                tab_settings.TabPages.RemoveAt(0)
                step_ = 140
            End While
            step_ = 150
            ' If two pool pages share a caption, the first one in the pool wins.
            For Each tabX As TabPage In _tabPagesNotShow
                step_ = 160
                If tabX.Text = tabTitle Then
                    step_ = 170
                    tab_settings.Controls.Add(tabX)
                    step_ = 180
                    Exit For
                End If
                step_ = 200
            Next
        Catch ex As Exception

            log.Append("Error line: " & Err.Erl()).AppendLine()
            log.Append(ex.ToString).AppendLine()
            clsLog.Eventlog(log, cls_Nlog.EventFunction.Events0Main, System.Diagnostics.EventLogEntryType.Error, True)
        End Try
        step_ = 250
        ' The function returns True even after a logged error.
        Return True
    End Function

    ''' <summary>
    ''' Swaps the shown page for the pool page whose caption matches the selected node. The page at
    ''' index 0 is removed, the match is added and TranslateForm runs again. When no page is shown,
    ''' RemoveAt(0) throws, and the Catch block only logs it.
    ''' </summary>
    Private Sub trv_projects_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trv_projects.AfterSelect
        Dim log As New StringBuilder
        log.Append("frm_settings.trv_projects_AfterSelect").AppendLine()
        Try
            Dim first As Boolean
            Dim tabTitle As String
            ' 20140812
            first = True
            tabTitle = trv_projects.SelectedNode.Text

            lbl_projectname.Text = tabTitle
            tab_settings.TabPages.RemoveAt(0)
            For Each tabX As TabPage In _tabPagesNotShow
                If tabX.Text = tabTitle Then
                    tab_settings.Controls.Add(tabX)
                    Call TranslateForm(Me)
                    Exit For
                End If
            Next
        Catch ex As Exception
            log.Append("Error line: " & Err.Erl()).AppendLine()
            log.Append(ex.ToString).AppendLine()
            clsLog.Eventlog(log, cls_Nlog.EventFunction.Events0Main, System.Diagnostics.EventLogEntryType.Error, True)
        End Try
    End Sub

    ''' <summary>
    ''' Save changed in gui to mod_DALSATRO_globalvariable.gl_ChannelParam and ini file
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsb_save_Click(sender As Object, e As EventArgs) Handles tsb_save.Click
        Dim section As String

        section = "settings"
        ' The section is read back only when the save returns True, and only then is
        ' gl_bChangeSettingsInForm raised; a failed save leaves both untouched.
        If fkt_SaveConversionElement(section) Then

            fkt_ReadConversionElement(section, "")

            gl_bChangeSettingsInForm = True

        End If
    End Sub
    Private Sub tsb_undo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsb_undo.Click
        Dim section As String

        section = "settings"
        ' Undo is a reread of the "settings" section; the returned value is not acted on.
        If fkt_ReadConversionElement(section, "") Then

        End If

    End Sub

    ''' <summary>
    ''' Save  current ini file to another ini file
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsb_export_Click(sender As Object, e As EventArgs) Handles tsb_export.Click
        Dim TimeSt As String
        ' The suggested name is the current time as yyyyMMdd_HHmm, an underscore, then the file
        ' name of gl_sIniFileDALSATRO. Exports made in different minutes therefore get different names.
        TimeSt = Format(Now, "yyyyMMdd_HHmm")
        Dim filename_new As String = TimeSt & "_" & clsFU.GetFileNameOnly(gl_sIniFileDALSATRO, True)
        With SaveFileDialog1

            ' initialize dialog
            .FileName = filename_new
            ' Only .ini files are offered, and CheckPathExists makes the dialog refuse a folder
            ' that does not exist.
            .Filter = "*.ini|*.ini"
            .DefaultExt = "*.ini"
            .CheckPathExists = True

            Dim res As DialogResult
            res = .ShowDialog()
            ' FileName is read back before the result is checked, but the copy runs only on OK,
            ' from the current ini file to the chosen path.
            filename_new = .FileName

            If res = Windows.Forms.DialogResult.OK Then
                clsFU.CopyFile(gl_sIniFileDALSATRO, filename_new)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Read ini file from another location
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsb_import_Click(sender As Object, e As EventArgs) Handles tsb_import.Click
        Dim section As String
        Dim result As Boolean

        ' Nothing happens unless LockedPrg() returns True.
        If LockedPrg() Then

            With OpenFileDialog1

                ' Set filter options.
                .Filter = "*.ini|*.ini"
                .FileName = ""
                .Multiselect = False

                Dim result1 As DialogResult
                result1 = .ShowDialog()

                ' section holds the chosen file's path, not a section name, and is passed as the
                ' second argument of fkt_ReadConversionElement below.
                section = .FileName

                If result1 = Windows.Forms.DialogResult.OK Then
                    ' The ".old" file beside gl_sIniFileDALSATRO is deleted before the copy overwrites
                    ' gl_sIniFileDALSATRO. The copy runs whatever the delete returned.
                    If clsFU.FileExists(gl_sIniFileDALSATRO) Then
                        result = clsFU.DeleteFile(gl_sIniFileDALSATRO & ".old", True)
                    End If
                    result = clsFU.CopyFile(section, gl_sIniFileDALSATRO)
                    ' After the copy, the settings are read with the chosen path as second
                    ' argument and then written back to the "settings" section. Neither the delete
                    ' nor the copy result decides whether these two calls run.
                    Call fkt_ReadConversionElement("settings", section)

                    Call fkt_SaveConversionElement("settings")
                End If
            End With
        End If

    End Sub


#End Region


End Class 'cls_settings
