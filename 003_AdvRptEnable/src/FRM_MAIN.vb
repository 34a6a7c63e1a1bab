' Shows the conversion projects from an INI file in a tree view and lets the user view, edit and
' save each project's settings. fkt_loadSettings fills the tree from the [Projects] section.
' Selecting a node raises AfterSelect, which calls fkt_selectprojekt; it may first ask to save
' pending edits, then fkt_ReadConversionElement copies that project's section into the controls.
' Check box edits set the shared flag gl_bSettingsChange, which a timer watches to enable Undo;
' fkt_SaveConversionElement writes the controls back and clears the flag. The flag must be cleared
' before any selection made in code, or the save prompt appears.
Imports Microsoft.VisualBasic
Imports System
Imports System.String
Imports System.Text
Imports System.Collections.Generic


Public Class frm_main

    ''' <summary>
    ''' Per-program INI file in the all-users application folder; every read and write in this form
    ''' uses it, except the two savetogglesvc writes, which go to gl_sIniFile.
    ''' </summary>
    Private dy_sIniFile As String = gl_sPathAllUserApplication & gl_sPrgName & ".ini"

    ''' <summary>
    ''' Runs on every activation, so the tree is rebuilt each time the window regains focus, unless
    ''' there are unsaved edits. The
    ''' change flag is cleared before each selection because selecting a node raises AfterSelect,
    ''' which would otherwise ask to save.
    ''' </summary>
    Private Sub frm_main_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Translation comes before the early return, so the form texts are refreshed even while
        ' edits are pending.
        TranslateForm(Me)

        ' With pending edits the reload is skipped, because rebuilding and reselecting would
        ' reload the controls and drop what the user typed.
        If gl_bSettingsChange Then Return

        fkt_loadSettings()


        If trv_projects.Nodes.Count > 0 Then
            ' "~" in the project label is treated as no project shown yet, so the first node is
            ' picked; otherwise the shown project is looked up and the first node is used when it
            ' is no longer in the INI file.
            If lbl_projectname.Text = "~" Then
                gl_bSettingsChange = False
                trv_projects.SelectedNode = trv_projects.Nodes(0)
                trv_projects.Focus()
            Else
                ' Nodes are added with the project name as key, so the label text finds its node;
                ' True searches child levels too.
                Dim fndnodes() As TreeNode = trv_projects.Nodes.Find(lbl_projectname.Text, True)
                If fndnodes.Length > 0 Then
                    gl_bSettingsChange = False
                    trv_projects.SelectedNode = fndnodes(0)
                    trv_projects.Focus()
                Else
                    gl_bSettingsChange = False
                    trv_projects.SelectedNode = trv_projects.Nodes(0)
                    trv_projects.Focus()
                End If
            End If
        End If

    End Sub

    Private Sub frm_main_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        '--------------------------------------------------------------------------------------------------
        'Password open?
        AppStatus.PasswordLocked = fkt_PasswortRead()
        ' The lock icon mirrors the password state; saving is gated separately through LockedPrg
        ' in tsb_save_Click.
        pic_lock.Visible = AppStatus.PasswordLocked

        clsFU.INIRead(dy_sIniFile, "settings", "LastSelectedConvertionProject", lbl_projectname.Text)

        ' The designer's initial tick of "Project Active" raised CheckedChanged; it is no edit.
        gl_bSettingsChange = False

        Return
    End Sub


    ''' <summary>
    ''' Rebuilds the tree from [Projects] and reselects the last saved project. It returns True when
    ''' the file is missing, leaving the tree as it was. The numeric line labels inside are what
    ''' Err.Erl reports, so a logged error names the step that failed. For example, an entry
    ''' "Alpha€1" gives a node with key and text "Alpha" and image index 1.
    ''' </summary>
    Public Function fkt_loadSettings() As Boolean


10:     Dim sb As New StringBuilder
20:     sb.Append("frm_mdic_scan.fkt_loadSettings").AppendLine()

