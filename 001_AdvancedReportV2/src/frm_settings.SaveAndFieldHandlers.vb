' Saves this settings dialog to one project's section of an INI file, loads it back, and tracks
' unsaved edits through the shared flag gl_bSettingsChange. Edit handlers set the flag, and the
' tm_change timer turns the undo button on while it is set. Saving and loading clear the flag and
' turn undo off as their last steps. The folder pickers mark the source and target directories in
' coral when one lies inside the other. tm_start runs once to fill the colour pickers from the
' "settings" section, and only then attaches their change handlers.
Imports System.Text

Partial Public Class frm_settings
    Inherits System.Windows.Forms.Form

#Region "Settings"
    ''' <summary>
    ''' Writes every setting of this dialog into the project's section of gl_sIniFileDALSATRO. It returns
    ''' True even when a write fails; the failure is only logged, with the failing line label from
    ''' Err.Erl.
    ''' </summary>
    Private Function fkt_SaveConversionElement(ByVal sProjectName As String) As Boolean
        ' The log text starts with the method name, and the catch block appends the failure
        ' details.
        Dim sError As New StringBuilder
        sError.Append("frm_settings.fkt_SaveConversionElement").AppendLine()
        Dim iErr As Integer
        ' The field-text and comment loops run from 1, so element 0 of those arrays is never
        ' stored; with 61 field boxes, keys mtxt_fieldtext1 to mtxt_fieldtext60 are written, while
        ' the colour loop covers pickers 0 to 47.
        Dim i As Integer
10:     iErr = 0
20:
30:
        ' Check boxes are stored as CInt(Int(Checked)), giving "-1" for True and "0" for False,
        ' which the loader turns back into Boolean; an exception in any write skips every later
        ' write and leaves undo and the change flag as they were.
        Try
40:         clsFU.INIWrite(gl_sIniFileDALSATRO, sProjectName, "defaultdir", Me.txt_defaultdir.Text)
50:         clsFU.INIWrite(gl_sIniFileDALSATRO, sProjectName, "defaulttargetdir", Me.txt_defaulttargetdir.Text)
60:         clsFU.INIWrite(gl_sIniFileDALSATRO, sProjectName, "SaveAsFileName", Me.txt_SaveAsFileName.Text)
70:         clsFU.INIWrite(gl_sIniFileDALSATRO, sProjectName, "defaultviewer", Me.txt_defaultviewer.Text)
80:         clsFU.INIWrite(gl_sIniFileDALSATRO, sProjectName, "defaultviewermw", Me.txt_defaultviewerMW.Text)
90:         For i = 1 To Me.mtxt_fieldtext.Length - 1
100:            clsFU.INIWrite(gl_sIniFileDALSATRO, sProjectName, "mcbx_infotextVisible" & i.ToString, CInt(Int(mcbx_infotextVisible(i).Checked)).ToString)
110:            clsFU.INIWrite(gl_sIniFileDALSATRO, sProjectName, "mcbx_infotextFooterVisible" & i.ToString, CInt(Int(mcbx_infotextFooterVisible(i).Checked)).ToString)
120:            clsFU.INIWrite(gl_sIniFileDALSATRO, sProjectName, "mtxt_fieldtext" & i.ToString, Me.mtxt_fieldtext(i).Text)
130:
            Next
140:        clsFU.INIWrite(gl_sIniFileDALSATRO, sProjectName, "footerfilename", CInt(Int(cbx_footerFilename.Checked)).ToString)
150:        clsFU.INIWrite(gl_sIniFileDALSATRO, sProjectName, "footerdate", CInt(Int(cbx_footerDate.Checked)).ToString)
160:        For i = 1 To Me.mtxt_commenttext.Length - 1
170:            clsFU.INIWrite(gl_sIniFileDALSATRO, sProjectName, "mcbx_commentVisible" & i.ToString, CInt(Int(Me.mcbx_commentVisible(i).Checked)).ToString)
180:            clsFU.INIWrite(gl_sIniFileDALSATRO, sProjectName, "mtxt_commenttext" & i.ToString, Me.mtxt_commenttext(i).Text)
190:
            Next
200:        clsFU.INIWrite(gl_sIniFileDALSATRO, sProjectName, "tempunit", Me.txt_TempUnit.Text)
210:        clsFU.INIWrite(gl_sIniFileDALSATRO, sProjectName, "AdvancedView", CInt(Int(Me.cbx_advancedView.Checked)).ToString)
220:        clsFU.INIWrite(gl_sIniFileDALSATRO, sProjectName, "stabilisation", Me.txt_stabilisation.Text)
223:        clsFU.INIWrite(gl_sIniFileDALSATRO, sProjectName, "OverviewDiplay", Me.cmb_OverviewDiplay.SelectedIndex.ToString)
230:        clsFU.INIWrite(gl_sIniFileDALSATRO, sProjectName, "zoomfactor", Me.txt_zoomfactor.Value.ToString)
240:        clsFU.INIWrite(gl_sIniFileDALSATRO, sProjectName, "linesiceCalc", Me.txt_linesiceCalc.Value.ToString)
250:        clsFU.INIWrite(gl_sIniFileDALSATRO, sProjectName, "linesiceMeasurement", Me.txt_linesiceMeasurement.Value.ToString)
251:        clsFU.INIWrite(gl_sIniFileDALSATRO, sProjectName, "noColor", CInt(Int(Me.cbx_noColor.Checked)).ToString)
260:        clsFU.INIWrite(gl_sIniFileDALSATRO, sProjectName, "colormin", Me.cmd_colormin.SelectedColorRGB.ToString)
270:        clsFU.INIWrite(gl_sIniFileDALSATRO, sProjectName, "colormax", Me.cmd_colormax.SelectedColorRGB.ToString)
280:        clsFU.INIWrite(gl_sIniFileDALSATRO, sProjectName, "colorstabilisation", Me.cmd_colorstabilisation.SelectedColorRGB.ToString)
290:        For i = 0 To 47
300:            clsFU.INIWrite(gl_sIniFileDALSATRO, sProjectName, "colorline" & i.ToString, Me.dy_cmb_channelcolor(i).SelectedColorRGB.ToString)
310:
            Next
320:        Me.tsb_undo.Enabled = False
330:        gl_bSettingsChange = False
        Catch ex As Exception
            sError.Append("Error line: " & Err.Erl).AppendLine()
            ' The brackets show an empty or space-padded project name in the log.
            sError.Append("ProjectName:>" & sProjectName & "<").AppendLine()
            sError.Append(ex.ToString).AppendLine()
            clsLog.Eventlog(sError, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
        End Try
390:    Return True
    End Function

    ''' <summary>
    ''' Loads the project's section into the controls. An empty sIniFile means gl_sIniFileDALSATRO is
    ''' used. It returns False only when the INI file does not exist; a failed read is logged and
    ''' still returns True.
    ''' </summary>
    Private Function fkt_ReadConversionElement(ByVal sProjectName As String, Optional ByRef sIniFile As String = "") As Boolean
        Dim sError As New StringBuilder
        sError.Append("frm_settings.fkt_ReadConversionElement").AppendLine()
        Dim iErr As Integer
        Dim i As Integer
