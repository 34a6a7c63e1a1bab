' Lets the user keep per-project correction factors: a tree lists the projects, and a grid holds
' one row per serial number with its factor columns, all stored in the correction-factor INI file.
' fkt_loadSettings fills the tree from the "Projects" section. Selecting a node calls
' fkt_ReadConversionElement to rebuild the grid, and fkt_SaveConversionElement writes it back.
' fkt_save saves, reloads the tree and reselects the node, which runs the read again. The shared
' flag dy_bFurnacerSettingsChange is raised by grid edits and row changes and cleared by each save
' or read. Closing the form or switching projects asks first whether to save while the flag is
' set.
Imports System.Collections.Generic
Imports System.IO
Imports System.Windows.Forms
Imports AdvancedReportV2.cls_Nlog
Imports AdvancedReportV2.mod_main

''' <summary>
''' Dialog for the correction factors of each project. Each project is a section of the file
''' gl_sIniFileDALSATROCorrectionFactor and has a key in its "Projects" section. In the grid, column 0
''' holds the serial number and columns 1 to 12 hold the factors. dy_bFurnacerSettingsChange marks
''' grid edits that are not saved yet.
''' </summary>
Public Class frm_calibrationfactor

    Private mtxt_temp() As TextBox
    Private mlbl_temp() As Label
    ''' <summary>
    ''' Name passed to the add-project dialog and replaced by the name it returns; tsb_new copies it
    ''' into both project name controls.
    ''' </summary>
    Private dy_sProjectName As String = ""
    Private dy_bPrinterOrientationLand As Boolean = True
    Private dy_bPJTName As Boolean = False
    ''' <summary>
    ''' Dirty flag. Cell edits, row inserts and row deletes raise it. A save or a read clears it. It
    ''' is checked at closing, on tree selection and by the timer.
    ''' </summary>
    Private dy_bFurnacerSettingsChange As Boolean = False
    Private dy_settingschanged As Boolean = False
    Private dy_sElementArr As New List(Of String)

    ''' <summary>
    ''' Change in furnace settings can't close by user
    ''' question for save changes
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frm_calibrationfactor_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Nothing is asked when the grid has no unsaved edits, so the form closes at once.
        If dy_bFurnacerSettingsChange Then
            ' MsgBoxStyle.OkCancel (1) Or AbortRetryIgnore (2) gives 3, the Yes/No/Cancel button
            ' set, so the cases below compare against Yes and Cancel.
            Select Case MsgBox("Do you want to save changes?", MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Critical)
                Case MsgBoxResult.Yes
                    Dim lsProjectname As String = lbl_projectname.Text
                    ' A failed save keeps the form open so the edits are not lost; answering No
                    ' falls to Case Else and closes without saving.
                    If Not fkt_SaveConversionElement(lsProjectname) Then
                        e.Cancel = True
                        Exit Sub
                    End If
                    gl_bSettingsChange = False
                Case MsgBoxResult.Cancel
                    e.Cancel = True
                Case Else

            End Select
        End If
    End Sub

    ''' <summary>
    ''' Load the form with settings, load conversion settings
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub frm_calibrationfactor_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim lsbError As New Text.StringBuilder
        lsbError.Append("frm_calibrationfactor.frm_furnicer_Load").AppendLine

        ' lErl is updated before each step so the logged error names the last step reached.
        Dim lErl As Integer = 10
        Try
            lErl = 20
            cmd_lng.Visible = AppStatus.Debug

            lErl = 30
            TranslateForm(Me)
            lErl = 40

            'Load the general settings
            fkt_loadSettings()

            lErl = 50
            If AppStatus.Debug Then
                cmd_lng.Visible = True
            End If

            lErl = 60
            ' The grid panel stays in its designer state until at least one project exists in the
            ' tree.
            If trv_projects.Nodes.Count > 0 Then
                pnl_table.Enabled = True
            End If

            lErl = 70
            ' Cleared last, because loading and translating may have touched the grid and raised
            ' the flag.
            dy_bFurnacerSettingsChange = False

        Catch ex As Exception
            lsbError.Append("Error line: " & lErl).AppendLine()
            lsbError.Append(ex.ToString()).AppendLine()
            clsLog.Eventlog(lsbError, EventFunction.Events0Main, EventLogEntryType.Error, True)

        End Try
    End Sub

    ''' <summary>
    ''' load convert setting
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function fkt_loadSettings() As Boolean

        Dim lsbError As New Text.StringBuilder
        lsbError.Append("frm_calibrationfactor.fkt_loadSettings").AppendLine()

        Dim lErl As Integer = 10
        Try
            lErl = 20
            Dim larray As New List(Of String)

            lErl = 30

            lErl = 40

            lErl = 50

            lErl = 60
            ' When the INI file does not exist the tree is left as it was and the method still
            ' returns True.
            If clsFU.FileExists(gl_sIniFileDALSATROCorrectionFactor) Then
                lErl = 70
                trv_projects.Nodes.Clear()

                lErl = 80
                larray = clsFU.INIReadAllSection(gl_sIniFileDALSATROCorrectionFactor, "Projects")
                lErl = 90
                ' An empty "Projects" section returns False with the tree already cleared.
                If larray.Count = 0 Then
                    fkt_loadSettings = False
                    Exit Function
                End If
                lErl = 100
                For Each lsProjects As String In larray
                    lErl = 110

                    ' Each section entry is split on '€': part 0 is the project name and part 1
                    ' the stored value. The save method writes "1", so a saved project gives
                    ' "name€1" and key 1.
                    Dim lsaSplit As String() = lsProjects.Split("€"c)
                    lErl = 120
                    Dim lsProjectname As String = lsaSplit(0)

                    lErl = 130
                    ' A missing or non-numeric value part throws here; the catch logs it and
                    ' returns False, and nodes added before that entry stay in the tree.
                    Dim liKey As Integer = Convert.ToInt32(lsaSplit(1))

                    lErl = 230
                    trv_projects.Nodes.Add(New cls_ListTreeNode(lsProjectname, lsProjectname, liKey))


                    lErl = 150
                Next

                lErl = 160

            End If
            lErl = 170
            fkt_loadSettings = True

        Catch ex As Exception
            lsbError.Append("Error line: " & lErl).AppendLine()
            lsbError.Append(ex.ToString()).AppendLine()
            clsLog.Eventlog(lsbError, EventFunction.Events0Main, EventLogEntryType.Error, True)

            lErl = 210
            fkt_loadSettings = False
        End Try
    End Function

#Region "TreeView"

    ''' <summary>
    ''' add new project
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsb_new_Click(sender As Object, e As EventArgs) Handles tsb_new.Click
        ' The trimmed text is only a suggestion; the dialog in fkt_addProject may change it, and
        ' the result comes back through dy_sProjectName.
        dy_sProjectName = txt_projectname.Text.Trim
        If fkt_addProject(dy_sProjectName) Then
            txt_projectname.Text = dy_sProjectName
            lbl_projectname.Text = dy_sProjectName
            tsb_undo.Enabled = True
            pnl_table.Enabled = True
            ' Saving right away writes the new project's key into the "Projects" section, reloads
            ' the tree and selects the new node.
            fkt_save()
        End If
    End Sub

    Private Sub tsb_del_Click(sender As Object, e As EventArgs) Handles tsb_del.Click
        Dim lsbError As New Text.StringBuilder
        lsbError.Append("frm_calibrationfactor.tsb_del_Click").AppendLine
        Dim lErl As Integer = 10
        Try
            lErl = 20
            Dim sProjectname As String = txt_projectname.Text

            lErl = 30
            Dim bFound As Boolean = True
            lErl = 40
            ' Names of zero or one character are rejected before searching, whatever the user
            ' answers.
            If sProjectname.Length <= 1 Then
                lErl = 50
                If MsgBox("Did you select a Project Name?", MsgBoxStyle.YesNo + MsgBoxStyle.Critical) = MsgBoxResult.Yes Then
                    lErl = 60
                    MsgBox("Your Project with the name : >" & sProjectname & "< is shit. Select an other.")
                    lErl = 70
                End If
                lErl = 80
                Exit Sub
            End If

            lErl = 100
            ' Matches on the node Text, not its Name, and stops at the first match.
            For i As Integer = 0 To trv_projects.Nodes.Count - 1
                lErl = 110
                If trv_projects.Nodes(i).Text = sProjectname Then
                    lErl = 120
                    If MsgBox(mod_translate.Translate("deleterealy", "") + vbNewLine + ">" & sProjectname & "<", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                        lErl = 130
                        ' The node is removed before the INI data, so a failing INI call leaves
                        ' the tree and the file out of step until the next load.
                        trv_projects.Nodes.RemoveAt(i)
                        lErl = 140
                        ' The project's own section holds its serial numbers and factors; the key
                        ' under "Projects" is what makes fkt_loadSettings list it.
                        clsFU.INIDeleteSection(gl_sIniFileDALSATROCorrectionFactor, sProjectname)
                        lErl = 150
                        clsFU.INIDeleteKey(gl_sIniFileDALSATROCorrectionFactor, "Projects", sProjectname)
                        lErl = 160
                    End If
                    lErl = 170
                    ' bFound works inverted: it stays True only when no node matched. A match
                    ' clears it even if the user declines the delete, so no message follows.
                    bFound = False
                    lErl = 180
                    Exit For
                End If
                lErl = 190
            Next
            lErl = 200
            If bFound Then
                MsgBox("Your Project with the name : >" & sProjectname & "<  don't exist. Nothing to deleting.")
            End If

        Catch ex As Exception
            lsbError.Append("Error line: " & lErl).AppendLine()
            lsbError.Append(ex.ToString()).AppendLine()
            clsLog.Eventlog(lsbError, EventFunction.Events0Main, EventLogEntryType.Error, True)
        End Try
    End Sub

    ''' <summary>
    ''' add new project
    ''' </summary>
    ''' <param name="sProjectName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function fkt_addProject(sProjectName As String) As Boolean
        Dim lErl As Integer = 10
        Dim lsbError As New Text.StringBuilder
        lErl = 20
        lsbError.Append("frm_calibrationfactor.fkt_addProject").AppendLine()
        lErl = 30
        Try
            lErl = 40


            ' In the demo version a second project cannot be added; with one node present, False
            ' is returned before any dialog opens.
            If AppStatus.bDemoVersion And trv_projects.Nodes.Count >= 1 Then
                'this is Demo Version
                lErl = 50
                Return False
            End If

            lErl = 70
            Dim newNode As String = ""
            lErl = 80
            Dim sbTreeViewNodes As New List(Of String)
            lErl = 90
            sbTreeViewNodes.Clear()
            lErl = 100
            ' Names the add dialog must refuse: these reserved words plus every name already in
            ' the tree, added by fkt_TreeViewFind.
            sbTreeViewNodes.Add("PROJECTS")
            lErl = 110
            sbTreeViewNodes.Add("SETTINGS")
            lErl = 120
            sbTreeViewNodes.Add("[MASTER]")
            lErl = 130
            sbTreeViewNodes.Add(".")

            lErl = 140

            fkt_TreeViewFind(sbTreeViewNodes)

            lErl = 150
            Dim frm As New frm_addproject()
            lErl = 160
            dy_sProjectName = sProjectName
            lErl = 170
            frm.dy_sWrongProjectnames = sbTreeViewNodes
            lErl = 180
            frm.txt_projectname.Text = dy_sProjectName

            lErl = 190
            ' Only OK adds a node. Key and text are both the chosen name, and image index 1 is
            ' used.
            If (frm.ShowDialog() = DialogResult.OK) Then
                lErl = 200
                frm.Dispose()
                newNode = frm.txt_projectname.Text
                lErl = 210
                dy_sProjectName = newNode
                lErl = 220
                dy_sProjectName = dy_sProjectName
                lErl = 230
                trv_projects.Nodes.Add(dy_sProjectName, dy_sProjectName, 1)
                lErl = 240
                trv_projects.Refresh()
            Else
                frm.Dispose()
                lErl = 250
                Return False
            End If


            lErl = 260
        Catch ex As Exception
            lErl = 270
            lsbError.Append("Error line: " & lErl).AppendLine()
            lErl = 280
            lsbError.Append(ex.ToString()).AppendLine()
            lErl = 290
            clsLog.Eventlog(lsbError, EventFunction.Events0Main, EventLogEntryType.Error, True)
            lErl = 300
            Return False
        End Try
        lErl = 310
        Return True

    End Function

    ''' <summary>
    ''' Fills the caller's list in place: each top-level node's Name (when bInclNodes is True), then
    ''' the sName of all its descendants. The return value is always 0.
    ''' </summary>
    Private Function fkt_TreeViewFind(ByRef sbTreeViewNodes As List(Of String), Optional bInclNodes As Boolean = True) As Integer
        For Each n As TreeNode In trv_projects.Nodes
            If bInclNodes Then
                sbTreeViewNodes.Add(n.Name)
            End If
            Dim t As cls_ListTreeNode = n
            Dim result As Integer = fkt_TreeViewFindNode(n, sbTreeViewNodes)
        Next
        Return 0

    End Function


    ''' <summary>
    ''' Depth-first walk that appends sName for every descendant of n; the result is 0 for a node
    ''' with children and the default 0 for a leaf.
    ''' </summary>
    Private Function fkt_TreeViewFindNode(ByVal n As TreeNode, ByRef sbTreeViewNodes As List(Of String)) As Integer
        Dim result As Integer
        For Each tn As TreeNode In n.Nodes
            Dim t As cls_ListTreeNode = tn
            sbTreeViewNodes.Add(t.sName)
            result = 0
            result = fkt_TreeViewFindNode(tn, sbTreeViewNodes)

        Next
        Return result
    End Function

    ''' <summary>
    ''' Load the settings of the current Element
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub trv_projects_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles trv_projects.AfterSelect
        Dim lsbError As New Text.StringBuilder
        lsbError.Append("frm_calibrationfactor.trv_projects_AfterSelect").AppendLine()

        Dim lErl As Integer = 10
        Dim bChange As Boolean = True
        lErl = 20

        Try
            lErl = 30
            ' AfterSelect runs after the tree selection has already moved, so Cancel here only
            ' keeps the grid and labels on the previous project.
            If dy_bFurnacerSettingsChange Then
                lErl = 40
                Select Case MsgBox("Do you want to save changes?", MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Critical)
                    Case MsgBoxResult.Yes
                        lErl = 50
                        ' If the save fails, Exit Try skips loading the new project, so the grid
                        ' keeps the unsaved values with the flag still set.
                        If Not fkt_SaveConversionElement(lbl_projectname.Text) Then Exit Try
                        lErl = 60
                        dy_bFurnacerSettingsChange = False
                        lErl = 70
                        bChange = True
                        lErl = 80
                    Case MsgBoxResult.Cancel
                        bChange = False
                        lErl = 90
                    Case Else
                        lErl = 100
                        bChange = True
                        lErl = 110
                End Select
                lErl = 120
            End If

            lErl = 130
            If bChange Then
                lErl = 140
                ' A node's Text is the project name; it becomes the INI section that is read.
                Dim sProjectname As String = trv_projects.SelectedNode.Text.Trim
                lErl = 150
                txt_projectname.Text = sProjectname
                lErl = 160
                lbl_projectname.Text = sProjectname

                lErl = 170
                ' Filling the grid raises CellValueChanged, so the flag is cleared again after
                ' this call.
                fkt_ReadConversionElement(sProjectname)

                lErl = 180
                dy_bFurnacerSettingsChange = False
                lErl = 190
                dy_bPJTName = False
                lErl = 200

            End If
        Catch ex As Exception
            lsbError.Append("Error line: " & lErl).AppendLine()
            lsbError.Append(ex.ToString()).AppendLine()
            clsLog.Eventlog(lsbError, EventFunction.Events0Main, EventLogEntryType.Error, True)
        End Try

    End Sub
#End Region

#Region "Furnace"


    ''' <summary>
    ''' save actual settings
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsb_save_Click(sender As Object, e As EventArgs) Handles tsb_save.Click
        'button save click
        fkt_save()
    End Sub

    Private Function fkt_save() As Boolean
        ' Commits a cell still in edit mode so its value reaches the grid before it is written
        ' out.
        grd_grid.EndEdit()
        Dim sProjectname As String = lbl_projectname.Text
        If fkt_SaveConversionElement(sProjectname) Then
            ' Reloading rebuilds every node, so the selection has to be restored afterwards.
            fkt_loadSettings()
            ' Find searches by node Name, including child levels, and the code takes the first
            ' hit. The project must therefore appear after the reload under a Name equal to the
            ' label text.
            Dim lTNode() As TreeNode = trv_projects.Nodes.Find(sProjectname, True)
            ' Setting SelectedNode runs trv_projects_AfterSelect. The flag was cleared by the
            ' save, so no prompt appears and the grid is read back from the file.
            trv_projects.SelectedNode = lTNode(0)

            ' Global marker that the settings were changed from this form.
            gl_bChangeSettingsInForm = True
        End If
        Return True
    End Function

    ''' <summary>
    ''' Reload the conversion settings from the ini file
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsb_undo_Click(sender As Object, e As EventArgs) Handles tsb_undo.Click
        'load the settings from ini file
        If fkt_ReadConversionElement(lbl_projectname.Text) Then

        End If
    End Sub

#Region "Conversion Element"

    ''' <summary>
    ''' Save the settings of the form to ini file
    ''' </summary>
    ''' <param name="sProjectName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function fkt_SaveConversionElement(sProjectName As String) As Boolean
        Dim lsbError As New Text.StringBuilder
        lsbError.Append("frm_calibrationfactor.fkt_SaveConversionElement").AppendLine()
        Dim i As Integer
        Dim X As Integer

        Dim lErl As Integer = 10
        Dim Nub As Integer = 0
        lErl = 20
        Try
            lErl = 30
            ' Registers the project under "projects" with value "1", which fkt_loadSettings later
            ' reads as the node key.
            clsFU.INIWrite(gl_sIniFileDALSATROCorrectionFactor, "projects", sProjectName, "1")
            lErl = 40
            ' The count excludes the last grid row. For a grid with three filled rows plus the
            ' new-entry row, Rows.Count is 4 and "3" is stored.
            clsFU.INIWrite(gl_sIniFileDALSATROCorrectionFactor, sProjectName, "serialnocount", (grd_grid.Rows.Count - 1).ToString)
            lErl = 50
            ' Rows whose serial cell is Nothing, such as an empty new-entry row, write no keys.
            ' They are still counted in serialnocount.
            For i = 0 To grd_grid.Rows.Count - 1
                lErl = 60
                If Not IsNothing(grd_grid(0, i).Value) Then
                    lErl = 70
                    clsFU.INIWrite(gl_sIniFileDALSATROCorrectionFactor, sProjectName, "serialno" + i.ToString, grd_grid(0, i).Value.ToString)
                    lErl = 80
                    For X = 1 To grd_grid.Columns.Count - 1
                        lErl = 90
                        ' Keys are "serialnoValue_<column>_<row>", so row 2, column 3 is stored as
                        ' serialnoValue_3_2. Convert.ToString turns an empty cell into an empty
                        ' string.
                        clsFU.INIWrite(gl_sIniFileDALSATROCorrectionFactor, sProjectName, "serialnoValue_" & X.ToString() & "_" & i.ToString, Convert.ToString(grd_grid(X, i).Value))
                        lErl = 100
                    Next
                    lErl = 110
                End If
                lErl = 120
            Next
            lErl = 130
            ' Undo is pointless right after a save, since the file now matches the grid; the timer
            ' enables it again once the flag is raised.
            tsb_undo.Enabled = False
            lErl = 140
            dy_bFurnacerSettingsChange = False

        Catch ex As Exception
            lsbError.Append("Error line: " & lErl).AppendLine()
            lErl = 170
            lsbError.Append("ProjectName:>" & sProjectName & "<").AppendLine()
            lsbError.Append(ex.ToString()).AppendLine()
            clsLog.Eventlog(lsbError, EventFunction.Events0Main, EventLogEntryType.Error, True)
            Return False
        End Try
        lErl = 200
        ' Errors are logged and give False. Callers get True only when the save succeeded.
        Return True
    End Function

    ''' <summary>
    ''' read the conversion settings
    ''' </summary>
    ''' <param name="sProjectName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function fkt_ReadConversionElement(sProjectName As String) As Boolean
        Dim lsbError As New Text.StringBuilder
        lsbError.Append("frm_calibrationfactor.fkt_ReadConversionElement").AppendLine()

        Dim i As Integer
        Dim X As Integer

        Dim lErl As Integer = 10
        Dim Nub As Integer = 0
        lErl = 20
        Try

            lErl = 30
            ' The bound is fixed when the loop starts, so Rows.Count - 1 removals of row 0 leave
            ' exactly one row. With 4 rows, three are removed.
            For x = 1 To grd_grid.Rows.Count - 1
                lErl = 40
                grd_grid.Rows.RemoveAt(0)
                lErl = 50
            Next


            lErl = 60
            Dim liVar As Integer

            ' A missing count reads as "1", and values below 1 are raised to 1, so at least one
            ' row is always shown. A non-numeric value throws and is logged.
            liVar = Convert.ToInt32(clsFU.INIRead(gl_sIniFileDALSATROCorrectionFactor, sProjectName, "serialnocount", "1"))
            If liVar < 1 Then
                liVar = 1
            End If

            lErl = 70
            ' Adds liVar empty rows at once, which the loops below fill by index 0 to liVar - 1.
            grd_grid.Rows.Add(liVar)

            lErl = 80
            For i = 0 To liVar - 1
                lErl = 90
                ' A missing serial number shows as a single space, and a missing factor shows as
                ' "0".
                grd_grid(0, i).Value = clsFU.INIRead(gl_sIniFileDALSATROCorrectionFactor, sProjectName, "serialno" + i.ToString, " ")
                lErl = 100
                ' The factor columns are read as fixed columns 1 to 12, while saving uses the
                ' grid's actual column count.
                For X = 1 To 12
                    lErl = 110
                    grd_grid(X, i).Value = clsFU.INIRead(gl_sIniFileDALSATROCorrectionFactor, sProjectName, "serialnoValue_" & X.ToString() & "_" & i.ToString, "0")
                    lErl = 120
                Next
                lErl = 130
            Next

            lErl = 140
            tsb_undo.Enabled = False
            lErl = 150
            ' Cleared last because every value assigned above raised CellValueChanged and set the
            ' flag.
            dy_bFurnacerSettingsChange = False


        Catch ex As Exception
            lsbError.Append("Error line: " & lErl).AppendLine()
            lErl = 170
            lsbError.Append("ProjectName:>" & sProjectName & "<").AppendLine()
            lsbError.Append(ex.ToString()).AppendLine()
            clsLog.Eventlog(lsbError, EventFunction.Events0Main, EventLogEntryType.Error, True)
        End Try
        ' Returns True after logging as well, so callers such as tsb_undo_Click cannot tell a
        ' failed read from a good one.
        Return True
    End Function

    Private Sub tm_change_Tick(sender As Object, e As EventArgs) Handles tm_change.Tick
        ' Shows the row count minus one, matching the serialnocount value that a save would write.
        tsl_counter.Text = grd_grid.Rows.Count - 1
        If dy_bFurnacerSettingsChange Then
            ' Only enables undo; a save or read disables it again.
            tsb_undo.Enabled = True
        End If
    End Sub
#End Region


#End Region

    Private Sub cmd_lng_Click(sender As Object, e As EventArgs) Handles cmd_lng.Click
        ' Available only in debug mode, where Load makes this button visible.
        TranslateFormSet(Me)
    End Sub

    Private Sub tsb_close_Click(sender As Object, e As EventArgs) Handles tsb_close.Click
        'Closing this document

        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub grd_grid_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles grd_grid.CellContentClick

    End Sub

    Private Sub grd_grid_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles grd_grid.CellValueChanged
        ' Any cell change, including values set by the read method, marks the grid as unsaved.
        dy_bFurnacerSettingsChange = True
    End Sub

    Private Sub tsb_gridplus1_Click(sender As Object, e As EventArgs) Handles tsb_gridplus1.Click
        Dim Nub As Integer = grd_grid.Rows.Count - 1

        Dim idx As Integer = grd_grid.Rows.Count - 1

        ' InsertCopies(source, destination, count) copies the row at index Rows.Count - 1 once,
        ' into that same index. With 5 rows the copy lands at index 4 and the former last row
        ' moves to 5.
        grd_grid.Rows.InsertCopies(Nub, idx, 1)
        dy_bFurnacerSettingsChange = True
    End Sub

    Private Sub tsb_delrow_Click(sender As Object, e As EventArgs) Handles tsb_delrow.Click
        ' GetNextRow(-1, Selected) returns the first selected row, or -1 when none is selected.
        Dim liRow As Integer = grd_grid.Rows.GetNextRow(-1, DataGridViewElementStates.Selected)
        Do Until liRow = -1
            ' The new-entry row cannot be removed, so it is skipped and the search continues after
            ' it.
            If grd_grid.Rows(liRow).IsNewRow Then
                liRow = grd_grid.Rows.GetNextRow(liRow, DataGridViewElementStates.Selected)
            Else
                grd_grid.Rows.RemoveAt(liRow)
                ' Removing a row shifts the later rows up one index, so the search restarts from
                ' liRow - 1. After removing row 3, the old row 4 is found again at index 3.
                liRow = grd_grid.Rows.GetNextRow(liRow - 1, DataGridViewElementStates.Selected)
            End If
        Loop
        dy_bFurnacerSettingsChange = True
    End Sub


    Private Sub tsb_import_Click(sender As Object, e As EventArgs) Handles tsb_import.Click

        Dim dlg As New OpenFileDialog()

        dlg.Filter = "Textfile (*.csv;*.txt)|*.csv;*.txt|All files (*.*)|*.*"
        dlg.FilterIndex = 1
        dlg.RestoreDirectory = True
        dlg.CheckFileExists = True
        dlg.Multiselect = False

        If dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

            Dim FileName As String = dlg.FileName

            ' Read all lines from file
            ' You can use other techniques like: File.ReadAllText
            Dim lines() As String = IO.File.ReadAllLines(FileName)

            ' Each file line is split on the list separator and appended as one row after the
            ' existing rows. Fields fill the columns from the left, serial number first.
            For Each line As String In lines
                ' Create a new row
                ' Fill row from Csv Line
                grd_grid.Rows.Add(line.Split(gl_sSeparatorList))
            Next

        End If

    End Sub

    Private Sub tsb_export_Click(sender As Object, e As EventArgs) Handles tsb_export.Click

        Dim dlg As New SaveFileDialog()

        dlg.Filter = "Textfile (*.csv;*.txt)|*.csv;*.txt|All files (*.*)|*.*"
        dlg.FilterIndex = 2
        dlg.RestoreDirectory = True
        dlg.CheckPathExists = True
        dlg.CheckFileExists = False

        dlg.InitialDirectory = CStr(gl_sTargetpath)
        dlg.FileName = CStr(gl_sTargetname)

        If dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

            Dim FileName As String = dlg.FileName

            ' The first output line holds the column header texts, joined with the same separator
            ' that the import uses.
            Dim headers As String() = grd_grid.Columns.Cast(Of DataGridViewColumn).Select(Function(header) header.HeaderText).ToArray()
            ' The new-entry row is left out, and empty cells are written as empty strings so every
            ' line keeps its column count.
            Dim rows As IEnumerable(Of String()) = From row As DataGridViewRow In grd_grid.Rows
                               Where Not row.IsNewRow
                               Select Array.ConvertAll(row.Cells.Cast(Of DataGridViewCell).ToArray(), Function(c) If(c.Value IsNot Nothing, c.Value.ToString(), ""))

            ' StreamWriter creates or overwrites the chosen file, and Using closes it even if a
            ' write fails.
            Using sw As New StreamWriter(FileName)
                sw.WriteLine(String.Join(gl_sSeparatorList, headers))
                For Each r As String() In rows
                    sw.WriteLine(String.Join(gl_sSeparatorList, r))
                Next
            End Using
        End If
    End Sub
End Class
