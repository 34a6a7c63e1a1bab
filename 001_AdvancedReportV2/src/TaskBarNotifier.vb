''' <summary>
''' A small pop-up that rises out of the task bar at the bottom right of the working area, stays
''' for a while and sinks back. It draws the background bitmap, the close bitmap, the title in
''' TitleRectangle and the text in TextRectangle; clicks on those parts raise CloseButtonClick,
''' TitleClick and TextClick when they are enabled.
''' </summary>
Public Class TaskBarNotifier
    Inherits System.Windows.Forms.Form

    Private Enum eNotifierState
        Hidden
        Appearing
        Visible
        Disappearing
    End Enum

    Public Event CloseButtonClick As EventHandler
    Public Event TitleClick As EventHandler
    Public Event TextClick As EventHandler

    Private m_bmpBackground As Bitmap
    Private m_bmpClose As Bitmap
    Private m_ptClose As Point
    Private m_rTitle As Rectangle = New Rectangle(5, 5, 150, 20)
    Private m_rText As Rectangle = New Rectangle(5, 30, 150, 60)
    Private m_sTitle As String = ""
    Private m_sText As String = ""

    Private m_eState As eNotifierState = eNotifierState.Hidden
    ' Milliseconds of the current phase; its start is kept in m_swPhase.
    Private m_iRaise As Integer
    Private m_iDuration As Integer
    Private m_iFall As Integer
    Private m_swPhase As New Stopwatch
    ' Height reached when a rise or fall is reversed, the new phase goes on from there.
    Private m_iStartHeight As Integer
    Private m_iFullHeight As Integer

    Private m_bOverClose As Boolean
    Private m_bOverTitle As Boolean
    Private m_bOverText As Boolean

    Private WithEvents tm_animation As New System.Windows.Forms.Timer

    Public Property CloseButtonClickEnabled As Boolean = True
    Public Property TitleClickEnabled As Boolean = False
    Public Property TextClickEnabled As Boolean = True
    Public Property DrawTextFocusRect As Boolean = True
    ''' <summary>
    ''' True: the pop-up does not start to sink while the mouse is over it.
    ''' </summary>
    Public Property KeepVisibleOnMouseOver As Boolean = True
    ''' <summary>
    ''' True: the pop-up rises again when the mouse enters it while it sinks.
    ''' </summary>
    Public Property ReShowOnMouseOver As Boolean = False

    Public Sub New()
        MyBase.New()
        Me.FormBorderStyle = FormBorderStyle.None
        Me.StartPosition = FormStartPosition.Manual
        Me.ShowInTaskbar = False
        Me.TopMost = True
        Me.BackColor = SystemColors.Info
        Me.DoubleBuffered = True
        tm_animation.Interval = 10
    End Sub

    ''' <summary>
    ''' The pop-up is shown without taking the focus from the window the user works in.
    ''' </summary>
    Protected Overrides ReadOnly Property ShowWithoutActivation As Boolean
        Get
            Return True
        End Get
    End Property

    Public Property TitleRectangle As Rectangle
        Get
            Return m_rTitle
        End Get
        Set(ByVal value As Rectangle)
            m_rTitle = value
        End Set
    End Property

    Public Property TextRectangle As Rectangle
        Get
            Return m_rText
        End Get
        Set(ByVal value As Rectangle)
            m_rText = value
        End Set
    End Property

    ''' <summary>
    ''' The skin of the pop-up; it sets the pop-up's size. Pixels of transparencyColor are see-through.
    ''' </summary>
    Public Sub SetBackgroundBitmap(ByVal bmp As Image, ByVal transparencyColor As Color)
        m_bmpBackground = New Bitmap(bmp)
        Me.TransparencyKey = transparencyColor
    End Sub

    ''' <summary>
    ''' The close button, drawn at position; pixels of transparencyColor are not drawn.
    ''' </summary>
    Public Sub SetCloseBitmap(ByVal bmp As Image, ByVal transparencyColor As Color, ByVal position As Point)
        m_bmpClose = New Bitmap(bmp)
        m_bmpClose.MakeTransparent(transparencyColor)
        m_ptClose = position
    End Sub

    ''' <summary>
    ''' Shows title and text: the pop-up rises in iRaise ms, stays iDuration ms and sinks in iFall
    ''' ms. Called while it is already up, it shows the new text and its stay starts again.
    ''' </summary>
    Public Overloads Sub Show(ByVal sTitle As String, ByVal sText As String, ByVal iRaise As Integer, ByVal iDuration As Integer, ByVal iFall As Integer)
        m_sTitle = sTitle
        m_sText = sText
        m_iRaise = Math.Max(iRaise, 0)
        m_iDuration = Math.Max(iDuration, 0)
        m_iFall = Math.Max(iFall, 0)

        Dim szFull As Size = fkt_FullSize()
        m_iFullHeight = szFull.Height

        Select Case m_eState
            Case eNotifierState.Hidden
                m_iStartHeight = 0
                sub_SetHeight(0, szFull.Width)
                sub_StartPhase(eNotifierState.Appearing)
                MyBase.Show()
            Case eNotifierState.Appearing
                ' keeps rising
            Case eNotifierState.Visible
                sub_StartPhase(eNotifierState.Visible)
            Case eNotifierState.Disappearing
                m_iStartHeight = Me.Height
                sub_StartPhase(eNotifierState.Appearing)
        End Select
        tm_animation.Start()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' The background bitmap's size, grown where needed so the title, text and close button fit.
    ''' </summary>
    Private Function fkt_FullSize() As Size
        Dim r As Rectangle = Rectangle.Union(m_rTitle, m_rText)
        If m_bmpClose IsNot Nothing Then r = Rectangle.Union(r, fkt_CloseRectangle())
        Dim iWidth As Integer = r.Right
        Dim iHeight As Integer = r.Bottom
        If m_bmpBackground IsNot Nothing Then
            iWidth = Math.Max(iWidth, m_bmpBackground.Width)
            iHeight = Math.Max(iHeight, m_bmpBackground.Height)
        End If
        Return New Size(iWidth, iHeight)
    End Function

    Private Function fkt_CloseRectangle() As Rectangle
        If m_bmpClose Is Nothing Then Return Rectangle.Empty
        Return New Rectangle(m_ptClose, m_bmpClose.Size)
    End Function

    Private Sub sub_StartPhase(ByVal eState As eNotifierState)
        m_eState = eState
        m_swPhase.Reset()
        m_swPhase.Start()
    End Sub

    ''' <summary>
    ''' Keeps the bottom edge on the bottom of the working area, so the top edge rises out of the
    ''' task bar first.
    ''' </summary>
    Private Sub sub_SetHeight(ByVal iHeight As Integer, Optional ByVal iWidth As Integer = -1)
        Dim rWork As Rectangle = Screen.PrimaryScreen.WorkingArea
        If iWidth < 0 Then iWidth = Me.Width
        Me.SetBounds(rWork.Right - iWidth, rWork.Bottom - iHeight, iWidth, iHeight)
    End Sub

    Private Sub tm_animation_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tm_animation.Tick
        Dim lElapsed As Long = m_swPhase.ElapsedMilliseconds
        Dim bMouseOver As Boolean = Me.Visible AndAlso Me.Bounds.Contains(Cursor.Position)

        Select Case m_eState
            Case eNotifierState.Appearing
                Dim iHeight As Integer = m_iFullHeight
                If m_iRaise > 0 AndAlso lElapsed < m_iRaise Then
                    iHeight = CInt(m_iStartHeight + (m_iFullHeight - m_iStartHeight) * lElapsed / m_iRaise)
                End If
                sub_SetHeight(iHeight)
                If iHeight >= m_iFullHeight Then sub_StartPhase(eNotifierState.Visible)

            Case eNotifierState.Visible
                If lElapsed >= m_iDuration Then
                    If KeepVisibleOnMouseOver AndAlso bMouseOver Then Exit Sub
                    m_iStartHeight = Me.Height
                    sub_StartPhase(eNotifierState.Disappearing)
                End If

            Case eNotifierState.Disappearing
                If ReShowOnMouseOver AndAlso bMouseOver Then
                    m_iStartHeight = Me.Height
                    sub_StartPhase(eNotifierState.Appearing)
                    Exit Sub
                End If
                Dim iHeight As Integer = 0
                If m_iFall > 0 AndAlso lElapsed < m_iFall Then
                    iHeight = CInt(m_iStartHeight * (1 - lElapsed / m_iFall))
                End If
                If iHeight <= 0 Then
                    sub_Hide()
                Else
                    sub_SetHeight(iHeight)
                End If

            Case Else
                tm_animation.Stop()
        End Select
    End Sub

    Private Sub sub_Hide()
        tm_animation.Stop()
        m_swPhase.Reset()
        m_eState = eNotifierState.Hidden
        MyBase.Hide()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim g As Graphics = e.Graphics

        If m_bmpBackground IsNot Nothing Then
            g.DrawImage(m_bmpBackground, New Rectangle(Point.Empty, New Size(Me.Width, m_iFullHeight)))
        End If

        If CloseButtonClickEnabled AndAlso m_bmpClose IsNot Nothing Then
            g.DrawImage(m_bmpClose, fkt_CloseRectangle())
        End If

        Using fntTitle As New Font(Me.Font, FontStyle.Bold)
            Dim fmtTitle As TextFormatFlags = TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis
            If TitleClickEnabled AndAlso m_bOverTitle Then
                Using fntLink As New Font(fntTitle, FontStyle.Bold Or FontStyle.Underline)
                    TextRenderer.DrawText(g, m_sTitle, fntLink, m_rTitle, Color.Blue, fmtTitle)
                End Using
            Else
                TextRenderer.DrawText(g, m_sTitle, fntTitle, m_rTitle, Color.Black, fmtTitle)
            End If
        End Using

        Dim fmtText As TextFormatFlags = TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.WordBreak Or TextFormatFlags.EndEllipsis
        If TextClickEnabled AndAlso m_bOverText Then
            Using fntLink As New Font(Me.Font, FontStyle.Underline)
                TextRenderer.DrawText(g, m_sText, fntLink, m_rText, Color.Blue, fmtText)
            End Using
            If DrawTextFocusRect Then ControlPaint.DrawFocusRectangle(g, m_rText)
        Else
            TextRenderer.DrawText(g, m_sText, Me.Font, m_rText, Color.Black, fmtText)
        End If

        MyBase.OnPaint(e)
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim bOverClose As Boolean = CloseButtonClickEnabled AndAlso fkt_CloseRectangle().Contains(e.Location)
        Dim bOverTitle As Boolean = TitleClickEnabled AndAlso Not bOverClose AndAlso m_rTitle.Contains(e.Location)
        Dim bOverText As Boolean = TextClickEnabled AndAlso Not bOverClose AndAlso m_rText.Contains(e.Location)

        If bOverClose <> m_bOverClose OrElse bOverTitle <> m_bOverTitle OrElse bOverText <> m_bOverText Then
            m_bOverClose = bOverClose
            m_bOverTitle = bOverTitle
            m_bOverText = bOverText
            Me.Cursor = If(bOverClose Or bOverTitle Or bOverText, Cursors.Hand, Cursors.Default)
            Me.Invalidate()
        End If
        MyBase.OnMouseMove(e)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        If m_bOverClose Or m_bOverTitle Or m_bOverText Then
            m_bOverClose = False
            m_bOverTitle = False
            m_bOverText = False
            Me.Cursor = Cursors.Default
            Me.Invalidate()
        End If
        MyBase.OnMouseLeave(e)
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseUp(e)
        If e.Button <> MouseButtons.Left Then Exit Sub

        If CloseButtonClickEnabled AndAlso fkt_CloseRectangle().Contains(e.Location) Then
            sub_Hide()
            RaiseEvent CloseButtonClick(Me, EventArgs.Empty)
        ElseIf TitleClickEnabled AndAlso m_rTitle.Contains(e.Location) Then
            RaiseEvent TitleClick(Me, EventArgs.Empty)
        ElseIf TextClickEnabled AndAlso m_rText.Contains(e.Location) Then
            RaiseEvent TextClick(Me, EventArgs.Empty)
        End If
    End Sub

End Class
