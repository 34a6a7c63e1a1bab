' Fills and guards the correction input boxes on this form. Choosing an entry in a serial-number
' combo copies that template's values into its row of dy_txt_Temp boxes, with the row read from
' the combo's Tag. Keystrokes in those boxes are filtered so only a signed decimal with at most
' four decimal places can be typed.
Partial Public Class frm_mdic_tusmain
    Inherits System.Windows.Forms.Form

#Region "dy_corrections"

    Private Sub dy_cmb_tcserialno_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Set first, so the form counts as changed even if a copy below fails.
        dy_settingschanged = True
        ' A failing copy, for example a template index out of range, is skipped and the next lines
        ' still run.
        On Error Resume Next
        Dim i, j As Integer
        i = sender.Tag
        ' Combo item order must match gl_ListCorretionDataTemplates order.
        j = sender.SelectedIndex

        dy_txt_Temp(i, 0).Text = gl_ListCorretionDataTemplates(j).TCValue1
        ' Only the first gl_iTempCount columns are written; with 3, columns 0-2 get TCValue1-3 and
        ' the rest keep their text.
        If gl_iTempCount >= 2 Then dy_txt_Temp(i, 1).Text = gl_ListCorretionDataTemplates(j).TCValue2
        If gl_iTempCount >= 3 Then dy_txt_Temp(i, 2).Text = gl_ListCorretionDataTemplates(j).TCValue3
        If gl_iTempCount >= 4 Then dy_txt_Temp(i, 3).Text = gl_ListCorretionDataTemplates(j).TCValue4
        If gl_iTempCount >= 5 Then dy_txt_Temp(i, 4).Text = gl_ListCorretionDataTemplates(j).TCValue5
        If gl_iTempCount >= 6 Then dy_txt_Temp(i, 5).Text = gl_ListCorretionDataTemplates(j).TCValue6
        If gl_iTempCount >= 7 Then dy_txt_Temp(i, 6).Text = gl_ListCorretionDataTemplates(j).TCValue7
        If gl_iTempCount >= 8 Then dy_txt_Temp(i, 7).Text = gl_ListCorretionDataTemplates(j).TCValue8
        If gl_iTempCount >= 9 Then dy_txt_Temp(i, 8).Text = gl_ListCorretionDataTemplates(j).TCValue9
        If gl_iTempCount >= 10 Then dy_txt_Temp(i, 9).Text = gl_ListCorretionDataTemplates(j).TCValue10
        If gl_iTempCount >= 11 Then dy_txt_Temp(i, 10).Text = gl_ListCorretionDataTemplates(j).TCValue11
        If gl_iTempCount >= 12 Then dy_txt_Temp(i, 11).Text = gl_ListCorretionDataTemplates(j).TCValue12

    End Sub

    Private Sub dy_txt_Temp_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim SepDec As String
        SepDec = gl_sSeparatorDec
        Dim iNumberOfDec As Integer = 4

        ' Character 45 is the minus sign, allowed only into an empty box.
        If Asc(e.KeyChar) = 45 Then 'negative sign? Only if empty
            e.Handled = Not (sender.Text = "")
        ElseIf e.KeyChar = gl_sSeparatorDec Then 'decimal separator char?
            ' The separator is refused as the first character or a second time.
            e.Handled = sender.Text = "" Or sender.Text.Contains(SepDec)
        ElseIf Char.IsNumber(e.KeyChar) Then 'numeric char?
            ' With "1.2345", the separator is at 1 and 6-1=5 > 4, so a digit typed after the
            ' separator is blocked. "1.234" gives 4 and is allowed.
            e.Handled = sender.Text.IndexOf(SepDec) >= 0 And (((sender.Text.Length) - sender.Text.IndexOf(SepDec)) > iNumberOfDec) And sender.SelectionStart > sender.Text.IndexOf(SepDec)
        ElseIf Char.IsControl(e.KeyChar) Then
            ' Backspace and other control keys always pass.
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub
#End Region


End Class