30:
        ' An entry without "€" makes string_split(1) throw, which ends the whole load in the Catch
        ' block with False.
        Try

            ' Azubi Übung
            ' Öffne die INI Datei und Lese die Einträge der Section [Projects] aus.
            ' Es handelt sich hierbei um eine Function von INIReadAllSection(sIniFile, sSection)
40:         Dim lst_projects As New List(Of String)

50:
60:
70:

            ' Existiert die Angegebenen INI Datei?
80:         If clsFU.FileExists(dy_sIniFile) Then
90:             trv_projects.Nodes.Clear()

100:            lst_projects = clsFU.INIReadAllSection(dy_sIniFile, "Projects")

                ' Lese alle Einträge aus.
110:            For Each projectstring In lst_projects

120:                Dim string_split() As String = projectstring.Split("€")

                    ' Splitte den Lesestring auf
130:                Dim sProjectname As String = string_split(0)

140:                Dim nConvActive As Integer = Int(string_split(1))

                    ' Gehe den String Array durch.
                    ' String Array(0) = Projectname
                    ' String Array(1) = Int(cbx_ProjectActive.Checked)
                    ' für jeden neuen Eintrag, erstelle ein neues Treeview
                    ' Stringarray(0) = key (kann nur einmal vorkommen) und ist unser Projektname
                    ' Stringarray(0) = text (kann mehrfach vorkommen) Name des Projektes auf der Oberfläche
                    ' Stringarray(1) ist die Farb ID des Projektes (1 aktive Projekt, 0 deaktives Projekt)

150:                trv_projects.Nodes.Add(sProjectname, sProjectname, nConvActive)
170:
                Next

                ' All nodes are added at root level, so the root count equals the number of
                ' entries read.
                lbl_projectcounter.Text = "Total:" & trv_projects.Nodes.Count.ToString
190:            Dim sLastlProjectL As String = clsFU.INIRead(dy_sIniFile, "settings", "LastSelectedConvertionProject", "")

200:            Dim fndnodes() As TreeNode = trv_projects.Nodes.Find(sLastlProjectL, True)

210:            If fndnodes.Length > 0 Then
220:                trv_projects.SelectedNode = fndnodes(0)

230:                trv_projects.Focus()

240:

                Else
260:

                End If


290:

            End If

            ' Selecting the saved project raises AfterSelect, and loading its values fires
            ' CheckedChanged, which sets the flag; clearing it here leaves the rebuilt form
            ' without pending edits, also when no node was found.
            gl_bSettingsChange = False
300:        Return True
        Catch ex As Exception
310:        sb.Append("Error line: " & Err.Erl()).AppendLine()

320:        sb.Append(ex.ToString()).AppendLine()

