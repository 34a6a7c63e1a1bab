''' <summary>
''' Collects a new password typed twice and closes with an OK result only when both entries match.
''' The OK button and the Enter key in either box both call fkt_checkPW, which stores the password
''' in gl_sPasswordTmp on a match, or shows pic_imported and a salmon confirm box on a mismatch.
''' Cancel closes with a Cancel result and does not touch gl_sPasswordTmp.
''' </summary>
Public Class frm_passwordset


    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        ' Confirm if it's OK to rest
        If fkt_checkPW(txt_password.Text, txt_passwordconfirm.Text) = True Then
            ' Setting DialogResult before Close lets the caller see OK, then read gl_sPasswordTmp.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click

        Me.Hide()
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub txt_passwordconfirm_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_passwordconfirm.LostFocus

        ' This only sets the mismatch mark; the colour goes back to white only on Load.
        If txt_password.Text <> txt_passwordconfirm.Text Then
            pic_imported.Visible = True
            txt_passwordconfirm.BackColor = Color.Salmon
        End If

    End Sub

    Private Sub frm_passwordset_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Call TranslateForm(Me)

        txt_password.Text = ""
        txt_password.BackColor = System.Drawing.Color.White
        txt_passwordconfirm.Text = ""
        txt_passwordconfirm.BackColor = System.Drawing.Color.White

        txt_password.Focus()
    End Sub

    Private Sub txt_password_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_password.KeyPress, txt_passwordconfirm.KeyPress

        ' ChrW(13) is Enter; on a mismatch, focus moves to the confirm box for retyping.
        If e.KeyChar = Microsoft.VisualBasic.ChrW(13) Then
            If fkt_checkPW(txt_password.Text, txt_passwordconfirm.Text) = True Then
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Me.Close()
            Else
                txt_passwordconfirm.Focus()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Two empty entries count as equal, so a blank password passes.
    ''' </summary>
    Public Function fkt_checkPW(ByVal sPassword As String, ByVal sPasswordConfirm As String) As Boolean

        ' Confirm if she enters the verified
        If sPassword = sPasswordConfirm Then
            ' Setting the password
            gl_sPasswordTmp = txt_password.Text
            fkt_checkPW = True
        Else
            pic_imported.Visible = True
            txt_passwordconfirm.BackColor = Color.Salmon
            fkt_checkPW = False
        End If

    End Function


End Class
