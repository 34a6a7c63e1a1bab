Imports System.Text

''' <summary>
''' The MDI main window. Its toolbar is the one of frm_mdic_tusreport; frm_mdic_main is the start
''' page, and each toolbar button opens its MDI child. mod_main shows the default instance, so the
''' forms that set frm_mdi_main.pic_lock and frm_mdi_main.lbl_DEMO reach the window shown.
''' </summary>
Public Class frm_mdi_main

    ''' <summary>
    ''' The tray icon of a window that was started without /AUTOSTART and then sent to the tray.
    ''' </summary>
    Private m_AppContext As cls_AppContext

    Private Sub frm_mdi_main_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = gl_sPrgName & " " & gl_sExeVersion
        '--------------------------------------------------------------------------------------------------
        'Password open?
        AppStatus.PasswordLocked = fkt_PasswortRead()
        pic_lock.Visible = AppStatus.PasswordLocked
        lbl_DEMO.Visible = AppStatus.bDemoVersion
        tsb_debugmenu.Visible = AppStatus.Debug
        ' tsb_scan_auto has no form that fits it; it stays disabled.
        tsb_scan_auto.Enabled = False
        TranslateForm(Me)
        ShowChild(Of frm_mdic_main)()
    End Sub

    ''' <summary>
    ''' Shows the MDI child of type T, maximized; an open one is brought to the front.
    ''' </summary>
    Private Sub ShowChild(Of T As {Form, New})()
        For Each frm As Form In Me.MdiChildren
            If TypeOf frm Is T Then
                frm.Activate()
                Return
            End If
        Next
        Dim frmChild As New T
        frmChild.MdiParent = Me
        ' Shown before it is maximized: Mono activates a child maximized before Show ahead of its
        ' Load, and the children's Activated reads what their Load sets up.
        frmChild.Show()
        frmChild.WindowState = FormWindowState.Maximized
    End Sub

    Private Sub tsb_main_Click(sender As Object, e As EventArgs) Handles tsb_main.Click
        ShowChild(Of frm_mdic_main)()
    End Sub

    Private Sub tsb_scan_Click(sender As Object, e As EventArgs) Handles tsb_scan.Click
        ShowChild(Of frm_mdic_scan)()
    End Sub

    Private Sub tsb_tusreport_Click(sender As Object, e As EventArgs) Handles tsb_tusreport.Click
        ShowChild(Of frm_mdic_tusmain)()
    End Sub

    Private Sub tsb_conversion_Click(sender As Object, e As EventArgs) Handles tsb_conversion.Click
        ShowChild(Of frm_mdic_conversion)()
    End Sub

    Private Sub tsb_prg_settings1_Click(sender As Object, e As EventArgs) Handles tsb_prg_settings1.Click
        ShowChild(Of frm_mdic_prgsetting)()
    End Sub

    ''' <summary>
    ''' The events of the service, as it writes them to gl_sFileStatus.
    ''' </summary>
    Private Sub tsb_events_Click(sender As Object, e As EventArgs) Handles tsb_events.Click
        ' Show with an owner refuses a form that is already shown.
        If Not frm_status.Visible Then frm_status.Show(Me)
        frm_status.Activate()
    End Sub

    Private Sub tsb_help_Click(sender As Object, e As EventArgs) Handles tsb_help.Click, tsb_mnu_help.ButtonClick
        OpenDocument(gl_sPathApplication & "Advancedreportv2.pdf", "")
    End Sub

    Private Sub tsb_Errorhandling_Click(sender As Object, e As EventArgs) Handles tsb_Errorhandling.Click
        fkt_createErrorLogZipFile()
    End Sub

    Private Sub tsb_about_Click(sender As Object, e As EventArgs) Handles tsb_about.Click
        Dim AboutBox1 As New AboutBox
        AboutBox1.AppMoreInfo = gl_sWebsite
        AboutBox1.AppDetailsButton = True
        AboutBox1.ShowDialog(Me)
    End Sub

    Private Sub tsb_showExplorerApp_Click(sender As Object, e As EventArgs) Handles tsb_showExplorerApp.Click
        OpenDocument(gl_sPathAllUserApplication, "Explorer.exe")
    End Sub

    ''' <summary>
    ''' Ends the program. While exit is forbidden (locked program, no service), the password is
    ''' asked first.
    ''' </summary>
    Private Sub tsb_close_Click(sender As Object, e As EventArgs) Handles tsb_close.Click
        If AppStatus.ExitVerboten AndAlso LockedPrg() = False Then Return
        mod_main.ExitApplication()
    End Sub

    ''' <summary>
    ''' Sends the program to the tray, as /AUTOSTART starts it: the window hides, the scan timer
    ''' runs again, and the tray icon brings the window back (mod_main.ShowDialog).
    ''' </summary>
    Private Sub tsb_ToTray_Click(sender As Object, e As EventArgs) Handles tsb_ToTray.Click
        Dim sb As New StringBuilder
        sb.Append("frm_mdi_main.tsb_ToTray_Click").AppendLine()
        Try
            ' A window started without /AUTOSTART has no tray icon yet.
            If AppStatus.StartFromSystray = False AndAlso m_AppContext Is Nothing Then m_AppContext = New cls_AppContext
            fkt_scanloadSettings(True)
            tm_scantimer.Enabled = True
            ' mod_main.ShowDialog opens the window again only while this flag is False.
            gl_bStartFromSystray = False
            Me.Hide()
        Catch ex As Exception
            sb.Append(ex.ToString).AppendLine()
            clsLog.Eventlog(sb, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
        End Try
    End Sub

    ''' <summary>
    ''' The close box sends a window that has a tray icon back to the tray; otherwise it ends the
    ''' program, with the password asked first while exit is forbidden.
    ''' </summary>
    Private Sub frm_mdi_main_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If e.CloseReason <> CloseReason.UserClosing Then Return
        If AppStatus.StartFromSystray OrElse m_AppContext IsNot Nothing Then
            e.Cancel = True
            tsb_ToTray.PerformClick()
        ElseIf AppStatus.ExitVerboten AndAlso LockedPrg() = False Then
            e.Cancel = True
        End If
    End Sub

End Class
