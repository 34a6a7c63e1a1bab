' Manages the conversion form's project list and the option controls that belong to a project.
' Projects are nodes in trv_projects, filled from the "Projects" section of the ini file. New
' projects come from a dialog that refuses reserved and existing names; deleted projects lose
' their node, their ini section and their key. Selecting a node runs fkt_selectprojekt, which may
' first offer to save edits flagged in gl_bSettingsChange and then loads the project's values.
' Most option handlers set that flag, and saving clears it.
Imports System.IO
Imports System.Text

Partial Public Class frm_mdic_conversion
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only the move mode uses a folder for processed source files, so its label, box, button and
    ''' combo follow this option's checked state; any toggle marks the settings as changed.
    ''' </summary>
    Private Sub opt_binfilemodusMOVE_CheckedChanged(sender As Object, e As EventArgs) Handles opt_binfilemodusMOVE.CheckedChanged
        lbl_targetpathsourcefile.Enabled = opt_binfilemodusMOVE.Checked
        txt_targetpathsourcefile.Enabled = opt_binfilemodusMOVE.Checked
        cmd_targetpathsourcefile.Enabled = opt_binfilemodusMOVE.Checked
        cmb_targetpathsourcefile.Enabled = opt_binfilemodusMOVE.Checked

        gl_bSettingsChange = True
    End Sub

    ''' <summary>
    ''' Wired to both the INDEX and DEL options, so changing either one updates the scan-window
    ''' controls, which are enabled only while INDEX is checked.
    ''' </summary>
    Private Sub opt_binfilemodusINDEX_CheckedChanged(sender As Object, e As EventArgs) Handles opt_binfilemodusINDEX.CheckedChanged, opt_binfilemodusDEL.CheckedChanged
        lbl_ScanOnlyLastXHour.Enabled = opt_binfilemodusINDEX.Checked
        txt_ScanOnlyLastXHour.Enabled = opt_binfilemodusINDEX.Checked
        lbl_ScanOnlyLastXHourDef.Enabled = opt_binfilemodusINDEX.Checked

        gl_bSettingsChange = True
    End Sub

    Private Sub opt_binfilemodusDEL_CheckedChanged(sender As Object, e As EventArgs) Handles opt_binfilemodusDEL.CheckedChanged
        gl_bSettingsChange = True
    End Sub

    Private Sub cmd_targetpathsourcefile_Click(sender As Object, e As EventArgs) Handles cmd_targetpathsourcefile.Click
        Dim dr As DialogResult
        ' The dialog opens at the current path; if it is cancelled the text stays as it was, but
        ' the overlap check below still runs.
        FolderBrowserDialog1.SelectedPath = txt_targetpathsourcefile.Text
        dr = FolderBrowserDialog1.ShowDialog()
        If dr = Windows.Forms.DialogResult.OK Then
            txt_targetpathsourcefile.Text = FolderBrowserDialog1.SelectedPath
        End If
        'Path TargetSource a Path Source kann nicht sammen sein
        If InStr(txt_targetpathsourcefile.Text.TrimEnd("\"c, "/"c) & IO.Path.DirectorySeparatorChar, txt_sourcepath.Text.TrimEnd("\"c, "/"c) & IO.Path.DirectorySeparatorChar) > 0 Or InStr(txt_sourcepath.Text.TrimEnd("\"c, "/"c) & IO.Path.DirectorySeparatorChar, txt_targetpathsourcefile.Text.TrimEnd("\"c, "/"c) & IO.Path.DirectorySeparatorChar) > 0 Then
            ' The preceding test trims trailing slashes, adds one separator to both paths and
            ' turns the box red when either path contains the other. Example: target C:\data\out
            ' and source C:\data give "C:\data\out\", which contains "C:\data\", so the box turns
            ' red. Because of the added separator, C:\data2 and C:\data do not match.
            txt_targetpathsourcefile.BackColor = Color.LightCoral
        Else
            txt_targetpathsourcefile.BackColor = Color.White
        End If
    End Sub

    Private Sub cmb_targetnameMenu_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmb_targetnameMenu.SelectedValueChanged
        Dim sValue As String = cmb_targetnameMenu.Text
        ' Only the text before the first "[" is kept and trimmed, so an entry "abc [text]" appends
        ' "abc", and an entry without "[" appends all of its trimmed text.
        Dim sArray As String() = sValue.Split(New Char() {"["c})
        Dim sLetter As String = sArray(0)
        sLetter = sLetter.Trim()

        txt_targetname.Text = txt_targetname.Text + sLetter
        ' Clearing the combo lets the same entry be picked again to append it once more.
        cmb_targetnameMenu.Text = ""
    End Sub

    Private Sub tsb_new_Click(sender As Object, e As EventArgs) Handles tsb_new.Click
        ' The project is added only when LockedPrg returns True.
        If LockedPrg() Then
            'Check Programm was locked
            If AppStatus.bLicenceOneProject = True And trv_projects.Nodes.Count >= 1 Then
                ' With a one-project licence, a new project is refused as soon as any top-level
                ' node exists.
                MsgBox(Translate("onlyoneproject", "Only one project licensed."))
                Exit Sub
            End If

            ' fkt_addProject reads dy_sProjectName to prefill the name box of the add dialog.
            dy_sProjectName = txt_projectname.Text.Trim

            If fkt_addProject(dy_sProjectName) Then
                ' The new project is appended as the last top-level node, so that node's Name is
                ' searched for. Selecting it raises AfterSelect, which loads the project and sets
                ' lbl_projectname.
                Dim sItem As String = trv_projects.Nodes.Item(trv_projects.Nodes.Count - 1).Name.Trim
                fkt_SelectNode(trv_projects.Nodes, sItem)

                ' Saves under the label name that the selection just set, then clears the change
                ' flag so the next selection does not prompt.
                fkt_SaveConversionElement(lbl_projectname.Text)
                gl_bSettingsChange = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Searches depth-first by node Text, testing each node before its children.
    ''' </summary>
    Private Sub fkt_SelectNode(MyNodes As TreeNodeCollection, sItem As String)
        For Each sNode As TreeNode In MyNodes
            If sNode.Text.Equals(sItem) Then
                trv_projects.Focus()
                trv_projects.SelectedNode = sNode
                Exit Sub
            Else
                If sNode.Nodes.Count > 0 Then fkt_SelectNode(sNode.Nodes, sItem)
            End If
        Next
    End Sub

    Private Function fkt_addProject(ByVal sProjectName As String) As Boolean
        ' The log buffer starts with the method name and its argument, so a logged error shows
        ' which project was being added.
        Dim sbErrLog As New StringBuilder : sbErrLog.Append("frm_mdic_conversion.fkt_addProject").AppendLine() : sbErrLog.Append(sProjectName).AppendLine()
10:
        Try
20:         ' Declarations
            Dim sProject As String = ""

30:
            ' Reserved names and every existing node name become the forbidden list that the add
            ' dialog checks.
            Dim sExistProject As New List(Of String)
40:
            sExistProject.Clear()
50:
            sExistProject.Add("PROJECTS")
60:
            sExistProject.Add("SETTINGS")
70:
            sExistProject.Add("[MASTER]")
80:
            sExistProject.Add(".")
90:
            ' Adds the Name of each top-level node and, through fkt_TreeViewFindNode, the sName of
            ' each descendant.
            fkt_TreeViewFind(sExistProject)

100:
            Dim dlgNewProject As New frm_addproject
110:
            dlgNewProject.dy_sWrongProjectnames = sExistProject
120:
            dlgNewProject.txt_projectname.Text = dy_sProjectName
130:
            ' On OK, a node with image index 1 is appended, the project is marked active and the
            ' counter is updated. Any other result disposes the dialog and falls through to return
            ' False.
            If dlgNewProject.ShowDialog = Windows.Forms.DialogResult.OK Then
140:            dlgNewProject.Dispose()
150:            sProject = dlgNewProject.txt_projectname.Text
160:            trv_projects.Nodes.Add(New cls_ListTreeNode(sProject, sProject, 1))
170:            trv_projects.Refresh()
180:            cbx_ProjectActive.Checked = True
190:            lbl_projectcounter.Text = "Total:" & trv_projects.Nodes.Count.ToString
200:            Return True
            Else
210:            dlgNewProject.Dispose()
220:
            End If
        Catch ex As Exception
            ' Err.Erl gives the last numeric line label reached before the exception, which is why
            ' the body carries labels such as 150:.
            sbErrLog.Append("Error line: " & Err.Erl).AppendLine() : sbErrLog.Append(ex.ToString).AppendLine()
            clsLog.Eventlog(sbErrLog, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
        End Try
270:
        ' Reached after a cancelled dialog or a logged exception, so the caller neither selects
        ' nor saves a project.
        Return False
    End Function

    ''' <summary>
    ''' Returns 0 on success and 1 after a logged exception. Each ini entry is split on "€":
    ''' "Alpha€1" becomes a node Alpha with image 1. An entry with no "€" or a non-numeric second
    ''' part throws, so the tree keeps only the entries added before that one.
    ''' </summary>
    Private Function fkt_treeviewFill() As Integer
        Dim sbErrLog As New StringBuilder : sbErrLog.Append("frm_mdic_conversion.fkt_treeviewFill").AppendLine()
        Dim lErr As Integer

        Try
10:
            Dim sProjectItemList As New List(Of String)
20:

30:         'load projects from ini file
40:         'Fill Project name
50:
            ' Clearing first stops a reload from duplicating nodes.
            trv_projects.Nodes.Clear()

60:         'read ini file
            sProjectItemList = clsFU.INIReadAllSection(dy_sIniFile, "Projects")

70:
            For Each sItem As String In sProjectItemList
80:
                Dim sItemArray() As String = sItem.Split(New Char() {"€"c})
90:
                Dim sName As String = sItemArray(0)
100:
                Dim iImage As Int32 = Int(sItemArray(1))
110:
                trv_projects.Nodes.Add(New cls_ListTreeNode(sName, sName, iImage))
120:
            Next

130:
            lbl_projectcounter.Text = "Total:" & trv_projects.Nodes.Count.ToString
140:
            lErr = 0
        Catch ex As Exception
            sbErrLog.Append("Error line: " & Err.Erl).AppendLine() : sbErrLog.Append(ex.ToString).AppendLine()
            clsLog.Eventlog(sbErrLog, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
            lErr = 1
        End Try
        Return lErr
    End Function

    ''' <summary>
    ''' Fills the caller's list in place and returns 0. With bInclNodes False, only descendants are
    ''' added, not the top-level names.
    ''' </summary>
    Private Function fkt_TreeViewFind(ByRef sbTreeViewNodes As List(Of String), Optional ByVal bInclNodes As Boolean = True) As Integer
        For Each tmpNode As TreeNode In trv_projects.Nodes
            If bInclNodes Then sbTreeViewNodes.Add(tmpNode.Name)
            Dim tmpCLSnodeitem As cls_ListTreeNode = tmpNode
            Dim i As Integer = fkt_TreeViewFindNode(tmpNode, sbTreeViewNodes)
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Recurses through all levels and returns 0 for a node with no children. Every child must be a
    ''' cls_ListTreeNode, or the cast throws.
    ''' </summary>
    Private Function fkt_TreeViewFindNode(ByVal n As TreeNode, ByRef sbTreeViewNodes As List(Of String)) As Integer
        Dim ireturn As Integer
        For Each tmpNode As TreeNode In n.Nodes
            Dim tmpCLSnodeitem As cls_ListTreeNode = tmpNode
            sbTreeViewNodes.Add(tmpCLSnodeitem.sName)
            ireturn = 0
            ireturn = fkt_TreeViewFindNode(tmpNode, sbTreeViewNodes)
        Next
        Return ireturn
    End Function

    Private Sub tsb_del_Click(sender As Object, e As EventArgs) Handles tsb_del.Click
        Dim sbErrLog As New StringBuilder : sbErrLog.Append("frm_mdic_conversion.tsb_del_Click").AppendLine()
10:
        Try
20:
            If LockedPrg() Then
30:             Dim sProject As String = txt_projectname.Text
40:             Dim bnotfound As Boolean = True
50:
                ' Names of zero or one character stop the deletion; the Yes/No answer only decides
                ' whether a second message appears.
                If Not sProject.Length > 1 Then
60:
                    If MsgBox("Did you select a Project Name?", MsgBoxStyle.Critical Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
70:
                        MsgBox("Your Project with the name : >" & sProject & "< is wrong. Select an other.")
80:
                    End If
90:
                    Exit Sub
                End If
110:
                ' Matches top-level nodes by Text only. Exit For after RemoveAt stops the loop
                ' before the shifted indexes are used.
                For i As Integer = 0 To trv_projects.Nodes.Count - 1
120:
                    If trv_projects.Nodes(i).Text = sProject Then
                        ' Found, whether or not it is then deleted.
                        bnotfound = False
130:
                        ' Deleting removes the trusted location for the current target path, the
                        ' node, the project's ini section and its key under "Projects".
                        If MsgBox(Translate("deleterealy", "") & vbNewLine & ">" & sProject & "<", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                            'Delete Trustet Location if exist
                            fkt_TrustedLocationDelete(txt_targetpath.Text)
140:                        trv_projects.Nodes.RemoveAt(i)
150:                        clsFU.INIDeleteSection(dy_sIniFile, sProject)
160:                        clsFU.INIDeleteKey(dy_sIniFile, "Projects", sProject)

                            ' Refreshed only after a deletion, because the count changes only
                            ' then.
                            lbl_projectcounter.Text = "Total:" & trv_projects.Nodes.Count.ToString
170:
180:
                            Exit For
                        End If
200:
                    End If
210:
                Next

220:
                ' Shown only when no node text matched; declining the confirmation does not count
                ' as not found.
                If bnotfound = True Then
                    MsgBox(Translate("ProjectNotExist", "Your Project don't exist.") & vbNewLine & ">" & sProject & "<")
                End If
230:
            End If
        Catch ex As Exception
            sbErrLog.Append("Error line: " & Err.Erl).AppendLine() : sbErrLog.Append(ex.ToString).AppendLine()
            clsLog.Eventlog(sbErrLog, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
        End Try
    End Sub

    Private Sub trv_projects_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles trv_projects.AfterSelect
        ' Uses the node's trimmed Text, the same value that fkt_SelectNode compares.
        Dim sProjectName As String = trv_projects.SelectedNode.Text.Trim
        fkt_selectprojekt(sProjectName)
    End Sub

    ''' <summary>
    ''' Returns False only after a logged exception; it also returns True when the user cancels and
    ''' nothing is loaded.
    ''' </summary>
    Private Function fkt_selectprojekt(ByVal sProjectname As String) As Boolean
        Dim sbErrLog As New StringBuilder : sbErrLog.Append("frm_mdic_conversion.fkt_selectprojekt").AppendLine() : sbErrLog.Append(sProjectname).AppendLine()
10:
        Dim bSelect As Boolean = True
        Dim sProject As String
20:
        Try
30:
            If gl_bSettingsChange Then
40:
                ' AbortRetryIgnore (2) Or OkCancel (1) gives 3, the YesNoCancel button set. Yes
                ' saves under lbl_projectname, which still names the previous project; Cancel
                ' skips the load; No falls to Case Else and drops the edits.
                Select Case MsgBox("Do you want to save changes?", MsgBoxStyle.Critical Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.OkCancel)
                    Case vbYes
50:                     fkt_SaveConversionElement(lbl_projectname.Text)
60:                     gl_bSettingsChange = False
70:                     bSelect = True
80:
                    Case vbCancel
                        bSelect = False
90:
                    Case Else
100:                    bSelect = True
110:
                End Select
120:
            End If
130:
            ' Setting txt_projectname raises TextChanged, which sets dy_bPJTName, so both flags
            ' are reset only after the new values are loaded.
            If bSelect Then
140:            sProject = sProjectname
150:            txt_projectname.Text = sProject
160:            lbl_projectname.Text = sProject
170:            fkt_ReadConversionElement(sProject)
180:            gl_bSettingsChange = False
190:            dy_bPJTName = False
200:
            End If
        Catch ex As Exception
            sbErrLog.Append("Error line: " & Err.Erl).AppendLine() : sbErrLog.Append(ex.ToString).AppendLine()
            clsLog.Eventlog(sbErrLog, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
            Return False
        End Try
        Return True
    End Function

    Private Sub trv_projects_BeforeSelect(sender As Object, e As TreeViewCancelEventArgs)

    End Sub

    Private Sub txt_projectname_TextChanged(sender As Object, e As EventArgs) Handles txt_projectname.TextChanged
        ' Marks the project name as edited; fkt_selectprojekt clears this after each load.
        dy_bPJTName = True
    End Sub

    Private Sub cmd_channelcsv_Click(sender As Object, e As EventArgs) Handles cmd_channelcsv.Click
        'Add |
        txt_channelcsv.Text = txt_channelcsv.Text + "|"
    End Sub

    ''' <summary>
    ''' Setting each item's Checked raises ItemChecked once per item, so the labels are rebuilt for
    ''' every item.
    ''' </summary>
    Private Sub cbx_allformatfilelist_CheckedChanged(sender As Object, e As EventArgs) Handles cbx_allformatfilelist.CheckedChanged
        'ListViewItem checked all Items
        For Each itm As ListViewItem In lsv_formatfilelist.Items
            itm.Checked = cbx_allformatfilelist.Checked
        Next
    End Sub

    Private Sub lsv_formatfilelist_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles lsv_formatfilelist.ItemChecked
        ' Rebuilds both labels from scratch by joining the Text of the checked items in list order
        ' with no separator: checked items "A" and "C" give "AC".
        lbl_formatfile.Text = ""
        lbl_formatfile1.Text = lbl_formatfile.Text
        For Each itm As ListViewItem In lsv_formatfilelist.Items
            If itm.Checked = True Then
                lbl_formatfile.Text += itm.Text
                lbl_formatfile1.Text = lbl_formatfile.Text
            End If
        Next
        gl_bSettingsChange = True
    End Sub

    Private Sub tsb_save_Click(sender As Object, e As EventArgs) Handles tsb_save.Click
        If LockedPrg() Then
            'Check Programm was locked
            Dim sProjectName As String = lbl_projectname.Text
            ' When no project is selected, the settings are saved under "PJT".
            If sProjectName.Trim.Length = 0 Then sProjectName = "PJT" 'No Projectname because of ini-file

            'Speichert die Daten
            If fkt_SaveConversionElement(sProjectName) Then
                fkt_loadSettings()
                ' Find matches node Name and also searches children; selecting the first match
                ' raises AfterSelect, which reruns fkt_selectprojekt for that project.
                Dim aNodes() As TreeNode = trv_projects.Nodes.Find(sProjectName, True)
                trv_projects.SelectedNode = aNodes(0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rereads the stored values of the current project, which overwrites unsaved edits in the
    ''' controls; the result is not used.
    ''' </summary>
    Private Sub tsb_undo_Click(sender As Object, e As EventArgs) Handles tsb_undo.Click
        'Liest die Daten
        If fkt_ReadConversionElement(lbl_projectname.Text) Then
            'Loaded well
        End If
    End Sub
End Class
