' Shows the info text file from the application folder in a rich text box; OK and Cancel close
' with a dialog result, and both link labels open their own text.
Option Strict Off
Option Explicit On

Public Class frm_info

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' A caller using ShowDialog reads this result.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frm_info_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim gl_sExtension As String = "*info.txt"
        Dim gl_sFile() As String
        ' Only the top folder is searched, and only the first name returned is loaded.
        gl_sFile = System.IO.Directory.GetFiles(gl_sPathApplication, gl_sExtension, IO.SearchOption.TopDirectoryOnly)
        If gl_sFile.Length > 0 AndAlso clsFU.FileExists(gl_sFile(0)) Then
            rtx_info.LoadFile(gl_sFile(0), RichTextBoxStreamType.PlainText)
        End If
    End Sub

    Private Sub lbl_url_LinkClicked(ByVal sender As System.Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles lbl_url.LinkClicked _
        , lbl_url1.LinkClicked

        ' Late-bound under Option Strict Off; the clicked label's own text is what gets opened.
        Call OpenDocument(CStr(sender.Text), "")
    End Sub
End Class
