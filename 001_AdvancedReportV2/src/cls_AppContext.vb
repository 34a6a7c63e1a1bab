''' <summary>
''' The tray context of the /AUTOSTART start (mod_main.Main): the program runs without a window,
''' beside the scan timer, with a tray icon whose menu opens the main window
''' (mod_main.ShowDialog) or ends the program (mod_main.ExitApplication).
''' </summary>
Public Class cls_AppContext
    Inherits ApplicationContext

    Friend WithEvents m_TrayIcon As New NotifyIcon
    Friend WithEvents mnu_open As New ToolStripMenuItem
    Friend WithEvents mnu_exit As New ToolStripMenuItem

    Public Sub New()
        mnu_open.Text = Translate("TrayOpen", "Open")
        mnu_exit.Text = Translate("TrayExit", "Exit")
        m_TrayIcon.ContextMenuStrip = New ContextMenuStrip
        m_TrayIcon.ContextMenuStrip.Items.AddRange(New ToolStripItem() {mnu_open, mnu_exit})
        m_TrayIcon.Icon = My.Resources.Resources.DX1000
        m_TrayIcon.Text = gl_sPrgName
        m_TrayIcon.Visible = True
        AddHandler Application.ApplicationExit, AddressOf Application_ApplicationExit
    End Sub

    Private Sub mnu_open_Click(sender As Object, e As EventArgs) Handles mnu_open.Click, m_TrayIcon.DoubleClick
        mod_main.ShowDialog()
    End Sub

    ''' <summary>
    ''' While exit is forbidden (locked program, no service), the password is asked first.
    ''' </summary>
    Private Sub mnu_exit_Click(sender As Object, e As EventArgs) Handles mnu_exit.Click
        If AppStatus.ExitVerboten AndAlso LockedPrg() = False Then Return
        mod_main.ExitApplication()
    End Sub

    ''' <summary>
    ''' The icon leaves the tray with the program.
    ''' </summary>
    Private Sub Application_ApplicationExit(sender As Object, e As EventArgs)
        m_TrayIcon.Visible = False
        m_TrayIcon.Dispose()
    End Sub

End Class