330:        clsLog.Eventlog(sb, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
            ' The error is logged and False returned; the callers in this form do not check the
            ' result.
            Return False
        End Try
    End Function

    Private Sub trv_projects_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trv_projects.AfterSelect
        ' The trimmed node text becomes both the shown project name and the INI section name read
        ' from.
        Call fkt_selectprojekt(trv_projects.SelectedNode.Text.Trim)

    End Sub

    ''' <summary>
    ''' Returns False only when an exception is caught. Only a Cancel answer keeps the previous
    ''' project in the label and the controls; any other answer loads the new project, and unsaved
    ''' edits are lost unless they were saved first.
    ''' </summary>
    Private Function fkt_selectprojekt(ByVal sProjectname As String) As Boolean
10:     Dim bAction As Boolean = True

20:
        Try
            ' Speichern anfragen...
            ' bSettingsChange true...Speichern.
30:         If gl_bSettingsChange Then

40:             Dim result = MsgBox("Do you want to save changes?", MsgBoxStyle.Critical + MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore)
                Select Case result

                    ' The label still holds the previous project here, so the edits are saved
                    ' under the project they were made in before the label switches.
                    Case MsgBoxResult.Yes      ' User chose Yes.

                        ' Speichere die Daten aus der Maske nach Log_Report
50:                     fkt_SaveConversionElement(lbl_projectname.Text)

60:                     gl_bSettingsChange = False
                        ' Speichern sind nun abgeschlossen.

70:                     bAction = True
80:

                    ' With bAction False the label and controls stay on the previous project,
                    ' although the tree already shows the new node as selected.
                    Case MsgBoxResult.Cancel    ' User chose Cancel.
                        ' Im nachfolgenden muss der bAction = false gesetzt sein, damit kein wechsel des projektes erfolgt.
                        bAction = False
90:

                    ' Any other answer switches without saving, discarding the pending edits.
                    Case Else
100:                    bAction = True
110:

                End Select
120:
            End If

            ' An dieser Stelle muss der Trigger prüfen ob er das Projekt wechseln soll.
130:        If bAction = True Then

140:            Dim sLastProjectname As String = sProjectname

                ' Nun wird laut INIFile des letzte Projekt geöffnet...
160:            lbl_projectname.Text = sLastProjectname

170:            fkt_ReadConversionElement(sLastProjectname)
                ' öffne am Ende das Projekt und trage die Parameter in die
                ' Maske ein.
180:            gl_bSettingsChange = False

200:
            End If
210:
        Catch ex As Exception
220:        dy_sErrorMessage = "Error line: " & Err.Erl()
230:        fkt_Eventlog("PjtSave.frm_settings.trv_projects_AfterSelect", dy_sErrorMessage & vbNewLine & ex.ToString, EventPriority.Events0Main, EventLogEntryType.Error, True)
            ' The logged source text differs from this method's name; only the exception detail
            ' identifies the failing step.
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Returns the name part of the first [Projects] entry; the loop returns on its first pass, and
    ''' "" comes back when the file is missing or the section is empty.
    ''' </summary>
    Public Function fkt_ReadFirstReport() As String
        Dim lst_projects As New List(Of String)

        Dim firstprject As String

        If clsFU.FileExists(dy_sIniFile) Then
            lst_projects = clsFU.INIReadAllSection(dy_sIniFile, "Projects")

            For Each projectstring In lst_projects

                Dim string_split() As String = projectstring.Split("€")

                firstprject = string_split(0)

                Return firstprject
            Next
        End If
        Return ""
    End Function


    Private Sub tsb_close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsb_close.Click
        Me.Close()
    End Sub

    Private Sub tsb_mnu_help_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsb_mnu_help.ButtonClick

        ' Both help buttons open the same PDF from the application folder; the result of
        ' OpenDocument is not used.
        Dim bAction As Boolean = clsFU.OpenDocument(gl_sPathApplication & "Advancedreportv2.pdf", "")


    End Sub

    Private Sub tsb_help_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsb_help.Click

        Dim bAction As Boolean = clsFU.OpenDocument(gl_sPathApplication & "Advancedreportv2.pdf", "")

    End Sub


    Private Sub tsb_about_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsb_about.Click
        ShowAbout()
    End Sub
    ''' <summary>
    ''' Builds the extra info text through a multiline TextBox and shows the about box modally, with
    ''' its details button enabled.
    ''' </summary>
    Private Sub ShowAbout()
        Dim AboutBox1 As New AboutBox
        Dim otxt As New TextBox
        otxt.Multiline = True
        otxt.Text &= Environment.NewLine
        otxt.Text &= "For more infos ask your Welbetor Services Team:" & Environment.NewLine
        otxt.Text &= "https://www.welbetor.example/de/" & Environment.NewLine
        otxt.Text &= "https://www.EvtaTec.example/" & Environment.NewLine
        AboutBox1.AppMoreInfo = otxt.Text
        AboutBox1.AppDetailsButton = True
        AboutBox1.ShowDialog(Me)
        AboutBox1 = Nothing
    End Sub

    ''' <summary>
    ''' The move-without-conversion option can only be edited while the project is active. The
    ''' active label shows only when the project is active and that option is off; with both boxes
    ''' checked the inactive label shows.
    ''' </summary>
    Private Sub cbx_ProjectActive_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbx_ProjectActive.CheckedChanged

        cbx_binfilemodusMOVEnoconversion.Enabled = cbx_ProjectActive.Checked

        If cbx_binfilemodusMOVEnoconversion.Checked = False And cbx_ProjectActive.Checked = True Then
            lbl_deactiv.Visible = False
            lbl_activ.Visible = True
        Else
            lbl_deactiv.Visible = True
            lbl_activ.Visible = False
        End If


        ' The flag is also set when values are loaded in code, which is why the load and select
        ' routines clear it afterwards.
        gl_bSettingsChange = True
    End Sub

    Private Sub cbx_binfilemodusMOVEnoconversion_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbx_binfilemodusMOVEnoconversion.CheckedChanged

        ' Same visibility rule as in the Project Active handler, so a change to either box leaves
        ' the labels consistent.
        If cbx_binfilemodusMOVEnoconversion.Checked = False And cbx_ProjectActive.Checked = True Then
            lbl_deactiv.Visible = False
            lbl_activ.Visible = True
        Else
            lbl_deactiv.Visible = True
            lbl_activ.Visible = False
        End If
        gl_bSettingsChange = True
    End Sub

    ''' <summary>
    ''' The timer only ever enables Undo; saving and reading disable it again.
    ''' </summary>
    Private Sub tm_change_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tm_change.Tick
        If gl_bSettingsChange = True Then
            tsb_undo.Enabled = True
        End If
    End Sub

    Private Sub tsb_save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsb_save.Click
        '--------------------------------------------------------------------------------------------------
        'Password open?

        If LockedPrg() = False Then
            Return
        End If

        ' A blank label falls back to the project name "PJT", so a save always has a section name.
        Dim sSelected As String = lbl_projectname.Text

        If sSelected.Trim.Length = 0 Then
            sSelected = "PJT"
        End If

        ' The tree is rebuilt so that a newly named project appears; the flag is already False
        ' after saving, so the reselection loads it without a prompt.
        If fkt_SaveConversionElement(sSelected) = True Then
            fkt_loadSettings()
            Dim fndnodes() As TreeNode = trv_projects.Nodes.Find(sSelected, True)
            trv_projects.SelectedNode = fndnodes(0)
        End If
    End Sub

    Private Sub tsb_undo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsb_undo.Click

        ' Undo reloads the saved values over the edits; the read clears the flag and disables Undo
        ' again.
        If fkt_ReadConversionElement(lbl_projectname.Text) = True Then

        End If

    End Sub

    ''' <summary>
    ''' The active flag is written twice: into [projects], where fkt_loadSettings reads it as the
    ''' node's image index, and into the project's own section. LastSelectedConvertionProject is
    ''' updated so that the next load reselects this project.
    ''' </summary>
    Private Function fkt_SaveConversionElement(ByVal sProjectName As String) As Boolean

        Dim sb As New StringBuilder()

        sb.Append("frm_mdic_conversion.fkt_SaveConversionElement").AppendLine()
        sb.Append("ProjectName:>" & sProjectName & "<").AppendLine()

10:     Dim eBinfileModus As Integer = 0

20:

        Try
30:         clsFU.INIWrite(dy_sIniFile, "projects", sProjectName, CInt(Int(cbx_ProjectActive.Checked)).ToString)

40:         clsFU.INIWrite(dy_sIniFile, sProjectName, "ProjectActive", CInt(Int(cbx_ProjectActive.Checked)).ToString)

50:         clsFU.INIWrite(dy_sIniFile, sProjectName, "sourcepath", txt_sourcepath.Text)

60:         clsFU.INIWrite(dy_sIniFile, sProjectName, "targetpath", txt_targetpath.Text)

70:         clsFU.INIWrite(dy_sIniFile, sProjectName, "targetpathsourcefile", txt_targetpathsourcefile.Text)

80:         clsFU.INIWrite(dy_sIniFile, sProjectName, "binfilemodusMOVEnoconversion", CInt(Int(cbx_binfilemodusMOVEnoconversion.Checked)).ToString)

90:         Select Case True
                ' Select Case True takes the first checked option: MOVE writes 0, INDEX 1 and DEL
                ' 2, so INDEX checked stores "1". If none is checked, the initial 0 is written.
                Case opt_binfilemodusMOVE.Checked
                    eBinfileModus = 0
100:
                Case opt_binfilemodusINDEX.Checked
                    eBinfileModus = 1
110:
                Case opt_binfilemodusDEL.Checked
                    eBinfileModus = 2
120:
            End Select

130:        clsFU.INIWrite(dy_sIniFile, sProjectName, "binfilemodus", eBinfileModus.ToString)

565:        clsFU.INIWrite(gl_sIniFile, sProjectName, "savetogglesvc", "1")

570:        clsFU.INIWrite(gl_sIniFile, "Settings", "savetogglesvc", "1")

580:        clsFU.INIWrite(dy_sIniFile, "settings", "LastSelectedConvertionProject", sProjectName)

590:        tsb_undo.Enabled = False

600:        gl_bSettingsChange = False

        Catch ex As Exception

            ' On failure the INI file may hold only part of the values, because each key is
            ' written on its own.
            sb.Append("Error line: " & Err.Erl()).AppendLine()
            sb.Append(ex.ToString()).AppendLine()
            clsLog.Eventlog(sb, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
            Return False
        End Try

660:    Return True
    End Function

    ''' <summary>
    ''' Missing keys fall back to defaults: both check boxes checked, empty paths and binfile mode 0
    ''' (MOVE). The INI strings are converted implicitly to Boolean and Integer.
    ''' </summary>
    Private Function fkt_ReadConversionElement(ByVal sProjectName As String) As Boolean

        Dim sb As New StringBuilder

        sb.Append("frm_mdic_conversion.fkt_ReadConversionElement").AppendLine()
        sb.Append("ProjectName:>" & sProjectName & "<").AppendLine()

10:     Dim ieBinfileModus As Integer = 0

20:

        ' Setting the check boxes raises their CheckedChanged handlers, which recompute the labels
        ' and set the flag; the flag is cleared at the end of the block.
        Try
30:         cbx_ProjectActive.Checked = clsFU.INIRead(dy_sIniFile, sProjectName, "ProjectActive", "1")

40:         txt_sourcepath.Text = clsFU.INIRead(dy_sIniFile, sProjectName, "sourcepath", "")

50:         txt_targetpath.Text = clsFU.INIRead(dy_sIniFile, sProjectName, "targetpath", "")

60:         txt_targetpathsourcefile.Text = clsFU.INIRead(dy_sIniFile, sProjectName, "targetpathsourcefile", "")

70:         cbx_binfilemodusMOVEnoconversion.Checked = clsFU.INIRead(dy_sIniFile, sProjectName, "binfilemodusMOVEnoconversion", "1")

190:        ieBinfileModus = clsFU.INIRead(dy_sIniFile, sProjectName, "binfilemodus", "0")

200:        Select Case ieBinfileModus
                ' A stored mode of 1 checks INDEX; any value other than 0, 1 or 2 leaves the
                ' option buttons as they were.
                Case 0
                    opt_binfilemodusMOVE.Checked = True
210:
                Case 1
                    opt_binfilemodusINDEX.Checked = True
220:
                Case 2
                    opt_binfilemodusDEL.Checked = True
230:
            End Select

880:        tsb_undo.Enabled = False

890:        gl_bSettingsChange = False

        Catch ex As Exception

            ' The error is logged with the failing label; execution then continues to the final
            ' Return.
            sb.Append("Error line: " & Err.Erl()).AppendLine()
            sb.Append(ex.ToString()).AppendLine()
            clsLog.Eventlog(sb, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
        End Try

950:    Return True

    End Function


End Class