10:     iErr = 0
20:
30:
        ' Assigning the controls raises their own change handlers, which set gl_bSettingsChange;
        ' that is why the flag is cleared only after every control is loaded.
        Try
            ' sIniFile is passed ByRef but only read here; it is never written back to the caller.
            Dim sIni As String = gl_sIniFileDALSATRO
            If sIniFile.Length > 0 Then
                ' The existence check that follows tests this resolved path, not the global one.
                sIni = sIniFile
            End If
40:         If clsFU.FileExists(sIni) = False Then
50:             Return False
            End If
70:         Dim temp As String = ""
80:         temp = clsFU.INIRead(sIni, sProjectName, "defaultdir", "")
90:         Me.txt_defaultdir.Text = clsFU.CheckPath(temp)
100:        temp = clsFU.INIRead(sIni, sProjectName, "defaulttargetdir", "")
110:        Me.txt_defaulttargetdir.Text = clsFU.CheckPath(temp)
120:        Me.txt_SaveAsFileName.Text = clsFU.INIRead(sIni, sProjectName, "SaveAsFileName", "")
130:        temp = clsFU.INIRead(sIni, sProjectName, "defaultviewer", "")
140:        Me.txt_defaultviewer.Text = clsFU.CheckPath(temp)
150:        temp = clsFU.INIRead(sIni, sProjectName, "defaultviewermw", "")
160:        Me.txt_defaultviewerMW.Text = clsFU.CheckPath(temp)
170:        gl_sDefaultviewer = Me.txt_defaultviewer.Text
180:        gl_sDefaultviewerMW = Me.txt_defaultviewerMW.Text
190:        For i = 1 To Me.mtxt_fieldtext.Length - 1
200:            Me.mcbx_infotextVisible(i).Checked = clsFU.INIRead(sIni, sProjectName, "mcbx_infotextVisible" & i.ToString, "1")
210:            Me.mcbx_infotextFooterVisible(i).Checked = clsFU.INIRead(sIni, sProjectName, "mcbx_infotextFooterVisible" & i.ToString, "0")
220:            Me.mtxt_fieldtext(i).Text = clsFU.INIRead(sIni, sProjectName, "mtxt_fieldtext" & i.ToString, "")
230:
            Next
