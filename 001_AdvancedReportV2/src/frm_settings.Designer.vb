Partial Class frm_settings
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_settings))
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.tsb_close = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsb_save = New System.Windows.Forms.ToolStripButton()
        Me.tsb_undo = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsb_export = New System.Windows.Forms.ToolStripButton()
        Me.tsb_import = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.lbl_projectname = New System.Windows.Forms.ToolStripLabel()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.trv_projects = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.tab_settings = New System.Windows.Forms.TabControl()
        Me.tab_0 = New System.Windows.Forms.TabPage()
        Me.lbl_settingstab6 = New System.Windows.Forms.Label()
        Me.lbl_settingstab3 = New System.Windows.Forms.Label()
        Me.lbl_settingstab4 = New System.Windows.Forms.Label()
        Me.lbl_settingstab1 = New System.Windows.Forms.Label()
        Me.lbl_settingstab5 = New System.Windows.Forms.Label()
        Me.lbl_settingstab2 = New System.Windows.Forms.Label()
        Me.lbl_settingstab0 = New System.Windows.Forms.Label()
        Me.cmd_defaultviewerMW = New System.Windows.Forms.Button()
        Me.lbl_defaultviewerMW = New System.Windows.Forms.Label()
        Me.txt_defaultviewerMW = New System.Windows.Forms.TextBox()
        Me.cmb_SaveAsFileName = New System.Windows.Forms.ComboBox()
        Me.cmd_defaulttargetdir = New System.Windows.Forms.Button()
        Me.cmd_defaultviewer = New System.Windows.Forms.Button()
        Me.cmd_defaultdir = New System.Windows.Forms.Button()
        Me.lbl_SaveAsFileName = New System.Windows.Forms.Label()
        Me.lbl_defaulttargetdir = New System.Windows.Forms.Label()
        Me.lbl_defaultviewer = New System.Windows.Forms.Label()
        Me.lbl_defaultdir = New System.Windows.Forms.Label()
        Me.txt_SaveAsFileName = New System.Windows.Forms.TextBox()
        Me.txt_defaultviewer = New System.Windows.Forms.TextBox()
        Me.txt_defaulttargetdir = New System.Windows.Forms.TextBox()
        Me.txt_defaultdir = New System.Windows.Forms.TextBox()
        Me.tab_1 = New System.Windows.Forms.TabPage()
        Me.lbl_infotextVisible = New System.Windows.Forms.Label()
        Me.panel_infos = New System.Windows.Forms.Panel()
        Me.txt_fieldtext1 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lbl_fieldlabel2 = New System.Windows.Forms.Label()
        Me.txt_fieldtext2 = New System.Windows.Forms.TextBox()
        Me.cbx_infotextVisible1q = New System.Windows.Forms.CheckBox()
        Me.cbx_infotextFooterVisible2 = New System.Windows.Forms.CheckBox()
        Me.cbx_infotextVisible2 = New System.Windows.Forms.CheckBox()
        Me.cbx_infotextFooterVisible1 = New System.Windows.Forms.CheckBox()
        Me.cbx_footerFilename = New System.Windows.Forms.CheckBox()
        Me.cbx_footerDate = New System.Windows.Forms.CheckBox()
        Me.cmd_setdefault = New System.Windows.Forms.Button()
        Me.lbl_usefield = New System.Windows.Forms.Label()
        Me.lbl_usefooter = New System.Windows.Forms.Label()
        Me.lbl_fieldlabel = New System.Windows.Forms.Label()
        Me.mnu__targetnameMenu = New System.Windows.Forms.MenuStrip()
        Me.tab_2 = New System.Windows.Forms.TabPage()
        Me.txt_comment15 = New System.Windows.Forms.TextBox()
        Me.txt_comment14 = New System.Windows.Forms.TextBox()
        Me.txt_comment13 = New System.Windows.Forms.TextBox()
        Me.txt_comment12 = New System.Windows.Forms.TextBox()
        Me.txt_comment11 = New System.Windows.Forms.TextBox()
        Me.lbl_comment15 = New System.Windows.Forms.Label()
        Me.lbl_comment14 = New System.Windows.Forms.Label()
        Me.lbl_comment13 = New System.Windows.Forms.Label()
        Me.lbl_comment12 = New System.Windows.Forms.Label()
        Me.lbl_comment11 = New System.Windows.Forms.Label()
        Me.cbx_commentVisible15 = New System.Windows.Forms.CheckBox()
        Me.cbx_commentVisible14 = New System.Windows.Forms.CheckBox()
        Me.cbx_commentVisible13 = New System.Windows.Forms.CheckBox()
        Me.cbx_commentVisible12 = New System.Windows.Forms.CheckBox()
        Me.cbx_commentVisible11 = New System.Windows.Forms.CheckBox()
        Me.txt_comment10 = New System.Windows.Forms.TextBox()
        Me.txt_comment9 = New System.Windows.Forms.TextBox()
        Me.txt_comment8 = New System.Windows.Forms.TextBox()
        Me.txt_comment7 = New System.Windows.Forms.TextBox()
        Me.txt_comment6 = New System.Windows.Forms.TextBox()
        Me.txt_comment5 = New System.Windows.Forms.TextBox()
        Me.txt_comment4 = New System.Windows.Forms.TextBox()
        Me.txt_comment3 = New System.Windows.Forms.TextBox()
        Me.txt_comment17 = New System.Windows.Forms.TextBox()
        Me.txt_comment2 = New System.Windows.Forms.TextBox()
        Me.txt_comment16 = New System.Windows.Forms.TextBox()
        Me.txt_comment1 = New System.Windows.Forms.TextBox()
        Me.lbl_comment10 = New System.Windows.Forms.Label()
        Me.lbl_comment9 = New System.Windows.Forms.Label()
        Me.lbl_comment8 = New System.Windows.Forms.Label()
        Me.lbl_comment7 = New System.Windows.Forms.Label()
        Me.lbl_comment6 = New System.Windows.Forms.Label()
        Me.lbl_comment5 = New System.Windows.Forms.Label()
        Me.lbl_comment4 = New System.Windows.Forms.Label()
        Me.lbl_comment17 = New System.Windows.Forms.Label()
        Me.lbl_comment3 = New System.Windows.Forms.Label()
        Me.lbl_comment16 = New System.Windows.Forms.Label()
        Me.lbl_comment2 = New System.Windows.Forms.Label()
        Me.lbl_comment1 = New System.Windows.Forms.Label()
        Me.cbx_commentVisible10 = New System.Windows.Forms.CheckBox()
        Me.cbx_commentVisible9 = New System.Windows.Forms.CheckBox()
        Me.cbx_commentVisible8 = New System.Windows.Forms.CheckBox()
        Me.cbx_commentVisible7 = New System.Windows.Forms.CheckBox()
        Me.cbx_commentVisible6 = New System.Windows.Forms.CheckBox()
        Me.cbx_commentVisible5 = New System.Windows.Forms.CheckBox()
        Me.cbx_commentVisible4 = New System.Windows.Forms.CheckBox()
        Me.cbx_commentVisible17 = New System.Windows.Forms.CheckBox()
        Me.cbx_commentVisible3 = New System.Windows.Forms.CheckBox()
        Me.cbx_commentVisible16 = New System.Windows.Forms.CheckBox()
        Me.cbx_commentVisible2 = New System.Windows.Forms.CheckBox()
        Me.cbx_commentVisible1 = New System.Windows.Forms.CheckBox()
        Me.tab_3 = New System.Windows.Forms.TabPage()
        Me.txt_OverviewDiplay1 = New System.Windows.Forms.Label()
        Me.txt_OverviewDiplay0 = New System.Windows.Forms.Label()
        Me.cmb_OverviewDiplay = New System.Windows.Forms.ComboBox()
        Me.cbx_advancedView = New System.Windows.Forms.CheckBox()
        Me.txt_stabilisation = New System.Windows.Forms.TextBox()
        Me.lbl_stabilisationfactor = New System.Windows.Forms.Label()
        Me.txt_TempUnit = New System.Windows.Forms.TextBox()
        Me.txt_OverviewDiplay = New System.Windows.Forms.Label()
        Me.lbl_Tempunit = New System.Windows.Forms.Label()
        Me.tab_5 = New System.Windows.Forms.TabPage()
        Me.cbx_noColor = New System.Windows.Forms.CheckBox()
        Me.pancolor = New System.Windows.Forms.Panel()
        Me.lbl_colorstabilisation = New System.Windows.Forms.Label()
        Me.cmd_colorstabilisation = New AdvancedReportV2.ComboBoxColors()
        Me.lbl_colormax = New System.Windows.Forms.Label()
        Me.cmd_colormax = New AdvancedReportV2.ComboBoxColors()
        Me.lbl_colormin = New System.Windows.Forms.Label()
        Me.cmd_colormin = New AdvancedReportV2.ComboBoxColors()
        Me.txt_zoomfactor = New System.Windows.Forms.NumericUpDown()
        Me.txt_linesiceMeasurement = New System.Windows.Forms.NumericUpDown()
        Me.lbl_linesiceMeasurement = New System.Windows.Forms.Label()
        Me.txt_linesiceCalc = New System.Windows.Forms.NumericUpDown()
        Me.lbl_linesiceCalc = New System.Windows.Forms.Label()
        Me.lbl_zoomfactor = New System.Windows.Forms.Label()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.tm_change = New System.Windows.Forms.Timer(Me.components)
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.cmd_lng = New System.Windows.Forms.Button()
        Me.lbl_DEMO = New System.Windows.Forms.Label()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.tm_start = New System.Windows.Forms.Timer(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.ToolStrip3.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.tab_settings.SuspendLayout()
        Me.tab_0.SuspendLayout()
        Me.tab_1.SuspendLayout()
        Me.panel_infos.SuspendLayout()
        Me.tab_2.SuspendLayout()
        Me.tab_3.SuspendLayout()
        Me.tab_5.SuspendLayout()
        Me.pancolor.SuspendLayout()
        CType(Me.txt_zoomfactor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txt_linesiceMeasurement, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txt_linesiceCalc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStrip3
        '
        Me.ToolStrip3.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip3.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsb_close, Me.ToolStripSeparator4, Me.tsb_save, Me.tsb_undo, Me.ToolStripSeparator1, Me.tsb_export, Me.tsb_import, Me.ToolStripSeparator2, Me.lbl_projectname})
        Me.ToolStrip3.Location = New System.Drawing.Point(0, 52)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.Size = New System.Drawing.Size(933, 39)
        Me.ToolStrip3.TabIndex = 24
        Me.ToolStrip3.Text = "ToolStrip2"
        '
        'tsb_close
        '
        Me.tsb_close.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsb_close.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_close.Image = CType(resources.GetObject("tsb_close.Image"), System.Drawing.Image)
        Me.tsb_close.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_close.Name = "tsb_close"
        Me.tsb_close.Size = New System.Drawing.Size(36, 36)
        Me.tsb_close.Text = "Programm beenden"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 39)
        '
        'tsb_save
        '
        Me.tsb_save.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_save.Image = CType(resources.GetObject("tsb_save.Image"), System.Drawing.Image)
        Me.tsb_save.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_save.Name = "tsb_save"
        Me.tsb_save.Size = New System.Drawing.Size(36, 36)
        Me.tsb_save.Text = "Speichern"
        '
        'tsb_undo
        '
        Me.tsb_undo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_undo.Image = CType(resources.GetObject("tsb_undo.Image"), System.Drawing.Image)
        Me.tsb_undo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_undo.Name = "tsb_undo"
        Me.tsb_undo.Size = New System.Drawing.Size(36, 36)
        Me.tsb_undo.Text = "Rückgängig / Daten aus der Registry einlesen"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 39)
        '
        'tsb_export
        '
        Me.tsb_export.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_export.Image = My.Resources.Resources.export1
        Me.tsb_export.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_export.Name = "tsb_export"
        Me.tsb_export.Size = New System.Drawing.Size(36, 36)
        Me.tsb_export.Text = "Export"
        '
        'tsb_import
        '
        Me.tsb_import.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_import.Image = My.Resources.Resources.import1
        Me.tsb_import.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_import.Name = "tsb_import"
        Me.tsb_import.Size = New System.Drawing.Size(36, 36)
        Me.tsb_import.Text = "Import"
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
        Me.lbl_projectname.Size = New System.Drawing.Size(32, 36)
        Me.lbl_projectname.Text = "~"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 97)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.trv_projects)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.tab_settings)
        Me.SplitContainer1.Size = New System.Drawing.Size(933, 446)
        Me.SplitContainer1.SplitterDistance = 219
        Me.SplitContainer1.TabIndex = 27
        '
        'trv_projects
        '
        Me.trv_projects.AllowDrop = True
        Me.trv_projects.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.trv_projects.BackColor = System.Drawing.Color.Snow
        Me.trv_projects.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trv_projects.ImageIndex = 0
        Me.trv_projects.ImageList = Me.ImageList1
        Me.trv_projects.Location = New System.Drawing.Point(7, 3)
        Me.trv_projects.Name = "trv_projects"
        Me.trv_projects.SelectedImageIndex = 2
        Me.trv_projects.ShowLines = False
        Me.trv_projects.ShowPlusMinus = False
        Me.trv_projects.ShowRootLines = False
        Me.trv_projects.Size = New System.Drawing.Size(205, 431)
        Me.trv_projects.TabIndex = 91
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Blank Disc Red.ico")
        Me.ImageList1.Images.SetKeyName(1, "Blank Badge Green.ico")
        Me.ImageList1.Images.SetKeyName(2, "Blank disc.ico")
        Me.ImageList1.Images.SetKeyName(3, "messagebox_critical.png")
        Me.ImageList1.Images.SetKeyName(4, "ok.png")
        Me.ImageList1.Images.SetKeyName(5, "forward.png")
        Me.ImageList1.Images.SetKeyName(6, "messagebox_warning.png")
        Me.ImageList1.Images.SetKeyName(7, "Blank Badge Grey.ico")
        Me.ImageList1.Images.SetKeyName(8, "Blank Badge Purple.ico")
        Me.ImageList1.Images.SetKeyName(9, "Blank Disc Orange.ico")
        '
        'tab_settings
        '
        Me.tab_settings.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tab_settings.Controls.Add(Me.tab_0)
        Me.tab_settings.Controls.Add(Me.tab_1)
        Me.tab_settings.Controls.Add(Me.tab_2)
        Me.tab_settings.Controls.Add(Me.tab_3)
        Me.tab_settings.Controls.Add(Me.tab_5)
        Me.tab_settings.Location = New System.Drawing.Point(3, 3)
        Me.tab_settings.Name = "tab_settings"
        Me.tab_settings.SelectedIndex = 0
        Me.tab_settings.Size = New System.Drawing.Size(701, 431)
        Me.tab_settings.TabIndex = 27
        '
        'tab_0
        '
        Me.tab_0.Controls.Add(Me.lbl_settingstab6)
        Me.tab_0.Controls.Add(Me.lbl_settingstab3)
        Me.tab_0.Controls.Add(Me.lbl_settingstab4)
        Me.tab_0.Controls.Add(Me.lbl_settingstab1)
        Me.tab_0.Controls.Add(Me.lbl_settingstab5)
        Me.tab_0.Controls.Add(Me.lbl_settingstab2)
        Me.tab_0.Controls.Add(Me.lbl_settingstab0)
        Me.tab_0.Controls.Add(Me.cmd_defaultviewerMW)
        Me.tab_0.Controls.Add(Me.lbl_defaultviewerMW)
        Me.tab_0.Controls.Add(Me.txt_defaultviewerMW)
        Me.tab_0.Controls.Add(Me.cmb_SaveAsFileName)
        Me.tab_0.Controls.Add(Me.cmd_defaulttargetdir)
        Me.tab_0.Controls.Add(Me.cmd_defaultviewer)
        Me.tab_0.Controls.Add(Me.cmd_defaultdir)
        Me.tab_0.Controls.Add(Me.lbl_SaveAsFileName)
        Me.tab_0.Controls.Add(Me.lbl_defaulttargetdir)
        Me.tab_0.Controls.Add(Me.lbl_defaultviewer)
        Me.tab_0.Controls.Add(Me.lbl_defaultdir)
        Me.tab_0.Controls.Add(Me.txt_SaveAsFileName)
        Me.tab_0.Controls.Add(Me.txt_defaultviewer)
        Me.tab_0.Controls.Add(Me.txt_defaulttargetdir)
        Me.tab_0.Controls.Add(Me.txt_defaultdir)
        Me.tab_0.Location = New System.Drawing.Point(4, 22)
        Me.tab_0.Name = "tab_0"
        Me.tab_0.Size = New System.Drawing.Size(693, 405)
        Me.tab_0.TabIndex = 8
        Me.tab_0.Text = "Data File Information"
        Me.tab_0.UseVisualStyleBackColor = True
        '
        'lbl_settingstab6
        '
        Me.lbl_settingstab6.AutoSize = True
        Me.lbl_settingstab6.BackColor = System.Drawing.Color.LightCoral
        Me.lbl_settingstab6.Location = New System.Drawing.Point(208, 175)
        Me.lbl_settingstab6.Name = "lbl_settingstab6"
        Me.lbl_settingstab6.Size = New System.Drawing.Size(39, 13)
        Me.lbl_settingstab6.TabIndex = 80
        Me.lbl_settingstab6.Text = "Label1"
        Me.lbl_settingstab6.Visible = False
        '
        'lbl_settingstab3
        '
        Me.lbl_settingstab3.AutoSize = True
        Me.lbl_settingstab3.BackColor = System.Drawing.Color.LightCoral
        Me.lbl_settingstab3.Location = New System.Drawing.Point(117, 175)
        Me.lbl_settingstab3.Name = "lbl_settingstab3"
        Me.lbl_settingstab3.Size = New System.Drawing.Size(39, 13)
        Me.lbl_settingstab3.TabIndex = 80
        Me.lbl_settingstab3.Text = "Label1"
        Me.lbl_settingstab3.Visible = False
        '
        'lbl_settingstab4
        '
        Me.lbl_settingstab4.AutoSize = True
        Me.lbl_settingstab4.BackColor = System.Drawing.Color.LightCoral
        Me.lbl_settingstab4.Location = New System.Drawing.Point(208, 153)
        Me.lbl_settingstab4.Name = "lbl_settingstab4"
        Me.lbl_settingstab4.Size = New System.Drawing.Size(39, 13)
        Me.lbl_settingstab4.TabIndex = 80
        Me.lbl_settingstab4.Text = "Label1"
        Me.lbl_settingstab4.Visible = False
        '
        'lbl_settingstab1
        '
        Me.lbl_settingstab1.AutoSize = True
        Me.lbl_settingstab1.BackColor = System.Drawing.Color.LightCoral
        Me.lbl_settingstab1.Location = New System.Drawing.Point(117, 153)
        Me.lbl_settingstab1.Name = "lbl_settingstab1"
        Me.lbl_settingstab1.Size = New System.Drawing.Size(39, 13)
        Me.lbl_settingstab1.TabIndex = 80
        Me.lbl_settingstab1.Text = "Label1"
        Me.lbl_settingstab1.Visible = False
        '
        'lbl_settingstab5
        '
        Me.lbl_settingstab5.AutoSize = True
        Me.lbl_settingstab5.BackColor = System.Drawing.Color.LightCoral
        Me.lbl_settingstab5.Location = New System.Drawing.Point(250, 153)
        Me.lbl_settingstab5.Name = "lbl_settingstab5"
        Me.lbl_settingstab5.Size = New System.Drawing.Size(39, 13)
        Me.lbl_settingstab5.TabIndex = 80
        Me.lbl_settingstab5.Text = "Label1"
        Me.lbl_settingstab5.Visible = False
        '
        'lbl_settingstab2
        '
        Me.lbl_settingstab2.AutoSize = True
        Me.lbl_settingstab2.BackColor = System.Drawing.Color.LightCoral
        Me.lbl_settingstab2.Location = New System.Drawing.Point(72, 175)
        Me.lbl_settingstab2.Name = "lbl_settingstab2"
        Me.lbl_settingstab2.Size = New System.Drawing.Size(39, 13)
        Me.lbl_settingstab2.TabIndex = 80
        Me.lbl_settingstab2.Text = "Label1"
        Me.lbl_settingstab2.Visible = False
        '
        'lbl_settingstab0
        '
        Me.lbl_settingstab0.AutoSize = True
        Me.lbl_settingstab0.BackColor = System.Drawing.Color.LightCoral
        Me.lbl_settingstab0.Location = New System.Drawing.Point(72, 153)
        Me.lbl_settingstab0.Name = "lbl_settingstab0"
        Me.lbl_settingstab0.Size = New System.Drawing.Size(39, 13)
        Me.lbl_settingstab0.TabIndex = 80
        Me.lbl_settingstab0.Text = "Label1"
        Me.lbl_settingstab0.Visible = False
        '
        'cmd_defaultviewerMW
        '
        Me.cmd_defaultviewerMW.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_defaultviewerMW.Location = New System.Drawing.Point(551, 275)
        Me.cmd_defaultviewerMW.Name = "cmd_defaultviewerMW"
        Me.cmd_defaultviewerMW.Size = New System.Drawing.Size(70, 20)
        Me.cmd_defaultviewerMW.TabIndex = 79
        Me.cmd_defaultviewerMW.Text = "..."
        Me.cmd_defaultviewerMW.UseVisualStyleBackColor = True
        '
        'lbl_defaultviewerMW
        '
        Me.lbl_defaultviewerMW.Location = New System.Drawing.Point(23, 279)
        Me.lbl_defaultviewerMW.Name = "lbl_defaultviewerMW"
        Me.lbl_defaultviewerMW.Size = New System.Drawing.Size(224, 17)
        Me.lbl_defaultviewerMW.TabIndex = 78
        Me.lbl_defaultviewerMW.Text = "Default Viewer Software MW100"
        Me.lbl_defaultviewerMW.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txt_defaultviewerMW
        '
        Me.txt_defaultviewerMW.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_defaultviewerMW.Location = New System.Drawing.Point(253, 276)
        Me.txt_defaultviewerMW.Name = "txt_defaultviewerMW"
        Me.txt_defaultviewerMW.Size = New System.Drawing.Size(292, 20)
        Me.txt_defaultviewerMW.TabIndex = 77
        '
        'cmb_SaveAsFileName
        '
        Me.cmb_SaveAsFileName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmb_SaveAsFileName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_SaveAsFileName.FormattingEnabled = True
        Me.cmb_SaveAsFileName.Location = New System.Drawing.Point(472, 109)
        Me.cmb_SaveAsFileName.Name = "cmb_SaveAsFileName"
        Me.cmb_SaveAsFileName.Size = New System.Drawing.Size(154, 21)
        Me.cmb_SaveAsFileName.TabIndex = 76
        '
        'cmd_defaulttargetdir
        '
        Me.cmd_defaulttargetdir.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_defaulttargetdir.Location = New System.Drawing.Point(551, 66)
        Me.cmd_defaulttargetdir.Name = "cmd_defaulttargetdir"
        Me.cmd_defaulttargetdir.Size = New System.Drawing.Size(70, 20)
        Me.cmd_defaulttargetdir.TabIndex = 75
        Me.cmd_defaulttargetdir.Text = "..."
        Me.cmd_defaulttargetdir.UseVisualStyleBackColor = True
        '
        'cmd_defaultviewer
        '
        Me.cmd_defaultviewer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_defaultviewer.Location = New System.Drawing.Point(551, 238)
        Me.cmd_defaultviewer.Name = "cmd_defaultviewer"
        Me.cmd_defaultviewer.Size = New System.Drawing.Size(70, 20)
        Me.cmd_defaultviewer.TabIndex = 75
        Me.cmd_defaultviewer.Text = "..."
        Me.cmd_defaultviewer.UseVisualStyleBackColor = True
        '
        'cmd_defaultdir
        '
        Me.cmd_defaultdir.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_defaultdir.Location = New System.Drawing.Point(551, 28)
        Me.cmd_defaultdir.Name = "cmd_defaultdir"
        Me.cmd_defaultdir.Size = New System.Drawing.Size(70, 20)
        Me.cmd_defaultdir.TabIndex = 75
        Me.cmd_defaultdir.Text = "..."
        Me.cmd_defaultdir.UseVisualStyleBackColor = True
        '
        'lbl_SaveAsFileName
        '
        Me.lbl_SaveAsFileName.Location = New System.Drawing.Point(23, 112)
        Me.lbl_SaveAsFileName.Name = "lbl_SaveAsFileName"
        Me.lbl_SaveAsFileName.Size = New System.Drawing.Size(160, 13)
        Me.lbl_SaveAsFileName.TabIndex = 74
        Me.lbl_SaveAsFileName.Text = "Default Filename"
        Me.lbl_SaveAsFileName.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_defaulttargetdir
        '
        Me.lbl_defaulttargetdir.Location = New System.Drawing.Point(23, 69)
        Me.lbl_defaulttargetdir.Name = "lbl_defaulttargetdir"
        Me.lbl_defaulttargetdir.Size = New System.Drawing.Size(160, 13)
        Me.lbl_defaulttargetdir.TabIndex = 74
        Me.lbl_defaulttargetdir.Text = "Default Taget Directory"
        Me.lbl_defaulttargetdir.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_defaultviewer
        '
        Me.lbl_defaultviewer.Location = New System.Drawing.Point(23, 242)
        Me.lbl_defaultviewer.Name = "lbl_defaultviewer"
        Me.lbl_defaultviewer.Size = New System.Drawing.Size(224, 17)
        Me.lbl_defaultviewer.TabIndex = 74
        Me.lbl_defaultviewer.Text = "Default Viewer DX(Advanced)"
        Me.lbl_defaultviewer.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_defaultdir
        '
        Me.lbl_defaultdir.Location = New System.Drawing.Point(23, 31)
        Me.lbl_defaultdir.Name = "lbl_defaultdir"
        Me.lbl_defaultdir.Size = New System.Drawing.Size(160, 13)
        Me.lbl_defaultdir.TabIndex = 74
        Me.lbl_defaultdir.Text = "Default Data Directory"
        Me.lbl_defaultdir.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txt_SaveAsFileName
        '
        Me.txt_SaveAsFileName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_SaveAsFileName.Location = New System.Drawing.Point(189, 109)
        Me.txt_SaveAsFileName.Name = "txt_SaveAsFileName"
        Me.txt_SaveAsFileName.Size = New System.Drawing.Size(277, 20)
        Me.txt_SaveAsFileName.TabIndex = 73
        Me.txt_SaveAsFileName.Text = "$O"
        '
        'txt_defaultviewer
        '
        Me.txt_defaultviewer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_defaultviewer.Location = New System.Drawing.Point(253, 239)
        Me.txt_defaultviewer.Name = "txt_defaultviewer"
        Me.txt_defaultviewer.Size = New System.Drawing.Size(292, 20)
        Me.txt_defaultviewer.TabIndex = 73
        '
        'txt_defaulttargetdir
        '
        Me.txt_defaulttargetdir.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_defaulttargetdir.Location = New System.Drawing.Point(189, 66)
        Me.txt_defaulttargetdir.Name = "txt_defaulttargetdir"
        Me.txt_defaulttargetdir.Size = New System.Drawing.Size(356, 20)
        Me.txt_defaulttargetdir.TabIndex = 73
        '
        'txt_defaultdir
        '
        Me.txt_defaultdir.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_defaultdir.Location = New System.Drawing.Point(189, 28)
        Me.txt_defaultdir.Name = "txt_defaultdir"
        Me.txt_defaultdir.Size = New System.Drawing.Size(356, 20)
        Me.txt_defaultdir.TabIndex = 73
        '
        'tab_1
        '
        Me.tab_1.Controls.Add(Me.lbl_infotextVisible)
        Me.tab_1.Controls.Add(Me.panel_infos)
        Me.tab_1.Controls.Add(Me.cbx_footerFilename)
        Me.tab_1.Controls.Add(Me.cbx_footerDate)
        Me.tab_1.Controls.Add(Me.cmd_setdefault)
        Me.tab_1.Controls.Add(Me.lbl_usefield)
        Me.tab_1.Controls.Add(Me.lbl_usefooter)
        Me.tab_1.Controls.Add(Me.lbl_fieldlabel)
        Me.tab_1.Controls.Add(Me.mnu__targetnameMenu)
        Me.tab_1.Location = New System.Drawing.Point(4, 22)
        Me.tab_1.Name = "tab_1"
        Me.tab_1.Padding = New System.Windows.Forms.Padding(3)
        Me.tab_1.Size = New System.Drawing.Size(693, 405)
        Me.tab_1.TabIndex = 0
        Me.tab_1.Text = "Detail Information Field "
        Me.tab_1.UseVisualStyleBackColor = True
        '
        'lbl_infotextVisible
        '
        Me.lbl_infotextVisible.AutoSize = True
        Me.lbl_infotextVisible.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lbl_infotextVisible.Location = New System.Drawing.Point(186, 359)
        Me.lbl_infotextVisible.Name = "lbl_infotextVisible"
        Me.lbl_infotextVisible.Size = New System.Drawing.Size(37, 13)
        Me.lbl_infotextVisible.TabIndex = 185
        Me.lbl_infotextVisible.Text = "Visible"
        Me.lbl_infotextVisible.Visible = False
        '
        'panel_infos
        '
        Me.panel_infos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panel_infos.AutoScroll = True
        Me.panel_infos.BackColor = System.Drawing.Color.Gainsboro
        Me.panel_infos.Controls.Add(Me.txt_fieldtext1)
        Me.panel_infos.Controls.Add(Me.Label1)
        Me.panel_infos.Controls.Add(Me.lbl_fieldlabel2)
        Me.panel_infos.Controls.Add(Me.txt_fieldtext2)
        Me.panel_infos.Controls.Add(Me.cbx_infotextVisible1q)
        Me.panel_infos.Controls.Add(Me.cbx_infotextFooterVisible2)
        Me.panel_infos.Controls.Add(Me.cbx_infotextVisible2)
        Me.panel_infos.Controls.Add(Me.cbx_infotextFooterVisible1)
        Me.panel_infos.Location = New System.Drawing.Point(-11, 24)
        Me.panel_infos.Name = "panel_infos"
        Me.panel_infos.Size = New System.Drawing.Size(698, 327)
        Me.panel_infos.TabIndex = 184
        '
        'txt_fieldtext1
        '
        Me.txt_fieldtext1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_fieldtext1.Location = New System.Drawing.Point(178, 26)
        Me.txt_fieldtext1.Name = "txt_fieldtext1"
        Me.txt_fieldtext1.Size = New System.Drawing.Size(323, 20)
        Me.txt_fieldtext1.TabIndex = 22
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(5, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(160, 13)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "Company Name"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_fieldlabel2
        '
        Me.lbl_fieldlabel2.Location = New System.Drawing.Point(5, 53)
        Me.lbl_fieldlabel2.Name = "lbl_fieldlabel2"
        Me.lbl_fieldlabel2.Size = New System.Drawing.Size(160, 13)
        Me.lbl_fieldlabel2.TabIndex = 24
        Me.lbl_fieldlabel2.Text = "Company Name"
        Me.lbl_fieldlabel2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txt_fieldtext2
        '
        Me.txt_fieldtext2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_fieldtext2.Location = New System.Drawing.Point(178, 49)
        Me.txt_fieldtext2.Name = "txt_fieldtext2"
        Me.txt_fieldtext2.Size = New System.Drawing.Size(323, 20)
        Me.txt_fieldtext2.TabIndex = 25
        '
        'cbx_infotextVisible1q
        '
        Me.cbx_infotextVisible1q.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbx_infotextVisible1q.AutoSize = True
        Me.cbx_infotextVisible1q.Location = New System.Drawing.Point(515, 25)
        Me.cbx_infotextVisible1q.Name = "cbx_infotextVisible1q"
        Me.cbx_infotextVisible1q.Size = New System.Drawing.Size(56, 17)
        Me.cbx_infotextVisible1q.TabIndex = 23
        Me.cbx_infotextVisible1q.Text = "Visible"
        Me.cbx_infotextVisible1q.UseVisualStyleBackColor = True
        '
        'cbx_infotextFooterVisible2
        '
        Me.cbx_infotextFooterVisible2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbx_infotextFooterVisible2.AutoSize = True
        Me.cbx_infotextFooterVisible2.Location = New System.Drawing.Point(631, 48)
        Me.cbx_infotextFooterVisible2.Name = "cbx_infotextFooterVisible2"
        Me.cbx_infotextFooterVisible2.Size = New System.Drawing.Size(56, 17)
        Me.cbx_infotextFooterVisible2.TabIndex = 27
        Me.cbx_infotextFooterVisible2.Text = "Visible"
        Me.cbx_infotextFooterVisible2.UseVisualStyleBackColor = True
        '
        'cbx_infotextVisible2
        '
        Me.cbx_infotextVisible2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbx_infotextVisible2.AutoSize = True
        Me.cbx_infotextVisible2.Location = New System.Drawing.Point(515, 48)
        Me.cbx_infotextVisible2.Name = "cbx_infotextVisible2"
        Me.cbx_infotextVisible2.Size = New System.Drawing.Size(56, 17)
        Me.cbx_infotextVisible2.TabIndex = 26
        Me.cbx_infotextVisible2.Text = "Visible"
        Me.cbx_infotextVisible2.UseVisualStyleBackColor = True
        '
        'cbx_infotextFooterVisible1
        '
        Me.cbx_infotextFooterVisible1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbx_infotextFooterVisible1.AutoSize = True
        Me.cbx_infotextFooterVisible1.Location = New System.Drawing.Point(631, 25)
        Me.cbx_infotextFooterVisible1.Name = "cbx_infotextFooterVisible1"
        Me.cbx_infotextFooterVisible1.Size = New System.Drawing.Size(56, 17)
        Me.cbx_infotextFooterVisible1.TabIndex = 24
        Me.cbx_infotextFooterVisible1.Text = "Visible"
        Me.cbx_infotextFooterVisible1.UseVisualStyleBackColor = True
        '
        'cbx_footerFilename
        '
        Me.cbx_footerFilename.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbx_footerFilename.Location = New System.Drawing.Point(342, 381)
        Me.cbx_footerFilename.Name = "cbx_footerFilename"
        Me.cbx_footerFilename.Size = New System.Drawing.Size(348, 20)
        Me.cbx_footerFilename.TabIndex = 89
        Me.cbx_footerFilename.Text = "Add File Name to footer"
        Me.cbx_footerFilename.UseVisualStyleBackColor = True
        '
        'cbx_footerDate
        '
        Me.cbx_footerDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbx_footerDate.Location = New System.Drawing.Point(342, 357)
        Me.cbx_footerDate.Name = "cbx_footerDate"
        Me.cbx_footerDate.Size = New System.Drawing.Size(348, 18)
        Me.cbx_footerDate.TabIndex = 88
        Me.cbx_footerDate.Text = "Add Date to footer"
        Me.cbx_footerDate.UseVisualStyleBackColor = True
        '
        'cmd_setdefault
        '
        Me.cmd_setdefault.Location = New System.Drawing.Point(36, 357)
        Me.cmd_setdefault.Name = "cmd_setdefault"
        Me.cmd_setdefault.Size = New System.Drawing.Size(95, 30)
        Me.cmd_setdefault.TabIndex = 87
        Me.cmd_setdefault.Text = "Default"
        Me.cmd_setdefault.UseVisualStyleBackColor = True
        '
        'lbl_usefield
        '
        Me.lbl_usefield.Location = New System.Drawing.Point(473, 6)
        Me.lbl_usefield.Name = "lbl_usefield"
        Me.lbl_usefield.Size = New System.Drawing.Size(97, 15)
        Me.lbl_usefield.TabIndex = 86
        Me.lbl_usefield.Text = "Overview"
        Me.lbl_usefield.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lbl_usefooter
        '
        Me.lbl_usefooter.Location = New System.Drawing.Point(594, 6)
        Me.lbl_usefooter.Name = "lbl_usefooter"
        Me.lbl_usefooter.Size = New System.Drawing.Size(97, 15)
        Me.lbl_usefooter.TabIndex = 85
        Me.lbl_usefooter.Text = "Footer"
        Me.lbl_usefooter.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lbl_fieldlabel
        '
        Me.lbl_fieldlabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lbl_fieldlabel.Location = New System.Drawing.Point(85, 389)
        Me.lbl_fieldlabel.Name = "lbl_fieldlabel"
        Me.lbl_fieldlabel.Size = New System.Drawing.Size(160, 13)
        Me.lbl_fieldlabel.TabIndex = 72
        Me.lbl_fieldlabel.Text = "Detail Information Field"
        Me.lbl_fieldlabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lbl_fieldlabel.Visible = False
        '
        'mnu__targetnameMenu
        '
        Me.mnu__targetnameMenu.Location = New System.Drawing.Point(3, 3)
        Me.mnu__targetnameMenu.Name = "mnu__targetnameMenu"
        Me.mnu__targetnameMenu.Size = New System.Drawing.Size(600, 24)
        Me.mnu__targetnameMenu.TabIndex = 16
        Me.mnu__targetnameMenu.Text = "MenuStrip1"
        Me.mnu__targetnameMenu.Visible = False
        '
        'tab_2
        '
        Me.tab_2.Controls.Add(Me.txt_comment15)
        Me.tab_2.Controls.Add(Me.txt_comment14)
        Me.tab_2.Controls.Add(Me.txt_comment13)
        Me.tab_2.Controls.Add(Me.txt_comment12)
        Me.tab_2.Controls.Add(Me.txt_comment11)
        Me.tab_2.Controls.Add(Me.lbl_comment15)
        Me.tab_2.Controls.Add(Me.lbl_comment14)
        Me.tab_2.Controls.Add(Me.lbl_comment13)
        Me.tab_2.Controls.Add(Me.lbl_comment12)
        Me.tab_2.Controls.Add(Me.lbl_comment11)
        Me.tab_2.Controls.Add(Me.cbx_commentVisible15)
        Me.tab_2.Controls.Add(Me.cbx_commentVisible14)
        Me.tab_2.Controls.Add(Me.cbx_commentVisible13)
        Me.tab_2.Controls.Add(Me.cbx_commentVisible12)
        Me.tab_2.Controls.Add(Me.cbx_commentVisible11)
        Me.tab_2.Controls.Add(Me.txt_comment10)
        Me.tab_2.Controls.Add(Me.txt_comment9)
        Me.tab_2.Controls.Add(Me.txt_comment8)
        Me.tab_2.Controls.Add(Me.txt_comment7)
        Me.tab_2.Controls.Add(Me.txt_comment6)
        Me.tab_2.Controls.Add(Me.txt_comment5)
        Me.tab_2.Controls.Add(Me.txt_comment4)
        Me.tab_2.Controls.Add(Me.txt_comment3)
        Me.tab_2.Controls.Add(Me.txt_comment17)
        Me.tab_2.Controls.Add(Me.txt_comment2)
        Me.tab_2.Controls.Add(Me.txt_comment16)
        Me.tab_2.Controls.Add(Me.txt_comment1)
        Me.tab_2.Controls.Add(Me.lbl_comment10)
        Me.tab_2.Controls.Add(Me.lbl_comment9)
        Me.tab_2.Controls.Add(Me.lbl_comment8)
        Me.tab_2.Controls.Add(Me.lbl_comment7)
        Me.tab_2.Controls.Add(Me.lbl_comment6)
        Me.tab_2.Controls.Add(Me.lbl_comment5)
        Me.tab_2.Controls.Add(Me.lbl_comment4)
        Me.tab_2.Controls.Add(Me.lbl_comment17)
        Me.tab_2.Controls.Add(Me.lbl_comment3)
        Me.tab_2.Controls.Add(Me.lbl_comment16)
        Me.tab_2.Controls.Add(Me.lbl_comment2)
        Me.tab_2.Controls.Add(Me.lbl_comment1)
        Me.tab_2.Controls.Add(Me.cbx_commentVisible10)
        Me.tab_2.Controls.Add(Me.cbx_commentVisible9)
        Me.tab_2.Controls.Add(Me.cbx_commentVisible8)
        Me.tab_2.Controls.Add(Me.cbx_commentVisible7)
        Me.tab_2.Controls.Add(Me.cbx_commentVisible6)
        Me.tab_2.Controls.Add(Me.cbx_commentVisible5)
        Me.tab_2.Controls.Add(Me.cbx_commentVisible4)
        Me.tab_2.Controls.Add(Me.cbx_commentVisible17)
        Me.tab_2.Controls.Add(Me.cbx_commentVisible3)
        Me.tab_2.Controls.Add(Me.cbx_commentVisible16)
        Me.tab_2.Controls.Add(Me.cbx_commentVisible2)
        Me.tab_2.Controls.Add(Me.cbx_commentVisible1)
        Me.tab_2.Location = New System.Drawing.Point(4, 22)
        Me.tab_2.Name = "tab_2"
        Me.tab_2.Size = New System.Drawing.Size(693, 405)
        Me.tab_2.TabIndex = 2
        Me.tab_2.Text = "Comments"
        Me.tab_2.UseVisualStyleBackColor = True
        '
        'txt_comment15
        '
        Me.txt_comment15.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_comment15.Location = New System.Drawing.Point(185, 334)
        Me.txt_comment15.Margin = New System.Windows.Forms.Padding(2)
        Me.txt_comment15.Name = "txt_comment15"
        Me.txt_comment15.Size = New System.Drawing.Size(300, 20)
        Me.txt_comment15.TabIndex = 156
        '
        'txt_comment14
        '
        Me.txt_comment14.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_comment14.Location = New System.Drawing.Point(185, 312)
        Me.txt_comment14.Margin = New System.Windows.Forms.Padding(2)
        Me.txt_comment14.Name = "txt_comment14"
        Me.txt_comment14.Size = New System.Drawing.Size(300, 20)
        Me.txt_comment14.TabIndex = 155
        '
        'txt_comment13
        '
        Me.txt_comment13.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_comment13.Location = New System.Drawing.Point(185, 289)
        Me.txt_comment13.Margin = New System.Windows.Forms.Padding(2)
        Me.txt_comment13.Name = "txt_comment13"
        Me.txt_comment13.Size = New System.Drawing.Size(300, 20)
        Me.txt_comment13.TabIndex = 154
        '
        'txt_comment12
        '
        Me.txt_comment12.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_comment12.Location = New System.Drawing.Point(185, 266)
        Me.txt_comment12.Margin = New System.Windows.Forms.Padding(2)
        Me.txt_comment12.Name = "txt_comment12"
        Me.txt_comment12.Size = New System.Drawing.Size(300, 20)
        Me.txt_comment12.TabIndex = 153
        '
        'txt_comment11
        '
        Me.txt_comment11.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_comment11.Location = New System.Drawing.Point(185, 243)
        Me.txt_comment11.Margin = New System.Windows.Forms.Padding(2)
        Me.txt_comment11.Name = "txt_comment11"
        Me.txt_comment11.Size = New System.Drawing.Size(300, 20)
        Me.txt_comment11.TabIndex = 152
        '
        'lbl_comment15
        '
        Me.lbl_comment15.BackColor = System.Drawing.Color.Transparent
        Me.lbl_comment15.Location = New System.Drawing.Point(23, 338)
        Me.lbl_comment15.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_comment15.Name = "lbl_comment15"
        Me.lbl_comment15.Size = New System.Drawing.Size(160, 13)
        Me.lbl_comment15.TabIndex = 151
        Me.lbl_comment15.Text = "Comment 15"
        Me.lbl_comment15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_comment14
        '
        Me.lbl_comment14.Location = New System.Drawing.Point(23, 315)
        Me.lbl_comment14.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_comment14.Name = "lbl_comment14"
        Me.lbl_comment14.Size = New System.Drawing.Size(160, 13)
        Me.lbl_comment14.TabIndex = 150
        Me.lbl_comment14.Text = "Comment 14"
        Me.lbl_comment14.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_comment13
        '
        Me.lbl_comment13.Location = New System.Drawing.Point(23, 292)
        Me.lbl_comment13.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_comment13.Name = "lbl_comment13"
        Me.lbl_comment13.Size = New System.Drawing.Size(160, 13)
        Me.lbl_comment13.TabIndex = 149
        Me.lbl_comment13.Text = "Comment 13"
        Me.lbl_comment13.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_comment12
        '
        Me.lbl_comment12.Location = New System.Drawing.Point(23, 269)
        Me.lbl_comment12.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_comment12.Name = "lbl_comment12"
        Me.lbl_comment12.Size = New System.Drawing.Size(160, 13)
        Me.lbl_comment12.TabIndex = 148
        Me.lbl_comment12.Text = "Comment 12"
        Me.lbl_comment12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_comment11
        '
        Me.lbl_comment11.Location = New System.Drawing.Point(23, 246)
        Me.lbl_comment11.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_comment11.Name = "lbl_comment11"
        Me.lbl_comment11.Size = New System.Drawing.Size(160, 13)
        Me.lbl_comment11.TabIndex = 147
        Me.lbl_comment11.Text = "Comment 11"
        Me.lbl_comment11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cbx_commentVisible15
        '
        Me.cbx_commentVisible15.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbx_commentVisible15.Checked = True
        Me.cbx_commentVisible15.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbx_commentVisible15.Location = New System.Drawing.Point(513, 337)
        Me.cbx_commentVisible15.Name = "cbx_commentVisible15"
        Me.cbx_commentVisible15.Size = New System.Drawing.Size(80, 17)
        Me.cbx_commentVisible15.TabIndex = 146
        Me.cbx_commentVisible15.Text = "Visible"
        Me.cbx_commentVisible15.UseVisualStyleBackColor = True
        '
        'cbx_commentVisible14
        '
        Me.cbx_commentVisible14.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbx_commentVisible14.Checked = True
        Me.cbx_commentVisible14.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbx_commentVisible14.Location = New System.Drawing.Point(513, 314)
        Me.cbx_commentVisible14.Name = "cbx_commentVisible14"
        Me.cbx_commentVisible14.Size = New System.Drawing.Size(80, 17)
        Me.cbx_commentVisible14.TabIndex = 145
        Me.cbx_commentVisible14.Text = "Visible"
        Me.cbx_commentVisible14.UseVisualStyleBackColor = True
        '
        'cbx_commentVisible13
        '
        Me.cbx_commentVisible13.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbx_commentVisible13.Checked = True
        Me.cbx_commentVisible13.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbx_commentVisible13.Location = New System.Drawing.Point(513, 291)
        Me.cbx_commentVisible13.Name = "cbx_commentVisible13"
        Me.cbx_commentVisible13.Size = New System.Drawing.Size(80, 17)
        Me.cbx_commentVisible13.TabIndex = 144
        Me.cbx_commentVisible13.Text = "Visible"
        Me.cbx_commentVisible13.UseVisualStyleBackColor = True
        '
        'cbx_commentVisible12
        '
        Me.cbx_commentVisible12.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbx_commentVisible12.Checked = True
        Me.cbx_commentVisible12.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbx_commentVisible12.Location = New System.Drawing.Point(513, 268)
        Me.cbx_commentVisible12.Name = "cbx_commentVisible12"
        Me.cbx_commentVisible12.Size = New System.Drawing.Size(80, 17)
        Me.cbx_commentVisible12.TabIndex = 143
        Me.cbx_commentVisible12.Text = "Visible"
        Me.cbx_commentVisible12.UseVisualStyleBackColor = True
        '
        'cbx_commentVisible11
        '
        Me.cbx_commentVisible11.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbx_commentVisible11.Checked = True
        Me.cbx_commentVisible11.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbx_commentVisible11.Location = New System.Drawing.Point(513, 245)
        Me.cbx_commentVisible11.Name = "cbx_commentVisible11"
        Me.cbx_commentVisible11.Size = New System.Drawing.Size(80, 17)
        Me.cbx_commentVisible11.TabIndex = 142
        Me.cbx_commentVisible11.Text = "Visible"
        Me.cbx_commentVisible11.UseVisualStyleBackColor = True
        '
        'txt_comment10
        '
        Me.txt_comment10.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_comment10.Location = New System.Drawing.Point(185, 219)
        Me.txt_comment10.Margin = New System.Windows.Forms.Padding(2)
        Me.txt_comment10.Name = "txt_comment10"
        Me.txt_comment10.Size = New System.Drawing.Size(300, 20)
        Me.txt_comment10.TabIndex = 140
        '
        'txt_comment9
        '
        Me.txt_comment9.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_comment9.Location = New System.Drawing.Point(185, 196)
        Me.txt_comment9.Margin = New System.Windows.Forms.Padding(2)
        Me.txt_comment9.Name = "txt_comment9"
        Me.txt_comment9.Size = New System.Drawing.Size(300, 20)
        Me.txt_comment9.TabIndex = 139
        '
        'txt_comment8
        '
        Me.txt_comment8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_comment8.Location = New System.Drawing.Point(185, 173)
        Me.txt_comment8.Margin = New System.Windows.Forms.Padding(2)
        Me.txt_comment8.Name = "txt_comment8"
        Me.txt_comment8.Size = New System.Drawing.Size(300, 20)
        Me.txt_comment8.TabIndex = 141
        '
        'txt_comment7
        '
        Me.txt_comment7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_comment7.Location = New System.Drawing.Point(185, 150)
        Me.txt_comment7.Margin = New System.Windows.Forms.Padding(2)
        Me.txt_comment7.Name = "txt_comment7"
        Me.txt_comment7.Size = New System.Drawing.Size(300, 20)
        Me.txt_comment7.TabIndex = 138
        '
        'txt_comment6
        '
        Me.txt_comment6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_comment6.Location = New System.Drawing.Point(185, 127)
        Me.txt_comment6.Margin = New System.Windows.Forms.Padding(2)
        Me.txt_comment6.Name = "txt_comment6"
        Me.txt_comment6.Size = New System.Drawing.Size(300, 20)
        Me.txt_comment6.TabIndex = 137
        '
        'txt_comment5
        '
        Me.txt_comment5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_comment5.Location = New System.Drawing.Point(185, 103)
        Me.txt_comment5.Margin = New System.Windows.Forms.Padding(2)
        Me.txt_comment5.Name = "txt_comment5"
        Me.txt_comment5.Size = New System.Drawing.Size(300, 20)
        Me.txt_comment5.TabIndex = 136
        '
        'txt_comment4
        '
        Me.txt_comment4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_comment4.Location = New System.Drawing.Point(185, 81)
        Me.txt_comment4.Margin = New System.Windows.Forms.Padding(2)
        Me.txt_comment4.Name = "txt_comment4"
        Me.txt_comment4.Size = New System.Drawing.Size(300, 20)
        Me.txt_comment4.TabIndex = 135
        '
        'txt_comment3
        '
        Me.txt_comment3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_comment3.Location = New System.Drawing.Point(185, 58)
        Me.txt_comment3.Margin = New System.Windows.Forms.Padding(2)
        Me.txt_comment3.Name = "txt_comment3"
        Me.txt_comment3.Size = New System.Drawing.Size(300, 20)
        Me.txt_comment3.TabIndex = 134
        '
        'txt_comment17
        '
        Me.txt_comment17.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_comment17.Location = New System.Drawing.Point(185, 381)
        Me.txt_comment17.Margin = New System.Windows.Forms.Padding(2)
        Me.txt_comment17.Name = "txt_comment17"
        Me.txt_comment17.Size = New System.Drawing.Size(300, 20)
        Me.txt_comment17.TabIndex = 133
        '
        'txt_comment2
        '
        Me.txt_comment2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_comment2.Location = New System.Drawing.Point(185, 35)
        Me.txt_comment2.Margin = New System.Windows.Forms.Padding(2)
        Me.txt_comment2.Name = "txt_comment2"
        Me.txt_comment2.Size = New System.Drawing.Size(300, 20)
        Me.txt_comment2.TabIndex = 133
        '
        'txt_comment16
        '
        Me.txt_comment16.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_comment16.Location = New System.Drawing.Point(185, 358)
        Me.txt_comment16.Margin = New System.Windows.Forms.Padding(2)
        Me.txt_comment16.Name = "txt_comment16"
        Me.txt_comment16.Size = New System.Drawing.Size(300, 20)
        Me.txt_comment16.TabIndex = 132
        '
        'txt_comment1
        '
        Me.txt_comment1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_comment1.Location = New System.Drawing.Point(185, 12)
        Me.txt_comment1.Margin = New System.Windows.Forms.Padding(2)
        Me.txt_comment1.Name = "txt_comment1"
        Me.txt_comment1.Size = New System.Drawing.Size(300, 20)
        Me.txt_comment1.TabIndex = 132
        '
        'lbl_comment10
        '
        Me.lbl_comment10.Location = New System.Drawing.Point(23, 222)
        Me.lbl_comment10.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_comment10.Name = "lbl_comment10"
        Me.lbl_comment10.Size = New System.Drawing.Size(160, 13)
        Me.lbl_comment10.TabIndex = 131
        Me.lbl_comment10.Text = "Comment10"
        Me.lbl_comment10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_comment9
        '
        Me.lbl_comment9.Location = New System.Drawing.Point(23, 199)
        Me.lbl_comment9.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_comment9.Name = "lbl_comment9"
        Me.lbl_comment9.Size = New System.Drawing.Size(160, 13)
        Me.lbl_comment9.TabIndex = 130
        Me.lbl_comment9.Text = "Comment 9"
        Me.lbl_comment9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_comment8
        '
        Me.lbl_comment8.Location = New System.Drawing.Point(23, 176)
        Me.lbl_comment8.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_comment8.Name = "lbl_comment8"
        Me.lbl_comment8.Size = New System.Drawing.Size(160, 13)
        Me.lbl_comment8.TabIndex = 129
        Me.lbl_comment8.Text = "Comment 8"
        Me.lbl_comment8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_comment7
        '
        Me.lbl_comment7.Location = New System.Drawing.Point(23, 153)
        Me.lbl_comment7.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_comment7.Name = "lbl_comment7"
        Me.lbl_comment7.Size = New System.Drawing.Size(160, 13)
        Me.lbl_comment7.TabIndex = 128
        Me.lbl_comment7.Text = "Comment 7"
        Me.lbl_comment7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_comment6
        '
        Me.lbl_comment6.Location = New System.Drawing.Point(23, 130)
        Me.lbl_comment6.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_comment6.Name = "lbl_comment6"
        Me.lbl_comment6.Size = New System.Drawing.Size(160, 13)
        Me.lbl_comment6.TabIndex = 127
        Me.lbl_comment6.Text = "Comment 6"
        Me.lbl_comment6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_comment5
        '
        Me.lbl_comment5.BackColor = System.Drawing.Color.Transparent
        Me.lbl_comment5.Location = New System.Drawing.Point(23, 107)
        Me.lbl_comment5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_comment5.Name = "lbl_comment5"
        Me.lbl_comment5.Size = New System.Drawing.Size(160, 13)
        Me.lbl_comment5.TabIndex = 126
        Me.lbl_comment5.Text = "Comment 5"
        Me.lbl_comment5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_comment4
        '
        Me.lbl_comment4.Location = New System.Drawing.Point(23, 84)
        Me.lbl_comment4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_comment4.Name = "lbl_comment4"
        Me.lbl_comment4.Size = New System.Drawing.Size(160, 13)
        Me.lbl_comment4.TabIndex = 125
        Me.lbl_comment4.Text = "Comment 4"
        Me.lbl_comment4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_comment17
        '
        Me.lbl_comment17.Location = New System.Drawing.Point(23, 384)
        Me.lbl_comment17.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_comment17.Name = "lbl_comment17"
        Me.lbl_comment17.Size = New System.Drawing.Size(160, 13)
        Me.lbl_comment17.TabIndex = 123
        Me.lbl_comment17.Text = "Comment 17"
        Me.lbl_comment17.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_comment3
        '
        Me.lbl_comment3.Location = New System.Drawing.Point(23, 61)
        Me.lbl_comment3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_comment3.Name = "lbl_comment3"
        Me.lbl_comment3.Size = New System.Drawing.Size(160, 13)
        Me.lbl_comment3.TabIndex = 124
        Me.lbl_comment3.Text = "Comment 3"
        Me.lbl_comment3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_comment16
        '
        Me.lbl_comment16.Location = New System.Drawing.Point(23, 361)
        Me.lbl_comment16.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_comment16.Name = "lbl_comment16"
        Me.lbl_comment16.Size = New System.Drawing.Size(160, 13)
        Me.lbl_comment16.TabIndex = 122
        Me.lbl_comment16.Text = "Comment 16"
        Me.lbl_comment16.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_comment2
        '
        Me.lbl_comment2.Location = New System.Drawing.Point(23, 38)
        Me.lbl_comment2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_comment2.Name = "lbl_comment2"
        Me.lbl_comment2.Size = New System.Drawing.Size(160, 13)
        Me.lbl_comment2.TabIndex = 123
        Me.lbl_comment2.Text = "Comment 2"
        Me.lbl_comment2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_comment1
        '
        Me.lbl_comment1.Location = New System.Drawing.Point(23, 15)
        Me.lbl_comment1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_comment1.Name = "lbl_comment1"
        Me.lbl_comment1.Size = New System.Drawing.Size(160, 13)
        Me.lbl_comment1.TabIndex = 122
        Me.lbl_comment1.Text = "Comment 1"
        Me.lbl_comment1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cbx_commentVisible10
        '
        Me.cbx_commentVisible10.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbx_commentVisible10.Checked = True
        Me.cbx_commentVisible10.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbx_commentVisible10.Location = New System.Drawing.Point(513, 221)
        Me.cbx_commentVisible10.Name = "cbx_commentVisible10"
        Me.cbx_commentVisible10.Size = New System.Drawing.Size(80, 17)
        Me.cbx_commentVisible10.TabIndex = 119
        Me.cbx_commentVisible10.Text = "Visible"
        Me.cbx_commentVisible10.UseVisualStyleBackColor = True
        '
        'cbx_commentVisible9
        '
        Me.cbx_commentVisible9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbx_commentVisible9.Checked = True
        Me.cbx_commentVisible9.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbx_commentVisible9.Location = New System.Drawing.Point(513, 198)
        Me.cbx_commentVisible9.Name = "cbx_commentVisible9"
        Me.cbx_commentVisible9.Size = New System.Drawing.Size(80, 17)
        Me.cbx_commentVisible9.TabIndex = 118
        Me.cbx_commentVisible9.Text = "Visible"
        Me.cbx_commentVisible9.UseVisualStyleBackColor = True
        '
        'cbx_commentVisible8
        '
        Me.cbx_commentVisible8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbx_commentVisible8.Checked = True
        Me.cbx_commentVisible8.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbx_commentVisible8.Location = New System.Drawing.Point(513, 175)
        Me.cbx_commentVisible8.Name = "cbx_commentVisible8"
        Me.cbx_commentVisible8.Size = New System.Drawing.Size(80, 17)
        Me.cbx_commentVisible8.TabIndex = 117
        Me.cbx_commentVisible8.Text = "Visible"
        Me.cbx_commentVisible8.UseVisualStyleBackColor = True
        '
        'cbx_commentVisible7
        '
        Me.cbx_commentVisible7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbx_commentVisible7.Checked = True
        Me.cbx_commentVisible7.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbx_commentVisible7.Location = New System.Drawing.Point(513, 152)
        Me.cbx_commentVisible7.Name = "cbx_commentVisible7"
        Me.cbx_commentVisible7.Size = New System.Drawing.Size(80, 17)
        Me.cbx_commentVisible7.TabIndex = 116
        Me.cbx_commentVisible7.Text = "Visible"
        Me.cbx_commentVisible7.UseVisualStyleBackColor = True
        '
        'cbx_commentVisible6
        '
        Me.cbx_commentVisible6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbx_commentVisible6.Checked = True
        Me.cbx_commentVisible6.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbx_commentVisible6.Location = New System.Drawing.Point(513, 129)
        Me.cbx_commentVisible6.Name = "cbx_commentVisible6"
        Me.cbx_commentVisible6.Size = New System.Drawing.Size(80, 17)
        Me.cbx_commentVisible6.TabIndex = 115
        Me.cbx_commentVisible6.Text = "Visible"
        Me.cbx_commentVisible6.UseVisualStyleBackColor = True
        '
        'cbx_commentVisible5
        '
        Me.cbx_commentVisible5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbx_commentVisible5.Checked = True
        Me.cbx_commentVisible5.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbx_commentVisible5.Location = New System.Drawing.Point(513, 106)
        Me.cbx_commentVisible5.Name = "cbx_commentVisible5"
        Me.cbx_commentVisible5.Size = New System.Drawing.Size(80, 17)
        Me.cbx_commentVisible5.TabIndex = 114
        Me.cbx_commentVisible5.Text = "Visible"
        Me.cbx_commentVisible5.UseVisualStyleBackColor = True
        '
        'cbx_commentVisible4
        '
        Me.cbx_commentVisible4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbx_commentVisible4.Checked = True
        Me.cbx_commentVisible4.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbx_commentVisible4.Location = New System.Drawing.Point(513, 83)
        Me.cbx_commentVisible4.Name = "cbx_commentVisible4"
        Me.cbx_commentVisible4.Size = New System.Drawing.Size(80, 17)
        Me.cbx_commentVisible4.TabIndex = 113
        Me.cbx_commentVisible4.Text = "Visible"
        Me.cbx_commentVisible4.UseVisualStyleBackColor = True
        '
        'cbx_commentVisible17
        '
        Me.cbx_commentVisible17.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbx_commentVisible17.Checked = True
        Me.cbx_commentVisible17.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbx_commentVisible17.Location = New System.Drawing.Point(513, 383)
        Me.cbx_commentVisible17.Name = "cbx_commentVisible17"
        Me.cbx_commentVisible17.Size = New System.Drawing.Size(80, 17)
        Me.cbx_commentVisible17.TabIndex = 111
        Me.cbx_commentVisible17.Text = "Visible"
        Me.cbx_commentVisible17.UseVisualStyleBackColor = True
        '
        'cbx_commentVisible3
        '
        Me.cbx_commentVisible3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbx_commentVisible3.Checked = True
        Me.cbx_commentVisible3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbx_commentVisible3.Location = New System.Drawing.Point(513, 60)
        Me.cbx_commentVisible3.Name = "cbx_commentVisible3"
        Me.cbx_commentVisible3.Size = New System.Drawing.Size(80, 17)
        Me.cbx_commentVisible3.TabIndex = 112
        Me.cbx_commentVisible3.Text = "Visible"
        Me.cbx_commentVisible3.UseVisualStyleBackColor = True
        '
        'cbx_commentVisible16
        '
        Me.cbx_commentVisible16.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbx_commentVisible16.Checked = True
        Me.cbx_commentVisible16.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbx_commentVisible16.Location = New System.Drawing.Point(513, 360)
        Me.cbx_commentVisible16.Name = "cbx_commentVisible16"
        Me.cbx_commentVisible16.Size = New System.Drawing.Size(80, 17)
        Me.cbx_commentVisible16.TabIndex = 110
        Me.cbx_commentVisible16.Text = "Visible"
        Me.cbx_commentVisible16.UseVisualStyleBackColor = True
        '
        'cbx_commentVisible2
        '
        Me.cbx_commentVisible2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbx_commentVisible2.Checked = True
        Me.cbx_commentVisible2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbx_commentVisible2.Location = New System.Drawing.Point(513, 37)
        Me.cbx_commentVisible2.Name = "cbx_commentVisible2"
        Me.cbx_commentVisible2.Size = New System.Drawing.Size(80, 17)
        Me.cbx_commentVisible2.TabIndex = 111
        Me.cbx_commentVisible2.Text = "Visible"
        Me.cbx_commentVisible2.UseVisualStyleBackColor = True
        '
        'cbx_commentVisible1
        '
        Me.cbx_commentVisible1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbx_commentVisible1.Checked = True
        Me.cbx_commentVisible1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbx_commentVisible1.Location = New System.Drawing.Point(513, 14)
        Me.cbx_commentVisible1.Name = "cbx_commentVisible1"
        Me.cbx_commentVisible1.Size = New System.Drawing.Size(80, 17)
        Me.cbx_commentVisible1.TabIndex = 110
        Me.cbx_commentVisible1.Text = "Visible"
        Me.cbx_commentVisible1.UseVisualStyleBackColor = True
        '
        'tab_3
        '
        Me.tab_3.Controls.Add(Me.txt_OverviewDiplay1)
        Me.tab_3.Controls.Add(Me.txt_OverviewDiplay0)
        Me.tab_3.Controls.Add(Me.cmb_OverviewDiplay)
        Me.tab_3.Controls.Add(Me.cbx_advancedView)
        Me.tab_3.Controls.Add(Me.txt_stabilisation)
        Me.tab_3.Controls.Add(Me.lbl_stabilisationfactor)
        Me.tab_3.Controls.Add(Me.txt_TempUnit)
        Me.tab_3.Controls.Add(Me.txt_OverviewDiplay)
        Me.tab_3.Controls.Add(Me.lbl_Tempunit)
        Me.tab_3.Location = New System.Drawing.Point(4, 22)
        Me.tab_3.Name = "tab_3"
        Me.tab_3.Size = New System.Drawing.Size(693, 405)
        Me.tab_3.TabIndex = 4
        Me.tab_3.Text = "Other"
        Me.tab_3.UseVisualStyleBackColor = True
        '
        'txt_OverviewDiplay1
        '
        Me.txt_OverviewDiplay1.AutoSize = True
        Me.txt_OverviewDiplay1.ForeColor = System.Drawing.Color.Red
        Me.txt_OverviewDiplay1.Location = New System.Drawing.Point(449, 90)
        Me.txt_OverviewDiplay1.Name = "txt_OverviewDiplay1"
        Me.txt_OverviewDiplay1.Size = New System.Drawing.Size(148, 13)
        Me.txt_OverviewDiplay1.TabIndex = 140
        Me.txt_OverviewDiplay1.Text = "1 Result Sheet / Temperature"
        Me.txt_OverviewDiplay1.Visible = False
        '
        'txt_OverviewDiplay0
        '
        Me.txt_OverviewDiplay0.AutoSize = True
        Me.txt_OverviewDiplay0.ForeColor = System.Drawing.Color.Red
        Me.txt_OverviewDiplay0.Location = New System.Drawing.Point(445, 70)
        Me.txt_OverviewDiplay0.Name = "txt_OverviewDiplay0"
        Me.txt_OverviewDiplay0.Size = New System.Drawing.Size(123, 13)
        Me.txt_OverviewDiplay0.TabIndex = 139
        Me.txt_OverviewDiplay0.Text = "1 Result Overview sheet"
        Me.txt_OverviewDiplay0.Visible = False
        '
        'cmb_OverviewDiplay
        '
        Me.cmb_OverviewDiplay.FormattingEnabled = True
        Me.cmb_OverviewDiplay.Location = New System.Drawing.Point(220, 90)
        Me.cmb_OverviewDiplay.Name = "cmb_OverviewDiplay"
        Me.cmb_OverviewDiplay.Size = New System.Drawing.Size(195, 21)
        Me.cmb_OverviewDiplay.TabIndex = 138
        '
        'cbx_advancedView
        '
        Me.cbx_advancedView.Location = New System.Drawing.Point(8, 58)
        Me.cbx_advancedView.Name = "cbx_advancedView"
        Me.cbx_advancedView.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.cbx_advancedView.Size = New System.Drawing.Size(226, 26)
        Me.cbx_advancedView.TabIndex = 137
        Me.cbx_advancedView.Text = "Advanced View"
        Me.cbx_advancedView.UseVisualStyleBackColor = True
        '
        'txt_stabilisation
        '
        Me.txt_stabilisation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_stabilisation.Location = New System.Drawing.Point(220, 163)
        Me.txt_stabilisation.Margin = New System.Windows.Forms.Padding(2)
        Me.txt_stabilisation.Name = "txt_stabilisation"
        Me.txt_stabilisation.Size = New System.Drawing.Size(54, 20)
        Me.txt_stabilisation.TabIndex = 136
        Me.txt_stabilisation.Text = "0,2"
        Me.txt_stabilisation.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_stabilisationfactor
        '
        Me.lbl_stabilisationfactor.Location = New System.Drawing.Point(5, 166)
        Me.lbl_stabilisationfactor.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_stabilisationfactor.Name = "lbl_stabilisationfactor"
        Me.lbl_stabilisationfactor.Size = New System.Drawing.Size(213, 17)
        Me.lbl_stabilisationfactor.TabIndex = 135
        Me.lbl_stabilisationfactor.Text = "Stabilisation Factor"
        Me.lbl_stabilisationfactor.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txt_TempUnit
        '
        Me.txt_TempUnit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_TempUnit.Location = New System.Drawing.Point(220, 33)
        Me.txt_TempUnit.Margin = New System.Windows.Forms.Padding(2)
        Me.txt_TempUnit.Name = "txt_TempUnit"
        Me.txt_TempUnit.Size = New System.Drawing.Size(54, 20)
        Me.txt_TempUnit.TabIndex = 134
        Me.txt_TempUnit.Text = "°C"
        Me.txt_TempUnit.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_OverviewDiplay
        '
        Me.txt_OverviewDiplay.Location = New System.Drawing.Point(2, 93)
        Me.txt_OverviewDiplay.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.txt_OverviewDiplay.Name = "txt_OverviewDiplay"
        Me.txt_OverviewDiplay.Size = New System.Drawing.Size(216, 17)
        Me.txt_OverviewDiplay.TabIndex = 133
        Me.txt_OverviewDiplay.Text = "Result Overview display"
        Me.txt_OverviewDiplay.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_Tempunit
        '
        Me.lbl_Tempunit.Location = New System.Drawing.Point(2, 36)
        Me.lbl_Tempunit.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_Tempunit.Name = "lbl_Tempunit"
        Me.lbl_Tempunit.Size = New System.Drawing.Size(216, 17)
        Me.lbl_Tempunit.TabIndex = 133
        Me.lbl_Tempunit.Text = "Temperatur Unit"
        Me.lbl_Tempunit.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tab_5
        '
        Me.tab_5.Controls.Add(Me.cbx_noColor)
        Me.tab_5.Controls.Add(Me.pancolor)
        Me.tab_5.Controls.Add(Me.txt_zoomfactor)
        Me.tab_5.Controls.Add(Me.txt_linesiceMeasurement)
        Me.tab_5.Controls.Add(Me.lbl_linesiceMeasurement)
        Me.tab_5.Controls.Add(Me.txt_linesiceCalc)
        Me.tab_5.Controls.Add(Me.lbl_linesiceCalc)
        Me.tab_5.Controls.Add(Me.lbl_zoomfactor)
        Me.tab_5.Location = New System.Drawing.Point(4, 22)
        Me.tab_5.Name = "tab_5"
        Me.tab_5.Size = New System.Drawing.Size(693, 405)
        Me.tab_5.TabIndex = 6
        Me.tab_5.Text = "Color"
        Me.tab_5.UseVisualStyleBackColor = True
        '
        'cbx_noColor
        '
        Me.cbx_noColor.Checked = True
        Me.cbx_noColor.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbx_noColor.Location = New System.Drawing.Point(3, 150)
        Me.cbx_noColor.Name = "cbx_noColor"
        Me.cbx_noColor.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.cbx_noColor.Size = New System.Drawing.Size(242, 25)
        Me.cbx_noColor.TabIndex = 145
        Me.cbx_noColor.Text = "No color on data sheets"
        Me.cbx_noColor.UseVisualStyleBackColor = True
        '
        'pancolor
        '
        Me.pancolor.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pancolor.AutoScroll = True
        Me.pancolor.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pancolor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pancolor.Controls.Add(Me.lbl_colorstabilisation)
        Me.pancolor.Controls.Add(Me.cmd_colorstabilisation)
        Me.pancolor.Controls.Add(Me.lbl_colormax)
        Me.pancolor.Controls.Add(Me.cmd_colormax)
        Me.pancolor.Controls.Add(Me.lbl_colormin)
        Me.pancolor.Controls.Add(Me.cmd_colormin)
        Me.pancolor.Location = New System.Drawing.Point(299, 24)
        Me.pancolor.Name = "pancolor"
        Me.pancolor.Size = New System.Drawing.Size(340, 367)
        Me.pancolor.TabIndex = 144
        '
        'lbl_colorstabilisation
        '
        Me.lbl_colorstabilisation.Location = New System.Drawing.Point(12, 60)
        Me.lbl_colorstabilisation.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_colorstabilisation.Name = "lbl_colorstabilisation"
        Me.lbl_colorstabilisation.Size = New System.Drawing.Size(160, 13)
        Me.lbl_colorstabilisation.TabIndex = 156
        Me.lbl_colorstabilisation.Text = "Color of stabilisation line"
        Me.lbl_colorstabilisation.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmd_colorstabilisation
        '
        Me.cmd_colorstabilisation.DefaultColor = System.Drawing.Color.Blue
        Me.cmd_colorstabilisation.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmd_colorstabilisation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmd_colorstabilisation.FormattingEnabled = True
        Me.cmd_colorstabilisation.Location = New System.Drawing.Point(177, 57)
        Me.cmd_colorstabilisation.Name = "cmd_colorstabilisation"
        Me.cmd_colorstabilisation.Size = New System.Drawing.Size(121, 21)
        Me.cmd_colorstabilisation.TabIndex = 155
        '
        'lbl_colormax
        '
        Me.lbl_colormax.Location = New System.Drawing.Point(12, 33)
        Me.lbl_colormax.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_colormax.Name = "lbl_colormax"
        Me.lbl_colormax.Size = New System.Drawing.Size(160, 13)
        Me.lbl_colormax.TabIndex = 154
        Me.lbl_colormax.Text = "Colour of maximum line"
        Me.lbl_colormax.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmd_colormax
        '
        Me.cmd_colormax.DefaultColor = System.Drawing.Color.Red
        Me.cmd_colormax.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmd_colormax.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmd_colormax.FormattingEnabled = True
        Me.cmd_colormax.Location = New System.Drawing.Point(177, 30)
        Me.cmd_colormax.Name = "cmd_colormax"
        Me.cmd_colormax.Size = New System.Drawing.Size(121, 21)
        Me.cmd_colormax.TabIndex = 153
        '
        'lbl_colormin
        '
        Me.lbl_colormin.Location = New System.Drawing.Point(12, 6)
        Me.lbl_colormin.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_colormin.Name = "lbl_colormin"
        Me.lbl_colormin.Size = New System.Drawing.Size(160, 13)
        Me.lbl_colormin.TabIndex = 152
        Me.lbl_colormin.Text = "Colour of minimum line"
        Me.lbl_colormin.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmd_colormin
        '
        Me.cmd_colormin.DefaultColor = System.Drawing.Color.Blue
        Me.cmd_colormin.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmd_colormin.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmd_colormin.FormattingEnabled = True
        Me.cmd_colormin.Location = New System.Drawing.Point(177, 3)
        Me.cmd_colormin.Name = "cmd_colormin"
        Me.cmd_colormin.Size = New System.Drawing.Size(121, 21)
        Me.cmd_colormin.TabIndex = 151
        '
        'txt_zoomfactor
        '
        Me.txt_zoomfactor.Location = New System.Drawing.Point(232, 21)
        Me.txt_zoomfactor.Name = "txt_zoomfactor"
        Me.txt_zoomfactor.Size = New System.Drawing.Size(48, 20)
        Me.txt_zoomfactor.TabIndex = 143
        Me.txt_zoomfactor.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'txt_linesiceMeasurement
        '
        Me.txt_linesiceMeasurement.Location = New System.Drawing.Point(232, 98)
        Me.txt_linesiceMeasurement.Maximum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.txt_linesiceMeasurement.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txt_linesiceMeasurement.Name = "txt_linesiceMeasurement"
        Me.txt_linesiceMeasurement.Size = New System.Drawing.Size(48, 20)
        Me.txt_linesiceMeasurement.TabIndex = 142
        Me.txt_linesiceMeasurement.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lbl_linesiceMeasurement
        '
        Me.lbl_linesiceMeasurement.Location = New System.Drawing.Point(2, 100)
        Me.lbl_linesiceMeasurement.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_linesiceMeasurement.Name = "lbl_linesiceMeasurement"
        Me.lbl_linesiceMeasurement.Size = New System.Drawing.Size(225, 18)
        Me.lbl_linesiceMeasurement.TabIndex = 141
        Me.lbl_linesiceMeasurement.Text = "Sice Chart Calculation Line"
        Me.lbl_linesiceMeasurement.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txt_linesiceCalc
        '
        Me.txt_linesiceCalc.Location = New System.Drawing.Point(232, 72)
        Me.txt_linesiceCalc.Maximum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.txt_linesiceCalc.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txt_linesiceCalc.Name = "txt_linesiceCalc"
        Me.txt_linesiceCalc.Size = New System.Drawing.Size(48, 20)
        Me.txt_linesiceCalc.TabIndex = 140
        Me.txt_linesiceCalc.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lbl_linesiceCalc
        '
        Me.lbl_linesiceCalc.Location = New System.Drawing.Point(2, 74)
        Me.lbl_linesiceCalc.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_linesiceCalc.Name = "lbl_linesiceCalc"
        Me.lbl_linesiceCalc.Size = New System.Drawing.Size(225, 18)
        Me.lbl_linesiceCalc.TabIndex = 139
        Me.lbl_linesiceCalc.Text = "Sice Chart Calculation Line"
        Me.lbl_linesiceCalc.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_zoomfactor
        '
        Me.lbl_zoomfactor.Location = New System.Drawing.Point(5, 23)
        Me.lbl_zoomfactor.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_zoomfactor.Name = "lbl_zoomfactor"
        Me.lbl_zoomfactor.Size = New System.Drawing.Size(222, 18)
        Me.lbl_zoomfactor.TabIndex = 137
        Me.lbl_zoomfactor.Text = "Chart Zoom Factor  +/-"
        Me.lbl_zoomfactor.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tm_change
        '
        Me.tm_change.Enabled = True
        Me.tm_change.Interval = 1000
        '
        'SplitContainer2
        '
        Me.SplitContainer2.BackColor = System.Drawing.Color.Black
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Top
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.BackColor = System.Drawing.Color.White
        Me.SplitContainer2.Panel1.BackgroundImage = My.Resources.Resources.Welbetor_BG_Logo
        Me.SplitContainer2.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.SplitContainer2.Panel1.Controls.Add(Me.PictureBox2)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.BackColor = System.Drawing.Color.White
        Me.SplitContainer2.Panel2.BackgroundImage = My.Resources.Resources._96A
        Me.SplitContainer2.Panel2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.SplitContainer2.Panel2.Controls.Add(Me.cmd_lng)
        Me.SplitContainer2.Panel2.Controls.Add(Me.lbl_DEMO)
        Me.SplitContainer2.Size = New System.Drawing.Size(933, 52)
        Me.SplitContainer2.SplitterDistance = 327
        Me.SplitContainer2.SplitterWidth = 1
        Me.SplitContainer2.TabIndex = 28
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox2.Image = My.Resources.Resources.Welbetor
        Me.PictureBox2.Location = New System.Drawing.Point(12, 0)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(140, 35)
        Me.PictureBox2.TabIndex = 0
        Me.PictureBox2.TabStop = False
        '
        'cmd_lng
        '
        Me.cmd_lng.Location = New System.Drawing.Point(360, 6)
        Me.cmd_lng.Name = "cmd_lng"
        Me.cmd_lng.Size = New System.Drawing.Size(157, 29)
        Me.cmd_lng.TabIndex = 32
        Me.cmd_lng.Text = "set to lng file"
        Me.cmd_lng.UseVisualStyleBackColor = True
        Me.cmd_lng.Visible = False
        '
        'lbl_DEMO
        '
        Me.lbl_DEMO.AutoSize = True
        Me.lbl_DEMO.BackColor = System.Drawing.Color.Transparent
        Me.lbl_DEMO.Font = New System.Drawing.Font("Tahoma", 27.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_DEMO.ForeColor = System.Drawing.Color.White
        Me.lbl_DEMO.Location = New System.Drawing.Point(3, 3)
        Me.lbl_DEMO.Name = "lbl_DEMO"
        Me.lbl_DEMO.Size = New System.Drawing.Size(316, 45)
        Me.lbl_DEMO.TabIndex = 3
        Me.lbl_DEMO.Text = "DEMO VERSION"
        Me.lbl_DEMO.Visible = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 546)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(933, 22)
        Me.StatusStrip1.TabIndex = 29
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'tm_start
        '
        Me.tm_start.Interval = 500
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'frm_settings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(933, 568)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip3)
        Me.Controls.Add(Me.SplitContainer2)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frm_settings"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "DALSATROReport by Welbetor"
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.tab_settings.ResumeLayout(False)
        Me.tab_0.ResumeLayout(False)
        Me.tab_0.PerformLayout()
        Me.tab_1.ResumeLayout(False)
        Me.tab_1.PerformLayout()
        Me.panel_infos.ResumeLayout(False)
        Me.panel_infos.PerformLayout()
        Me.tab_2.ResumeLayout(False)
        Me.tab_2.PerformLayout()
        Me.tab_3.ResumeLayout(False)
        Me.tab_3.PerformLayout()
        Me.tab_5.ResumeLayout(False)
        Me.pancolor.ResumeLayout(False)
        CType(Me.txt_zoomfactor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txt_linesiceMeasurement, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txt_linesiceCalc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.Panel2.PerformLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
