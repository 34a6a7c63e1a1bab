' Manages the furnace form's project list and the settings of each project. Each project is a
' top-level node in trv_projects, a key in the INI file's projects section, and a section of its
' own in the file named by gl_sIniFileDALSATRO. Selecting a node goes through fkt_selectprojekt,
' which can offer to save pending edits and then fills the controls with
' fkt_ReadConversionElement. Saving writes the controls back with fkt_SaveConversionElement,
' reloads the settings and reselects the node. The control change handlers set the shared flag
' dy_bFurnacerSettingsChange, a full read or write clears it, and a timer turns a set flag into an
' enabled Undo button.
Imports System.Text
Imports System.Windows.Forms
Imports NLog

Partial Public Class frm_furnace
    Inherits Form

    ''' <summary>
    ''' Deletes the project named in txt_projectname. Only top-level nodes are compared, by their
    ''' Text, so a child node with that name is never matched.
    ''' </summary>
    Private Sub tsb_del_Click(sender As Object, e As EventArgs) Handles tsb_del.Click
        ' The log text starts with the method name, so every error entry written below shows which
        ' handler failed.
        Dim sb As New StringBuilder
        sb.Append("frm_furnace.tsb_del_Click").AppendLine()
10:     Try
20:         Dim sProjectname As String = Me.txt_projectname.Text
30:         Dim bNotFound As Boolean = True
40:         If sProjectname.Length <= 0 Then
50:             If MsgBox(Translate("selectedproject", ""), MsgBoxStyle.Critical + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
60:                 MsgBox("Your Project with the name : >" & sProjectname & "< is shit. Select an other.")
70:             End If
80:             Exit Sub
            End If
100:        For i As Integer = 0 To Me.trv_projects.Nodes.Count - 1
110:            If Me.trv_projects.Nodes.Item(i).Text = sProjectname Then
120:                If MsgBox(Translate("deletereally", "") & ControlChars.NewLine & ">" & sProjectname & "<", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
130:                    Me.trv_projects.Nodes.RemoveAt(i)
140:                    clsFU.INIDeleteSection(gl_sIniFileDALSATRO, sProjectname)
150:                    clsFU.INIDeleteKey(gl_sIniFileDALSATRO, "Projects", sProjectname)
                        ' The deletion is complete once the node, the project's own section and
                        ' its entry in the Projects section are gone.
                        bNotFound = False
                        ' Leaving the loop here is required, because RemoveAt shifts the later
                        ' nodes down while the loop bound was taken from the old Count.
                        Exit For
                    End If
170:                bNotFound = False
180:            End If
190:        Next
200:        If bNotFound Then
                ' This message appears only when no top-level node text matched. A match that the
                ' user declined to delete still cleared bNotFound, so it shows nothing.
                MsgBox("Your Project with the name : >" & sProjectname & "<  don't exist. Nothing to deleting.")
            End If
        Catch ex As Exception
            ' Err.Erl gives the numeric label of the last labeled line run before the exception,
            ' which locates the failing step inside the Try.
            sb.Append("Error line: " & Err.Erl).AppendLine()
            sb.Append(ex.ToString()).AppendLine()
            clsLog.Eventlog(sb, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
        End Try
    End Sub


    ''' <summary>
    ''' Adds a project through the add dialog and fills it with the values stored in
    ''' lastsettings.ini. The trimmed text of the name box is only the suggested name.
    ''' </summary>
    Private Sub tsb_loadlastsettings_Click(sender As Object, e As EventArgs) Handles tsb_loadlastsettings.Click
        'Load the last settings into a new project
        Dim sNewProjectname As String = txt_projectname.Text.Trim
        ' sNewProjectname is passed ByRef, so after OK it holds the name the user actually entered
        ' in the dialog.
        If fkt_addProject(sNewProjectname) = True Then
            tsb_undo.Enabled = True
            ' "*lastdata" makes fkt_ReadConversionElement read the "lastsettings" section of
            ' lastsettings.ini instead of this project's section. It has an effect only when
            ' LockedPrg() is True.
            fkt_selectprojekt(sNewProjectname, "*lastdata")
            txt_projectname.Text = sNewProjectname
            lbl_projectname.Text = sNewProjectname
            ' fkt_save writes under lbl_projectname. That is why the label has to hold the new
            ' name before this call: the loaded values are then stored as the new project.
            fkt_save()
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when the dialog closes with OK. It returns False on Cancel, on an
    ''' exception, or when the demo version already has one node. The dialog receives a list of
    ''' names it must not accept: the reserved entries (PROJECTS matches the section that lists the
    ''' projects) plus every node name that fkt_TreeViewFind collects.
    ''' </summary>
    Private Function fkt_addProject(ByRef sProjectName As String) As Boolean
        Dim sName As String
10:     Dim sb As New StringBuilder
20:     sb.Append("frm_furnace.fkt_addProject").AppendLine()
30:     Try
40:         If AppStatus.bDemoVersion = True And Me.trv_projects.Nodes.Count >= 1 Then
50:             Return False
60:         End If
70:         sName = ""
80:         Dim splistprojects As New List(Of String)
90:         splistprojects.Clear()
100:        splistprojects.Add("PROJECTS")
110:        splistprojects.Add("SETTINGS")
120:        splistprojects.Add("[MASTER]")
130:        splistprojects.Add(".")
140:        fkt_TreeViewFind(splistprojects, True)
150:        Dim frm_addprojectDlg As New frm_addproject
160:        dy_sProjectName = sProjectName
170:        frm_addprojectDlg.dy_sWrongProjectnames = splistprojects
180:        frm_addprojectDlg.txt_projectname.Text = dy_sProjectName
190:        If frm_addprojectDlg.ShowDialog() = DialogResult.OK Then
200:            frm_addprojectDlg.Dispose()
210:            sName = frm_addprojectDlg.txt_projectname.Text
                ' The entered name is written back to the caller's ByRef argument, which is how
                ' tsb_loadlastsettings_Click learns it.
                sProjectName = sName
220:            dy_sProjectName = sName
230:            Me.trv_projects.Nodes.Add(New cls_ListTreeNode(sName, sName, 1))
240:            Me.trv_projects.Refresh()
250:            Me.cbx_ProjectActive.Checked = True
260:            Me.pic_warning.Visible = True
270:            Me.pic_warning1.Visible = True
280:            Me.pic_warning2.Visible = True
290:            Me.pic_warning3.Visible = True
300:            Me.pic_warning4.Visible = True
310:            Me.pic_warning5.Visible = True
            Else
                frm_addprojectDlg.Dispose()
                ' On Cancel no node is added and no controls change.
                Return False
320:        End If
330:    Catch ex As Exception
340:        sb.Append("Error line: " & Err.Erl).AppendLine()
350:        sb.Append(ex.ToString()).AppendLine()
360:        clsLog.Eventlog(sb, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
            ' False stops callers such as tsb_loadlastsettings_Click from loading and saving a
            ' project that was never added.
            Return False
370:    End Try
380:    Return True
    End Function


    'find all nodes in the tree
    Private Function fkt_TreeViewFind(ByRef sbTreeViewNodes As List(Of String), Optional ByVal bInclNodes As Boolean = True) As Integer
10:     Dim sb As New StringBuilder
20:     sb.Append("frm_furnace.fkt_TreeViewFind").AppendLine()
30:     sb.Append(sbTreeViewNodes.ToString()).AppendLine()
40:     Try
50:
60:
70:
80:         For Each nItem As TreeNode In trv_projects.Nodes
90:             If bInclNodes Then
100:                sbTreeViewNodes.Add(nItem.Name)
110:            End If
120:            Dim dg As cls_ListTreeNode = DirectCast(nItem, cls_ListTreeNode)
130:            Dim ilg As Integer = fkt_TreeViewFindNode(nItem, sbTreeViewNodes)
140:        Next
150:        Return 0
        Catch ex As Exception
170:        sb.Append("Error line: " & Err.Erl).AppendLine()
180:        sb.Append(ex.ToString()).AppendLine()
190:        clsLog.Eventlog(sb, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
200:    End Try
    End Function
    'find nodes in the tree
    Private Function fkt_TreeViewFindNode(ByVal n As TreeNode, ByRef sbTreeViewNodes As List(Of String)) As Integer
10:     Dim sb As New StringBuilder
20:     sb.Append("frm_furnace.fkt_TreeViewFindNode").AppendLine()
30:     sb.Append(sbTreeViewNodes.ToString()).AppendLine()
40:     Try
50:         Dim iRet As Integer
60:
70:
80:         For Each nItem As TreeNode In n.Nodes
90:             Dim dg As cls_ListTreeNode = DirectCast(nItem, cls_ListTreeNode)
100:            sbTreeViewNodes.Add(dg.sName)
110:            iRet = 0
120:            iRet = fkt_TreeViewFindNode(nItem, sbTreeViewNodes)
130:        Next
140:        Return iRet
        Catch ex As Exception
160:        sb.Append("Error line: " & Err.Erl).AppendLine()
170:        sb.Append(ex.ToString()).AppendLine()
180:        clsLog.Eventlog(sb, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
190:    End Try
    End Function

    ''' <summary>
    ''' Loads the selected node's project. The node is cast to cls_ListTreeNode, so a node of any
    ''' other type throws and the error is only logged.
    ''' </summary>
    Private Sub trv_projects_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles trv_projects.AfterSelect
        Dim sb As New StringBuilder
        sb.Append("frm_furnace.trv_projects_AfterSelect").AppendLine()
        Try

            Dim dg As cls_ListTreeNode = DirectCast(trv_projects.SelectedNode, cls_ListTreeNode)
            Me.tab_settings.Enabled = True
            ' The node's Name key is what gets loaded, while the label below shows its sName.
            fkt_selectprojekt(dg.Name, "")
            ' fkt_selectprojekt clears the flag after loading. It stays set only when the user
            ' chose Cancel at the save prompt, and then the label keeps the name of the project
            ' whose edits are still pending.
            If Not dy_bFurnacerSettingsChange Then
                Me.lbl_projectname.Text = dg.sName
            End If

        Catch ex As Exception
            sb.Append("Error line: " & Err.Erl).AppendLine()
            sb.Append(ex.ToString()).AppendLine()
            clsLog.Eventlog(sb, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
        End Try
    End Sub

    ''' <summary>
    ''' Asks whether pending edits should be saved and then loads sProjectname into the controls. It
    ''' does nothing unless LockedPrg() is True. It returns 0 normally and 1 after a logged
    ''' exception. sReadingProjectname is passed on to fkt_ReadConversionElement to choose the
    ''' source.
    ''' </summary>
    Private Function fkt_selectprojekt(ByRef sProjectname As String, Optional ByRef sReadingProjectname As String = "") As Integer
10:     Dim sb As New StringBuilder
20:     sb.Append("frm_furnace.fkt_selectprojekt").AppendLine()
30:     sb.Append(sProjectname).AppendLine()
40:     Dim bOK As Boolean = True
50:     Dim sProjektnameTmp As String = sProjectname
60:     Try
70:         If LockedPrg() Then
80:             If dy_bFurnacerSettingsChange = True Then
90:                 Select Case MsgBox("Do you want to save changes?", MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Critical + MsgBoxStyle.OkCancel)
                        ' The style flags add up: AbortRetryIgnore (2) plus OkCancel (1) gives 3,
                        ' the YesNoCancel value, plus Critical (16). The box therefore offers Yes,
                        ' No and Cancel, which matches these cases. No falls to Case Else, so the
                        ' reload that follows discards the edits.
                        Case MsgBoxResult.Yes
100:                        fkt_SaveConversionElement(Me.lbl_projectname.Text)
110:                        dy_bFurnacerSettingsChange = False
120:                        bOK = True
130:                    Case MsgBoxResult.Cancel
                            ' With Cancel the reload is skipped and the flag stays set, so the
                            ' form keeps the unsaved edits.
                            bOK = False
140:                    Case Else
150:                        bOK = True
160:                End Select
170:            End If

180:            If bOK Then
190:
200:                Me.txt_projectname.Text = sProjektnameTmp
210:                Me.lbl_projectname.Text = sProjektnameTmp
220:                fkt_ReadConversionElement(sProjektnameTmp, sReadingProjectname)
230:                dy_bFurnacerSettingsChange = False
240:                dy_bPJTName = False
250:            End If
260:        End If
270:    Catch ex As Exception
280:        sb.Append("Error line: " & Err.Erl).AppendLine()
290:        sb.Append(ex.ToString()).AppendLine()
300:        clsLog.Eventlog(sb, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
310:        Return 1
        End Try
330:    Return 0
    End Function
    Private Sub tsb_save_Click(sender As Object, e As EventArgs) Handles tsb_save.Click
        Me.fkt_save()
    End Sub
    ''' <summary>
    ''' Writes the form under the label's name and reloads the settings. It then reselects the
    ''' project by searching node Name keys at every tree level, when a node whose Name equals the
    ''' label text exists. Setting SelectedNode raises AfterSelect when the selection changes, and
    ''' that reloads the project from the INI. Always returns True.
    ''' </summary>
    Public Function fkt_save() As Boolean
        Dim sProjectname As String = Me.lbl_projectname.Text
        If fkt_SaveConversionElement(sProjectname) Then
            fkt_loadSettings()
            If sProjectname.Length > 0 Then
                Dim nodes() As TreeNode = Me.trv_projects.Nodes.Find(sProjectname, True)
                If nodes.Length > 0 Then
                    trv_projects.SelectedNode = nodes(0)
                End If
            End If
            gl_bChangeSettingsInForm = True
        End If
        Return True
    End Function
    Private Sub tsb_undo_Click(sender As Object, e As EventArgs) Handles tsb_undo.Click
        ' Reloads the labeled project from the main INI file, without a prompt or the LockedPrg
        ' check, so any unsaved edits are overwritten.
        Me.fkt_ReadConversionElement(Me.lbl_projectname.Text)
    End Sub
    ''' <summary>
    ''' Writes every setting control under the section sProjectName and sets the project's active
    ''' state in the projects section. It returns False after a logged exception; in that case the
    ''' Undo button and the change flag are left as they were, because they are reset only at the
    ''' end of the Try.
    ''' </summary>
    Private Function fkt_SaveConversionElement(ByVal sProjectName As String) As Boolean
        Dim sb As New StringBuilder
        sb.Append("frm_furnace.fkt_SaveConversionElement").AppendLine()
10:     Dim i As Integer = 0
        ' Checkbox states are stored as CInt(Int(Checked)). True converts to -1 in VB, so a
        ' checked box is written as "-1" and an unchecked one as "0". The reader assigns these
        ' strings directly to Checked, where "-1" becomes True and "0" becomes False. Only
        ' measurement rows 1 to measurementcount are written, so after lowering the count from 5
        ' to 3, the keys for rows 4 and 5 stay in the file from earlier saves.
        Dim iX As Integer = 0
20:     Try
30:         clsFU.INIWrite(gl_sIniFileDALSATRO, "projects", sProjectName, CInt(Int(Me.cbx_ProjectActive.Checked)).ToString())
40:         For iX = 1 To Me.mtxt_fieldtext.Length - 1
50:             clsFU.INIWrite(gl_sIniFileDALSATRO, sProjectName, "mcbx_infotextVisible" & iX.ToString(), CInt(Int(Me.mcbx_infotextVisible(iX).Checked)).ToString())
52:             clsFU.INIWrite(gl_sIniFileDALSATRO, sProjectName, "mcbx_infotextFooterVisible" & iX.ToString(), CInt(Int(Me.mcbx_infotextFooterVisible(iX).Checked)).ToString())
60:             clsFU.INIWrite(gl_sIniFileDALSATRO, sProjectName, "mtxt_fieldtext" & iX.ToString(), Me.mtxt_fieldtext(iX).Text)
70:         Next iX
80:         clsFU.INIWrite(gl_sIniFileDALSATRO, sProjectName, "measurementcount", Me.cmb_measurementcount.Value.ToString())
90:         For iX = 1 To Convert.ToInt32(cmb_measurementcount.Value)
100:            clsFU.INIWrite(gl_sIniFileDALSATRO, sProjectName, "mcbx_recoverytest" & iX.ToString(), CInt(Int(Me.mcbx_recoverytest(iX).Checked)).ToString())
110:            clsFU.INIWrite(gl_sIniFileDALSATRO, sProjectName, "mtxt_controllersetpoint" & iX.ToString(), Me.mtxt_controllersetpoint(iX).Text)
120:            clsFU.INIWrite(gl_sIniFileDALSATRO, sProjectName, "mtxt_uniformity" & iX.ToString(), Me.mtxt_uniformity(iX).Text)
130:            clsFU.INIWrite(gl_sIniFileDALSATRO, sProjectName, "mtxt_temp" & iX.ToString(), Me.mtxt_temp(iX).Text)
140:        Next iX
150:        clsFU.INIWrite(gl_sIniFileDALSATRO, sProjectName, "template", Me.txt_template.Text)
160:        clsFU.INIWrite(gl_sIniFileDALSATRO, sProjectName, "configfile", Me.txt_configfile.Text)
170:        clsFU.INIWrite(gl_sIniFileDALSATRO, sProjectName, "defaultdir", Me.txt_defaultdir.Text)
180:        clsFU.INIWrite(gl_sIniFileDALSATRO, sProjectName, "defaulttargetdir", Me.txt_defaulttargetdir.Text)
190:        clsFU.INIWrite(gl_sIniFileDALSATRO, sProjectName, "stabilityperiod", Me.txt_stabilityperiod.Value.ToString())
200:        clsFU.INIWrite(gl_sIniFileDALSATRO, sProjectName, "dataperiod", Me.cmb_dataperiod.Text)
210:        clsFU.INIWrite(gl_sIniFileDALSATRO, sProjectName, "channelsexclude", Me.txt_channelsexclude.Text)
220:        clsFU.INIWrite(gl_sIniFileDALSATRO, sProjectName, "groups", Me.txt_GroupChannel.Text)
230:        clsFU.INIWrite(gl_sIniFileDALSATRO, sProjectName, "correcteddata", CInt(Int(Me.cbx_correcteddata.Checked)).ToString())
240:        tsb_undo.Enabled = False
250:        dy_bFurnacerSettingsChange = False
        Catch ex As Exception
            sb.Append("Error line: " & Err.Erl).AppendLine()
            ' The project name is logged because it is also the INI section that was being
            ' written.
            sb.Append("ProjectName:>" & sProjectName & "<").AppendLine()
            sb.Append(ex.ToString()).AppendLine()
            clsLog.Eventlog(sb, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
            ' False makes fkt_save skip the reload, the reselect and setting
            ' gl_bChangeSettingsInForm.
            Return False
        End Try
310:    Return True

    End Function
    ''' <summary>
    ''' Fills the controls from the main INI file, or from the "lastsettings" section of
    ''' lastsettings.ini when sReadingProjectname is "*lastdata". If that file does not exist, it
    ''' returns False before any control is touched. Keys that are absent take the defaults given:
    ''' infotext visible "0", measurementcount "0", recovery test "1", stability period "30",
    ''' corrected data "1".
    ''' </summary>
    Private Function fkt_ReadConversionElement(ByVal sProjectName As String, Optional ByRef sReadingProjectname As String = "") As Boolean
10:     Dim sb As New StringBuilder
20:     sb.Append("frm_furnace.fkt_ReadConversionElement").AppendLine()
30:     Dim i As Integer = 0
40:     Dim iX As Integer = 0

50:     Try
60:         Dim sIniFile As String
70:         sIniFile = gl_sIniFileDALSATRO
80:         If sReadingProjectname = "*lastdata" Then
90:             sIniFile = gl_sPathAllUserApplication & "lastsettings.ini"
100:            If clsFU.FileExists(sIniFile) = False Then
110:                Return False
                End If
130:            sProjectName = "lastsettings"
140:        End If
150:        For iX = 1 To Me.mtxt_fieldtext.Length - 1
160:            Me.mcbx_infotextVisible(iX).Checked = clsFU.INIRead(sIniFile, sProjectName, "mcbx_infotextVisible" & iX.ToString(), "0")
170:            Me.mtxt_fieldtext(iX).Text = clsFU.INIRead(sIniFile, sProjectName, "mtxt_fieldtext" & iX.ToString(), "")
180:        Next iX
190:        Me.cmb_measurementcount.Value = CInt(clsFU.INIRead(sIniFile, sProjectName, "measurementcount", "0"))
200:        For iX = 1 To Convert.ToInt32(cmb_measurementcount.Value)
210:            Me.mcbx_recoverytest(iX).Checked = clsFU.INIRead(sIniFile, sProjectName, "mcbx_recoverytest" & iX.ToString(), "1")
220:            Me.mtxt_controllersetpoint(iX).Text = clsFU.INIRead(sIniFile, sProjectName, "mtxt_controllersetpoint" & iX.ToString(), "")
230:            Me.mtxt_uniformity(iX).Text = clsFU.INIRead(sIniFile, sProjectName, "mtxt_uniformity" & iX.ToString(), "")
240:            Me.mtxt_temp(iX).Text = clsFU.INIRead(sIniFile, sProjectName, "mtxt_temp" & iX.ToString(), "")
250:        Next iX
260:
            ' Each path value passes through clsFU.CheckPath before it is shown. Setting
            ' cmb_measurementcount, txt_template or txt_configfile raises their change handlers
            ' when the value differs, and those handlers set the change flag. Clearing the flag at
            ' the end of the Try is what lets a project that was just loaded count as unchanged.
            Dim sTmp As String
270:        sTmp = clsFU.INIRead(sIniFile, sProjectName, "template", "")
280:        Me.txt_template.Text = clsFU.CheckPath(sTmp)
290:        sTmp = clsFU.INIRead(sIniFile, sProjectName, "configfile", "")
300:        Me.txt_configfile.Text = clsFU.CheckPath(sTmp)
310:        sTmp = clsFU.INIRead(sIniFile, sProjectName, "defaultdir", "")
320:        Me.txt_defaultdir.Text = clsFU.CheckPath(sTmp)
330:        sTmp = clsFU.INIRead(sIniFile, sProjectName, "defaulttargetdir", "")
340:        Me.txt_defaulttargetdir.Text = clsFU.CheckPath(sTmp)
350:        Me.txt_stabilityperiod.Value = Convert.ToInt16(clsFU.INIRead(sIniFile, sProjectName, "stabilityperiod", "30"))
360:        Me.cmb_dataperiod.Text = clsFU.INIRead(sIniFile, sProjectName, "dataperiod", "")
370:        Me.txt_channelsexclude.Text = clsFU.INIRead(sIniFile, sProjectName, "channelsexclude", "")
380:        Me.txt_GroupChannel.Text = clsFU.INIRead(sIniFile, sProjectName, "groups", "")
390:        Me.cbx_correcteddata.Checked = clsFU.INIRead(sIniFile, sProjectName, "correcteddata", "1")
400:        tsb_undo.Enabled = False
410:        dy_bFurnacerSettingsChange = False
420:    Catch ex As Exception
430:        sb.Append("Error line: " & Err.Erl).AppendLine()
440:        sb.Append("ProjectName:>" & sProjectName & "<").AppendLine()
450:        sb.Append(ex.ToString()).AppendLine()
460:        clsLog.Eventlog(sb, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
470:    End Try
480:    Return True
    End Function
    ''' <summary>
    ''' Polls the flag and enables Undo. Only a completed read or save disables Undo again.
    ''' </summary>
    Private Sub tm_change_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tm_change.Tick
        If dy_bFurnacerSettingsChange = True Then
            Me.tsb_undo.Enabled = True
        End If
    End Sub

    Private Sub cmd_lng_Click(sender As Object, e As EventArgs) Handles cmd_lng.Click
        mod_translate.TranslateFormSet(Me)
    End Sub

    Private Sub tsb_close_Click(sender As Object, e As EventArgs) Handles tsb_close.Click
        ' Setting DialogResult to Cancel first means a caller that opened this form with
        ' ShowDialog sees Cancel.
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Enables exactly the first cmb_measurementcount rows of the five per-measurement control
    ''' arrays. With arrays of length 7 and a count of 3, rows 1 to 3 end up enabled and rows 4 to 6
    ''' disabled. Index 0 is never used. The loop bound is taken from mtxt_temp for all five arrays.
    ''' </summary>
    Private Sub cmb_measurementcount_ValueChanged(sender As Object, e As EventArgs) Handles cmb_measurementcount.ValueChanged
        Try
            dy_bFurnacerSettingsChange = True
            Dim intI As Integer
            For intI = 1 To mtxt_temp.Length - 1
                mcbx_recoverytest(intI).Enabled = False
                mtxt_controllersetpoint(intI).Enabled = False
                mtxt_uniformity(intI).Enabled = False
                mtxt_temp(intI).Enabled = False
                mlbl_temp(intI).Enabled = False
            Next intI
            ' A count above the last array index throws an IndexOutOfRangeException, which the
            ' empty Catch ignores. The rows enabled up to that point stay enabled.
            For intI = 1 To Convert.ToInt32(Me.cmb_measurementcount.Value)
                mcbx_recoverytest(intI).Enabled = True
                mtxt_controllersetpoint(intI).Enabled = True
                mtxt_uniformity(intI).Enabled = True
                mtxt_temp(intI).Enabled = True
                mlbl_temp(intI).Enabled = True
            Next intI
        Catch ex As System.Exception
        End Try
    End Sub

    ''' <summary>
    ''' This handler has no Handles clause, so it runs only for controls that have been attached to
    ''' it with AddHandler. The same holds for the other array handlers below.
    ''' </summary>
    Private Sub mtxt_fieldtext_TextChanged(sender As Object, e As EventArgs)
        dy_bFurnacerSettingsChange = True
    End Sub

    ''' <summary>
    ''' Lets through digits (48 to 57), backspace (8), minus (45) and the first character of
    ''' gl_sSeparatorDec. For example, "5" (53) passes, while "a" (97) is swallowed by setting
    ''' Handled.
    ''' </summary>
    Private Sub txt_temp_KeyPress(sender As Object, e As KeyPressEventArgs)
        Dim sKey As Integer
        sKey = Asc(e.KeyChar)
        If (sKey >= 48 AndAlso sKey <= 57) Then
            Exit Sub
        End If
        If sKey = 8 Then
            Exit Sub
        End If
        If sKey = Asc(gl_sSeparatorDec) Then
            Exit Sub
        End If
        If sKey = 45 Then
            Exit Sub
        End If
        e.Handled = True
    End Sub

    Private Sub mtxt_temp_TextChanged(sender As Object, e As EventArgs)
        dy_bFurnacerSettingsChange = True
    End Sub

    Private Sub mtxt_uniformity_TextChanged(sender As Object, e As EventArgs)
        dy_bFurnacerSettingsChange = True
    End Sub

    Private Sub mtxt_controllersetpoint_TextChanged(sender As Object, e As EventArgs)
        dy_bFurnacerSettingsChange = True
    End Sub

    Private Sub mcbx_recoverytest_CheckedChanged(sender As Object, e As EventArgs)
        dy_bFurnacerSettingsChange = True
    End Sub

    Private Sub txt_template_TextChanged(sender As Object, e As EventArgs) Handles txt_template.TextChanged
        dy_bFurnacerSettingsChange = True
        ' FileExistsMessage is called with the text box as sender on every change, including
        ' changes made by fkt_ReadConversionElement and by the browse button.
        clsFU.FileExistsMessage(sender, True)
    End Sub

    ''' <summary>
    ''' Copies the chosen preset into txt_stabilityperiod. Only that numeric value is saved, under
    ''' the stabilityperiod key, and setting it also raises txt_stabilityperiod_ValueChanged when
    ''' the value differs.
    ''' </summary>
    Private Sub cmb_stabilityperiod_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_stabilityperiod.SelectedIndexChanged
        dy_bFurnacerSettingsChange = True
        Me.txt_stabilityperiod.Value = Convert.ToInt16(Me.cmb_stabilityperiod.Text)
    End Sub

    Private Sub txt_stabilityperiod_ValueChanged(sender As Object, e As EventArgs) Handles txt_stabilityperiod.ValueChanged
        dy_bFurnacerSettingsChange = True
    End Sub

    ''' <summary>
    ''' Only a change of the selection sets the flag. The text is still what
    ''' fkt_SaveConversionElement writes as dataperiod.
    ''' </summary>
    Private Sub cmb_dataperiod_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_dataperiod.SelectedIndexChanged
        dy_bFurnacerSettingsChange = True
    End Sub

    ''' <summary>
    ''' CheckFileExists limits the choice to an existing file. Assigning the path to txt_template
    ''' raises its TextChanged handler, which sets the change flag and runs the file check.
    ''' </summary>
    Private Sub cmd_searchtemplate_Click(sender As Object, e As EventArgs) Handles cmd_searchtemplate.Click
        Dim openFileDialog1 As New OpenFileDialog
        openFileDialog1.Filter = "Excel File (*.xlt*,*.xls*)|*.xlt*;*.xls*"
        openFileDialog1.FilterIndex = 2
        openFileDialog1.RestoreDirectory = True
        openFileDialog1.CheckFileExists = True
        openFileDialog1.Multiselect = False
        If openFileDialog1.ShowDialog() = DialogResult.OK Then
            Me.txt_template.Text = (openFileDialog1.FileName)
        End If
    End Sub

    ''' <summary>
    ''' Works like cmd_searchtemplate_Click, for the recorder configuration file stored under the
    ''' configfile key.
    ''' </summary>
    Private Sub cmd_searchconfigfile_Click(sender As Object, e As EventArgs) Handles cmd_searchconfigfile.Click
        Dim openFileDialog1 As New OpenFileDialog
        openFileDialog1.Filter = "Daqstation DXAdvanced Configuation (*.PDL)|*.PDL"
        openFileDialog1.FilterIndex = 2
        openFileDialog1.RestoreDirectory = True
        openFileDialog1.CheckFileExists = True
        openFileDialog1.Multiselect = False
        If openFileDialog1.ShowDialog() = DialogResult.OK Then
            Me.txt_configfile.Text = (openFileDialog1.FileName)
        End If
    End Sub

    Private Sub txt_configfile_TextChanged(sender As Object, e As EventArgs) Handles txt_configfile.TextChanged
        ' Changes made by fkt_ReadConversionElement also set this flag, which that method clears
        ' again once it completes.
        dy_bFurnacerSettingsChange = True
        clsFU.FileExistsMessage(sender, True)
    End Sub

End Class
