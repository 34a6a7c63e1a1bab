' Lets the user enter a new project name and refuses it when it matches, ignoring case, any name
' already in dy_sWrongProjectnames. The caller fills that list before showing the dialog and reads
' the name from txt_projectname after DialogResult.OK. Pressing the OK button and pressing Enter
' run the same check, and the text box turns coral while the typed name is rejected.
Imports System.Windows.Forms

Public Class frm_addproject

    ''' <summary>
    ''' Names the dialog rejects; it starts empty, so every name is accepted until the caller adds
    ''' entries.
    ''' </summary>
    Public dy_sWrongProjectnames As List(Of String) = New List(Of String)

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        If fkt_ProjectNameExist(txt_projectname.Text) Then
            Exit Sub
        End If

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frm_addproject_Load(sender As Object, e As EventArgs) Handles Me.Load
        TranslateForm(Me)
    End Sub

    Private Sub txt_projectname_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txt_projectname.KeyPress
        ' ChrW(13) is the Enter key, so Enter confirms the dialog but first runs the same name
        ' check as the OK button.
        If e.KeyChar = ChrW(13) Then
            If fkt_ProjectNameExist(txt_projectname.Text) Then
                Exit Sub
            End If

            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    Public Function fkt_ProjectNameExist(ByVal sProjectName As String) As Boolean
        Dim sreturn As String = ""

        ' Find returns Nothing when no entry matches, and both sides are upper-cased, so "alpha"
        ' matches a stored "Alpha".
        sreturn = dy_sWrongProjectnames.Find(Function(c) c.ToUpper = sProjectName.ToUpper)

        If IsNothing(sreturn) = False Then
            Return True
        End If

        Return False

    End Function

    Private Sub txt_projectname_TextChanged(sender As Object, e As EventArgs) Handles txt_projectname.TextChanged

        If fkt_ProjectNameExist(txt_projectname.Text) Then
            ' The coral colour is only a hint; the OK button and Enter still block the name on
            ' their own.
            txt_projectname.BackColor = Color.Coral
        Else
            txt_projectname.BackColor = Color.White
        End If

    End Sub
End Class
