<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_mdic_prgsetting
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_mdic_prgsetting))
        Me.mnu_service = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnu_start = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_stop = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_pause = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_conti = New System.Windows.Forms.ToolStripMenuItem()
        Me.tm_service = New System.Windows.Forms.Timer(Me.components)
        Me.tsb_settings = New System.Windows.Forms.TabControl()
        Me.tab_0 = New System.Windows.Forms.TabPage()
        Me.lbl_settingstab1 = New System.Windows.Forms.Label()
        Me.gbx_settings = New System.Windows.Forms.GroupBox()
        Me.clb_eventlograte = New System.Windows.Forms.CheckedListBox()
        Me.lbl_eventloggingrate = New System.Windows.Forms.Label()
        Me.lbl_TerminationTimeService = New System.Windows.Forms.Label()
        Me.txt_TerminationTimeServiceMIN = New System.Windows.Forms.NumericUpDown()
        Me.lbl_ErrorCountMAXService = New System.Windows.Forms.Label()
        Me.txt_ErrorCountMAXService = New System.Windows.Forms.NumericUpDown()
        Me.lbl_settingstab0 = New System.Windows.Forms.Label()
        Me.gbx_service = New System.Windows.Forms.GroupBox()
        Me.gbx_servicesettings = New System.Windows.Forms.GroupBox()
        Me.lbl_InstanceCounterTotal = New System.Windows.Forms.Label()
        Me.txt_InstanceCounterTotal = New System.Windows.Forms.NumericUpDown()
        Me.cmd_createpath = New System.Windows.Forms.Button()
        Me.lbl_checkpathMessage = New System.Windows.Forms.Label()
        Me.lbl_checkpath = New System.Windows.Forms.Label()
        Me.cmd_servicectrl = New System.Windows.Forms.Button()
        Me.cmd_showservices = New System.Windows.Forms.Button()
        Me.lbl_Admin = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.lbl_thisPC = New System.Windows.Forms.Label()
        Me.lbl_thisPCLabel = New System.Windows.Forms.Label()
        Me.lbl_StatusService = New System.Windows.Forms.Label()
        Me.lbl_StatusServiceLabel = New System.Windows.Forms.Label()
        Me.gbx_licence = New System.Windows.Forms.GroupBox()
        Me.pic_pw = New System.Windows.Forms.PictureBox()
        Me.pic_wrongkey = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.lbl_version = New System.Windows.Forms.Label()
        Me.txt_LicenceSerial3 = New System.Windows.Forms.TextBox()
        Me.txt_LicenceSerial2 = New System.Windows.Forms.TextBox()
        Me.lbl_licenceNo = New System.Windows.Forms.Label()
        Me.lbl_name = New System.Windows.Forms.Label()
        Me.txt_LicenceName = New System.Windows.Forms.TextBox()
        Me.txt_LicenceSerial1 = New System.Windows.Forms.TextBox()
        Me.cmd_serialno = New System.Windows.Forms.Button()
        Me.gbx_prglock = New System.Windows.Forms.GroupBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.cbx_prglock = New System.Windows.Forms.CheckBox()
        Me.tab_1 = New System.Windows.Forms.TabPage()
        Me.gbx_language = New System.Windows.Forms.GroupBox()
        Me.cmb_language = New System.Windows.Forms.ComboBox()
        Me.cmd_lng = New System.Windows.Forms.Button()
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.tsb_save = New System.Windows.Forms.ToolStripButton()
        Me.tsb_undo = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsb_export = New System.Windows.Forms.ToolStripButton()
        Me.tsb_import = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsb_print = New System.Windows.Forms.ToolStripButton()
        Me.tsb_printpreview = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.lbl_projectname = New System.Windows.Forms.ToolStripLabel()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnu_service.SuspendLayout()
        Me.tsb_settings.SuspendLayout()
        Me.tab_0.SuspendLayout()
        Me.gbx_settings.SuspendLayout()
        CType(Me.txt_TerminationTimeServiceMIN, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txt_ErrorCountMAXService, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbx_service.SuspendLayout()
        Me.gbx_servicesettings.SuspendLayout()
        CType(Me.txt_InstanceCounterTotal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbx_licence.SuspendLayout()
        CType(Me.pic_pw, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pic_wrongkey, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbx_prglock.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab_1.SuspendLayout()
        Me.gbx_language.SuspendLayout()
        Me.ToolStrip3.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnu_service
        '
        Me.mnu_service.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_start, Me.mnu_stop, Me.mnu_pause, Me.mnu_conti})
        Me.mnu_service.Name = "mnu_service"
        Me.mnu_service.Size = New System.Drawing.Size(124, 92)
        '
        'mnu_start
        '
        Me.mnu_start.Name = "mnu_start"
        Me.mnu_start.Size = New System.Drawing.Size(123, 22)
        Me.mnu_start.Text = "Start"
        '
        'mnu_stop
        '
        Me.mnu_stop.Name = "mnu_stop"
        Me.mnu_stop.Size = New System.Drawing.Size(123, 22)
        Me.mnu_stop.Text = "Stop"
        '
        'mnu_pause
        '
        Me.mnu_pause.Name = "mnu_pause"
        Me.mnu_pause.Size = New System.Drawing.Size(123, 22)
        Me.mnu_pause.Text = "Pause"
        '
        'mnu_conti
        '
        Me.mnu_conti.Name = "mnu_conti"
        Me.mnu_conti.Size = New System.Drawing.Size(123, 22)
        Me.mnu_conti.Text = "Continue"
        '
        'tm_service
        '
        Me.tm_service.Enabled = True
        Me.tm_service.Interval = 1000
        '
        'tsb_settings
        '
        Me.tsb_settings.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tsb_settings.Controls.Add(Me.tab_0)
        Me.tsb_settings.Controls.Add(Me.tab_1)
        Me.tsb_settings.Location = New System.Drawing.Point(5, 42)
        Me.tsb_settings.Name = "tsb_settings"
        Me.tsb_settings.SelectedIndex = 0
        Me.tsb_settings.Size = New System.Drawing.Size(778, 545)
        Me.tsb_settings.TabIndex = 1
        '
        'tab_0
        '
        Me.tab_0.Controls.Add(Me.lbl_settingstab1)
        Me.tab_0.Controls.Add(Me.gbx_settings)
        Me.tab_0.Controls.Add(Me.lbl_settingstab0)
        Me.tab_0.Controls.Add(Me.gbx_service)
        Me.tab_0.Controls.Add(Me.gbx_licence)
        Me.tab_0.Controls.Add(Me.gbx_prglock)
        Me.tab_0.Location = New System.Drawing.Point(4, 22)
        Me.tab_0.Name = "tab_0"
        Me.tab_0.Padding = New System.Windows.Forms.Padding(3)
        Me.tab_0.Size = New System.Drawing.Size(770, 519)
        Me.tab_0.TabIndex = 0
        Me.tab_0.Text = "- SETTINGS PART 1 -"
        Me.tab_0.UseVisualStyleBackColor = True
        '
        'lbl_settingstab1
        '
        Me.lbl_settingstab1.AutoSize = True
        Me.lbl_settingstab1.Location = New System.Drawing.Point(132, 3)
        Me.lbl_settingstab1.Name = "lbl_settingstab1"
        Me.lbl_settingstab1.Size = New System.Drawing.Size(94, 13)
        Me.lbl_settingstab1.TabIndex = 19
        Me.lbl_settingstab1.Text = "- Settings Page 2 -"
        Me.lbl_settingstab1.Visible = False
        '
        'gbx_settings
        '
        Me.gbx_settings.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbx_settings.Controls.Add(Me.clb_eventlograte)
        Me.gbx_settings.Controls.Add(Me.lbl_eventloggingrate)
        Me.gbx_settings.Controls.Add(Me.lbl_TerminationTimeService)
        Me.gbx_settings.Controls.Add(Me.txt_TerminationTimeServiceMIN)
        Me.gbx_settings.Controls.Add(Me.lbl_ErrorCountMAXService)
        Me.gbx_settings.Controls.Add(Me.txt_ErrorCountMAXService)
        Me.gbx_settings.Location = New System.Drawing.Point(14, 342)
        Me.gbx_settings.Name = "gbx_settings"
        Me.gbx_settings.Size = New System.Drawing.Size(737, 171)
        Me.gbx_settings.TabIndex = 3
        Me.gbx_settings.TabStop = False
        Me.gbx_settings.Text = "Settings"
        '
        'clb_eventlograte
        '
        Me.clb_eventlograte.FormattingEnabled = True
        Me.clb_eventlograte.Items.AddRange(New Object() {"minimum entrys and Error [Default]", "Interessting events", "scan folder events", "convertion events"})
        Me.clb_eventlograte.Location = New System.Drawing.Point(21, 40)
        Me.clb_eventlograte.Name = "clb_eventlograte"
        Me.clb_eventlograte.Size = New System.Drawing.Size(373, 124)
        Me.clb_eventlograte.TabIndex = 6
        '
        'lbl_eventloggingrate
        '
        Me.lbl_eventloggingrate.Location = New System.Drawing.Point(21, 19)
        Me.lbl_eventloggingrate.Name = "lbl_eventloggingrate"
        Me.lbl_eventloggingrate.Size = New System.Drawing.Size(137, 16)
        Me.lbl_eventloggingrate.TabIndex = 4
        Me.lbl_eventloggingrate.Text = "event logging rate"
        Me.lbl_eventloggingrate.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_TerminationTimeService
        '
        Me.lbl_TerminationTimeService.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_TerminationTimeService.Location = New System.Drawing.Point(472, 53)
        Me.lbl_TerminationTimeService.Name = "lbl_TerminationTimeService"
        Me.lbl_TerminationTimeService.Size = New System.Drawing.Size(175, 18)
        Me.lbl_TerminationTimeService.TabIndex = 2
        Me.lbl_TerminationTimeService.Text = "Termination Time Service [min]"
        Me.lbl_TerminationTimeService.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_TerminationTimeServiceMIN
        '
        Me.txt_TerminationTimeServiceMIN.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_TerminationTimeServiceMIN.Location = New System.Drawing.Point(653, 54)
        Me.txt_TerminationTimeServiceMIN.Maximum = New Decimal(New Integer() {2000000, 0, 0, 0})
        Me.txt_TerminationTimeServiceMIN.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txt_TerminationTimeServiceMIN.Name = "txt_TerminationTimeServiceMIN"
        Me.txt_TerminationTimeServiceMIN.Size = New System.Drawing.Size(69, 20)
        Me.txt_TerminationTimeServiceMIN.TabIndex = 3
        Me.txt_TerminationTimeServiceMIN.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'lbl_ErrorCountMAXService
        '
        Me.lbl_ErrorCountMAXService.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_ErrorCountMAXService.Location = New System.Drawing.Point(469, 19)
        Me.lbl_ErrorCountMAXService.Name = "lbl_ErrorCountMAXService"
        Me.lbl_ErrorCountMAXService.Size = New System.Drawing.Size(178, 18)
        Me.lbl_ErrorCountMAXService.TabIndex = 0
        Me.lbl_ErrorCountMAXService.Text = "Error Count MAX Service"
        Me.lbl_ErrorCountMAXService.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_ErrorCountMAXService
        '
        Me.txt_ErrorCountMAXService.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_ErrorCountMAXService.Location = New System.Drawing.Point(653, 20)
        Me.txt_ErrorCountMAXService.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txt_ErrorCountMAXService.Name = "txt_ErrorCountMAXService"
        Me.txt_ErrorCountMAXService.Size = New System.Drawing.Size(69, 20)
        Me.txt_ErrorCountMAXService.TabIndex = 1
        Me.txt_ErrorCountMAXService.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'lbl_settingstab0
        '
        Me.lbl_settingstab0.AutoSize = True
        Me.lbl_settingstab0.Location = New System.Drawing.Point(6, 3)
        Me.lbl_settingstab0.Name = "lbl_settingstab0"
        Me.lbl_settingstab0.Size = New System.Drawing.Size(94, 13)
        Me.lbl_settingstab0.TabIndex = 18
        Me.lbl_settingstab0.Text = "- Settings Page 1 -"
        Me.lbl_settingstab0.Visible = False
        '
        'gbx_service
        '
        Me.gbx_service.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbx_service.Controls.Add(Me.gbx_servicesettings)
        Me.gbx_service.Controls.Add(Me.cmd_createpath)
        Me.gbx_service.Controls.Add(Me.lbl_checkpathMessage)
        Me.gbx_service.Controls.Add(Me.lbl_checkpath)
        Me.gbx_service.Controls.Add(Me.cmd_servicectrl)
        Me.gbx_service.Controls.Add(Me.cmd_showservices)
        Me.gbx_service.Controls.Add(Me.lbl_Admin)
        Me.gbx_service.Controls.Add(Me.PictureBox2)
        Me.gbx_service.Controls.Add(Me.lbl_thisPC)
        Me.gbx_service.Controls.Add(Me.lbl_thisPCLabel)
        Me.gbx_service.Controls.Add(Me.lbl_StatusService)
        Me.gbx_service.Controls.Add(Me.lbl_StatusServiceLabel)
        Me.gbx_service.Location = New System.Drawing.Point(14, 147)
        Me.gbx_service.Name = "gbx_service"
        Me.gbx_service.Size = New System.Drawing.Size(750, 189)
        Me.gbx_service.TabIndex = 1
        Me.gbx_service.TabStop = False
        Me.gbx_service.Text = "Service"
        '
        'gbx_servicesettings
        '
        Me.gbx_servicesettings.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbx_servicesettings.Controls.Add(Me.lbl_InstanceCounterTotal)
        Me.gbx_servicesettings.Controls.Add(Me.txt_InstanceCounterTotal)
        Me.gbx_servicesettings.Location = New System.Drawing.Point(484, 19)
        Me.gbx_servicesettings.Name = "gbx_servicesettings"
        Me.gbx_servicesettings.Size = New System.Drawing.Size(266, 110)
        Me.gbx_servicesettings.TabIndex = 32
        Me.gbx_servicesettings.TabStop = False
        '
        'lbl_InstanceCounterTotal
        '
        Me.lbl_InstanceCounterTotal.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_InstanceCounterTotal.Location = New System.Drawing.Point(0, 28)
        Me.lbl_InstanceCounterTotal.Name = "lbl_InstanceCounterTotal"
        Me.lbl_InstanceCounterTotal.Size = New System.Drawing.Size(163, 18)
        Me.lbl_InstanceCounterTotal.TabIndex = 32
        Me.lbl_InstanceCounterTotal.Text = "Software Instance Counter"
        Me.lbl_InstanceCounterTotal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_InstanceCounterTotal
        '
        Me.txt_InstanceCounterTotal.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_InstanceCounterTotal.Location = New System.Drawing.Point(169, 29)
        Me.txt_InstanceCounterTotal.Maximum = New Decimal(New Integer() {30, 0, 0, 0})
        Me.txt_InstanceCounterTotal.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txt_InstanceCounterTotal.Name = "txt_InstanceCounterTotal"
        Me.txt_InstanceCounterTotal.Size = New System.Drawing.Size(69, 20)
        Me.txt_InstanceCounterTotal.TabIndex = 33
        Me.txt_InstanceCounterTotal.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'cmd_createpath
        '
        Me.cmd_createpath.Image = My.Resources.Resources.address_book_new
        Me.cmd_createpath.Location = New System.Drawing.Point(131, 132)
        Me.cmd_createpath.Name = "cmd_createpath"
        Me.cmd_createpath.Size = New System.Drawing.Size(60, 47)
        Me.cmd_createpath.TabIndex = 13
        Me.cmd_createpath.Text = "..."
        Me.cmd_createpath.UseVisualStyleBackColor = True
        Me.cmd_createpath.Visible = False
        '
        'lbl_checkpathMessage
        '
        Me.lbl_checkpathMessage.AutoSize = True
        Me.lbl_checkpathMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_checkpathMessage.ForeColor = System.Drawing.Color.DarkGray
        Me.lbl_checkpathMessage.Location = New System.Drawing.Point(196, 162)
        Me.lbl_checkpathMessage.Name = "lbl_checkpathMessage"
        Me.lbl_checkpathMessage.Size = New System.Drawing.Size(170, 13)
        Me.lbl_checkpathMessage.TabIndex = 15
        Me.lbl_checkpathMessage.Text = "Check Path on Windows7/8!"
        '
        'lbl_checkpath
        '
        Me.lbl_checkpath.AutoSize = True
        Me.lbl_checkpath.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_checkpath.ForeColor = System.Drawing.Color.DarkGray
        Me.lbl_checkpath.Location = New System.Drawing.Point(207, 149)
        Me.lbl_checkpath.Name = "lbl_checkpath"
        Me.lbl_checkpath.Size = New System.Drawing.Size(170, 13)
        Me.lbl_checkpath.TabIndex = 14
        Me.lbl_checkpath.Text = "Check Path on Windows7/8!"
        '
        'cmd_servicectrl
        '
        Me.cmd_servicectrl.Image = My.Resources.Resources.emblem_work
        Me.cmd_servicectrl.Location = New System.Drawing.Point(21, 133)
        Me.cmd_servicectrl.Name = "cmd_servicectrl"
        Me.cmd_servicectrl.Size = New System.Drawing.Size(96, 46)
        Me.cmd_servicectrl.TabIndex = 12
        Me.cmd_servicectrl.UseVisualStyleBackColor = True
        '
        'cmd_showservices
        '
        Me.cmd_showservices.Location = New System.Drawing.Point(236, 73)
        Me.cmd_showservices.Name = "cmd_showservices"
        Me.cmd_showservices.Size = New System.Drawing.Size(141, 25)
        Me.cmd_showservices.TabIndex = 11
        Me.cmd_showservices.Text = "Windows Service"
        Me.cmd_showservices.UseVisualStyleBackColor = True
        '
        'lbl_Admin
        '
        Me.lbl_Admin.AutoSize = True
        Me.lbl_Admin.BackColor = System.Drawing.Color.Transparent
        Me.lbl_Admin.Location = New System.Drawing.Point(17, 101)
        Me.lbl_Admin.Name = "lbl_Admin"
        Me.lbl_Admin.Size = New System.Drawing.Size(13, 13)
        Me.lbl_Admin.TabIndex = 10
        Me.lbl_Admin.Text = "--"
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = My.Resources.Resources.Control_Panel
        Me.PictureBox2.Location = New System.Drawing.Point(24, 24)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(78, 74)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 29
        Me.PictureBox2.TabStop = False
        '
        'lbl_thisPC
        '
        Me.lbl_thisPC.AutoSize = True
        Me.lbl_thisPC.ForeColor = System.Drawing.Color.Coral
        Me.lbl_thisPC.Location = New System.Drawing.Point(322, 24)
        Me.lbl_thisPC.Name = "lbl_thisPC"
        Me.lbl_thisPC.Size = New System.Drawing.Size(57, 13)
        Me.lbl_thisPC.TabIndex = 1
        Me.lbl_thisPC.Text = "<HISxxxx>"
        '
        'lbl_thisPCLabel
        '
        Me.lbl_thisPCLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_thisPCLabel.Location = New System.Drawing.Point(267, 22)
        Me.lbl_thisPCLabel.Name = "lbl_thisPCLabel"
        Me.lbl_thisPCLabel.Size = New System.Drawing.Size(49, 17)
        Me.lbl_thisPCLabel.TabIndex = 0
        Me.lbl_thisPCLabel.Text = "PC:"
        Me.lbl_thisPCLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_StatusService
        '
        Me.lbl_StatusService.AutoSize = True
        Me.lbl_StatusService.ForeColor = System.Drawing.Color.Coral
        Me.lbl_StatusService.Location = New System.Drawing.Point(322, 43)
        Me.lbl_StatusService.Name = "lbl_StatusService"
        Me.lbl_StatusService.Size = New System.Drawing.Size(117, 13)
        Me.lbl_StatusService.TabIndex = 3
        Me.lbl_StatusService.Text = "<Status Service Local>"
        '
        'lbl_StatusServiceLabel
        '
        Me.lbl_StatusServiceLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_StatusServiceLabel.Location = New System.Drawing.Point(153, 43)
        Me.lbl_StatusServiceLabel.Name = "lbl_StatusServiceLabel"
        Me.lbl_StatusServiceLabel.Size = New System.Drawing.Size(163, 13)
        Me.lbl_StatusServiceLabel.TabIndex = 2
        Me.lbl_StatusServiceLabel.Text = "Service Status Server:"
        Me.lbl_StatusServiceLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'gbx_licence
        '
        Me.gbx_licence.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbx_licence.Controls.Add(Me.pic_pw)
        Me.gbx_licence.Controls.Add(Me.pic_wrongkey)
        Me.gbx_licence.Controls.Add(Me.PictureBox3)
        Me.gbx_licence.Controls.Add(Me.lbl_version)
        Me.gbx_licence.Controls.Add(Me.txt_LicenceSerial3)
        Me.gbx_licence.Controls.Add(Me.txt_LicenceSerial2)
        Me.gbx_licence.Controls.Add(Me.lbl_licenceNo)
        Me.gbx_licence.Controls.Add(Me.lbl_name)
        Me.gbx_licence.Controls.Add(Me.txt_LicenceName)
        Me.gbx_licence.Controls.Add(Me.txt_LicenceSerial1)
        Me.gbx_licence.Controls.Add(Me.cmd_serialno)
        Me.gbx_licence.Location = New System.Drawing.Point(15, 21)
        Me.gbx_licence.Name = "gbx_licence"
        Me.gbx_licence.Size = New System.Drawing.Size(528, 126)
        Me.gbx_licence.TabIndex = 0
        Me.gbx_licence.TabStop = False
        Me.gbx_licence.Text = "Licence"
        '
        'pic_pw
        '
        Me.pic_pw.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pic_pw.Image = My.Resources.Resources.pw_eye
        Me.pic_pw.Location = New System.Drawing.Point(495, 17)
        Me.pic_pw.Name = "pic_pw"
        Me.pic_pw.Size = New System.Drawing.Size(19, 20)
        Me.pic_pw.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pic_pw.TabIndex = 18
        Me.pic_pw.TabStop = False
        '
        'pic_wrongkey
        '
        Me.pic_wrongkey.Image = My.Resources.Resources.wrong_key_icon
        Me.pic_wrongkey.Location = New System.Drawing.Point(6, 18)
        Me.pic_wrongkey.Name = "pic_wrongkey"
        Me.pic_wrongkey.Size = New System.Drawing.Size(113, 102)
        Me.pic_wrongkey.TabIndex = 17
        Me.pic_wrongkey.TabStop = False
        Me.pic_wrongkey.Visible = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = My.Resources.Resources.kwalletmanager
        Me.PictureBox3.Location = New System.Drawing.Point(19, 26)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(62, 67)
        Me.PictureBox3.TabIndex = 16
        Me.PictureBox3.TabStop = False
        '
        'lbl_version
        '
        Me.lbl_version.AutoSize = True
        Me.lbl_version.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_version.Location = New System.Drawing.Point(169, 83)
        Me.lbl_version.Name = "lbl_version"
        Me.lbl_version.Size = New System.Drawing.Size(186, 25)
        Me.lbl_version.TabIndex = 6
        Me.lbl_version.Text = "DEMO VERSION"
        '
        'txt_LicenceSerial3
        '
        Me.txt_LicenceSerial3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_LicenceSerial3.Location = New System.Drawing.Point(399, 17)
        Me.txt_LicenceSerial3.MaxLength = 11
        Me.txt_LicenceSerial3.Name = "txt_LicenceSerial3"
        Me.txt_LicenceSerial3.Size = New System.Drawing.Size(90, 20)
        Me.txt_LicenceSerial3.TabIndex = 2
        '
        'txt_LicenceSerial2
        '
        Me.txt_LicenceSerial2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_LicenceSerial2.Location = New System.Drawing.Point(303, 17)
        Me.txt_LicenceSerial2.MaxLength = 10
        Me.txt_LicenceSerial2.Name = "txt_LicenceSerial2"
        Me.txt_LicenceSerial2.Size = New System.Drawing.Size(90, 20)
        Me.txt_LicenceSerial2.TabIndex = 1
        '
        'lbl_licenceNo
        '
        Me.lbl_licenceNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_licenceNo.Location = New System.Drawing.Point(48, 20)
        Me.lbl_licenceNo.Name = "lbl_licenceNo"
        Me.lbl_licenceNo.Size = New System.Drawing.Size(153, 17)
        Me.lbl_licenceNo.TabIndex = 3
        Me.lbl_licenceNo.Text = "Licence No"
        Me.lbl_licenceNo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_name
        '
        Me.lbl_name.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_name.Location = New System.Drawing.Point(59, 55)
        Me.lbl_name.Name = "lbl_name"
        Me.lbl_name.Size = New System.Drawing.Size(142, 15)
        Me.lbl_name.TabIndex = 4
        Me.lbl_name.Text = "Name"
        Me.lbl_name.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txt_LicenceName
        '
        Me.txt_LicenceName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_LicenceName.Location = New System.Drawing.Point(207, 52)
        Me.txt_LicenceName.Name = "txt_LicenceName"
        Me.txt_LicenceName.Size = New System.Drawing.Size(282, 20)
        Me.txt_LicenceName.TabIndex = 5
        '
        'txt_LicenceSerial1
        '
        Me.txt_LicenceSerial1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_LicenceSerial1.Location = New System.Drawing.Point(207, 17)
        Me.txt_LicenceSerial1.MaxLength = 10
        Me.txt_LicenceSerial1.Name = "txt_LicenceSerial1"
        Me.txt_LicenceSerial1.Size = New System.Drawing.Size(90, 20)
        Me.txt_LicenceSerial1.TabIndex = 0
        '
        'cmd_serialno
        '
        Me.cmd_serialno.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_serialno.Location = New System.Drawing.Point(361, 78)
        Me.cmd_serialno.Name = "cmd_serialno"
        Me.cmd_serialno.Size = New System.Drawing.Size(128, 30)
        Me.cmd_serialno.TabIndex = 7
        Me.cmd_serialno.Text = "save serialno"
        Me.cmd_serialno.UseVisualStyleBackColor = True
        '
        'gbx_prglock
        '
        Me.gbx_prglock.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbx_prglock.Controls.Add(Me.PictureBox1)
        Me.gbx_prglock.Controls.Add(Me.cbx_prglock)
        Me.gbx_prglock.Location = New System.Drawing.Point(549, 23)
        Me.gbx_prglock.Name = "gbx_prglock"
        Me.gbx_prglock.Size = New System.Drawing.Size(213, 124)
        Me.gbx_prglock.TabIndex = 2
        Me.gbx_prglock.TabStop = False
        Me.gbx_prglock.Text = "Program Lock"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(23, 44)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(78, 74)
        Me.PictureBox1.TabIndex = 6
        Me.PictureBox1.TabStop = False
        '
        'cbx_prglock
        '
        Me.cbx_prglock.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbx_prglock.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.cbx_prglock.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cbx_prglock.Location = New System.Drawing.Point(20, 19)
        Me.cbx_prglock.Name = "cbx_prglock"
        Me.cbx_prglock.Size = New System.Drawing.Size(187, 20)
        Me.cbx_prglock.TabIndex = 0
        Me.cbx_prglock.Text = "Save program settings"
        Me.cbx_prglock.UseVisualStyleBackColor = True
        '
        'tab_1
        '
        Me.tab_1.Controls.Add(Me.gbx_language)
        Me.tab_1.Location = New System.Drawing.Point(4, 22)
        Me.tab_1.Name = "tab_1"
        Me.tab_1.Padding = New System.Windows.Forms.Padding(3)
        Me.tab_1.Size = New System.Drawing.Size(770, 519)
        Me.tab_1.TabIndex = 1
        Me.tab_1.Text = "- SETTINGS PART 2 -"
        Me.tab_1.UseVisualStyleBackColor = True
        '
        'gbx_language
        '
        Me.gbx_language.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbx_language.Controls.Add(Me.cmb_language)
        Me.gbx_language.Controls.Add(Me.cmd_lng)
        Me.gbx_language.Location = New System.Drawing.Point(545, 21)
        Me.gbx_language.Name = "gbx_language"
        Me.gbx_language.Size = New System.Drawing.Size(202, 126)
        Me.gbx_language.TabIndex = 20
        Me.gbx_language.TabStop = False
        Me.gbx_language.Text = "Language"
        '
        'cmb_language
        '
        Me.cmb_language.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_language.FormattingEnabled = True
        Me.cmb_language.Location = New System.Drawing.Point(17, 28)
        Me.cmb_language.Name = "cmb_language"
        Me.cmb_language.Size = New System.Drawing.Size(154, 21)
        Me.cmb_language.TabIndex = 0
        '
        'cmd_lng
        '
        Me.cmd_lng.Location = New System.Drawing.Point(17, 64)
        Me.cmd_lng.Name = "cmd_lng"
        Me.cmd_lng.Size = New System.Drawing.Size(157, 29)
        Me.cmd_lng.TabIndex = 1
        Me.cmd_lng.Text = "set to lng file"
        Me.cmd_lng.UseVisualStyleBackColor = True
        Me.cmd_lng.Visible = False
        '
        'ToolStrip3
        '
        Me.ToolStrip3.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip3.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsb_save, Me.tsb_undo, Me.ToolStripSeparator4, Me.tsb_export, Me.tsb_import, Me.ToolStripSeparator1, Me.tsb_print, Me.tsb_printpreview, Me.ToolStripSeparator2, Me.lbl_projectname})
        Me.ToolStrip3.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.Size = New System.Drawing.Size(783, 39)
        Me.ToolStrip3.TabIndex = 0
        Me.ToolStrip3.Text = "ToolStrip2"
        '
        'tsb_save
        '
        Me.tsb_save.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_save.Image = CType(resources.GetObject("tsb_save.Image"), System.Drawing.Image)
        Me.tsb_save.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_save.Name = "tsb_save"
        Me.tsb_save.Size = New System.Drawing.Size(36, 36)
        Me.tsb_save.Text = "save"
        '
        'tsb_undo
        '
        Me.tsb_undo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_undo.Image = CType(resources.GetObject("tsb_undo.Image"), System.Drawing.Image)
        Me.tsb_undo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_undo.Name = "tsb_undo"
        Me.tsb_undo.Size = New System.Drawing.Size(36, 36)
        Me.tsb_undo.Text = "undo"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 39)
        '
        'tsb_export
        '
        Me.tsb_export.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_export.Image = My.Resources.Resources.export1
        Me.tsb_export.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_export.Name = "tsb_export"
        Me.tsb_export.Size = New System.Drawing.Size(36, 36)
        Me.tsb_export.Text = "export"
        '
        'tsb_import
        '
        Me.tsb_import.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_import.Image = My.Resources.Resources.import1
        Me.tsb_import.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_import.Name = "tsb_import"
        Me.tsb_import.Size = New System.Drawing.Size(36, 36)
        Me.tsb_import.Text = "import"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 39)
        '
        'tsb_print
        '
        Me.tsb_print.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_print.Image = My.Resources.Resources.document_print
        Me.tsb_print.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_print.Name = "tsb_print"
        Me.tsb_print.Size = New System.Drawing.Size(36, 36)
        Me.tsb_print.Text = "print"
        '
        'tsb_printpreview
        '
        Me.tsb_printpreview.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_printpreview.Image = My.Resources.Resources.document_print_preview
        Me.tsb_printpreview.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_printpreview.Name = "tsb_printpreview"
        Me.tsb_printpreview.Size = New System.Drawing.Size(36, 36)
        Me.tsb_printpreview.Text = "print preview"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 39)
        '
        'lbl_projectname
        '
        Me.lbl_projectname.Font = New System.Drawing.Font("Segoe UI", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_projectname.ForeColor = System.Drawing.SystemColors.Highlight
        Me.lbl_projectname.Name = "lbl_projectname"
        Me.lbl_projectname.Size = New System.Drawing.Size(44, 36)
        Me.lbl_projectname.Text = "---"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(61, 4)
        '
        'frm_mdic_prgsetting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(783, 591)
        Me.Controls.Add(Me.ToolStrip3)
        Me.Controls.Add(Me.tsb_settings)
        Me.Name = "frm_mdic_prgsetting"
        Me.Text = "frm_mdic_prgsetting"
        Me.mnu_service.ResumeLayout(False)
        Me.tsb_settings.ResumeLayout(False)
        Me.tab_0.ResumeLayout(False)
        Me.tab_0.PerformLayout()
        Me.gbx_settings.ResumeLayout(False)
        CType(Me.txt_TerminationTimeServiceMIN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txt_ErrorCountMAXService, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbx_service.ResumeLayout(False)
        Me.gbx_service.PerformLayout()
        Me.gbx_servicesettings.ResumeLayout(False)
        CType(Me.txt_InstanceCounterTotal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbx_licence.ResumeLayout(False)
        Me.gbx_licence.PerformLayout()
        CType(Me.pic_pw, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pic_wrongkey, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbx_prglock.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tab_1.ResumeLayout(False)
        Me.gbx_language.ResumeLayout(False)
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents mnu_service As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnu_start As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_stop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_pause As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_conti As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tm_service As System.Windows.Forms.Timer
    Friend WithEvents tsb_settings As System.Windows.Forms.TabControl
    Friend WithEvents tab_0 As System.Windows.Forms.TabPage
    Friend WithEvents gbx_service As System.Windows.Forms.GroupBox
    Friend WithEvents cmd_createpath As System.Windows.Forms.Button
    Friend WithEvents lbl_checkpathMessage As System.Windows.Forms.Label
    Friend WithEvents lbl_checkpath As System.Windows.Forms.Label
    Friend WithEvents cmd_servicectrl As System.Windows.Forms.Button
    Friend WithEvents cmd_showservices As System.Windows.Forms.Button
    Friend WithEvents lbl_Admin As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_thisPC As System.Windows.Forms.Label
    Friend WithEvents lbl_thisPCLabel As System.Windows.Forms.Label
    Friend WithEvents lbl_StatusService As System.Windows.Forms.Label
    Friend WithEvents lbl_StatusServiceLabel As System.Windows.Forms.Label
    Friend WithEvents gbx_licence As System.Windows.Forms.GroupBox
    Friend WithEvents pic_wrongkey As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_version As System.Windows.Forms.Label
    Friend WithEvents txt_LicenceSerial3 As System.Windows.Forms.TextBox
    Friend WithEvents txt_LicenceSerial2 As System.Windows.Forms.TextBox
    Friend WithEvents lbl_licenceNo As System.Windows.Forms.Label
    Friend WithEvents lbl_name As System.Windows.Forms.Label
    Friend WithEvents txt_LicenceName As System.Windows.Forms.TextBox
    Friend WithEvents txt_LicenceSerial1 As System.Windows.Forms.TextBox
    Friend WithEvents cmd_serialno As System.Windows.Forms.Button
    Friend WithEvents gbx_prglock As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents cbx_prglock As System.Windows.Forms.CheckBox
    Friend WithEvents tab_1 As System.Windows.Forms.TabPage
    Friend WithEvents ToolStrip3 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsb_save As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsb_undo As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lbl_projectname As System.Windows.Forms.ToolStripLabel
    Friend WithEvents gbx_settings As System.Windows.Forms.GroupBox
    Friend WithEvents lbl_eventloggingrate As System.Windows.Forms.Label
    Friend WithEvents lbl_TerminationTimeService As System.Windows.Forms.Label
    Friend WithEvents txt_TerminationTimeServiceMIN As System.Windows.Forms.NumericUpDown
    Friend WithEvents lbl_ErrorCountMAXService As System.Windows.Forms.Label
    Friend WithEvents txt_ErrorCountMAXService As System.Windows.Forms.NumericUpDown
    Friend WithEvents lbl_settingstab1 As System.Windows.Forms.Label
    Friend WithEvents lbl_settingstab0 As System.Windows.Forms.Label
    Friend WithEvents gbx_language As System.Windows.Forms.GroupBox
    Friend WithEvents cmb_language As System.Windows.Forms.ComboBox
    Friend WithEvents cmd_lng As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents pic_pw As System.Windows.Forms.PictureBox
    Friend WithEvents tsb_export As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsb_import As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents gbx_servicesettings As System.Windows.Forms.GroupBox
    Friend WithEvents lbl_InstanceCounterTotal As System.Windows.Forms.Label
    Friend WithEvents txt_InstanceCounterTotal As System.Windows.Forms.NumericUpDown
    Friend WithEvents tsb_print As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsb_printpreview As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents clb_eventlograte As System.Windows.Forms.CheckedListBox
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
End Class
