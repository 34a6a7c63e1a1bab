' A form that runs conversions by hand: the user picks a project from a tree, collects data files
' into an input list by file dialog or drag and drop, and can view each file's header details. The
' start button then converts the queued files one by one. The project list comes from the
' "Projects" section of an INI file. On each activation the form rebuilds the tree and selects a
' node, and that selection raises AfterSelect, which sets the project label and loads that
' project's conversion element. After a run that is not interrupted by an error, the project name
' is saved to the INI file so the next load can select it again.
Imports yAdvData.cls_data

Imports System.Text
Imports AdvancedReportV2.mod_globalvariable
Imports AdvancedReportV2.mod_convert_main
Imports AdvancedReportV2.mod_convert_Functions
Imports AdvancedReportV2.mod_function

Public Class frm_mdic_scan
    ''' <summary>
    ''' The path is built when the form is constructed, so the globals for the all-users path and
    ''' the program name must already be set before the form is created.
    ''' </summary>
    Private dy_sIniFile As String = gl_sPathAllUserApplication + gl_sPrgName + ".ini"

    ''' <summary>
    ''' One ToolTip serves both the file-info list and the status list, because SetToolTip keeps a
    ''' separate text for each control.
    ''' </summary>
    Private ttp As New ToolTip
    ''' <summary>
    ''' Shared by the tooltip handlers of both list boxes, and -1 means no item yet. The text is set
    ''' again only when it differs from the text of the hovered item.
    ''' </summary>
    Private LastIndex As Integer = -1

    ''' <summary>
    ''' True from Load until a fkt_loadSettings call finds the INI file, so the saved project is
    ''' restored only once. If the file does not exist, the flag stays True.
    ''' </summary>
    Dim dy_bFormload As Boolean = False

    ''' <summary>
    ''' Selecting the item just added makes the list scroll, so the newest message stays visible.
    ''' </summary>
    Public Sub UpdateMessage(ByVal strInMessage As String)
        lst_status.Items.Add(strInMessage)
        lst_status.SelectedIndex = lst_status.Items.Count - 1
    End Sub

    Private Sub cmd_fileselect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd_fileselect.Click
        ' The builder starts with the method name, so the log entry shows where an error came
        ' from.
        Dim pr_sBuilder As New System.Text.StringBuilder : pr_sBuilder.Append("frm_mdic_scan.cmd_fileselect_Click").AppendLine()
10:

        ' If several files are picked, only the last one newly added to the list has its details
        ' shown. If every picked file was already listed, no details are read, but the start
        ' button is still enabled.
        Try
20:         Dim dy_sFilename As String = ""
40:         Dim pr_openDiaog = OpenFileDialog1
50:         pr_openDiaog.InitialDirectory = gl_sSourcepath
60:         pr_openDiaog.AddExtension = True
70:         pr_openDiaog.CheckFileExists = True
80:         pr_openDiaog.CheckPathExists = True
90:         pr_openDiaog.Filter = "Project Files (" & gl_sFormatfile & ")|" & gl_sFormatfile & "|Files (*.gse;*.gsd;*.gev;*.gds;*.dse;*.dsd;*.dev;*.dds;*.dad;*.dae;*.dbd;*.dbe;*.mxd;*.mxs;*.mxc;*.cev;*.cds)|*.gse;*.gsd;*.gev;*.gds;*.dse;*.dsd;*.dev;*.dds;*.dad;*.dae;*.dbd;*.dbe;*.mxd;*.mxs;*.mxc;*.cev;*.cds|Display Data File (*.gsd;*.gds;*.dsd;*.dds;*.dad;*.dbd;*.mxd;*.cds)|*.gsd;*.gds;*.dsd;*.dds;*.dad;*.dbd;*.mxd;*.cds|Display Event (*.gse;*.gev;*.dse;*.dev;*.dae;*.dbe;*.cev)|*.gse;*.gev;*.dse;*.dev;*.dae;*.dbe;*.cev|Sync. Files (*.mxs)|*.mxs"
100:        pr_openDiaog.Multiselect = True
110:        pr_openDiaog.FileName = ""
120:        If pr_openDiaog.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
130:            Exit Sub
            End If
150:        Dim pr_sFilename = pr_openDiaog.FileNames
160:        For Each pr_sEntry As String In pr_sFilename
170:            If clsFU.ListboxFind(lst_filesin, pr_sEntry, False) = -1 Then
180:                lst_filesin.Items.Add(pr_sEntry)
190:                dy_sFilename = pr_sEntry
200:
                End If
210:
            Next
220:        If dy_sFilename.Length > 0 Then
230:            ReadDataFileDetails(dy_sFilename)
240:
            End If
250:        pr_openDiaog = Nothing
260:        cmd_manuelstart.Enabled = True

        Catch ex As Exception
            ' Err.Erl is the last numeric line label reached before the exception, which is why
            ' the body carries numeric labels.
            pr_sBuilder.Append("Error line: " & Err.Erl).AppendLine()
            pr_sBuilder.Append(ex.ToString).AppendLine()

            clsLog.Eventlog(pr_sBuilder, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
        End Try

    End Sub

    ''' <summary>
    ''' Activated runs each time the form gains focus, so the project tree is rebuilt and reselected
    ''' every time, not only on first display.
    ''' </summary>
    Private Sub frm_mdic_scan_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
10:     Dim pr_sBuilder As New System.Text.StringBuilder
20:     pr_sBuilder.Append("frm_mdic_scan.frm_mdic_scan_Activated").AppendLine()
40:

        ' Each branch resets gl_bSettingsChange before changing the selection.
        Try
80:         cmd_lng.Visible = AppStatus.Debug
90:         TranslateForm(Me)
100:        fkt_loadSettings()
110:        Dim dy_Nodes As TreeNodeCollection = trv_projects.Nodes
120:        If dy_Nodes.Count > 0 Then
                ' "~" in the label means no project has been chosen yet, so the first node is
                ' selected. Otherwise the node whose key matches the label is used, falling back
                ' to the first node when that project no longer exists.
                If lbl_projectname.Text = "~" Then
130:                gl_bSettingsChange = False
140:                trv_projects.SelectedNode = dy_Nodes(0)
150:                trv_projects.Focus()
160:
                Else
170:                Dim pr_treeViewNodes() As TreeNode = trv_projects.Nodes.Find(lbl_projectname.Text, True)
180:                If pr_treeViewNodes.Length > 0 Then
190:                    gl_bSettingsChange = False
200:                    trv_projects.SelectedNode = pr_treeViewNodes(0)
210:                    trv_projects.Focus()
220:
                    Else
230:                    gl_bSettingsChange = False
240:                    trv_projects.SelectedNode = dy_Nodes(0)
250:                    trv_projects.Focus()
260:
                    End If
270:
                End If
            End If
280:

        Catch ex As Exception
290:        pr_sBuilder.Append("Error line: " & Err.Erl).AppendLine()
300:        pr_sBuilder.Append(ex.ToString).AppendLine()
310:        clsLog.Eventlog(pr_sBuilder, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
320:
        End Try
    End Sub

    Private Sub frm_mdic_scan_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
10:     Dim pr_sBuilder As New System.Text.StringBuilder
20:     pr_sBuilder.Append("frm_mdic_scan.frm_mdic_scan_Load").AppendLine()
30:

        ' Setting dy_bFormload tells the first fkt_loadSettings call, made from Activated, to
        ' select the last project saved in the INI file. A missing "Statusdetails" value defaults
        ' to "1", which means status details are on.
        Try
40:         dy_bFormload = True
50:         clsFU.INIRead(dy_sIniFile, "settings", "LastManuelScanProject", lbl_projectname.Text)
60:         gl_bstatusdetails = IIf(fkt_IniReadValue("settings", "Statusdetails", "1"), True, False)
70:         cbx_statusdetails.Checked = gl_bstatusdetails
80:

        Catch ex As Exception
90:         pr_sBuilder.Append("Error line: " & Err.Erl).AppendLine()
100:        pr_sBuilder.Append(ex.ToString).AppendLine()
110:        clsLog.Eventlog(pr_sBuilder, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
120:
        End Try
    End Sub

    Public Function fkt_loadSettings() As Boolean
10:     Dim pr_sBuilder As New System.Text.StringBuilder
20:     pr_sBuilder.Append("frm_mdic_scan.fkt_loadSettings").AppendLine()
30:

        ' Each entry is split at "€" into a key and an integer image index. For example, "Line1€2"
        ' adds a node whose key and text are both "Line1", using image 2. The key is what lets
        ' Nodes.Find look nodes up later. An entry without "€" throws and is logged, leaving the
        ' tree only partly filled. With a one-project licence, only the first entry is added.
        Try
40:         Dim pr_DataList As New List(Of String)
50:
60:
70:
80:         If clsFU.FileExists(dy_sIniFile) = True Then
90:             trv_projects.Nodes.Clear()
100:            pr_DataList = clsFU.INIReadAllSection(dy_sIniFile, "Projects")

110:            For Each sEntry As String In pr_DataList
120:                Dim pr_sEntryln() As String = sEntry.Split("€")
130:                Dim dy_sKey As String = pr_sEntryln(0)
140:                Dim dy_sValue As Integer = Int(pr_sEntryln(1))
150:                trv_projects.Nodes.Add(dy_sKey, dy_sKey, dy_sValue)
160:                If AppStatus.bLicenceOneProject = True Then Exit For
170:
                Next

180:            If dy_bFormload = True Then
190:                Dim dy_sData As String = clsFU.INIRead(dy_sIniFile, "settings", "LastManuelScanProject", "")
200:                Dim pr_treeViewNodes() As TreeNode = trv_projects.Nodes.Find(dy_sData, True)
210:                If pr_treeViewNodes.Length > 0 Then
220:                    trv_projects.SelectedNode = pr_treeViewNodes(0)
230:                    trv_projects.Focus()
240:
                    Else
260:
                    End If
270:                dy_bFormload = False
280:
                End If
290:
            End If
300:

        Catch ex As Exception
310:        pr_sBuilder.Append("Error line: " & Err.Erl).AppendLine()
320:        pr_sBuilder.Append(ex.ToString).AppendLine()
330:        clsLog.Eventlog(pr_sBuilder, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
340:
        End Try
    End Function

    Private Sub cmd_filedel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd_filedel.Click
        ' VB's And evaluates both sides, which is harmless here because neither side can fail.
        If lst_filesin.Items.Count > 0 And lst_filesin.SelectedIndex >= 0 Then lst_filesin.Items.RemoveAt(lst_filesin.SelectedIndex)
    End Sub

    Private Sub lst_filesin_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lst_filesin.SelectedIndexChanged
        ' The button is enabled whenever the list has items, even if no item is selected.
        If lst_filesin.Items.Count > 0 Then
            Dim pr_selected As String = CStr(lst_filesin.SelectedItem)
            cmd_manuelstart.Enabled = True
        End If
    End Sub

    Private Sub lst_filesin_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lst_filesin.DragDrop
        Dim dy_sFilename As String = ""

        ' The same duplicate check as in the file dialog is used. Details are read for the last
        ' file that was newly added.
        For Each dy_sEntry As String In CType(e.Data.GetData(DataFormats.FileDrop), IEnumerable)
            If clsFU.ListboxFind(lst_filesin, dy_sEntry, False) = -1 Then
                lst_filesin.Items.Add(dy_sEntry)
                dy_sFilename = dy_sEntry
            End If
        Next dy_sEntry

        ReadDataFileDetails(dy_sFilename)
        cmd_manuelstart.Enabled = True

    End Sub

    Private Sub lst_filesin_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lst_filesin.DragEnter
        ' Only file drops get the Copy effect. Any other data keeps the default None effect, so
        ' DragDrop is not raised for it.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then e.Effect = DragDropEffects.Copy
    End Sub

    Private Sub lst_filesin_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lst_filesin.Leave
        ' The details list is hidden when focus leaves the input list, so it does not show details
        ' of a file the user has moved away from.
        lst_fileinfo.Visible = False
    End Sub

    Private Sub lst_filesin_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lst_filesin.MouseClick
        If lst_filesin.Items.Count > 0 Then
            Dim pr_selected As String = CStr(lst_filesin.SelectedItem)
            ' Clicking reads details for the selected file and shows the details list together
            ' with the delete and view buttons.
            ReadDataFileDetails(pr_selected)
            lst_fileinfo.Visible = True
            cmd_filedel.Visible = True
            cmd_datafilesView.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Returns False only when the file does not exist. It returns True even for an extension that
    ''' matches no case, and in that case gl_sFileInfo keeps the text from the previously read file.
    ''' </summary>
    Public Function ReadDataFileDetails(ByVal dy_sFilename As String) As Boolean
        If clsFU.FileExists(dy_sFilename) = False Then Return False

        Dim dy_sExt As String = clsFU.GetFileExtension(dy_sFilename)

        ' The cases compare extensions without a leading dot and ignore case. For example,
        ' "run.dsd" becomes "DSD" and goes to the ADV reader, which fills lst_fileinfo and returns
        ' the text stored in gl_sFileInfo.
        Select Case UCase(dy_sExt)
            Case "DEV", "DDS"
                gl_sFileInfo = yAdvData.cfkt_ReadDXFileInfo(dy_sFilename, lst_fileinfo)
            Case "DSE", "DSD", "DAE", "DAD"
                gl_sFileInfo = yAdvData.cfkt_ReadDXADVFileInfo(dy_sFilename, lst_fileinfo)
            Case "DBD", "DBE"
                gl_sFileInfo = yAdvData.cfkt_ReadDXPFileInfo(dy_sFilename, lst_fileinfo)
            Case "MXD", "MXS", "MXC"
                gl_sFileInfo = yAdvData.cfkt_ReadMXFileInfo(dy_sFilename, lst_fileinfo)
            Case "CEV", "CDS"
                gl_sFileInfo = yAdvData.cfkt_ReadCXFileInfo(dy_sFilename, lst_fileinfo)
            Case "GEV", "GDS", "GSE", "GSD"
                gl_sFileInfo = yAdvData.cfkt_ReadGXFileInfo(dy_sFilename, lst_fileinfo)
        End Select
        ' DoEvents lets the details list repaint before any longer work that follows.
        Application.DoEvents()
        lst_fileinfo.Visible = True
        Application.DoEvents()
        Return True
    End Function

    Private Sub trv_projects_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trv_projects.AfterSelect
        Dim dy_sErrorMsg As New System.Text.StringBuilder : dy_sErrorMsg.Append("frm_mdic_scan.trv_projects_AfterSelect").AppendLine()
        Dim bResult As Boolean = True
10:

        Try
20:         Dim dy_sKey As String = trv_projects.SelectedNode.Text.Trim
            ' The comparison must happen before the label is overwritten. Reselecting the same
            ' project keeps the queued files, while switching to another project clears them.
            Dim bProjectChanged As Boolean = (dy_sKey <> lbl_projectname.Text)
31:         lbl_projectname.Text = dy_sKey
            ' The conversion element is loaded on every selection, even when the project has not
            ' changed.
            fkt_ReadConversionElement(dy_sKey)
            If bProjectChanged Then lst_filesin.Items.Clear()
            cmd_fileselect.Enabled = True

        Catch ex As Exception
            dy_sErrorMsg.Append("Error line: " & Err.Erl).AppendLine()
            dy_sErrorMsg.Append(ex.ToString).AppendLine()
            clsLog.Eventlog(dy_sErrorMsg, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
        End Try
    End Sub

    Private Sub cmd_manuelstart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd_manuelstart.Click
10:     Dim pr_sBuilder As New System.Text.StringBuilder
20:     pr_sBuilder.Append("frm_mdic_scan.cmd_manuelstart_Click").AppendLine()
30:     Dim sStartTime As Date = Now
40:

        Try
50:         AddStatus(Translate("START", "") & "  " & sStartTime.ToString, False)
60:         cmd_openTargetfolder.Enabled = False
70:
80:         Dim counter = lst_filesin.Items.Count - 1
            ' The count is taken once before the loop, and each pass always takes item 0 and then
            ' removes it, so the list works as a queue. With three files, the passes i=0, 1 and 2
            ' each convert the file at the head. If a conversion throws, the loop stops with the
            ' failing file still at the head and the later files still queued. In that case the
            ' project is not saved and the target-folder button stays disabled. The Finally block
            ' still reports the elapsed whole seconds, for example a start at 10:00:05 and an end
            ' at 10:00:17 gives 12 sec.
            For i = 0 To counter
90:             gl_bProgressbarEnable = True
100:            Dim dy_sFileinwork As String = lst_filesin.Items(0).ToString
110:            lbl_fileinwork.Text = dy_sFileinwork
120:            AddStatus("> " & " " & dy_sFileinwork, False)
130:            fkt_ShowMagntic(True, dy_sFileinwork)
140:            ReadDataFileDetails(dy_sFileinwork)
150:            Application.DoEvents()
160:            fkt_ReadConversionElement(lbl_projectname.Text)
170:            AddStatus(">> Start conversion...", True)

180:            fkt_convertmain(dy_sFileinwork, "", "", True)
190:            lbl_fileinwork.Text = ""
200:            lst_filesin.Items.RemoveAt(0)
210:            lst_filesfinished.Items.Add(dy_sFileinwork)
220:            lst_fileinfo.Items.Clear()
230:            Application.DoEvents()
240:            fkt_ShowMagntic(False)
250:            gl_bProgressbarEnable = False
260:
            Next
270:        clsFU.INIWrite(dy_sIniFile, "settings", "LastManuelScanProject", lbl_projectname.Text)
280:        cmd_openTargetfolder.Enabled = True
290:

        Catch ex As Exception
300:        pr_sBuilder.Append("Error line: " & Err.Erl).AppendLine()
310:        pr_sBuilder.Append(ex.ToString).AppendLine()
320:        clsLog.Eventlog(pr_sBuilder, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
330:

        Finally
340:        Dim sEndTime = DateDiff(DateInterval.Second, sStartTime, Now)
350:        AddStatus(Translate("END", "") & "  Time needed: " & sEndTime.ToString & " sec", False)
360:
        End Try
    End Sub

    Private Sub cmd_lng_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd_lng.Click
        TranslateFormSet(Me)
    End Sub

    ''' <summary>
    ''' The tooltip is set only when its text differs from the hovered item, so it is not reset while the mouse
    ''' moves within one item.
    ''' </summary>
    Private Sub lst_fileinfo_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lst_fileinfo.MouseMove
        ' IndexFromPoint returns -1 when the pointer is not over an item, which leaves the tooltip
        ' unchanged.
        Dim iIndex As Integer = lst_fileinfo.IndexFromPoint(New Point(e.X, e.Y))

        ' The delays are set again on every mouse move. Both lists apply the same values to the
        ' shared tooltip.
        With Me.ttp
            .InitialDelay = 500
            .ReshowDelay = 500
            .AutoPopDelay = 5000
            .Active = True
        End With

        If iIndex <> -1 Then
            If ttp.GetToolTip(lst_fileinfo) <> lst_fileinfo.Items(iIndex).ToString Then
                Dim st As String = lst_fileinfo.Items(iIndex).ToString
                ttp.SetToolTip(lst_fileinfo, st)
                LastIndex = iIndex
            End If
        End If
    End Sub

    Private Sub cmd_openTargetfolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd_openTargetfolder.Click
        ' Passes Explorer.exe together with the target path to OpenDocument.
        OpenDocument("Explorer.exe", gl_sTargetpath)
    End Sub

    Private Sub lst_status_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lst_status.SelectedIndexChanged
    End Sub

    Private Sub lst_status_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lst_status.MouseMove
        ' Works the same way as the file-info handler, but for status messages. It writes to the
        ' same LastIndex field.
        Dim iIndex As Integer = lst_status.IndexFromPoint(New Point(e.X, e.Y))

        With Me.ttp
            .InitialDelay = 500
            .ReshowDelay = 500
            .AutoPopDelay = 5000
            .Active = True
        End With

        If iIndex <> -1 Then
            If ttp.GetToolTip(lst_status) <> lst_status.Items(iIndex).ToString Then
                Dim st As String = lst_status.Items(iIndex).ToString
                ttp.SetToolTip(lst_status, st)
                LastIndex = iIndex
            End If
        End If
    End Sub

    Private Sub cmd_datafilesView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd_datafilesView.Click
        Dim dy_sentry As String

        If lst_filesin.Items.Count > 0 Then
            ' Opens the file selected in the input list through OpenDocument with no arguments.
            dy_sentry = CStr(lst_filesin.SelectedItem)
            OpenDocument(dy_sentry, "")
        End If
    End Sub

    ''' <summary>
    ''' The return value is never assigned. Callers use this only to show or close the status
    ''' window.
    ''' </summary>
    Private Function fkt_ShowMagntic(ByVal bShow As Boolean, Optional ByRef dy_sText As String = "") As Boolean
        If bShow = True Then
            If frm_magnetic.Visible = False Then
                ' The window is placed as a strip along the bottom edge of the parent form,
                ' matching the parent's width. For example, a parent with Top 100 and Height 600
                ' and a window 80 high puts the strip's top at 620. Position is set only when the
                ' window is not yet visible, so it stays where it was placed during a run.
                frm_magnetic.SetBounds(ParentForm.Left, ParentForm.Top + ParentForm.Height - frm_magnetic.Height, ParentForm.Width, frm_magnetic.Height)
                frm_magnetic.TopMost = True
                ' Shown with frm_mdi_main as owner and TopMost set, so it stays above the main
                ' window while files convert.
                frm_magnetic.Show(frm_mdi_main)
            End If
            ' The status text is updated on every call, including calls that do not reposition the
            ' window.
            frm_magnetic.SetStatus(dy_sText)
        Else
            frm_magnetic.Close()
        End If
    End Function

    Private Sub lst_fileinfo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lst_fileinfo.SelectedIndexChanged

    End Sub

    Private Sub cbx_statusdetails_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbx_statusdetails.CheckedChanged
        ' Load assigns the saved value to this checkbox. When that value differs from the current
        ' check state, this handler runs and writes the same value straight back.
        gl_bstatusdetails = cbx_statusdetails.Checked
        fkt_IniWriteValue("settings", "Statusdetails", IIf(gl_bstatusdetails = True, "1", "0"))
    End Sub
End Class