240:        Me.cbx_footerFilename.Checked = clsFU.INIRead(sIni, sProjectName, "footerFilename", "1")
250:        Me.cbx_footerDate.Checked = clsFU.INIRead(sIni, sProjectName, "footerdate", "1")
260:        For i = 1 To Me.mtxt_commenttext.Length - 1
270:            Me.mcbx_commentVisible(i).Checked = clsFU.INIRead(sIni, sProjectName, "mcbx_commentVisible" & i.ToString, "1")
280:            Me.mtxt_commenttext(i).Text = clsFU.INIRead(sIni, sProjectName, "mtxt_commenttext" & i.ToString, "Comment " & i.ToString)
290:
            Next
300:        Me.txt_TempUnit.Text = clsFU.INIRead(sIni, sProjectName, "tempunit", "°C")
310:        Me.cbx_advancedView.Checked = clsFU.INIRead(sIni, sProjectName, "AdvancedView", "0")
320:        Me.txt_stabilisation.Text = clsFU.INIRead(sIni, sProjectName, "stabilisation", "0.2")
323:        Me.cmb_OverviewDiplay.SelectedIndex = clsFU.INIRead(sIni, sProjectName, "OverviewDiplay", "0")
330:        Me.txt_zoomfactor.Value = CInt(clsFU.INIRead(sIni, sProjectName, "zoomfactor", "30"))
340:        Me.txt_linesiceCalc.Value = CInt(clsFU.INIRead(sIni, sProjectName, "linesiceCalc", "1"))
350:        Me.txt_linesiceMeasurement.Value = CInt(clsFU.INIRead(sIni, sProjectName, "linesiceMeasurement", "1"))
360:        Me.cbx_noColor.Checked = clsFU.INIRead(sIni, sProjectName, "noColor", "1")
370:        Me.tsb_undo.Enabled = False
380:        gl_bSettingsChange = False
        Catch ex As Exception
            ' A value that CInt cannot convert, such as non-numeric zoomfactor text, ends the load
            ' here, so the controls after it keep their previous contents.
            sError.Append("Error line: " & Err.Erl).AppendLine()
            sError.Append(" ProjectName:>" & sProjectName & "<").AppendLine()
            sError.Append(ex.ToString).AppendLine()
            clsLog.Eventlog(sError, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
        End Try
440:    Return True
    End Function
#End Region

    ''' <summary>
    ''' This handler only turns undo on, and in this code only saving and loading turn it off again.
    ''' </summary>
    Private Sub tm_change_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tm_change.Tick
        If gl_bSettingsChange Then
            Me.tsb_undo.Enabled = True
        End If
    End Sub

    Private Sub cmd_lng_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_lng.Click
        TranslateFormSet(Me)
    End Sub

    ''' <summary>
    ''' The dialog closes with Cancel whether or not edits are pending, and nothing is saved on this
    ''' path.
    ''' </summary>
    Private Sub tsb_close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsb_close.Click
        If gl_bSettingsChange Then
            Me.tsb_undo.Enabled = True
        End If
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

#Region "Output"
    ''' <summary>
    ''' The overlap check runs even when the picker is cancelled, so the colours always reflect the
    ''' current text.
    ''' </summary>
    Private Sub cmd_defaultdir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_defaultdir.Click
        Dim result As DialogResult = Me.FolderBrowserDialog1.ShowDialog() 'Showing the folderBrowserDialog
        If result = DialogResult.OK Then 'If opened correctly 
            Me.txt_defaultdir.Text = FolderBrowserDialog1.SelectedPath 'Put the selectedpath into the textbox.
        End If
        ' Both paths lose trailing slashes and gain one separator, then InStr tests containment
        ' both ways: C:\Data and C:\Data\Out become C:\Data\ and C:\Data\Out\, which match, while
        ' C:\Data2\ does not contain C:\Data\; an empty target always leaves both boxes white.
        If Me.txt_defaulttargetdir.Text.Length > 0 And (InStr(Me.txt_defaulttargetdir.Text.TrimEnd("\"c, "/"c) & IO.Path.DirectorySeparatorChar, Me.txt_defaultdir.Text.TrimEnd("\"c, "/"c) & IO.Path.DirectorySeparatorChar) > 0 Or InStr(Me.txt_defaultdir.Text.TrimEnd("\"c, "/"c) & IO.Path.DirectorySeparatorChar, Me.txt_defaulttargetdir.Text.TrimEnd("\"c, "/"c) & IO.Path.DirectorySeparatorChar) > 0) Then
            Me.txt_defaultdir.BackColor = System.Drawing.Color.LightCoral
            Me.txt_defaulttargetdir.BackColor = System.Drawing.Color.LightCoral
        Else
            Me.txt_defaultdir.BackColor = System.Drawing.Color.White
            Me.txt_defaulttargetdir.BackColor = System.Drawing.Color.White
        End If
    End Sub

    ''' <summary>
    ''' The same check as the source picker, so choosing either directory re-evaluates the pair.
    ''' </summary>
    Private Sub cmd_defaulttargetdir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_defaulttargetdir.Click
        Dim result As DialogResult = Me.FolderBrowserDialog1.ShowDialog() 'Showing the folderBrowserDialog
        If result = DialogResult.OK Then 'If opened correctly 
            Me.txt_defaulttargetdir.Text = FolderBrowserDialog1.SelectedPath 'Put the selectedpath into the textbox.
        End If
        If Me.txt_defaulttargetdir.Text.Length > 0 And (InStr(Me.txt_defaulttargetdir.Text.TrimEnd("\"c, "/"c) & IO.Path.DirectorySeparatorChar, Me.txt_defaultdir.Text.TrimEnd("\"c, "/"c) & IO.Path.DirectorySeparatorChar) > 0 Or InStr(Me.txt_defaultdir.Text.TrimEnd("\"c, "/"c) & IO.Path.DirectorySeparatorChar, Me.txt_defaulttargetdir.Text.TrimEnd("\"c, "/"c) & IO.Path.DirectorySeparatorChar) > 0) Then
            Me.txt_defaultdir.BackColor = System.Drawing.Color.LightCoral
            Me.txt_defaulttargetdir.BackColor = System.Drawing.Color.LightCoral
        Else
            Me.txt_defaultdir.BackColor = System.Drawing.Color.White
            Me.txt_defaulttargetdir.BackColor = System.Drawing.Color.White
        End If
    End Sub

    ''' <summary>
    ''' The chosen entry's text up to the first "[" is trimmed and appended to the file-name
    ''' pattern, so "Date [yyyy]" adds "Date".
    ''' </summary>
    Private Sub cmb_SaveAsFileName_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_SaveAsFileName.SelectedValueChanged
        ' Get the data
        Dim sData As String = DirectCast(Me.cmb_SaveAsFileName.Text, String)

        Dim iClassArray() As String

        ' Split always returns at least one element, so index 0 exists even for empty text.
        iClassArray = sData.Split("["c)
        Dim sClass As String = iClassArray(0)

        sClass = sClass.Trim

        Me.txt_SaveAsFileName.Text += sClass

        ' Clearing the selection lets the same entry be picked again to append it a second time.
        Me.cmb_SaveAsFileName.SelectedIndex = -1

        ' The flag is set here as well as by the text box's TextChanged handler.
        gl_bSettingsChange = True
    End Sub

    ''' <summary>
    ''' Only an OK result replaces the path; gl_sDefaultviewer is refreshed when settings are read,
    ''' not here.
    ''' </summary>
    Private Sub cmd_defaultviewer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_defaultviewer.Click
        Dim ofd As New OpenFileDialog
        ofd.Filter = "DaqStandard (*.exe,)|*.exe|All files (*.*)|*.*"
        ofd.FilterIndex = 1
        ofd.RestoreDirectory = True
        ofd.CheckFileExists = True
        ofd.Multiselect = False

        If ofd.ShowDialog = DialogResult.OK Then
            Me.txt_defaultviewer.Text = ofd.FileName
        End If
    End Sub

#End Region

    ''' <summary>
    ''' The TextChanged handlers also fire while settings are being loaded, which the loader undoes
    ''' by clearing the flag at its end.
    ''' </summary>
    Private Sub txt_defaultdir_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_defaultdir.TextChanged
        gl_bSettingsChange = True
    End Sub

    Private Sub txt_defaulttargetdir_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_defaulttargetdir.TextChanged
        gl_bSettingsChange = True
    End Sub

    Private Sub txt_SaveAsFileName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_SaveAsFileName.TextChanged
        gl_bSettingsChange = True
    End Sub

    Private Sub txt_defaultviewer_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_defaultviewer.TextChanged
        gl_bSettingsChange = True
    End Sub

    ''' <summary>
    ''' Resets the info labels: 1 to 14 get fixed captions and 15 to 60 get numbered ones, so the
    ''' array needs at least 61 elements, and index 0 is left as it is.
    ''' </summary>
    Private Sub cmd_setdefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_setdefault.Click
        Me.mtxt_fieldtext(1).Text = "Company Name"
        Me.mtxt_fieldtext(2).Text = "Company Performing Survey"
        Me.mtxt_fieldtext(3).Text = "Certificate No."
        Me.mtxt_fieldtext(4).Text = "Furnace Name"
        Me.mtxt_fieldtext(5).Text = "Furnace Location"
        Me.mtxt_fieldtext(6).Text = "Furnace Serial No"
        Me.mtxt_fieldtext(7).Text = "Charge Number"
        Me.mtxt_fieldtext(8).Text = "Survey Recorder"
        Me.mtxt_fieldtext(9).Text = "Survey Type"
        Me.mtxt_fieldtext(10).Text = "T/C Set"
        Me.mtxt_fieldtext(11).Text = "Date Next Due"
        Me.mtxt_fieldtext(12).Text = "Approved for Use"
        Me.mtxt_fieldtext(13).Text = "Engineer"
        Me.mtxt_fieldtext(14).Text = "Approved by"
        ' For example, i = 15 gives "Text Info 15".
        For i As Integer = 15 To 60
            Me.mtxt_fieldtext(i).Text = "Text Info " + i.ToString
        Next
    End Sub

    Private Sub txt_zoomfactor_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_zoomfactor.ValueChanged
        gl_bSettingsChange = True
    End Sub

    ''' <summary>
    ''' Setting Handled drops the key, so only backspace (8), digits (48 to 57), comma (44) and
    ''' period (46) reach the box.
    ''' </summary>
    Private Sub txt_stabilisation_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_stabilisation.KeyPress
        Select Case Asc(e.KeyChar)
            Case 8, 48 To 57 'Nur Zahlen & Backspace 
                Return
            ' Both separators are accepted and the text is stored as typed, with "0.2" as the
            ' default when the key is missing.
            Case 44, 46 'Komma und Punkt
                Return
            Case Else
                e.Handled = True
        End Select
    End Sub

    Private Sub txt_stabilisation_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_stabilisation.TextChanged
        gl_bSettingsChange = True
    End Sub

    Private Sub txt_TempUnit_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_TempUnit.TextChanged
        gl_bSettingsChange = True
    End Sub

    Private Sub cbx_advancedView_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbx_advancedView.CheckedChanged
        gl_bSettingsChange = True
    End Sub

    ''' <summary>
    ''' The timer disables itself first, so the colour setup runs only once even if the tick is
    ''' slow.
    ''' </summary>
    Private Sub tm_start_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tm_start.Tick
        Dim itmp As Integer = 0
        tm_start.Enabled = False
        Call fkt_setcolorCombobox()
        ' Colours are read from the "settings" section as signed integers through CInt, with these
        ' defaults when a key is absent.
        Me.cmd_colormin.SelectColorRGB(CInt(clsFU.INIRead(gl_sIniFileDALSATRO, "settings", "colormin", "-16776961")))
        Me.cmd_colormax.SelectColorRGB(CInt(clsFU.INIRead(gl_sIniFileDALSATRO, "settings", "colormax", "-65536")))
        Me.cmd_colorstabilisation.SelectColorRGB(CInt(clsFU.INIRead(gl_sIniFileDALSATRO, "settings", "colorstabilisation", "-16776961")))
        For itmp = 0 To 47
            ' A channel with no stored colour gets a RandomRGBColor value, so unsaved channels can
            ' differ from one run to the next.
            Me.dy_cmb_channelcolor(itmp).SelectColorRGB(CInt(clsFU.INIRead(gl_sIniFileDALSATRO, "settings", "colorline" & itmp.ToString, CStr(RandomRGBColor()))))
            ' Joined once its stored colour is shown, so that only the user's choice marks a change.
            AddHandler CType(Me.dy_cmb_channelcolor(itmp), ComboBoxColors).SelectedIndexChanged, AddressOf dy_cmb_color_SelectedIndexChanged
        Next itmp
        ' fMsg is closed only after all 48 channel pickers are set and wired.
        fMsg.Close()
    End Sub

    ''' <summary>
    ''' Works like the default-viewer picker but fills the MW viewer path, and its change handler
    ''' sets the flag.
    ''' </summary>
    Private Sub cmd_defaultviewerMW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_defaultviewerMW.Click
        Dim ofd As New OpenFileDialog
        ofd.Filter = "MWViewer (*.exe,)|*.exe|All files (*.*)|*.*"
        ofd.FilterIndex = 1
        ofd.RestoreDirectory = True
        ofd.CheckFileExists = True
        ofd.Multiselect = False

        If ofd.ShowDialog = DialogResult.OK Then
            Me.txt_defaultviewerMW.Text = ofd.FileName
        End If
    End Sub

    Private Sub txt_defaultviewerMW_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_defaultviewerMW.TextChanged
        gl_bSettingsChange = True
    End Sub

    ''' <summary>
    ''' Marks a change, so tm_change enables undo on its next tick.
    ''' </summary>
    Private Sub cbx_noColor_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbx_noColor.CheckedChanged
        gl_bSettingsChange = True
    End Sub

    ''' <summary>
    ''' Programmatic index changes during loading also land here, and the loader clears the flag
    ''' afterwards.
    ''' </summary>
    Private Sub cmb_OverviewDiplay_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_OverviewDiplay.SelectedIndexChanged
        gl_bSettingsChange = True
    End Sub
End Class
