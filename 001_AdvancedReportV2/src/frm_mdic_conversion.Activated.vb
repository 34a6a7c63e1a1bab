' When the form is activated, it translates the form and loads settings. It then selects a project
' node in the tree: the first node for a new project (label "~"), otherwise the node whose key
' matches the label, falling back to the first node. Next it shows the language button only in
' debug mode and clears the settings-change flag. Any exception is logged together with the last
' step number reached. A separate handler copies the selected node's key into the project-name
' box.
Partial Public Class frm_mdic_conversion
    Inherits System.Windows.Forms.Form

    Private Sub lst_Items_SelectedIndexChanged(sender As Object, e As EventArgs)
        ' Uses the node's Name key, the same key Nodes.Find matches in the Activated handler, with
        ' surrounding spaces trimmed.
        txt_projectname.Text = trv_projects.SelectedNode.Name.Trim
    End Sub

    Private Sub frm_mdic_conversion_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        Const strThisProcedure As String = "frm_mdic_conversion.frm_mdic_conversion_Activated"
        ' Updated before each step so the Catch block can log where the failure happened.
        Dim intStepNo As Integer = 10
        Dim sb As New System. _
                      Text.StringBuilder

        intStepNo = 20

        'Log Procedure
        sb.Append(strThisProcedure).AppendLine()


        intStepNo = 30
        Try
            intStepNo = 40
            TranslateForm(Me)

            intStepNo = 50
            'Properties
            fkt_loadSettings()

            'Every Form should have a tree since scanresult are not filtered during scanning
            intStepNo = 60
            Dim mytn As TreeNodeCollection
            mytn = trv_projects.Nodes()
            intStepNo = 70
            ' With an empty tree nothing is selected or focused.
            If mytn.Count > 0 Then 'Reports existing
                If lbl_projectname.Text = "~" Then 'New Project
                    intStepNo = 90
                    trv_projects.SelectedNode = mytn(0)
                    intStepNo = 100
                Else
                    intStepNo = 110
                    ' Passing True searches every level, matching Name keys, not display Text.
                    Dim mysearchtn() As TreeNode = trv_projects.Nodes.Find(lbl_projectname.Text, True)
                    intStepNo = 120
                    If mysearchtn.Length > 0 Then 'Found
                        intStepNo = 140
                        trv_projects.SelectedNode = mysearchtn(0)
                        intStepNo = 150
                        trv_projects.Focus()
                        intStepNo = 160
                    Else 'Not Found, selected first
                        intStepNo = 180
                        ' For example, a label naming a project absent from the tree selects the
                        ' first top-level node.
                        trv_projects.SelectedNode = mytn(0)
                        intStepNo = 190
                        trv_projects.Focus()
                        intStepNo = 200
                    End If
                    intStepNo = 210
                End If
            End If
            intStepNo = 220
            cmd_lng.Visible = AppStatus.Debug
            intStepNo = 230

            ' Reset only when every earlier step succeeds; an exception skips it.
            gl_bSettingsChange = False
            intStepNo = 240
        Catch ex As Exception
            sb.Append("Error line: " & intStepNo).AppendLine()
            intStepNo = 250
            intStepNo = 260
            sb.Append(ex.ToString).AppendLine()
            intStepNo = 270
            ' The logged text holds the procedure name, the failing step and the full exception.
            clsLog.Eventlog(sb, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
            intStepNo = 280
        End Try
    End Sub
End Class
