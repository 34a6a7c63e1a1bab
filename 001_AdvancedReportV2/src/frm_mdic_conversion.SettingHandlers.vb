' Event handlers for the conversion settings form. Nearly every handler sets gl_bSettingsChange,
' and tm_change_Tick polls that flag to enable the undo button. Because no handler compares
' against the old value, an edit that is later reverted still counts as a change. Check boxes also
' switch their dependent controls on or off, and the variable combo boxes append the token before
' '[' of the picked entry to the text box beside them. cmd_findgroup_Click reads a chosen data
' file through the yAdvData reader that matches its extension, looks for a group name in the
' returned info table and, if one is found, fills lst_groups with one row per group. Option Strict
' Off lets some handlers read Checked from the untyped sender.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Text
Imports System.ServiceProcess
Imports System.Windows.Forms
Imports System.Management

Partial Public Class frm_mdic_conversion
    Inherits System.Windows.Forms.Form

    Private Sub cbx_timeselection_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbx_timeselection.CheckedChanged

        gl_bSettingsChange = True

        ' sender is cbx_timeselection; under Option Strict Off, Checked is resolved at run time.
        ' The start and stop boxes and their labels are enabled only while time selection is
        ' ticked.
        If sender.checked = True Then

            txt_timestart.Enabled = True
            lbl_timestart.Enabled = True
            txt_timestop.Enabled = True
            lbl_timestop.Enabled = True

        Else

            txt_timestart.Enabled = False
            lbl_timestart.Enabled = False
            txt_timestop.Enabled = False
            lbl_timestop.Enabled = False

        End If

    End Sub

    Private Sub txt_timestart_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_timestart.TextChanged

        gl_bSettingsChange = True

    End Sub

    Private Sub txt_timestop_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_timestop.TextChanged

        gl_bSettingsChange = True

    End Sub

    Private Sub txt_userdef1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_userdef1.TextChanged, txt_userdef2.TextChanged, txt_userdef3.TextChanged, txt_userdef4.TextChanged

        gl_bSettingsChange = True

    End Sub

    Private Sub cbx_printer1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbx_printer1.CheckedChanged

        ' The printer combo can be chosen only while its check box is ticked; its text is kept
        ' when it is disabled.
        cmb_printer1.Enabled = cbx_printer1.Checked


        gl_bSettingsChange = True

    End Sub

    Private Sub cbx_printer2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbx_printer2.CheckedChanged

        cmb_printer2.Enabled = cbx_printer2.Checked


        gl_bSettingsChange = True

    End Sub

    Private Sub opt_printerorientation_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opt_printerorientationPort.CheckedChanged, opt_printerorientationLand.CheckedChanged

        ' Both option buttons route here, so the flag is recomputed from the current button states
        ' rather than from sender. Select Case True takes the first case that is True; if neither
        ' button is checked, the flag keeps its value.
        Select Case True

            Case opt_printerorientationPort.Checked
                dy_bPrinterOrientationLand = False
            Case opt_printerorientationLand.Checked
                dy_bPrinterOrientationLand = True

        End Select


        gl_bSettingsChange = True

    End Sub

    Private Sub cbx_runexcelMacro_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbx_runexcelMacro.CheckedChanged

        gl_bSettingsChange = True

    End Sub

    Private Sub cbx_protectsheets_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbx_protectsheets.CheckedChanged

        gl_bSettingsChange = True

    End Sub

    Private Sub txt_protectsheetspassword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_protectsheetspassword.TextChanged

        gl_bSettingsChange = True

    End Sub

    Private Sub pic_pw_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pic_pw.MouseLeave

        ' Masks the password again when the pointer leaves the icon, so the plain text is shown
        ' only while the icon is held down.
        txt_protectsheetspassword.PasswordChar = "*"

    End Sub

    Private Sub pic_pw_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pic_pw.MouseDown

        If AppStatus.PasswordLocked = False Then

            ' Setting PasswordChar to Nothing gives the null character, which makes the TextBox
            ' show its text unmasked. While AppStatus.PasswordLocked is True, pressing the icon
            ' leaves the text masked.
            txt_protectsheetspassword.PasswordChar = Nothing

        End If

    End Sub

    Private Sub pic_pw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pic_pw.Click

    End Sub

    Private Sub cmd_Printpage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Printpage.Click

        ' Each click appends one "|" to the print page text; the empty string adds nothing. That
        ' TextChanged then marks the settings as changed.
        txt_Printpage.Text &= ("" + "|")

    End Sub

    Private Sub cmb_targetnameAlEv_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_targetnameAlEv.SelectedValueChanged

        ' Takes the text before the first '[' and trims it, then appends it. For example, "$D
        ' [Date]" appends "$D". Text without '[' is appended whole, and empty text appends
        ' nothing.
        Dim sVarName As String = cmb_targetnameAlEv.Text
        Dim aVarName() As String = sVarName.Split(CChar("["))
        sVarName = aVarName(0)
        sVarName = sVarName.Trim()
        txt_targetnameAlEv.Text = txt_targetnameAlEv.Text & sVarName
        ' Clearing the selection lets the same entry be picked again. If this raises the event a
        ' second time, the empty text appends nothing.
        cmb_targetnameAlEv.SelectedIndex = -1

        gl_bSettingsChange = True

    End Sub

    Private Sub cmb_targetpath_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_targetpath.SelectedValueChanged

        ' Same rule as the alarm/event target name: the part before '[' is trimmed and appended to
        ' the path text.
        Dim sVarName As String = cmb_targetpath.Text
        Dim aVarName() As String = sVarName.Split(CChar("["))
        sVarName = aVarName(0)
        sVarName = sVarName.Trim()
        txt_targetpath.Text = txt_targetpath.Text & sVarName

        cmb_targetpath.SelectedIndex = -1

        gl_bSettingsChange = True

    End Sub

    Private Sub cmb_targetpathsourcefile_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_targetpathsourcefile.SelectedValueChanged

        ' Appends the trimmed part before '[' to the source file target path, then clears the
        ' selection so the same entry can be picked again.
        Dim sVarName As String = cmb_targetpathsourcefile.Text
        Dim aVarName() As String = sVarName.Split(CChar("["))
        sVarName = aVarName(0)
        sVarName = sVarName.Trim()
        txt_targetpathsourcefile.Text = txt_targetpathsourcefile.Text & sVarName

        cmb_targetpathsourcefile.SelectedIndex = -1

        gl_bSettingsChange = True

    End Sub

    Private Sub cmd_excelsourcefileAlEv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_excelsourcefileAlEv.Click

        Dim OpenFileDialog1 As New OpenFileDialog()

        ' Only .xlt* and .xls* files are offered, and CheckFileExists rejects names typed in for
        ' files that don't exist. Cancel leaves the text box unchanged.
        OpenFileDialog1.Filter = "Excel File (*.xlt*,*.xls*)|*.xlt*;*.xls*"
        OpenFileDialog1.FilterIndex = 2
        OpenFileDialog1.RestoreDirectory = True
        OpenFileDialog1.CheckFileExists = True
        OpenFileDialog1.Multiselect = False

        If OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

            txt_excelsourcefileAlEv.Text = OpenFileDialog1.FileName

        End If

    End Sub

    Private Sub txt_channelcsv_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_channelcsv.TextChanged

        gl_bSettingsChange = True

    End Sub

    Private Sub txt_excelsourcefileAlEv_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_excelsourcefileAlEv.TextChanged

        gl_bSettingsChange = True

        ' Runs after every edit to the path, including a path filled in by the browse button.
        clsFU.FileExistsMessage(sender, True)

    End Sub

    Private Sub cbx_ExcelsourcefileAlEvSeparate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbx_ExcelsourcefileAlEvSeparate.CheckedChanged

        ' One check box gates all four controls: the separate target name box, its variable
        ' picker, the Excel source path and the browse button.
        txt_targetnameAlEv.Enabled = cbx_ExcelsourcefileAlEvSeparate.Checked
        cmb_targetnameAlEv.Enabled = cbx_ExcelsourcefileAlEvSeparate.Checked
        txt_excelsourcefileAlEv.Enabled = cbx_ExcelsourcefileAlEvSeparate.Checked
        cmd_excelsourcefileAlEv.Enabled = cbx_ExcelsourcefileAlEvSeparate.Checked

        gl_bSettingsChange = True

    End Sub

    Private Sub cmb_targetnamebinfile_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_targetnamebinfile.SelectedIndexChanged
        'Very special variables are changed in targetcombobox    

    End Sub

    Private Sub cmb_targetnameMenu_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_targetnameMenu.SelectedIndexChanged
        'Very special variables are changed in targetcombobox    

    End Sub

    Private Sub cmb_targetnamebinfile_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_targetnamebinfile.SelectedValueChanged

        ' Same token rule as the other target combos: the trimmed text before '[' is appended to
        ' the binary file name.
        Dim sVarName As String = cmb_targetnamebinfile.Text
        Dim aVarName() As String = sVarName.Split(CChar("["))
        sVarName = aVarName(0)
        sVarName = sVarName.Trim()
        txt_targetnamebinfile.Text = txt_targetnamebinfile.Text & sVarName


        cmb_targetnamebinfile.SelectedIndex = -1

        gl_bSettingsChange = True

    End Sub

    Private Sub txt_targetname_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_targetname.TextChanged

        gl_bSettingsChange = True

    End Sub

    Private Sub txt_targetnamebinfile_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_targetnamebinfile.TextChanged

        gl_bSettingsChange = True

    End Sub

    Private Sub cbx_targetnamebinfile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbx_targetnamebinfile.CheckedChanged

        txt_targetnamebinfile.Enabled = cbx_targetnamebinfile.Checked
        cmb_targetnamebinfile.Enabled = cbx_targetnamebinfile.Checked

        ' When the box is unticked, the name is reset to "$O". That assignment raises TextChanged,
        ' which also marks the settings as changed.
        If txt_targetnamebinfile.Enabled = False Then
            txt_targetnamebinfile.Text = "$O"
        End If

        gl_bSettingsChange = True

    End Sub


    'Übersetzung eines Controls ohne Namenskonvention 
    Private Sub cmd_lng_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_lng.Click

        TranslateFormSet(Me)

    End Sub

    Private Sub cmb_interval_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_interval.SelectedIndexChanged

        ' Both controls are disabled first and then re-enabled by interval. Index 0 enables the
        ' weekday and the hour, index 1 enables only the hour, and any other index leaves both
        ' disabled.
        cmb_weekday.Enabled = False
        txt_hour.Enabled = False

        Select Case cmb_interval.SelectedIndex
            Case 0
                cmb_weekday.Enabled = True
                txt_hour.Enabled = True
            Case 1
                txt_hour.Enabled = True
        End Select

        gl_bSettingsChange = True

    End Sub

    Private Sub cbx_msectimestamp_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles cbx_msectimestamp.CheckedChanged

        gl_bSettingsChange = True

    End Sub

    Private Sub txt_hour_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_hour.ValueChanged

        gl_bSettingsChange = True

    End Sub

    Private Sub txt_minute_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_minute.ValueChanged

        gl_bSettingsChange = True

    End Sub

    Private Sub cmb_weekday_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        gl_bSettingsChange = True

    End Sub

    Private Sub cmb_weekday_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_weekday.SelectedIndexChanged

        gl_bSettingsChange = True

    End Sub

    Private Sub cmd_setdefaultprinter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_setdefaultprinter.Click

        ' Passes the text currently shown in the first printer combo.
        clsPrinter.SetDefaultSystemPrinter1(cmb_printer1.Text)

    End Sub

    Private Sub cmd_default2_Click(sender As Object, e As EventArgs) Handles cmd_default2.Click
        clsPrinter.SetDefaultSystemPrinter2(cmb_printer1.Text)
    End Sub

    Private Sub cmd_findgroup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_findgroup.Click
        Dim errLog As New StringBuilder()
        errLog.Append("frm_mdic_conversion.cmd_findgroup_Click").AppendLine()
        Try

            Dim sPath As String = ""
            Dim sExt As String
            Dim iFiles As Integer = 0

            With OpenFileDialog1
                ' The dialog opens in the configured source path. The first filter uses
                ' gl_sFormatfile both as its label and as its pattern.
                .InitialDirectory = gl_sSourcepath
                .AddExtension = True
                .CheckFileExists = True
                .CheckPathExists = True
                .Filter = "Project Files (" + gl_sFormatfile + ")|" + gl_sFormatfile + "|" + _
                "Files (*.gse;*.gsd;*.gev;*.gds;*.dse;*.dsd;*.dev;*.dds;*.dad;*.dae;*.dbd;*.dbe;*.mxd;*.mxs;*.mxc;*.cev;*.cds)|*.gse;*.gsd;*.gev;*.gds;*.dse;*.dsd;*.dev;*.dds;*.dad;*.dae;*.dbd;*.dbe;*.mxd;*.mxs;*.mxc;*.cev;*.cds|" + _
                "Display Data File (*.gsd;*.gds;*.dsd;*.dds;*.dad;*.dbd;*.mxd;*.cds)|*.gsd;*.gds;*.dsd;*.dds;*.dad;*.dbd;*.mxd;*.cds|" + _
                "Display Event (*.gse;*.gev;*.dse;*.dev;*.dae;*.dbe;*.cev)|*.gse;*.gev;*.dse;*.dev;*.dae;*.dbe;*.cev|" + _
                "Sync. Files (*.mxs)|*.mxs"
                .Multiselect = False
                .FileName = ""

                ' Only Cancel stops here; any other dialog result takes the selected file name.
                If .ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                    Exit Sub
                Else
                    sPath = .FileName
                End If

            End With


            Dim sGroupName As String = ""
            Dim aGroupNames As String()
            Dim aChannelCounts As Integer()
            Dim aChannelNames As String()

            If sPath.Length > 0 Then

                sExt = clsFU.GetFileExtension(sPath)
                ' The extension is compared in upper case, so "dev" and "DEV" pick the same
                ' reader. An extension outside these lists leaves gl_sFileInfo as it was.
                Select Case UCase(sExt)
                    Case "DEV", "DDS"
                        gl_sFileInfo = yAdvData.cfkt_ReadDXFileInfo(sPath, lst_fileinfo)
                    Case "DSE", "DSD", "DAE", "DAD"
                        gl_sFileInfo = yAdvData.cfkt_ReadDXADVFileInfo(sPath, lst_fileinfo)
                    Case "DBD", "DBE"
                        gl_sFileInfo = yAdvData.cfkt_ReadDXPFileInfo(sPath, lst_fileinfo)
                    Case "MXD", "MXS", "MXC"
                        gl_sFileInfo = yAdvData.cfkt_ReadMXFileInfo(sPath, lst_fileinfo)
                    Case "CEV", "CDS"
                        gl_sFileInfo = yAdvData.cfkt_ReadCXFileInfo(sPath, lst_fileinfo)
                    Case "GEV", "GDS", "GSE", "GSD"
                        gl_sFileInfo = yAdvData.cfkt_ReadGXFileInfo(sPath, lst_fileinfo)
                End Select

                ' The list is cleared before the lookup, so a file without a group name leaves it
                ' empty.
                lst_groups.Items.Clear()

                ' The info table has two columns, key and value, so Length / 2 is its row count.
                ' For example, 10 rows give a Length of 20, and the loop runs over rows 0 to 9.
                ' The first row keyed "sGroupName" wins.
                For i = 0 To CInt(gl_sFileInfo.Length / 2 - 1)
                    If gl_sFileInfo(i, 0) = "sGroupName" Then
                        sGroupName = gl_sFileInfo(i, 1)
                        Exit For
                    End If
                Next
                If sGroupName.Length > 0 Then

                    Select Case UCase(sExt)
                        Case "DEV", "DDS"
                            ' Each reader is called with 0 and the path, and is given the three
                            ' arrays. The same extension lists as above choose the matching
                            ' reader.
                            yAdvData.cDXGetGroupInfo(0, sPath, aGroupNames, aChannelCounts, aChannelNames)
                        Case "DSE", "DSD", "DAE", "DAD"
                            yAdvData.cDXADVGetGroupInfo(0, sPath, aGroupNames, aChannelCounts, aChannelNames)
                        Case "DBD", "DBE"
                            yAdvData.cDXPGetGroupInfo(0, sPath, aGroupNames, aChannelCounts, aChannelNames)
                        Case "MXD", "MXS", "MXC"
                            yAdvData.cMXGetGroupInfo(0, sPath, aGroupNames, aChannelCounts, aChannelNames)
                        Case "CEV", "CDS"
                            yAdvData.cCXGetGroupInfo(0, sPath, aGroupNames, aChannelCounts, aChannelNames)
                        Case "GEV", "GDS", "GSE", "GSD"
                            yAdvData.cGXGetGroupInfo(0, sPath, aGroupNames, aChannelCounts, aChannelNames)
                    End Select

                    ' The three arrays are read with the same index, so the channel counts and
                    ' names must have at least as many entries as aGroupNames.
                    For i = 0 To UBound(aGroupNames)
                        lst_groups.Items.Add(New ListViewItem(New String() {aGroupNames(i), aChannelCounts(i).ToString, aChannelNames(i)}))
                    Next

                End If

            End If


        Catch ex As Exception

            ' The log entry starts with the method name header and then adds the exception text.
            ' Any failure while reading the file is logged instead of being raised to the form.
            errLog.Append("Error line: " & CStr(Err.Erl)).AppendLine()
            errLog.Append(ex.ToString).AppendLine()
            clsLog.Eventlog(errLog, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)

        End Try

    End Sub

    Private Sub cbx_delfiles_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbx_delfilesafterxdays.CheckedChanged

        ' sender is cbx_delfilesafterxdays, read late-bound. The whole delete-files group box
        ' follows its check state.
        gbx_delfiles.Enabled = sender.Checked

        gl_bSettingsChange = True

    End Sub

    Private Sub cbx_delinclsubfolder_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbx_delfilesafterxdaysinclsubfolder.CheckedChanged

        gl_bSettingsChange = True

    End Sub

    Private Sub txt_deldays_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_delfilesafterxdays.ValueChanged

        gl_bSettingsChange = True

    End Sub

    Private Sub txt_Printpage_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_Printpage.TextChanged

        gl_bSettingsChange = True

    End Sub

    ''' <summary>
    ''' The setting boxes that do nothing else on a change only mark the settings changed.
    ''' </summary>
    Private Sub cbx_settings_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbx_ProjectActive.CheckedChanged, cbx_alarm.CheckedChanged, cbx_audittrail.CheckedChanged, cbx_controlPV.CheckedChanged, cbx_controlevents.CheckedChanged, cbx_events.CheckedChanged, cbx_mesurementdata.CheckedChanged, cbx_signature.CheckedChanged, cbx_ScaleInfoInclusive.CheckedChanged, cbx_delreportfile.CheckedChanged, cbx_EachGroupAFile.CheckedChanged, txt_ScanOnlyLastXHour.ValueChanged, txt_targetnameAlEv.TextChanged

        gl_bSettingsChange = True

    End Sub

    ''' <summary>
    ''' Ticks every 1000 ms and enables undo once the settings have changed; saving or reading a
    ''' project disables it again.
    ''' </summary>
    Private Sub tm_change_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tm_change.Tick

        ' The flag is only read here, never cleared, so once it is set, undo stays enabled on
        ' every tick.
        If gl_bSettingsChange Then
            tsb_undo.Enabled = True
        End If

    End Sub

End Class
