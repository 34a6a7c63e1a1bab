''' <summary>
''' Main window that keeps PictureBox1 centred, shows status indicators from AppStatus, and opens
''' the info dialog or the linked address. Load, Resize and SizeChanged each recompute the centre
''' into the shared Xpos and ypos fields. Activated runs on every activation, so translation and the
''' lock icon refresh whenever the form regains focus.
''' </summary>
Public Class frm_mdic_main
    Private Xpos As Int32
    Private ypos As Int32

    Private Sub lbl_url_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lbl_url.LinkClicked
        OpenDocument(lbl_url.Text, "")
    End Sub

    Private Sub frm_mdic_main_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
        TranslateForm(Me)
        ' This line only ever shows the label and never hides it, so once shown it stays visible.
        If AppStatus.bLicenceOneProject Then lbl_onepjt.Visible = True
        pic_lock.Visible = AppStatus.PasswordLocked
    End Sub

    Private Sub frm_mdic_main_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Example: a form 801 wide and a picture 200 wide gives 400.5 − 100 = 300.5, which
        ' converts to the Int32 value 300.
        Xpos = Me.Width / 2 - PictureBox1.Width / 2
        ypos = Me.Height / 2 - PictureBox1.Height / 2
        PictureBox1.Location = New Point(Xpos, ypos)
        If AppStatus.bOnlyReadAccess = True Then lbl_checkUserRightonFolder.Visible = True
    End Sub

    Private Sub frm_mdic_main_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        Xpos = Me.Width / 2 - PictureBox1.Width / 2
        ypos = Me.Height / 2 - PictureBox1.Height / 2
        PictureBox1.Location = New Point(Xpos, ypos)
    End Sub

    Private Sub frm_mdic_main_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged

        Xpos = Me.Width / 2 - PictureBox1.Width / 2
        ypos = Me.Height / 2 - PictureBox1.Height / 2
        PictureBox1.Location = New Point(Xpos, ypos)
    End Sub

    Private Sub lbl_whatsnew_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lbl_whatsnew.LinkClicked
        ' Using disposes the dialog once ShowDialog returns, whatever result it gives.
        Using frm As New frm_info
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
        Else

        End If
        End Using
    End Sub

    Private Sub pic_info_Click(sender As Object, e As EventArgs) Handles pic_info.Click
        Using frm As New frm_info
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
        Else

        End If
        End Using
    End Sub
End Class
