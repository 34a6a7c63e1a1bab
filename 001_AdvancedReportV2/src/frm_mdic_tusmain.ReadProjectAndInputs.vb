' Loads a saved project, or the last-used settings, from an INI file into the main form's
' controls, and handles the controls that edit those settings. The form keeps shared arrays of
' info-field, per-measurement and comment controls. The loader, the two label toggles and the
' measurement-count handler all walk these arrays from index 1. Edit handlers mark unsaved changes
' through dy_settingschanged or the global gl_bSettingsChange. The file dialogs, drag-and-drop and
' the debug replay of the last settings all pass data file paths through AddFileToListbox.
#Region "Imports"

Imports System.Text

#End Region ' Imports

Partial Public Class frm_mdic_tusmain
    Inherits System.Windows.Forms.Form

#Region "Class variables"

    ''' <summary>
    ''' Info-field visibility checkboxes, used from index 1. Every loop over this array and the
    ''' footer array stops at mtxt_fieldtext.Length - 1, so both arrays must be at least as long as
    ''' mtxt_fieldtext.
    ''' </summary>
    Public Shared mcbx_infotextVisible() As CheckBox
    Public Shared mcbx_infotextFooterVisible() As CheckBox
    ''' <summary>
    ''' Info-field texts; the length of this array decides how many info fields are read, toggled
    ''' and looped over.
    ''' </summary>
    Public Shared mtxt_fieldtext() As TextBox
    ''' <summary>
    ''' Labels for each measurement row; they are enabled and disabled together with the row's
    ''' recovery, setpoint, uniformity and temperature controls.
    ''' </summary>
    Public Shared mlbl_temp() As Label
    ''' <summary>
    ''' Temperature boxes per measurement; this array's length sets how many rows
    ''' cmb_measurementcount_ValueChanged disables before re-enabling the active ones.
    ''' </summary>
    Public Shared mtxt_temp() As TextBox
    Public Shared mtxt_uniformity() As TextBox
    Public Shared mtxt_controllersetpoint() As TextBox
    ''' <summary>
    ''' Recovery-test checkboxes per measurement. When reading settings, a missing key defaults to
    ''' "1", which leaves the box checked.
    ''' </summary>
    Public Shared mcbx_recoverytest() As CheckBox
    ''' <summary>
    ''' Comment texts, used from index 1. They are read back only when loading "*lastdata".
    ''' </summary>
    Public Shared mtxt_commenttext() As TextBox

    ''' <summary>
    ''' Set to True by the text and check handlers in this file to mark unsaved edits; nothing here
    ''' resets it.
    ''' </summary>
    Private dy_settingschanged As Boolean
    ''' <summary>
    ''' Sorter object whose ReInitSorter is called after files are dropped onto lst_datafiles.
    ''' </summary>
    Private clsLFS As cls_DALSATRO_ListViewSorter

#End Region ' class variables

#Region "Class subs"

    '------------------------------------------------------------------------
    ' subroutine:	fkt_ReadConversionElement
    ' subroutine read the project settings 
    ' Used By:		fkt_changesetting
    ' Par:			sProjectName: name of the project or *lastdata
    '------------------------------------------------------------------------
    Private Function fkt_ReadConversionElement(ByVal sProjectName As String) As Boolean
        ' The trace starts with the function name and is only extended and logged inside Catch, so
        ' a successful read writes nothing.
        Dim sFktErrorTracer As New System.Text.StringBuilder
        sFktErrorTracer.Append("frm_main.fkt_ReadConversionElement").AppendLine()
        Dim i As Integer
        ' Starts as gl_sIniFileDALSATRO and is replaced by lastsettings.ini in the all-users folder
        ' only for "*lastdata", whose section is then "lastsettings".
        Dim sIniFile As String
10:     i = 0
20:     sIniFile = gl_sIniFileDALSATRO
        ' iLoop is reused by every loop in both branches. Field loops run from 1 to the array
        ' length minus 1, and measurement loops run from 1 to the measurement count.
        Dim iLoop As Integer = 0
        Dim iCount As Integer = 0
30:
        ' Two branches. "*lastdata" reads lastsettings.ini from the all-users folder and returns
        ' False if that file is missing. It takes paths as stored and also restores manualtimeset
        ' and comment texts, plus, in debug mode, the data file list. Any other name reads that
        ' project's section of gl_sIniFileDALSATRO and passes the four paths through
        ' clsFU.CheckPath. In both branches, footer visibility comes from the "Settings" section,
        ' and the measurement count is clamped to 1 in demo mode before the row loop. For example,
        ' a stored 3 loads only row 1.
        Try
40:         If sProjectName = "*lastdata" Then
50:             sIniFile = gl_sPathAllUserApplication & "lastsettings.ini"
60:             If Not clsFU.FileExists(sIniFile) Then
70:                 Return False
                End If
90:             sProjectName = "lastsettings"

                ' read the infotext fieldsff
100:            For iLoop = 1 To mtxt_fieldtext.Length - 1
110:                mcbx_infotextVisible(iLoop).Checked = CBool(clsFU.INIRead(sIniFile, sProjectName, "mcbx_infotextVisible" & iLoop.ToString, "0"))
120:                mcbx_infotextFooterVisible(iLoop).Checked = CBool(clsFU.INIRead(sIniFile, "Settings", "mcbx_infotextFooterVisible" & iLoop.ToString, "0"))
130:                mtxt_fieldtext(iLoop).Text = clsFU.INIRead(sIniFile, sProjectName, "mtxt_fieldtext" & iLoop.ToString, "")
140:
                Next
                'read the measurment count
150:            cmb_measurementcount.Value = CInt(clsFU.INIRead(sIniFile, sProjectName, "measurementcount", ""))
160:            If AppStatus.bDemoVersion And cmb_measurementcount.Value > 1 Then
170:                cmb_measurementcount.Value = 1
180:
                End If
190:            For iLoop = 1 To CInt(cmb_measurementcount.Value)
                    'read the recovery test status
200:                mcbx_recoverytest(iLoop).Checked = CBool(clsFU.INIRead(sIniFile, sProjectName, "mcbx_recoverytest" & iLoop.ToString, "1"))
                    'read the controller setpoint
210:                mtxt_controllersetpoint(iLoop).Text = clsFU.INIRead(sIniFile, sProjectName, "mtxt_controllersetpoint" & iLoop.ToString, "")
                    'read the uniformity 
220:                mtxt_uniformity(iLoop).Text = clsFU.INIRead(sIniFile, sProjectName, "mtxt_uniformity" & iLoop.ToString, "")
                    'read the temperature
230:                mtxt_temp(iLoop).Text = clsFU.INIRead(sIniFile, sProjectName, "mtxt_temp" & iLoop.ToString, "")
240:
                Next

                ' read the paths
                ' template 
250:            Me.txt_template.Text = clsFU.INIRead(sIniFile, sProjectName, "template", "")
                ' configfile
260:            Me.txt_configfile.Text = clsFU.INIRead(sIniFile, sProjectName, "configfile", "")
                ' defaulttargetdir 
270:            Me.txt_defaultdir.Text = clsFU.INIRead(sIniFile, sProjectName, "defaultdir", "")
280:            Me.txt_defaulttargetdir.Text = clsFU.INIRead(sIniFile, sProjectName, "defaulttargetdir", "")

290:            Me.txt_stabilityperiod.Value = CInt(System.Convert.ToInt16(clsFU.INIRead(sIniFile, sProjectName, "stabilityperiod", "30")))

300:            Me.cmb_dataperiod.Text = clsFU.INIRead(sIniFile, sProjectName, "dataperiod", "")
310:            Me.txt_channelsexclude.Text = clsFU.INIRead(sIniFile, sProjectName, "channelsexclude", "")
320:            Me.txt_GroupChannel.Text = clsFU.INIRead(sIniFile, sProjectName, "groups", "")
322:            Me.cbx_manualtimeset.Checked = CBool(CInt(clsFU.INIRead(sIniFile, sProjectName, "manualtimeset", "")))
                ' lese ob die unskalierte Datein dargestellt werden sollen
330:            Me.cbx_correcteddata.Checked = CBool(clsFU.INIRead(sIniFile, sProjectName, "correcteddata", "1"))
420:            For iLoop = 1 To mtxt_commenttext.Length - 1
460:                mtxt_commenttext(iLoop).Text = clsFU.INIRead(sIniFile, sProjectName, "mtxt_commenttext" & iLoop.ToString, "")
470:
                Next

480:            If AppStatus.Debug Then
490:                Dim sDateiPfad As String = ""
500:                Dim sTemp As String = "0"
510:                sTemp = clsFU.INIRead(sIniFile, sProjectName, "datafilecount", "0")
520:                Dim iCount2 As Short = Convert.ToInt16(sTemp)
530:                For iLoop = 0 To iCount2 - 1
540:                    sDateiPfad = clsFU.INIRead(sIniFile, sProjectName, "datafile" & iLoop.ToString, "")
550:                    AddFileToListbox(sDateiPfad)
560:
                    Next
570:
                End If
580:
            Else
                ' read the infotext fields
590:            For iLoop = 1 To mtxt_fieldtext.Length - 1
600:                mcbx_infotextVisible(iLoop).Checked = CBool(clsFU.INIRead(sIniFile, sProjectName, "mcbx_infotextVisible" & iLoop.ToString, "0"))
610:                mcbx_infotextFooterVisible(iLoop).Checked = CBool(clsFU.INIRead(sIniFile, "Settings", "mcbx_infotextFooterVisible" & iLoop.ToString, "0"))
620:                mtxt_fieldtext(iLoop).Text = clsFU.INIRead(sIniFile, sProjectName, "mtxt_fieldtext" & iLoop.ToString, "")
630:
                Next
                'read the measurment count
640:            cmb_measurementcount.Value = CInt(clsFU.INIRead(sIniFile, sProjectName, "measurementcount", ""))
650:            If AppStatus.bDemoVersion And cmb_measurementcount.Value > 1 Then
660:                cmb_measurementcount.Value = 1
670:
                End If

680:            For iLoop = 1 To CInt(cmb_measurementcount.Value)
                    'read the recovery test status
690:                mcbx_recoverytest(iLoop).Checked = CBool(clsFU.INIRead(sIniFile, sProjectName, "mcbx_recoverytest" & iLoop.ToString, "1"))
                    'read the controller setpoint
700:                mtxt_controllersetpoint(iLoop).Text = clsFU.INIRead(sIniFile, sProjectName, "mtxt_controllersetpoint" & iLoop.ToString, "")
                    'read the uniformity 
710:                mtxt_uniformity(iLoop).Text = clsFU.INIRead(sIniFile, sProjectName, "mtxt_uniformity" & iLoop.ToString, "")
                    'read the temperature
720:                mtxt_temp(iLoop).Text = clsFU.INIRead(sIniFile, sProjectName, "mtxt_temp" & iLoop.ToString, "")
730:
                Next

740:            Dim st1 As String = ""

                ' read the paths
                ' template 
750:            st1 = clsFU.INIRead(sIniFile, sProjectName, "template", "")
760:            Me.txt_template.Text = clsFU.CheckPath(st1)
                ' config file
770:            st1 = clsFU.INIRead(sIniFile, sProjectName, "configfile", "")
780:            Me.txt_configfile.Text = clsFU.CheckPath(st1)
                ' default directory
790:            st1 = clsFU.INIRead(sIniFile, sProjectName, "defaultdir", "")
800:            Me.txt_defaultdir.Text = clsFU.CheckPath(st1)
                ' defaulttargetdir 
810:            st1 = clsFU.INIRead(sIniFile, sProjectName, "defaulttargetdir", "")
820:            Me.txt_defaulttargetdir.Text = clsFU.CheckPath(st1)
                ' Wert der Stabilitätszeit
830:            Me.txt_stabilityperiod.Value = CInt(System.Convert.ToInt16(clsFU.INIRead(sIniFile, sProjectName, "stabilityperiod", "30")))


                'Anzahl an auszuwertenden Kanäle festlegen
840:            Me.cmb_dataperiod.Text = clsFU.INIRead(sIniFile, sProjectName, "dataperiod", "")
850:            Me.txt_channelsexclude.Text = clsFU.INIRead(sIniFile, sProjectName, "channelsexclude", "")
860:            Me.txt_GroupChannel.Text = clsFU.INIRead(sIniFile, sProjectName, "groups", "")
                ' lese ob die unskalierte Datein dargestellt werden sollen
870:            Me.cbx_correcteddata.Checked = CBool(clsFU.INIRead(sIniFile, sProjectName, "correcteddata", "1"))
880:
            End If

        Catch ex As System.Exception
            ' Err.Erl gives the last numeric label passed inside the Try block, so the log shows
            ' which read step failed. A missing "measurementcount" or "manualtimeset" key makes
            ' CInt("") throw and lands here, with controls left partly filled and False returned.
            sFktErrorTracer.Append("Error line: " & Err.Erl).AppendLine()
            ' The name is wrapped in > < so an empty or space-padded project name is visible in
            ' the log.
            sFktErrorTracer.Append(" ProjectName:>" & sProjectName & "<").AppendLine()
            sFktErrorTracer.Append(ex.ToString).AppendLine()
            ' The error is logged but not rethrown. The caller only sees the False return.
            clsLog.Eventlog(sFktErrorTracer, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
930:        Return False
        End Try
950:    Return True
    End Function

    ' infofield ein aus
    Private Sub lbl_usefield_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbl_usefield.Click
        ' Each box is inverted on its own rather than all set to one state, so a mix like checked,
        ' unchecked becomes unchecked, checked.
        Dim iLoop As Integer = 0
        For iLoop = 1 To mtxt_fieldtext.Length - 1
            mcbx_infotextVisible(iLoop).Checked = Not mcbx_infotextVisible(iLoop).Checked
        Next
    End Sub

    ' infofooter ein aus
    Private Sub lbl_usefooter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbl_usefooter.Click
        ' Same per-box inversion as the info toggle, applied to the footer checkboxes over the
        ' same index range.
        Dim iLoop As Integer = 0
        For iLoop = 1 To mtxt_fieldtext.Length - 1
            mcbx_infotextFooterVisible(iLoop).Checked = Not mcbx_infotextFooterVisible(iLoop).Checked
        Next
    End Sub

    ''' <summary>
    ''' This handler has no Handles clause, so it runs only when attached with AddHandler. It sets
    ''' the global gl_bSettingsChange, not dy_settingschanged.
    ''' </summary>
    Private Sub mcbx_infotextVisible1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        gl_bSettingsChange = True
    End Sub

    Private Sub mcbx_infotextFooterVisible1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        gl_bSettingsChange = True
    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it only fires when attached at runtime. It marks the form-level
    ''' change flag.
    ''' </summary>
    Private Sub mtxt_fieldtext_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        dy_settingschanged = True
    End Sub

    '--------------------------------------------------------------------------------------------------
    Private Sub txt_temp_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' The sender is used late-bound as a TextBox. A minus is refused only when the text
        ' already contains one; when the whole text is selected, typing a minus first clears it.
        ' The decimal separator is refused on empty text or when one is already present.
        Dim sDezimalseparator As String = gl_sSeparatorDec
        ' Digit limit. With separator "." and text "12.345", the separator index is 2 and 6 - 2 =
        ' 4, which is not > 4, so a fourth decimal is allowed. At "12.3456", 5 > 4 and the caret
        ' is past the separator, so the digit is refused. With no separator the index is -1, so at
        ' "1234" 5 > 4 and any caret position > -1 refuses it.
        Dim iStellenVorkomma As Integer = 4
        ' enable Minuszeichen
        If Asc(e.KeyChar) = Asc("-")                        'If minus sign

            ' If value is selected, clear all data.
            If sender.SelectedText = sender.Text Then sender.text = ""

            ' only if there is no "-" every!!!
            e.Handled = Not sender.Text = "" And sender.Text.Contains("-")

        ElseIf e.KeyChar = gl_sSeparatorDec Then            'If comma...

            ' only if there is no "." every!!!
            e.Handled = sender.Text = "" Or sender.Text.Contains(sDezimalseparator)

        ElseIf Char.IsNumber(e.KeyChar) Then                'If   number
            'Arbeit mit der Anzahl an Ziffern ren Vorkommastelle
            '12.00 ist die max größte Vorkomma stelle 
            ' this is just made to control the no of 000 before the decial seprator 
            ' x mean x-000
            e.Handled = sender.Text.Length - sender.Text.IndexOf(sDezimalseparator) > iStellenVorkomma _
            And sender.SelectionStart > sender.Text.IndexOf(sDezimalseparator)
        ElseIf Char.IsControl(e.KeyChar) Then               'If Control Character...
            ' Control characters such as backspace pass through, so editing keys keep working.
            e.Handled = False
        Else                                                'Else...
            ' Any other character, including letters and a separator other than gl_sSeparatorDec,
            ' is swallowed.
            e.Handled = True                                'Don't Handle Key Press

        End If

    End Sub

    '------------------------------------------------------------------
    Private Sub mtxt_temp_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Marks unsaved edits. Like the other measurement-row handlers here it has no Handles
        ' clause and must be attached at runtime.
        dy_settingschanged = True
    End Sub

    '------------------------------------------------------------------
    Private Sub mtxt_uniformity_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        dy_settingschanged = True
    End Sub

    '---------------------------------------------------------------------------------------------
    Private Sub mtxt_controllersetpoint_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Also set when fkt_ReadConversionElement fills the setpoint, if this handler is attached
        ' at that time.
        dy_settingschanged = True
    End Sub
    '-----------------------------------------------------------------------------------------------
    Private Sub mcbx_recoverytest_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        dy_settingschanged = True
    End Sub
    '----------------------------------------------------
    ' subroutine:	txt_template_TextChanged
    '-----------------------
    Private Sub txt_template_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_template.TextChanged
        ' Fires on every assignment, including the loader filling the path and the browse button
        ' setting it. Each change also sends the textbox to clsFU.FileExistsMessage.
        dy_settingschanged = True
        clsFU.FileExistsMessage(sender, True)
    End Sub

    '----------------------------------------------------------------------------------------
    ' subroutine:	cmd_searchtemplate_Click
    ' open filedialog for searching the template
    '-----------------------
    Private Sub cmd_searchtemplate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd_searchtemplate.Click
        Dim defaultdir As String = ""
        ' The start folder is taken from the current template path only when the text is longer
        ' than 10 characters and its folder exists. Otherwise it stays empty and the dialog picks
        ' its own start.
        If Me.txt_template.Text.Length > 10 Then
            defaultdir = clsFU.GetPathOnly(Me.txt_template.Text, True)
            If Not clsFU.FolderExists(defaultdir) Then
                defaultdir = ""
            End If
        End If
        Dim OpenFile As New OpenFileDialog()
        OpenFile.InitialDirectory = defaultdir
        OpenFile.Filter = "Excel File (*.xlt*,*.xls*)|*.xlt*;*.xls*"
        OpenFile.FilterIndex = 2
        ' RestoreDirectory puts the process's current directory back after the dialog closes, so
        ' relative paths elsewhere are not shifted.
        OpenFile.RestoreDirectory = True
        OpenFile.CheckFileExists = True
        OpenFile.Multiselect = False

        If OpenFile.ShowDialog() = DialogResult.OK Then
            ' Assigning the text raises txt_template_TextChanged, which sets the change flag and
            ' runs the existence check.
            Me.txt_template.Text = OpenFile.FileName

        End If
    End Sub

    '----------------------------------------------------
    ' subroutine:	txt_configfile_TextChanged
    '-----------------------
    Private Sub txt_configfile_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_configfile.TextChanged
        dy_settingschanged = True
        clsFU.FileExistsMessage(sender, True)
    End Sub
    '----------------------------------------------------------------------------------------

    Private Sub cmd_searchconfigfile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd_searchconfigfile.Click
        Dim defaultdir As String = ""
        ' Same rule as the template browse: the existing path is used as the start folder only if
        ' it is longer than 10 characters and the folder exists.
        If txt_configfile.Text.Length > 10 Then
            defaultdir = clsFU.GetPathOnly(txt_configfile.Text, True)
            If Not clsFU.FolderExists(defaultdir) Then
                defaultdir = ""
            End If
        End If
        Dim OpenFile As New OpenFileDialog()
        OpenFile.InitialDirectory = defaultdir
        OpenFile.Filter = "Yokogawa  (*.PDL;*.PNL;*.DSD;*.DSE;*.GSD;*.GSE)|*.PDL;*.PNL;*.DSD;*.DSE;*.GSD;*.GSE|" _
                        & "DXAdvanced Configuation (*.PDL;*.PNL)|*.PDL;*.PNL|" _
                        & "DXAdvanced data file (*.DSD;*.DSE)|*.DSD;*.DSE|" _
                        & "GX/GP data file (*.GSD;*.GSE)|*.GSD;*.GSE"
        ' Index 1 selects the combined Yokogawa entry, which lists all six extensions of the
        ' narrower filters.
        OpenFile.FilterIndex = 1
        OpenFile.RestoreDirectory = True
        OpenFile.CheckFileExists = True
        OpenFile.Multiselect = False

        If OpenFile.ShowDialog() = DialogResult.OK Then
            ' Raises txt_configfile_TextChanged, which flags the change and checks that the file
            ' exists.
            Me.txt_configfile.Text = OpenFile.FileName
        End If
    End Sub
    '----------------------------------------------------------------------------------------------------------------------------------------------

    '--------------------------------------------------------------------
    ' subroutine:	cmd_datafiles_Click
    ' load files into the listview
    '-------------------
    Private Sub cmd_datafiles_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd_datafiles.Click
        Dim sFktErrorTracer As New StringBuilder
        sFktErrorTracer.Append("frm_main.cmd_datafiles_Click").AppendLine()
10:
        ' The numbered Debug.Print calls go only to the debug output and mark progress through the
        ' dialog steps.
        Try
30:         System.Diagnostics.Debug.Print("1")
40:         Dim OpenFile As New OpenFileDialog()
50:         System.Diagnostics.Debug.Print("2")
60:         If clsFU.FolderExists(txt_defaultdir.Text) Then
                ' txt_defaultdir is used only if the folder exists; otherwise the dialog's own
                ' start folder applies.
                OpenFile.InitialDirectory = txt_defaultdir.Text
            End If
70:         System.Diagnostics.Debug.Print("3")
80:         OpenFile.CheckFileExists = True
90:         OpenFile.RestoreDirectory = True
100:        OpenFile.Filter = "Yokogawa (*.gse;*.gsd;*.gev;*.gds;*.dse;*.dsd;*.dev;*.dds;*.dad;*.dae;*.dbd;*.dbe;*.mxd;*.mxs)|*.gse;*.gsd;*.gev;*.gds;*.dse;*.dsd;*.dev;*.dds;*.dad;*.dae;*.dbd;*.dbe;*.mxd;*.mxs|" _
                            & "Display Data File (*.dsd;*.dds;*.dad;*.dbd;*.mxd)|*.dsd;*.dds;*.dad;*.dbd;*.mxd|" _
                            & "Display Event (*.dse;*.dev;*.dae;*.dbe)|*.dse;*.dev;*.dae;*.dbe|" _
                            & "Sync. Files (*.mxs)|*.mxs"
110:        OpenFile.Multiselect = True
120:        System.Diagnostics.Debug.Print("4")
130:        If OpenFile.ShowDialog() = DialogResult.OK Then
140:            System.Diagnostics.Debug.Print("5")
150:            Dim sDateipfade As String() = OpenFile.FileNames
160:            For Each sDateipfad As String In sDateipfade
170:                AddFileToListbox(sDateipfad)
180:
                Next
190:
            End If
200:        System.Diagnostics.Debug.Print("6")
        Catch ex As System.Exception
            ' Failures are logged with the last label reached and are not rethrown, so the button
            ' click simply ends.
            sFktErrorTracer.Append("Error line: " & Err.Erl).AppendLine()
            sFktErrorTracer.Append(ex.ToString).AppendLine()
            clsLog.Eventlog(sFktErrorTracer, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
        End Try
    End Sub


    Private Sub cmd_channelselection_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd_channelselection.Click
        ' Using disposes the selection form after it closes, whatever the dialog result.
        Using newform As frm_channelselection = New frm_channelselection
        With newform
            .txt_channelsexclude.Text = Me.txt_channelsexclude.Text
            .txt_GroupChannel.Text = Me.txt_GroupChannel.Text
            ' Edited values are copied back only on OK, so Cancel leaves both textboxes unchanged.
            ' Copying them back raises their TextChanged handlers, which set the change flag.
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                Me.txt_channelsexclude.Text = .txt_channelsexclude.Text
                Me.txt_GroupChannel.Text = .txt_GroupChannel.Text
            End If
        End With
        End Using
    End Sub


    Private Sub cmd_channelsexclude_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd_channelsexclude.Click
        With txt_channelsexclude
            ' Appends the "|" delimiter and puts the caret after it, so the next typed channel
            ' number starts a new entry.
            .Text &= "|"
            .Focus()
            .Select(.Text.Length, 0)
        End With

    End Sub

    Private Sub txt_channelsexclude_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_channelsexclude.KeyPress
        ' Dezimalseprator festleggen
        ' only select the dezimal point from decade point or komma .
        Dim gl_sSeparatorDec As String = mod_DALSATRO_globalvariable.gl_sSeparatorDec
        Dim iStellenVorkomma As Integer = 0
        ' Only "|", digits, backspace (8) and the delete character (127) get through; all other
        ' keys are dropped.
        If e.KeyChar = "|" Then                           'If  seperator ...
            e.Handled = False
        ElseIf Asc(e.KeyChar) = 127 Or Asc(e.KeyChar) = 8 Then  'If backspace delete
            e.Handled = False
        ElseIf Char.IsNumber(e.KeyChar) Then                'If   number
            e.Handled = False
        Else                                                'Else...
            e.Handled = True                                'Don't Handle Key Press

        End If

    End Sub
    '-------------------------------------------------------------------------------------
    Private Sub txt_channelsexclude_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_channelsexclude.TextChanged
        dy_settingschanged = True
    End Sub

    Private Sub txt_GroupChannel_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_GroupChannel.KeyPress
        ' Dezimalseprator festleggen
        ' only select the dezimal point from decade point or komma .
        Dim gl_sSeparatorDec As String = mod_DALSATRO_globalvariable.gl_sSeparatorDec
        Dim iStellenVorkomma As Integer = 0
        ' Same key filter as the excluded-channels box: delimiter, digits, backspace and delete
        ' only.
        If e.KeyChar = "|" Then                           'If  seperator ...
            e.Handled = False
        ElseIf Asc(e.KeyChar) = 127 Or Asc(e.KeyChar) = 8 Then  'If backspace delete
            e.Handled = False
        ElseIf Char.IsNumber(e.KeyChar) Then                'If   number
            e.Handled = False
        Else                                                'Else...
            e.Handled = True                                'Don't Handle Key Press

        End If

    End Sub

    '-------------------------------------------------------------------------------------------------
    Private Sub txt_GroupChannel_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_GroupChannel.TextChanged
        dy_settingschanged = True
    End Sub

    Private Sub cmd_GroupChannel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd_GroupChannel.Click
        With Me.txt_GroupChannel
            ' Appends a group delimiter and moves the caret to the end for the next number.
            .Text &= "|"
            .Focus()
            .Select(.Text.Length, 0)
        End With


    End Sub
    '--------------------------------------------------------------------------------------------------
    Private Sub cmb_measurementcount_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_measurementcount.ValueChanged
        Try
            dy_settingschanged = True
            'measurement count

            Dim iLoop As Integer

            ' Every row up to mtxt_temp.Length - 1 is disabled first, then rows 1 to the count are
            ' re-enabled. This keeps rows above a lowered count switched off. For example, with
            ' five rows and a count of 2, rows 1 and 2 are enabled and rows 3 to 5 are disabled.
            For iLoop = 1 To mtxt_temp.Length - 1
                mcbx_recoverytest(iLoop).Enabled = False
                mtxt_controllersetpoint(iLoop).Enabled = False
                mtxt_uniformity(iLoop).Enabled = False
                mtxt_temp(iLoop).Enabled = False
                mlbl_temp(iLoop).Enabled = False
            Next

            For iLoop = 1 To CInt(Me.cmb_measurementcount.Value)
                mcbx_recoverytest(iLoop).Enabled = True
                mtxt_controllersetpoint(iLoop).Enabled = True
                mtxt_uniformity(iLoop).Enabled = True
                mtxt_temp(iLoop).Enabled = True
                mlbl_temp(iLoop).Enabled = True
            Next

            ' The global row count is updated only after both loops succeed.
            gl_iTempCount = CInt(Me.cmb_measurementcount.Value)

        Catch ex As System.Exception
            Exit Sub
        End Try
    End Sub

    '--------------------------------------------------------------------------------------
    ' subroutine:	lst_datafiles_DragDrop
    ' load files into the listview
    '-------------------
    Private Sub lst_datafiles_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lst_datafiles.DragDrop
        ' The drop data is read as the file-drop list of paths, and each path goes through
        ' AddFileToListbox in the order given.
        For Each sDateipfad As String In e.Data.GetData(DataFormats.FileDrop)
            AddFileToListbox(sDateipfad)
        Next
        ' The sorter is re-initialised once after all dropped files are added. The browse button
        ' path does not do this.
        clsLFS.ReInitSorter()
    End Sub

#End Region ' class subs

End Class
