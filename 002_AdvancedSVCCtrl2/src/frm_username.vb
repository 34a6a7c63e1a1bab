''' <summary>
''' Collects a username and password into the shared globals gl_sFormUsername and gl_sFormPasswort
''' and closes with OK, or clears both to Nothing and closes with Cancel. Holding the mouse down on
''' pic_pw shows the password as typed; releasing the button or leaving the picture masks it again
''' with asterisks.
''' </summary>
Public Class frm_username

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        gl_sFormUsername = txt_Username.Text
        gl_sFormPasswort = txt_Password.Text
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel.Click
        ' Both globals are reset so no earlier entry survives a cancel.
        gl_sFormUsername = Nothing
        gl_sFormPasswort = Nothing
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub frm_username_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub pic_pw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pic_pw.Click

    End Sub

    Private Sub pic_pw_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pic_pw.MouseDown
        ' Clearing PasswordChar shows the typed text only while the button is held.
        txt_Password.PasswordChar = Nothing
    End Sub

    Private Sub pic_pw_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pic_pw.MouseUp
        txt_Password.PasswordChar = ChrW(42)
    End Sub

    Private Sub pic_pw_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles pic_pw.MouseLeave
        ' Leaving the picture also re-masks, so the password is not left visible when the pointer
        ' moves away.
        txt_Password.PasswordChar = ChrW(42)
    End Sub
End Class
