''' <summary>
''' Shows the shared message window dialog and returns the button the user chose as an Integer. The
''' caller gives the instruction text and may add body content, a title, an icon, a button set and a
''' popup delay. An empty title is replaced by the executable name before the dialog is built, and
''' the result passes through a button check before it is returned.
''' </summary>
Module mod_cls_MessageWindowDialog
    Public Function ShowMessageDialog(ByVal Instruction As String, Optional ByVal Content As String = "", Optional ByVal WindowTitel As String = "", Optional ByVal MessageWindowIcon As cls_MessageWindowDialog.MessageWindowIcon = cls_MessageWindowDialog.MessageWindowIcon.Information, Optional ByVal MessageWindowButton As cls_MessageWindowDialog.MessageWindowButton = cls_MessageWindowDialog.MessageWindowButton.OK, Optional iPopupdelaytime As Integer = 0) As Integer
        ' Only an empty title is replaced; a Nothing title throws here, because Length is read
        ' directly.
        If WindowTitel.Length = 0 Then
            WindowTitel = gl_sExeName
        End If

        Dim u As New cls_MessageWindowDialog
        Dim r As cls_MessageWindowDialog.MessageWindowResult = u.Show(Process.GetCurrentProcess().MainWindowHandle, WindowTitel, Instruction, Content, MessageWindowButton, MessageWindowIcon, iPopupdelaytime)
        UsedButton(r)

        Return r

    End Function
    Private Sub UsedButton(ByVal r As cls_MessageWindowDialog.MessageWindowResult)
        Select Case r
            Case Is = cls_MessageWindowDialog.MessageWindowResult.Cancel
            Case Is = cls_MessageWindowDialog.MessageWindowResult.Close
            Case Is = cls_MessageWindowDialog.MessageWindowResult.No
            Case Is = cls_MessageWindowDialog.MessageWindowResult.None
            Case Is = cls_MessageWindowDialog.MessageWindowResult.OK
            Case Is = cls_MessageWindowDialog.MessageWindowResult.Retry
            Case Is = cls_MessageWindowDialog.MessageWindowResult.Yes
        End Select
    End Sub
End Module
