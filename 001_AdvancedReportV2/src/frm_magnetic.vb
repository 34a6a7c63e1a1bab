''' <summary>
''' Shows a status line and progress bar in a window with a drop shadow that attaches to other
''' windows and can be dragged by pressing on it. On load it creates a cls_StickyWindow for itself
''' with a 10-pixel gap and frm_mdi_main as master, and its stick and unstick events keep
''' StickWindows in step. SetStatus may be called from any thread. Mouse down stores the button and
''' cursor offset, move repositions the form while the left button is held, and up ends the drag.
''' </summary>
Public Class frm_magnetic
    Private WithEvents cWin As cls_StickyWindow
    Const CS_DROPSHADOW = &H20000

    Public Delegate Sub SetLabelDelegate(ByVal value As String)

    ''' <summary>
    ''' Kept in a field so SetStatus can pass itself to Invoke when it is called off the UI thread.
    ''' </summary>
    Private SetStatusHandler As SetLabelDelegate = AddressOf SetStatus

    Public Sub SetStatus(ByVal value As String)

        ' A call from another thread re-enters this method on the form's thread and waits there;
        ' that second pass takes the Else branch.
        If lbl_status.InvokeRequired Then

            Me.Invoke(SetStatusHandler, New Object() {value})

        Else

            lbl_status.Text = value

        End If

    End Sub

    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            ' Or keeps the existing class style bits and adds the shadow flag.
            cp.ClassStyle = cp.ClassStyle Or CS_DROPSHADOW
            Return cp
        End Get
    End Property

    Private Sub frm_magnetic_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any failing line below is skipped and the rest still run.
        On Error Resume Next
        cWin = New cls_StickyWindow(Me)

        With cWin

            .StickGap = 10
            .StickToOther = True
            .StickMasterForm = frm_mdi_main
        End With

    End Sub

    Private Sub cWin_StickToMaster(ByVal Frm As System.Windows.Forms.Form) Handles cWin.StickToMaster
        On Error Resume Next
        ' The check keeps each form in StickWindows at most once.
        If Not StickWindows.Contains(Frm) Then
            StickWindows.Add(Frm)
        End If
    End Sub


    Private Sub cWin_UnStickToMaster(ByVal Frm As System.Windows.Forms.Form) Handles cWin.UnStickToMaster
        On Error Resume Next
        If StickWindows.Contains(Frm) Then
            StickWindows.Remove(Frm)
        End If
    End Sub

    Private Sub lbl_close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbl_close.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private CurrentPosition As Point = New Point()
    Private MouseButton As MouseButtons = Windows.Forms.MouseButtons.None


    Private Sub OnMouseDown(ByVal Sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseDown, lbl_status.MouseDown, ProgressBar1.MouseDown
        MouseButton = e.Button

        Me.Update()

        With CurrentPosition
            ' The offset is taken from the form's corner, whichever control got the press.
            .X = System.Windows.Forms.Cursor.Position.X - Me.Left
            .Y = System.Windows.Forms.Cursor.Position.Y - Me.Top
        End With
    End Sub

    Private Sub OnMouseMove(ByVal Sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseMove, lbl_status.MouseMove, ProgressBar1.MouseMove
        ' Pressed at cursor (500,300) with the form at (450,280), the offset is (50,20); moving
        ' the cursor to (600,350) puts the form at Left 550, Top 330.
        Select Case MouseButton
            Case Windows.Forms.MouseButtons.Left
                Me.Top = System.Windows.Forms.Cursor.Position.Y - CurrentPosition.Y
                Me.Left = System.Windows.Forms.Cursor.Position.X - CurrentPosition.X
                Me.Update()
            Case Windows.Forms.MouseButtons.None
                Me.Update()
            Case Else
        End Select
    End Sub

    Private Sub OnMouseUp(ByVal Sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseUp, lbl_status.MouseUp, ProgressBar1.MouseUp
        MouseButton = Windows.Forms.MouseButtons.None
    End Sub

End Class
