<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_mdic_tusreport
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_mdic_tusreport))
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.tsb_main = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsb_conversion = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsb_scan = New System.Windows.Forms.ToolStripButton()
        Me.tsb_scan_auto = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsb_prg_settings1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsb_events = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsb_mnu_help = New System.Windows.Forms.ToolStripSplitButton()
        Me.tsb_help = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsb_Errorhandling = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsb_about = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsb_debugmenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsb_showExplorerApp = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsb_close = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsb_ToTray = New System.Windows.Forms.ToolStripButton()
        Me.tsb_tusreport = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip3.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip3
        '
        Me.ToolStrip3.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsb_main, Me.ToolStripSeparator7, Me.tsb_conversion, Me.ToolStripSeparator4, Me.tsb_scan, Me.tsb_scan_auto, Me.ToolStripSeparator5, Me.tsb_prg_settings1, Me.ToolStripSeparator3, Me.tsb_events, Me.ToolStripSeparator2, Me.tsb_mnu_help, Me.tsb_close, Me.ToolStripSeparator6, Me.tsb_ToTray, Me.tsb_tusreport})
        Me.ToolStrip3.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.Size = New System.Drawing.Size(1038, 39)
        Me.ToolStrip3.TabIndex = 24
        Me.ToolStrip3.Text = "ToolStrip2"
        '
        'tsb_main
        '
        Me.tsb_main.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_main.Image = CType(resources.GetObject("tsb_main.Image"), System.Drawing.Image)
        Me.tsb_main.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_main.Name = "tsb_main"
        Me.tsb_main.Size = New System.Drawing.Size(36, 36)
        Me.tsb_main.Text = "Home"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 39)
        '
        'tsb_conversion
        '
        Me.tsb_conversion.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_conversion.Image = My.Resources.Resources.appointment_new
        Me.tsb_conversion.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_conversion.Name = "tsb_conversion"
        Me.tsb_conversion.Size = New System.Drawing.Size(36, 36)
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 39)
        '
        'tsb_scan
        '
        Me.tsb_scan.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_scan.Image = CType(resources.GetObject("tsb_scan.Image"), System.Drawing.Image)
        Me.tsb_scan.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_scan.Name = "tsb_scan"
        Me.tsb_scan.Size = New System.Drawing.Size(36, 36)
        '
        'tsb_scan_auto
        '
        Me.tsb_scan_auto.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_scan_auto.Image = My.Resources.Resources.preferences_system_time
        Me.tsb_scan_auto.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_scan_auto.Name = "tsb_scan_auto"
        Me.tsb_scan_auto.Size = New System.Drawing.Size(36, 36)
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 39)
        '
        'tsb_prg_settings1
        '
        Me.tsb_prg_settings1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_prg_settings1.Image = CType(resources.GetObject("tsb_prg_settings1.Image"), System.Drawing.Image)
        Me.tsb_prg_settings1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_prg_settings1.Name = "tsb_prg_settings1"
        Me.tsb_prg_settings1.Size = New System.Drawing.Size(36, 36)
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 39)
        '
        'tsb_events
        '
        Me.tsb_events.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_events.Image = CType(resources.GetObject("tsb_events.Image"), System.Drawing.Image)
        Me.tsb_events.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_events.Name = "tsb_events"
        Me.tsb_events.Size = New System.Drawing.Size(36, 36)
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 39)
        '
        'tsb_mnu_help
        '
        Me.tsb_mnu_help.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsb_mnu_help.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_mnu_help.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsb_help, Me.tsb_Errorhandling, Me.ToolStripSeparator1, Me.tsb_about, Me.tsb_debugmenu})
        Me.tsb_mnu_help.Image = CType(resources.GetObject("tsb_mnu_help.Image"), System.Drawing.Image)
        Me.tsb_mnu_help.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_mnu_help.Name = "tsb_mnu_help"
        Me.tsb_mnu_help.Size = New System.Drawing.Size(48, 36)
        Me.tsb_mnu_help.Text = "Help"
        '
        'tsb_help
        '
        Me.tsb_help.Name = "tsb_help"
        Me.tsb_help.Size = New System.Drawing.Size(151, 22)
        Me.tsb_help.Text = "Hilfe"
        '
        'tsb_Errorhandling
        '
        Me.tsb_Errorhandling.Name = "tsb_Errorhandling"
        Me.tsb_Errorhandling.Size = New System.Drawing.Size(151, 22)
        Me.tsb_Errorhandling.Text = "Error Handling"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(148, 6)
        '
        'tsb_about
        '
        Me.tsb_about.Name = "tsb_about"
        Me.tsb_about.Size = New System.Drawing.Size(151, 22)
        Me.tsb_about.Text = "Über"
        '
        'tsb_debugmenu
        '
        Me.tsb_debugmenu.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.tsb_debugmenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsb_showExplorerApp})
        Me.tsb_debugmenu.Name = "tsb_debugmenu"
        Me.tsb_debugmenu.Size = New System.Drawing.Size(151, 22)
        Me.tsb_debugmenu.Text = "Debug"
        Me.tsb_debugmenu.Visible = False
        '
        'tsb_showExplorerApp
        '
        Me.tsb_showExplorerApp.Name = "tsb_showExplorerApp"
        Me.tsb_showExplorerApp.Size = New System.Drawing.Size(169, 22)
        Me.tsb_showExplorerApp.Text = "show AppExplorer"
        '
        'tsb_close
        '
        Me.tsb_close.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsb_close.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_close.Image = CType(resources.GetObject("tsb_close.Image"), System.Drawing.Image)
        Me.tsb_close.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_close.Name = "tsb_close"
        Me.tsb_close.Size = New System.Drawing.Size(36, 36)
        Me.tsb_close.Text = "EXIT"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 39)
        '
        'tsb_ToTray
        '
        Me.tsb_ToTray.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsb_ToTray.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_ToTray.Image = CType(resources.GetObject("tsb_ToTray.Image"), System.Drawing.Image)
        Me.tsb_ToTray.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_ToTray.Name = "tsb_ToTray"
        Me.tsb_ToTray.Size = New System.Drawing.Size(36, 36)
        '
        'tsb_tusreport
        '
        Me.tsb_tusreport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_tusreport.Image = My.Resources.Resources._037469_blue_jelly_icon_transport_travel_transportation_airplane9a_s
        Me.tsb_tusreport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_tusreport.Name = "tsb_tusreport"
        Me.tsb_tusreport.Size = New System.Drawing.Size(36, 36)
        Me.tsb_tusreport.Text = "DALSATROReport"
        '
        'frm_mdic_tusreport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1038, 525)
        Me.Controls.Add(Me.ToolStrip3)
        Me.Name = "frm_mdic_tusreport"
        Me.Text = "DALSATROReport"
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip3 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsb_main As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsb_conversion As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsb_scan As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsb_scan_auto As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsb_prg_settings1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsb_events As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsb_mnu_help As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents tsb_help As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsb_Errorhandling As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsb_about As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsb_debugmenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsb_showExplorerApp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsb_close As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsb_ToTray As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsb_tusreport As System.Windows.Forms.ToolStripButton
End Class
