' Polls a status file on a timer and shows its current lines in a list box, so the user can follow
' a running job. While the file is missing, a waiting message is shown instead.
Imports System.Windows.Forms

Public Class frm_status

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    Private Sub tm_statusupdate_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tm_statusupdate.Tick

        If Not clsFU.FileExists(gl_sFileStatus) Then
            lst_status.Items.Clear()
            lst_status.Items.Add("No Status file available...")
            lst_status.Items.Add("Please wait...")
            Exit Sub
        End If

        Dim linelist As IEnumerable(Of String) = clsFU.ReadLinesWithoutLocking(gl_sFileStatus)
        Dim sFirstLine As String = linelist.FirstOrDefault
        Dim sLastLine As String = linelist.LastOrDefault
        Dim iExistLines As Integer = linelist.Count


        ' The list is cleared and refilled on each tick, so it shows the file's current contents
        ' rather than growing with repeated lines.
        lst_status.Items.Clear()
        lst_status.Items.AddRange(linelist.ToArray)

    End Sub
End Class
