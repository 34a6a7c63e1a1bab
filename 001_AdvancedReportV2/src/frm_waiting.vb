''' <summary>
''' The "please wait" window of the DALSATRO report: a running bar and the current step, which
''' SetStatus sets from any thread.
''' </summary>
Public Class frm_waiting

    Public Delegate Sub SetLabelDelegate(ByVal value As String)

    Private SetStatusHandler As SetLabelDelegate = AddressOf SetStatus

    Public Sub SetStatus(ByVal value As String)

        If lbl_status.InvokeRequired Then

            ' Invoke blocks the calling thread until the UI thread has set the text.
            Me.Invoke(SetStatusHandler, New Object() {value})

        Else

            lbl_status.Text = value

        End If

    End Sub

End Class
