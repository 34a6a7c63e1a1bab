''' <summary>
''' The program-lock prompt of ShowPWDialog: OK only when the entry equals the stored password
''' in gl_sPasswordTmp; a wrong entry closes the dialog as a refusal.
''' </summary>
Public Class frm_password

    Private Sub frm_password_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txt_password.Text = ""
        txt_password.Focus()
    End Sub

    Private Sub cmd_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_ok.Click
        If txt_password.Text = gl_sPasswordTmp Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Else
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        End If
    End Sub

End Class
