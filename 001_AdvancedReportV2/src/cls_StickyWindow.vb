''' <summary>
''' Makes a form magnetic: when it is moved (or placed) within StickGap pixels of an edge of its
''' master form it snaps onto that edge, and while it sticks it moves along with the master.
''' StickToMaster and UnStickToMaster report the form itself when it starts and stops sticking to
''' the master; closing the form while it sticks ends the sticking.
''' </summary>
Public Class cls_StickyWindow

    Private WithEvents m_Form As Form
    Private WithEvents m_Master As Form
    Private m_iStickGap As Integer = 20
    Private m_bStickToOther As Boolean = False
    Private m_bStuck As Boolean = False
    ' The form's position relative to the master while it sticks.
    Private m_ptOffset As Point
    ' Set while this class moves the form itself, so that move is not checked again.
    Private m_bMoving As Boolean = False

    Public Event StickToMaster(ByVal Frm As Form)
    Public Event UnStickToMaster(ByVal Frm As Form)

    Public Sub New(ByVal frm As Form)
        m_Form = frm
    End Sub

    ''' <summary>
    ''' Distance in pixels at which an edge snaps.
    ''' </summary>
    Public Property StickGap As Integer
        Get
            Return m_iStickGap
        End Get
        Set(ByVal value As Integer)
            m_iStickGap = value
        End Set
    End Property

    ''' <summary>
    ''' True: the form also snaps to the edges of the application's other open forms (it sticks to
    ''' the master alone).
    ''' </summary>
    Public Property StickToOther As Boolean
        Get
            Return m_bStickToOther
        End Get
        Set(ByVal value As Boolean)
            m_bStickToOther = value
        End Set
    End Property

    ''' <summary>
    ''' The form to stick to. Setting it checks at once whether the form already lies on one of its
    ''' edges.
    ''' </summary>
    Public Property StickMasterForm As Form
        Get
            Return m_Master
        End Get
        Set(ByVal value As Form)
            If m_bStuck Then sub_SetStuck(False)
            m_Master = value
            sub_CheckPosition()
        End Set
    End Property

    Private Sub m_Form_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_Form.LocationChanged
        If m_bMoving Then Exit Sub
        sub_CheckPosition()
    End Sub

    Private Sub m_Form_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles m_Form.FormClosed
        If m_bStuck Then sub_SetStuck(False)
    End Sub

    Private Sub m_Master_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_Master.LocationChanged
        ' A minimised master reports a position far off screen; the form stays where it is.
        If Not m_bStuck OrElse m_Master.WindowState = FormWindowState.Minimized Then Exit Sub
        m_bMoving = True
        m_Form.Location = New Point(m_Master.Left + m_ptOffset.X, m_Master.Top + m_ptOffset.Y)
        m_bMoving = False
    End Sub

    Private Sub m_Master_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles m_Master.FormClosed
        If m_bStuck Then sub_SetStuck(False)
    End Sub

    ''' <summary>
    ''' Snaps the form to the master (or, with StickToOther, to another form) and updates the stuck
    ''' state.
    ''' </summary>
    Private Sub sub_CheckPosition()
        If m_Form Is Nothing OrElse m_Form.IsDisposed Then Exit Sub

        Dim rForm As Rectangle = m_Form.Bounds
        Dim bOnMaster As Boolean = False

        If m_Master IsNot Nothing AndAlso Not m_Master.IsDisposed AndAlso m_Master.Visible _
            AndAlso m_Master.WindowState <> FormWindowState.Minimized Then
            bOnMaster = fkt_Snap(rForm, m_Master.Bounds)
        End If

        If Not bOnMaster AndAlso m_bStickToOther Then
            For Each frmOther As Form In Application.OpenForms
                If frmOther Is m_Form OrElse frmOther Is m_Master Then Continue For
                If frmOther.IsMdiChild OrElse Not frmOther.Visible Then Continue For
                If frmOther.WindowState = FormWindowState.Minimized Then Continue For
                If fkt_Snap(rForm, frmOther.Bounds) Then Exit For
            Next
        End If

        If rForm.Location <> m_Form.Location Then
            m_bMoving = True
            m_Form.Location = rForm.Location
            m_bMoving = False
        End If

        If bOnMaster Then
            m_ptOffset = New Point(rForm.Left - m_Master.Left, rForm.Top - m_Master.Top)
        End If
        If bOnMaster <> m_bStuck Then sub_SetStuck(bOnMaster)
    End Sub

    ''' <summary>
    ''' Moves rForm onto the edge of rTarget that lies within StickGap: outside edges (beside,
    ''' above, below) and the same edges (aligned). Left/right edges count only where the two overlap
    ''' vertically, top/bottom edges only where they overlap horizontally. True if any edge snapped.
    ''' </summary>
    Private Function fkt_Snap(ByRef rForm As Rectangle, ByVal rTarget As Rectangle) As Boolean
        Dim bSnapped As Boolean = False

        If rForm.Bottom >= rTarget.Top - m_iStickGap AndAlso rForm.Top <= rTarget.Bottom + m_iStickGap Then
            If Math.Abs(rForm.Left - rTarget.Right) <= m_iStickGap Then
                rForm.X = rTarget.Right
                bSnapped = True
            ElseIf Math.Abs(rForm.Right - rTarget.Left) <= m_iStickGap Then
                rForm.X = rTarget.Left - rForm.Width
                bSnapped = True
            ElseIf Math.Abs(rForm.Left - rTarget.Left) <= m_iStickGap Then
                rForm.X = rTarget.Left
                bSnapped = True
            ElseIf Math.Abs(rForm.Right - rTarget.Right) <= m_iStickGap Then
                rForm.X = rTarget.Right - rForm.Width
                bSnapped = True
            End If
        End If

        If rForm.Right >= rTarget.Left - m_iStickGap AndAlso rForm.Left <= rTarget.Right + m_iStickGap Then
            If Math.Abs(rForm.Top - rTarget.Bottom) <= m_iStickGap Then
                rForm.Y = rTarget.Bottom
                bSnapped = True
            ElseIf Math.Abs(rForm.Bottom - rTarget.Top) <= m_iStickGap Then
                rForm.Y = rTarget.Top - rForm.Height
                bSnapped = True
            ElseIf Math.Abs(rForm.Top - rTarget.Top) <= m_iStickGap Then
                rForm.Y = rTarget.Top
                bSnapped = True
            ElseIf Math.Abs(rForm.Bottom - rTarget.Bottom) <= m_iStickGap Then
                rForm.Y = rTarget.Bottom - rForm.Height
                bSnapped = True
            End If
        End If

        Return bSnapped
    End Function

    Private Sub sub_SetStuck(ByVal bStuck As Boolean)
        m_bStuck = bStuck
        If bStuck Then
            RaiseEvent StickToMaster(m_Form)
        Else
            RaiseEvent UnStickToMaster(m_Form)
        End If
    End Sub

End Class
