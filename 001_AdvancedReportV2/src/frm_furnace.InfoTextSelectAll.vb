' Two master checkboxes each copy their checked state onto every element from index 1 up of a
' matching checkbox array, one array for footer visibility and one for overview visibility.
Partial Public Class frm_furnace
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Both select-all handlers start at index 1, so element 0 of each array is never changed by
    ''' them.
    ''' </summary>
    Private mcbx_infotextVisible() As CheckBox
    Private mcbx_infotextFooterVisible() As CheckBox


    Private Sub cbx_footerall_CheckedChanged(sender As Object, e As EventArgs) Handles cbx_footerall.CheckedChanged
        Dim i As Integer
        For i = 1 To mcbx_infotextFooterVisible.Length - 1
            ' A box whose state actually changes raises its own CheckedChanged event here.
            mcbx_infotextFooterVisible(i).Checked = cbx_footerall.Checked
        Next
    End Sub

    Private Sub cbx_overviewall_CheckedChanged(sender As Object, e As EventArgs) Handles cbx_overviewall.CheckedChanged
        Dim i As Integer
        For i = 1 To mcbx_infotextVisible.Length - 1
            mcbx_infotextVisible(i).Checked = cbx_overviewall.Checked
        Next
    End Sub
End Class
