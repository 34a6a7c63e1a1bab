Partial Class frm_mdic_conversion
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_mdic_conversion))
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.txt_projectname = New System.Windows.Forms.ToolStripTextBox()
        Me.tsb_new = New System.Windows.Forms.ToolStripButton()
        Me.tsb_del = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsb_save = New System.Windows.Forms.ToolStripButton()
        Me.tsb_undo = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsb_print = New System.Windows.Forms.ToolStripButton()
        Me.tsb_printpreview = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.lbl_projectcounter = New System.Windows.Forms.ToolStripLabel()
        Me.lbl_projectname = New System.Windows.Forms.ToolStripLabel()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.trv_projects = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.tab_settings = New System.Windows.Forms.TabControl()
        Me.tab_0 = New System.Windows.Forms.TabPage()
        Me.lbl_settingstab3 = New System.Windows.Forms.Label()
        Me.lbl_settingstab4 = New System.Windows.Forms.Label()
        Me.lbl_settingstab1 = New System.Windows.Forms.Label()
        Me.lbl_settingstab5 = New System.Windows.Forms.Label()
        Me.lbl_settingstab2 = New System.Windows.Forms.Label()
        Me.lbl_settingstab0 = New System.Windows.Forms.Label()
        Me.cmb_targetpathsourcefile = New System.Windows.Forms.ComboBox()
        Me.cmb_targetpath = New System.Windows.Forms.ComboBox()
        Me.cbx_ProjectActive = New System.Windows.Forms.CheckBox()
        Me.cbx_binfilemodusMOVEnoconversion = New System.Windows.Forms.CheckBox()
        Me.pnl_binfilemodus = New System.Windows.Forms.Panel()
        Me.lbl_ScanOnlyLastXHourDef = New System.Windows.Forms.Label()
        Me.txt_ScanOnlyLastXHour = New System.Windows.Forms.NumericUpDown()
        Me.lbl_ScanOnlyLastXHour = New System.Windows.Forms.Label()
        Me.lbl_binfilemodus = New System.Windows.Forms.Label()
        Me.opt_binfilemodusDEL = New System.Windows.Forms.RadioButton()
        Me.opt_binfilemodusINDEX = New System.Windows.Forms.RadioButton()
        Me.opt_binfilemodusMOVE = New System.Windows.Forms.RadioButton()
        Me.cmd_targetpathsourcefile = New System.Windows.Forms.Button()
        Me.txt_targetpathsourcefile = New System.Windows.Forms.TextBox()
        Me.lbl_targetpathsourcefile = New System.Windows.Forms.Label()
        Me.cmd_targetpath = New System.Windows.Forms.Button()
        Me.txt_targetpath = New System.Windows.Forms.TextBox()
        Me.lbl_targetpath = New System.Windows.Forms.Label()
        Me.cmd_sourcepath = New System.Windows.Forms.Button()
        Me.txt_sourcepath = New System.Windows.Forms.TextBox()
        Me.lbl_sourcepath = New System.Windows.Forms.Label()
        Me.tab_1 = New System.Windows.Forms.TabPage()
        Me.cbx_allformatfilelist = New System.Windows.Forms.CheckBox()
        Me.gbx_fileformat = New System.Windows.Forms.GroupBox()
        Me.cmd_ExcelOpentemplate = New System.Windows.Forms.Button()
        Me.gbx_MSExcel = New System.Windows.Forms.GroupBox()
        Me.cbx_runexcelMacro = New System.Windows.Forms.CheckBox()
        Me.pic_pw = New System.Windows.Forms.PictureBox()
        Me.pic_runexcelMacro = New System.Windows.Forms.PictureBox()
        Me.txt_protectsheetspassword = New System.Windows.Forms.TextBox()
        Me.cbx_protectsheets = New System.Windows.Forms.CheckBox()
        Me.lbl_password = New System.Windows.Forms.Label()
        Me.pic_protectsheets = New System.Windows.Forms.PictureBox()
        Me.cbx_EachGroupAFile = New System.Windows.Forms.CheckBox()
        Me.cmb_targetformat = New System.Windows.Forms.ComboBox()
        Me.lbl_fileextension = New System.Windows.Forms.Label()
        Me.txt_targetfileextension = New System.Windows.Forms.TextBox()
        Me.lbl_targetformat = New System.Windows.Forms.Label()
        Me.cmb_targetnameMenu = New System.Windows.Forms.ComboBox()
        Me.lbl_excelsourcefile = New System.Windows.Forms.Label()
        Me.txt_targetname = New System.Windows.Forms.TextBox()
        Me.txt_excelsourcefile = New System.Windows.Forms.TextBox()
        Me.lbl_targetname = New System.Windows.Forms.Label()
        Me.cmd_excelsourcefile = New System.Windows.Forms.Button()
        Me.cbx_targetnamebinfile = New System.Windows.Forms.CheckBox()
        Me.cmb_targetnamebinfile = New System.Windows.Forms.ComboBox()
        Me.txt_targetnamebinfile = New System.Windows.Forms.TextBox()
        Me.lsv_formatfilelist = New System.Windows.Forms.ListView()
        Me.c1 = New System.Windows.Forms.ColumnHeader()
        Me.lbl_formatfilelist = New System.Windows.Forms.Label()
        Me.lbl_formatfile = New System.Windows.Forms.Label()
        Me.mnu__targetnameMenu = New System.Windows.Forms.MenuStrip()
        Me.tab_2 = New System.Windows.Forms.TabPage()
        Me.gbx_MeasurementData = New System.Windows.Forms.GroupBox()
        Me.cbx_msectimestamp = New System.Windows.Forms.CheckBox()
        Me.lst_groups = New System.Windows.Forms.ListView()
        Me.colGroup = New System.Windows.Forms.ColumnHeader()
        Me.colCount = New System.Windows.Forms.ColumnHeader()
        Me.colChannels = New System.Windows.Forms.ColumnHeader()
        Me.cmd_findgroup = New System.Windows.Forms.Button()
        Me.txt_timestop = New AdvancedReportV2.TextBoxDate()
        Me.txt_timestart = New AdvancedReportV2.TextBoxDate()
        Me.lbl_timeformat = New System.Windows.Forms.Label()
        Me.lbl_samplechannelselect = New System.Windows.Forms.Label()
        Me.cmd_channelcsv = New System.Windows.Forms.Button()
        Me.txt_channelcsv = New System.Windows.Forms.TextBox()
        Me.lbl_channelcsv = New System.Windows.Forms.Label()
        Me.cbx_timeselection = New System.Windows.Forms.CheckBox()
        Me.lbl_timestop = New System.Windows.Forms.Label()
        Me.lbl_timestart = New System.Windows.Forms.Label()
        Me.cbx_mesurementdata = New System.Windows.Forms.CheckBox()
        Me.gbx_alarm = New System.Windows.Forms.GroupBox()
        Me.cbx_ScaleInfoInclusive = New System.Windows.Forms.CheckBox()
        Me.lst_fileinfo = New System.Windows.Forms.ListBox()
        Me.cmd_excelsourcefileAlEv = New System.Windows.Forms.Button()
        Me.txt_excelsourcefileAlEv = New System.Windows.Forms.TextBox()
        Me.cmb_targetnameAlEv = New System.Windows.Forms.ComboBox()
        Me.txt_targetnameAlEv = New System.Windows.Forms.TextBox()
        Me.cbx_ExcelsourcefileAlEvSeparate = New System.Windows.Forms.CheckBox()
        Me.cbx_controlPV = New System.Windows.Forms.CheckBox()
        Me.cbx_controlevents = New System.Windows.Forms.CheckBox()
        Me.cbx_signature = New System.Windows.Forms.CheckBox()
        Me.cbx_audittrail = New System.Windows.Forms.CheckBox()
        Me.cbx_events = New System.Windows.Forms.CheckBox()
        Me.cbx_alarm = New System.Windows.Forms.CheckBox()
        Me.tab_3 = New System.Windows.Forms.TabPage()
        Me.gbx_printer = New System.Windows.Forms.GroupBox()
        Me.txt_Printpage = New System.Windows.Forms.TextBox()
        Me.cmd_default2 = New System.Windows.Forms.Button()
        Me.lbl_Printpage = New System.Windows.Forms.Label()
        Me.cmd_setdefaultprinter = New System.Windows.Forms.Button()
        Me.lbl_Printpageexample = New System.Windows.Forms.Label()
        Me.cbx_printer2 = New System.Windows.Forms.CheckBox()
        Me.cbx_delreportfile = New System.Windows.Forms.CheckBox()
        Me.cbx_printer1 = New System.Windows.Forms.CheckBox()
        Me.pnl_printerorientierung = New System.Windows.Forms.Panel()
        Me.opt_printerorientationLand = New System.Windows.Forms.RadioButton()
        Me.opt_printerorientationPort = New System.Windows.Forms.RadioButton()
        Me.lbl_printerorientation = New System.Windows.Forms.Label()
        Me.cmb_printer2 = New System.Windows.Forms.ComboBox()
        Me.cmd_Printpage = New System.Windows.Forms.Button()
        Me.cmb_printer1 = New System.Windows.Forms.ComboBox()
        Me.tab_4 = New System.Windows.Forms.TabPage()
        Me.cmd_lng = New System.Windows.Forms.Button()
        Me.cbx_delfilesafterxdays = New System.Windows.Forms.CheckBox()
        Me.txt_userdef4 = New System.Windows.Forms.TextBox()
        Me.lbl_userdef4 = New System.Windows.Forms.Label()
        Me.txt_userdef3 = New System.Windows.Forms.TextBox()
        Me.lbl_userdef3 = New System.Windows.Forms.Label()
        Me.txt_userdef2 = New System.Windows.Forms.TextBox()
        Me.lbl_userdef2 = New System.Windows.Forms.Label()
        Me.txt_userdef1 = New System.Windows.Forms.TextBox()
        Me.lbl_userdef1 = New System.Windows.Forms.Label()
        Me.gbx_delfiles = New System.Windows.Forms.GroupBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lbl_formatfile1 = New System.Windows.Forms.Label()
        Me.cbx_delfilesafterxdaysinclsubfolder = New System.Windows.Forms.CheckBox()
        Me.txt_delfilesafterxdays = New System.Windows.Forms.NumericUpDown()
        Me.lbl_deldays = New System.Windows.Forms.Label()
        Me.tab_5 = New System.Windows.Forms.TabPage()
        Me.txt_hour = New System.Windows.Forms.NumericUpDown()
        Me.txt_minute = New System.Windows.Forms.NumericUpDown()
        Me.lbl_minute = New System.Windows.Forms.Label()
        Me.lbl_hour = New System.Windows.Forms.Label()
        Me.lbl_weekday = New System.Windows.Forms.Label()
        Me.lbl_Interval = New System.Windows.Forms.Label()
        Me.cmb_weekday = New System.Windows.Forms.ComboBox()
        Me.cmb_interval = New System.Windows.Forms.ComboBox()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.tm_change = New System.Windows.Forms.Timer(Me.components)
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ToolStrip3.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.tab_settings.SuspendLayout()
        Me.tab_0.SuspendLayout()
        Me.pnl_binfilemodus.SuspendLayout()
        CType(Me.txt_ScanOnlyLastXHour, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab_1.SuspendLayout()
        Me.gbx_fileformat.SuspendLayout()
        Me.gbx_MSExcel.SuspendLayout()
        CType(Me.pic_pw, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pic_runexcelMacro, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pic_protectsheets, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab_2.SuspendLayout()
        Me.gbx_MeasurementData.SuspendLayout()
        Me.gbx_alarm.SuspendLayout()
        Me.tab_3.SuspendLayout()
        Me.gbx_printer.SuspendLayout()
        Me.pnl_printerorientierung.SuspendLayout()
        Me.tab_4.SuspendLayout()
        Me.gbx_delfiles.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txt_delfilesafterxdays, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab_5.SuspendLayout()
        CType(Me.txt_hour, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txt_minute, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStrip3
        '
        Me.ToolStrip3.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip3.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.txt_projectname, Me.tsb_new, Me.tsb_del, Me.ToolStripSeparator1, Me.tsb_save, Me.tsb_undo, Me.ToolStripSeparator4, Me.tsb_print, Me.tsb_printpreview, Me.ToolStripSeparator2, Me.lbl_projectcounter, Me.lbl_projectname})
        Me.ToolStrip3.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.Size = New System.Drawing.Size(941, 39)
        Me.ToolStrip3.TabIndex = 0
        Me.ToolStrip3.Text = "ToolStrip2"
        '
        'txt_projectname
        '
        Me.txt_projectname.BackColor = System.Drawing.SystemColors.Info
        Me.txt_projectname.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_projectname.Name = "txt_projectname"
        Me.txt_projectname.Size = New System.Drawing.Size(100, 39)
        '
        'tsb_new
        '
        Me.tsb_new.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_new.Image = My.Resources.Resources.bookmark_add
        Me.tsb_new.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_new.Name = "tsb_new"
        Me.tsb_new.Size = New System.Drawing.Size(36, 36)
        '
        'tsb_del
        '
        Me.tsb_del.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_del.Image = My.Resources.Resources.editdelete
        Me.tsb_del.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_del.Name = "tsb_del"
        Me.tsb_del.Size = New System.Drawing.Size(36, 36)
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 39)
        '
        'tsb_save
        '
        Me.tsb_save.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_save.Image = CType(resources.GetObject("tsb_save.Image"), System.Drawing.Image)
        Me.tsb_save.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_save.Name = "tsb_save"
        Me.tsb_save.Size = New System.Drawing.Size(36, 36)
        '
        'tsb_undo
        '
        Me.tsb_undo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_undo.Image = CType(resources.GetObject("tsb_undo.Image"), System.Drawing.Image)
        Me.tsb_undo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_undo.Name = "tsb_undo"
        Me.tsb_undo.Size = New System.Drawing.Size(36, 36)
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 39)
        '
        'tsb_print
        '
        Me.tsb_print.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_print.Image = My.Resources.Resources.gtk_print
        Me.tsb_print.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_print.Name = "tsb_print"
        Me.tsb_print.Size = New System.Drawing.Size(36, 36)
        Me.tsb_print.Text = "Print"
        '
        'tsb_printpreview
        '
        Me.tsb_printpreview.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_printpreview.Image = My.Resources.Resources.document_print_preview
        Me.tsb_printpreview.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_printpreview.Name = "tsb_printpreview"
        Me.tsb_printpreview.Size = New System.Drawing.Size(36, 36)
        Me.tsb_printpreview.Text = "Print Preview"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 39)
        '
        'lbl_projectcounter
        '
        Me.lbl_projectcounter.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.lbl_projectcounter.Font = New System.Drawing.Font("Segoe UI", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_projectcounter.ForeColor = System.Drawing.SystemColors.Highlight
        Me.lbl_projectcounter.Name = "lbl_projectcounter"
        Me.lbl_projectcounter.Size = New System.Drawing.Size(78, 36)
        Me.lbl_projectcounter.Text = "Total:"
        '
        'lbl_projectname
        '
        Me.lbl_projectname.Font = New System.Drawing.Font("Segoe UI", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_projectname.ForeColor = System.Drawing.SystemColors.Highlight
        Me.lbl_projectname.Name = "lbl_projectname"
        Me.lbl_projectname.Size = New System.Drawing.Size(53, 36)
        Me.lbl_projectname.Text = "PJT"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 39)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.trv_projects)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.tab_settings)
        Me.SplitContainer1.Size = New System.Drawing.Size(941, 574)
        Me.SplitContainer1.SplitterDistance = 189
        Me.SplitContainer1.TabIndex = 1
        '
        'trv_projects
        '
        Me.trv_projects.AllowDrop = True
        Me.trv_projects.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.trv_projects.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trv_projects.ImageIndex = 2
        Me.trv_projects.ImageList = Me.ImageList1
        Me.trv_projects.Location = New System.Drawing.Point(3, 3)
        Me.trv_projects.Name = "trv_projects"
        Me.trv_projects.SelectedImageIndex = 2
        Me.trv_projects.ShowLines = False
        Me.trv_projects.ShowPlusMinus = False
        Me.trv_projects.ShowRootLines = False
        Me.trv_projects.Size = New System.Drawing.Size(183, 568)
        Me.trv_projects.TabIndex = 142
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
        Me.tab_settings.Controls.Add(Me.tab_4)
        Me.tab_settings.Controls.Add(Me.tab_5)
        Me.tab_settings.Location = New System.Drawing.Point(3, 3)
        Me.tab_settings.Name = "tab_settings"
        Me.tab_settings.SelectedIndex = 0
        Me.tab_settings.Size = New System.Drawing.Size(742, 568)
        Me.tab_settings.TabIndex = 0
        '
        'tab_0
        '
        Me.tab_0.Controls.Add(Me.lbl_settingstab3)
        Me.tab_0.Controls.Add(Me.lbl_settingstab4)
        Me.tab_0.Controls.Add(Me.lbl_settingstab1)
        Me.tab_0.Controls.Add(Me.lbl_settingstab5)
        Me.tab_0.Controls.Add(Me.lbl_settingstab2)
        Me.tab_0.Controls.Add(Me.lbl_settingstab0)
        Me.tab_0.Controls.Add(Me.cmb_targetpathsourcefile)
        Me.tab_0.Controls.Add(Me.cmb_targetpath)
        Me.tab_0.Controls.Add(Me.cbx_ProjectActive)
        Me.tab_0.Controls.Add(Me.cbx_binfilemodusMOVEnoconversion)
        Me.tab_0.Controls.Add(Me.pnl_binfilemodus)
        Me.tab_0.Controls.Add(Me.cmd_targetpathsourcefile)
        Me.tab_0.Controls.Add(Me.txt_targetpathsourcefile)
        Me.tab_0.Controls.Add(Me.lbl_targetpathsourcefile)
        Me.tab_0.Controls.Add(Me.cmd_targetpath)
        Me.tab_0.Controls.Add(Me.txt_targetpath)
        Me.tab_0.Controls.Add(Me.lbl_targetpath)
        Me.tab_0.Controls.Add(Me.cmd_sourcepath)
        Me.tab_0.Controls.Add(Me.txt_sourcepath)
        Me.tab_0.Controls.Add(Me.lbl_sourcepath)
        Me.tab_0.Location = New System.Drawing.Point(4, 22)
        Me.tab_0.Name = "tab_0"
        Me.tab_0.Padding = New System.Windows.Forms.Padding(3)
        Me.tab_0.Size = New System.Drawing.Size(734, 542)
        Me.tab_0.TabIndex = 0
        Me.tab_0.Text = "Folder"
        Me.tab_0.UseVisualStyleBackColor = True
        '
        'lbl_settingstab3
        '
        Me.lbl_settingstab3.AutoSize = True
        Me.lbl_settingstab3.Location = New System.Drawing.Point(124, 432)
        Me.lbl_settingstab3.Name = "lbl_settingstab3"
        Me.lbl_settingstab3.Size = New System.Drawing.Size(37, 13)
        Me.lbl_settingstab3.TabIndex = 19
        Me.lbl_settingstab3.Text = "Printer"
        Me.lbl_settingstab3.Visible = False
        '
        'lbl_settingstab4
        '
        Me.lbl_settingstab4.AutoSize = True
        Me.lbl_settingstab4.Location = New System.Drawing.Point(184, 410)
        Me.lbl_settingstab4.Name = "lbl_settingstab4"
        Me.lbl_settingstab4.Size = New System.Drawing.Size(33, 13)
        Me.lbl_settingstab4.TabIndex = 16
        Me.lbl_settingstab4.Text = "Other"
        Me.lbl_settingstab4.Visible = False
        '
        'lbl_settingstab1
        '
        Me.lbl_settingstab1.AutoSize = True
        Me.lbl_settingstab1.Location = New System.Drawing.Point(93, 410)
        Me.lbl_settingstab1.Name = "lbl_settingstab1"
        Me.lbl_settingstab1.Size = New System.Drawing.Size(62, 13)
        Me.lbl_settingstab1.TabIndex = 15
        Me.lbl_settingstab1.Text = "File settings"
        Me.lbl_settingstab1.Visible = False
        '
        'lbl_settingstab5
        '
        Me.lbl_settingstab5.AutoSize = True
        Me.lbl_settingstab5.Location = New System.Drawing.Point(226, 410)
        Me.lbl_settingstab5.Name = "lbl_settingstab5"
        Me.lbl_settingstab5.Size = New System.Drawing.Size(33, 13)
        Me.lbl_settingstab5.TabIndex = 17
        Me.lbl_settingstab5.Text = "Timer"
        Me.lbl_settingstab5.Visible = False
        '
        'lbl_settingstab2
        '
        Me.lbl_settingstab2.AutoSize = True
        Me.lbl_settingstab2.Location = New System.Drawing.Point(26, 432)
        Me.lbl_settingstab2.Name = "lbl_settingstab2"
        Me.lbl_settingstab2.Size = New System.Drawing.Size(95, 13)
        Me.lbl_settingstab2.TabIndex = 18
        Me.lbl_settingstab2.Text = "Measurement data"
        Me.lbl_settingstab2.Visible = False
        '
        'lbl_settingstab0
        '
        Me.lbl_settingstab0.AutoSize = True
        Me.lbl_settingstab0.Location = New System.Drawing.Point(48, 410)
        Me.lbl_settingstab0.Name = "lbl_settingstab0"
        Me.lbl_settingstab0.Size = New System.Drawing.Size(36, 13)
        Me.lbl_settingstab0.TabIndex = 14
        Me.lbl_settingstab0.Text = "Folder"
        Me.lbl_settingstab0.Visible = False
        '
        'cmb_targetpathsourcefile
        '
        Me.cmb_targetpathsourcefile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmb_targetpathsourcefile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_targetpathsourcefile.FormattingEnabled = True
        Me.cmb_targetpathsourcefile.Location = New System.Drawing.Point(522, 119)
        Me.cmb_targetpathsourcefile.Name = "cmb_targetpathsourcefile"
        Me.cmb_targetpathsourcefile.Size = New System.Drawing.Size(154, 21)
        Me.cmb_targetpathsourcefile.TabIndex = 11
        '
        'cmb_targetpath
        '
        Me.cmb_targetpath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmb_targetpath.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_targetpath.FormattingEnabled = True
        Me.cmb_targetpath.Location = New System.Drawing.Point(522, 83)
        Me.cmb_targetpath.Name = "cmb_targetpath"
        Me.cmb_targetpath.Size = New System.Drawing.Size(154, 21)
        Me.cmb_targetpath.TabIndex = 6
        '
        'cbx_ProjectActive
        '
        Me.cbx_ProjectActive.AutoSize = True
        Me.cbx_ProjectActive.Checked = True
        Me.cbx_ProjectActive.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbx_ProjectActive.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbx_ProjectActive.Location = New System.Drawing.Point(14, 14)
        Me.cbx_ProjectActive.Name = "cbx_ProjectActive"
        Me.cbx_ProjectActive.Size = New System.Drawing.Size(106, 17)
        Me.cbx_ProjectActive.TabIndex = 0
        Me.cbx_ProjectActive.Text = "Project Active"
        Me.cbx_ProjectActive.UseVisualStyleBackColor = True
        '
        'cbx_binfilemodusMOVEnoconversion
        '
        Me.cbx_binfilemodusMOVEnoconversion.AutoSize = True
        Me.cbx_binfilemodusMOVEnoconversion.Location = New System.Drawing.Point(161, 174)
        Me.cbx_binfilemodusMOVEnoconversion.Name = "cbx_binfilemodusMOVEnoconversion"
        Me.cbx_binfilemodusMOVEnoconversion.Size = New System.Drawing.Size(95, 17)
        Me.cbx_binfilemodusMOVEnoconversion.TabIndex = 12
        Me.cbx_binfilemodusMOVEnoconversion.Text = "MOVE file only"
        Me.cbx_binfilemodusMOVEnoconversion.UseVisualStyleBackColor = True
        '
        'pnl_binfilemodus
        '
        Me.pnl_binfilemodus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnl_binfilemodus.Controls.Add(Me.lbl_ScanOnlyLastXHourDef)
        Me.pnl_binfilemodus.Controls.Add(Me.txt_ScanOnlyLastXHour)
        Me.pnl_binfilemodus.Controls.Add(Me.lbl_ScanOnlyLastXHour)
        Me.pnl_binfilemodus.Controls.Add(Me.lbl_binfilemodus)
        Me.pnl_binfilemodus.Controls.Add(Me.opt_binfilemodusDEL)
        Me.pnl_binfilemodus.Controls.Add(Me.opt_binfilemodusINDEX)
        Me.pnl_binfilemodus.Controls.Add(Me.opt_binfilemodusMOVE)
        Me.pnl_binfilemodus.Location = New System.Drawing.Point(19, 208)
        Me.pnl_binfilemodus.Name = "pnl_binfilemodus"
        Me.pnl_binfilemodus.Size = New System.Drawing.Size(709, 124)
        Me.pnl_binfilemodus.TabIndex = 13
        '
        'lbl_ScanOnlyLastXHourDef
        '
        Me.lbl_ScanOnlyLastXHourDef.Enabled = False
        Me.lbl_ScanOnlyLastXHourDef.Location = New System.Drawing.Point(463, 70)
        Me.lbl_ScanOnlyLastXHourDef.Name = "lbl_ScanOnlyLastXHourDef"
        Me.lbl_ScanOnlyLastXHourDef.Size = New System.Drawing.Size(215, 15)
        Me.lbl_ScanOnlyLastXHourDef.TabIndex = 22
        Me.lbl_ScanOnlyLastXHourDef.Text = "Hour  [0 == No time selection]"
        Me.lbl_ScanOnlyLastXHourDef.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_ScanOnlyLastXHour
        '
        Me.txt_ScanOnlyLastXHour.Location = New System.Drawing.Point(388, 69)
        Me.txt_ScanOnlyLastXHour.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.txt_ScanOnlyLastXHour.Name = "txt_ScanOnlyLastXHour"
        Me.txt_ScanOnlyLastXHour.Size = New System.Drawing.Size(75, 20)
        Me.txt_ScanOnlyLastXHour.TabIndex = 21
        Me.txt_ScanOnlyLastXHour.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'lbl_ScanOnlyLastXHour
        '
        Me.lbl_ScanOnlyLastXHour.Location = New System.Drawing.Point(108, 70)
        Me.lbl_ScanOnlyLastXHour.Name = "lbl_ScanOnlyLastXHour"
        Me.lbl_ScanOnlyLastXHour.Size = New System.Drawing.Size(272, 19)
        Me.lbl_ScanOnlyLastXHour.TabIndex = 20
        Me.lbl_ScanOnlyLastXHour.Text = "Scan files only younger last x hour"
        Me.lbl_ScanOnlyLastXHour.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_binfilemodus
        '
        Me.lbl_binfilemodus.Location = New System.Drawing.Point(0, 9)
        Me.lbl_binfilemodus.Name = "lbl_binfilemodus"
        Me.lbl_binfilemodus.Size = New System.Drawing.Size(134, 15)
        Me.lbl_binfilemodus.TabIndex = 0
        Me.lbl_binfilemodus.Text = "Data file modus"
        Me.lbl_binfilemodus.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'opt_binfilemodusDEL
        '
        Me.opt_binfilemodusDEL.AutoSize = True
        Me.opt_binfilemodusDEL.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.opt_binfilemodusDEL.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Red
        Me.opt_binfilemodusDEL.Location = New System.Drawing.Point(140, 99)
        Me.opt_binfilemodusDEL.Name = "opt_binfilemodusDEL"
        Me.opt_binfilemodusDEL.Size = New System.Drawing.Size(67, 17)
        Me.opt_binfilemodusDEL.TabIndex = 3
        Me.opt_binfilemodusDEL.Text = "DELETE"
        Me.opt_binfilemodusDEL.UseVisualStyleBackColor = True
        '
        'opt_binfilemodusINDEX
        '
        Me.opt_binfilemodusINDEX.AutoSize = True
        Me.opt_binfilemodusINDEX.Location = New System.Drawing.Point(140, 50)
        Me.opt_binfilemodusINDEX.Name = "opt_binfilemodusINDEX"
        Me.opt_binfilemodusINDEX.Size = New System.Drawing.Size(58, 17)
        Me.opt_binfilemodusINDEX.TabIndex = 2
        Me.opt_binfilemodusINDEX.Text = "INDEX"
        Me.opt_binfilemodusINDEX.UseVisualStyleBackColor = True
        '
        'opt_binfilemodusMOVE
        '
        Me.opt_binfilemodusMOVE.AutoSize = True
        Me.opt_binfilemodusMOVE.Location = New System.Drawing.Point(140, 7)
        Me.opt_binfilemodusMOVE.Name = "opt_binfilemodusMOVE"
        Me.opt_binfilemodusMOVE.Size = New System.Drawing.Size(56, 17)
        Me.opt_binfilemodusMOVE.TabIndex = 1
        Me.opt_binfilemodusMOVE.Text = "MOVE"
        Me.opt_binfilemodusMOVE.UseVisualStyleBackColor = True
        '
        'cmd_targetpathsourcefile
        '
        Me.cmd_targetpathsourcefile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_targetpathsourcefile.Location = New System.Drawing.Point(463, 119)
        Me.cmd_targetpathsourcefile.Name = "cmd_targetpathsourcefile"
        Me.cmd_targetpathsourcefile.Size = New System.Drawing.Size(47, 19)
        Me.cmd_targetpathsourcefile.TabIndex = 9
        Me.cmd_targetpathsourcefile.Text = "..."
        Me.cmd_targetpathsourcefile.UseVisualStyleBackColor = True
        '
        'txt_targetpathsourcefile
        '
        Me.txt_targetpathsourcefile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_targetpathsourcefile.BackColor = System.Drawing.SystemColors.Window
        Me.txt_targetpathsourcefile.Location = New System.Drawing.Point(159, 120)
        Me.txt_targetpathsourcefile.Name = "txt_targetpathsourcefile"
        Me.txt_targetpathsourcefile.Size = New System.Drawing.Size(298, 20)
        Me.txt_targetpathsourcefile.TabIndex = 10
        '
        'lbl_targetpathsourcefile
        '
        Me.lbl_targetpathsourcefile.Enabled = False
        Me.lbl_targetpathsourcefile.Location = New System.Drawing.Point(7, 123)
        Me.lbl_targetpathsourcefile.Name = "lbl_targetpathsourcefile"
        Me.lbl_targetpathsourcefile.Size = New System.Drawing.Size(146, 15)
        Me.lbl_targetpathsourcefile.TabIndex = 8
        Me.lbl_targetpathsourcefile.Text = "Target Path for Sourcefile"
        Me.lbl_targetpathsourcefile.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmd_targetpath
        '
        Me.cmd_targetpath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_targetpath.Location = New System.Drawing.Point(463, 83)
        Me.cmd_targetpath.Name = "cmd_targetpath"
        Me.cmd_targetpath.Size = New System.Drawing.Size(47, 19)
        Me.cmd_targetpath.TabIndex = 5
        Me.cmd_targetpath.Text = "..."
        Me.cmd_targetpath.UseVisualStyleBackColor = True
        '
        'txt_targetpath
        '
        Me.txt_targetpath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_targetpath.Location = New System.Drawing.Point(159, 83)
        Me.txt_targetpath.Name = "txt_targetpath"
        Me.txt_targetpath.Size = New System.Drawing.Size(298, 20)
        Me.txt_targetpath.TabIndex = 4
        '
        'lbl_targetpath
        '
        Me.lbl_targetpath.Enabled = False
        Me.lbl_targetpath.Location = New System.Drawing.Point(1, 85)
        Me.lbl_targetpath.Name = "lbl_targetpath"
        Me.lbl_targetpath.Size = New System.Drawing.Size(152, 20)
        Me.lbl_targetpath.TabIndex = 7
        Me.lbl_targetpath.Text = "Target Path"
        Me.lbl_targetpath.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmd_sourcepath
        '
        Me.cmd_sourcepath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_sourcepath.Location = New System.Drawing.Point(463, 35)
        Me.cmd_sourcepath.Name = "cmd_sourcepath"
        Me.cmd_sourcepath.Size = New System.Drawing.Size(47, 19)
        Me.cmd_sourcepath.TabIndex = 3
        Me.cmd_sourcepath.Text = "..."
        Me.cmd_sourcepath.UseVisualStyleBackColor = True
        '
        'txt_sourcepath
        '
        Me.txt_sourcepath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_sourcepath.Location = New System.Drawing.Point(159, 35)
        Me.txt_sourcepath.Name = "txt_sourcepath"
        Me.txt_sourcepath.Size = New System.Drawing.Size(298, 20)
        Me.txt_sourcepath.TabIndex = 2
        '
        'lbl_sourcepath
        '
        Me.lbl_sourcepath.Location = New System.Drawing.Point(4, 37)
        Me.lbl_sourcepath.Name = "lbl_sourcepath"
        Me.lbl_sourcepath.Size = New System.Drawing.Size(148, 15)
        Me.lbl_sourcepath.TabIndex = 1
        Me.lbl_sourcepath.Text = "Source Path"
        Me.lbl_sourcepath.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tab_1
        '
        Me.tab_1.Controls.Add(Me.cbx_allformatfilelist)
        Me.tab_1.Controls.Add(Me.gbx_fileformat)
        Me.tab_1.Controls.Add(Me.cbx_targetnamebinfile)
        Me.tab_1.Controls.Add(Me.cmb_targetnamebinfile)
        Me.tab_1.Controls.Add(Me.txt_targetnamebinfile)
        Me.tab_1.Controls.Add(Me.lsv_formatfilelist)
        Me.tab_1.Controls.Add(Me.lbl_formatfilelist)
        Me.tab_1.Controls.Add(Me.lbl_formatfile)
        Me.tab_1.Controls.Add(Me.mnu__targetnameMenu)
        Me.tab_1.Location = New System.Drawing.Point(4, 22)
        Me.tab_1.Name = "tab_1"
        Me.tab_1.Padding = New System.Windows.Forms.Padding(3)
        Me.tab_1.Size = New System.Drawing.Size(734, 542)
        Me.tab_1.TabIndex = 1
        Me.tab_1.Text = "File settings"
        Me.tab_1.UseVisualStyleBackColor = True
        '
        'cbx_allformatfilelist
        '
        Me.cbx_allformatfilelist.AutoSize = True
        Me.cbx_allformatfilelist.Location = New System.Drawing.Point(130, 46)
        Me.cbx_allformatfilelist.Name = "cbx_allformatfilelist"
        Me.cbx_allformatfilelist.Size = New System.Drawing.Size(58, 17)
        Me.cbx_allformatfilelist.TabIndex = 3
        Me.cbx_allformatfilelist.Text = "All files"
        Me.cbx_allformatfilelist.UseVisualStyleBackColor = True
        '
        'gbx_fileformat
        '
        Me.gbx_fileformat.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbx_fileformat.Controls.Add(Me.cmd_ExcelOpentemplate)
        Me.gbx_fileformat.Controls.Add(Me.gbx_MSExcel)
        Me.gbx_fileformat.Controls.Add(Me.cbx_EachGroupAFile)
        Me.gbx_fileformat.Controls.Add(Me.cmb_targetformat)
        Me.gbx_fileformat.Controls.Add(Me.lbl_fileextension)
        Me.gbx_fileformat.Controls.Add(Me.txt_targetfileextension)
        Me.gbx_fileformat.Controls.Add(Me.lbl_targetformat)
        Me.gbx_fileformat.Controls.Add(Me.cmb_targetnameMenu)
        Me.gbx_fileformat.Controls.Add(Me.lbl_excelsourcefile)
        Me.gbx_fileformat.Controls.Add(Me.txt_targetname)
        Me.gbx_fileformat.Controls.Add(Me.txt_excelsourcefile)
        Me.gbx_fileformat.Controls.Add(Me.lbl_targetname)
        Me.gbx_fileformat.Controls.Add(Me.cmd_excelsourcefile)
        Me.gbx_fileformat.Location = New System.Drawing.Point(8, 182)
        Me.gbx_fileformat.Name = "gbx_fileformat"
        Me.gbx_fileformat.Size = New System.Drawing.Size(720, 354)
        Me.gbx_fileformat.TabIndex = 8
        Me.gbx_fileformat.TabStop = False
        '
        'cmd_ExcelOpentemplate
        '
        Me.cmd_ExcelOpentemplate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_ExcelOpentemplate.Image = My.Resources.Resources.Mimes_application_vnd_ms_excel_icon
        Me.cmd_ExcelOpentemplate.Location = New System.Drawing.Point(639, 102)
        Me.cmd_ExcelOpentemplate.Name = "cmd_ExcelOpentemplate"
        Me.cmd_ExcelOpentemplate.Size = New System.Drawing.Size(52, 21)
        Me.cmd_ExcelOpentemplate.TabIndex = 21
        Me.cmd_ExcelOpentemplate.UseVisualStyleBackColor = True
        '
        'gbx_MSExcel
        '
        Me.gbx_MSExcel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbx_MSExcel.Controls.Add(Me.cbx_runexcelMacro)
        Me.gbx_MSExcel.Controls.Add(Me.pic_pw)
        Me.gbx_MSExcel.Controls.Add(Me.pic_runexcelMacro)
        Me.gbx_MSExcel.Controls.Add(Me.txt_protectsheetspassword)
        Me.gbx_MSExcel.Controls.Add(Me.cbx_protectsheets)
        Me.gbx_MSExcel.Controls.Add(Me.lbl_password)
        Me.gbx_MSExcel.Controls.Add(Me.pic_protectsheets)
        Me.gbx_MSExcel.Location = New System.Drawing.Point(9, 128)
        Me.gbx_MSExcel.Name = "gbx_MSExcel"
        Me.gbx_MSExcel.Size = New System.Drawing.Size(705, 145)
        Me.gbx_MSExcel.TabIndex = 20
        Me.gbx_MSExcel.TabStop = False
        '
        'cbx_runexcelMacro
        '
        Me.cbx_runexcelMacro.AutoSize = True
        Me.cbx_runexcelMacro.Location = New System.Drawing.Point(212, 19)
        Me.cbx_runexcelMacro.Name = "cbx_runexcelMacro"
        Me.cbx_runexcelMacro.Size = New System.Drawing.Size(204, 17)
        Me.cbx_runexcelMacro.TabIndex = 11
        Me.cbx_runexcelMacro.Text = "Run Excel Macro >AdvancedReport<"
        Me.cbx_runexcelMacro.UseVisualStyleBackColor = True
        '
        'pic_pw
        '
        Me.pic_pw.Image = My.Resources.Resources.pw_eye
        Me.pic_pw.Location = New System.Drawing.Point(336, 98)
        Me.pic_pw.Name = "pic_pw"
        Me.pic_pw.Size = New System.Drawing.Size(19, 20)
        Me.pic_pw.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pic_pw.TabIndex = 19
        Me.pic_pw.TabStop = False
        '
        'pic_runexcelMacro
        '
        Me.pic_runexcelMacro.Image = CType(resources.GetObject("pic_runexcelMacro.Image"), System.Drawing.Image)
        Me.pic_runexcelMacro.InitialImage = CType(resources.GetObject("pic_runexcelMacro.InitialImage"), System.Drawing.Image)
        Me.pic_runexcelMacro.Location = New System.Drawing.Point(148, 15)
        Me.pic_runexcelMacro.Name = "pic_runexcelMacro"
        Me.pic_runexcelMacro.Size = New System.Drawing.Size(49, 40)
        Me.pic_runexcelMacro.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pic_runexcelMacro.TabIndex = 14
        Me.pic_runexcelMacro.TabStop = False
        '
        'txt_protectsheetspassword
        '
        Me.txt_protectsheetspassword.Location = New System.Drawing.Point(212, 98)
        Me.txt_protectsheetspassword.MaxLength = 15
        Me.txt_protectsheetspassword.Name = "txt_protectsheetspassword"
        Me.txt_protectsheetspassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txt_protectsheetspassword.Size = New System.Drawing.Size(118, 20)
        Me.txt_protectsheetspassword.TabIndex = 18
        Me.txt_protectsheetspassword.Text = "AdvancedReport"
        '
        'cbx_protectsheets
        '
        Me.cbx_protectsheets.AutoSize = True
        Me.cbx_protectsheets.Location = New System.Drawing.Point(212, 69)
        Me.cbx_protectsheets.Name = "cbx_protectsheets"
        Me.cbx_protectsheets.Size = New System.Drawing.Size(118, 17)
        Me.cbx_protectsheets.TabIndex = 15
        Me.cbx_protectsheets.Text = "Protect each Sheet"
        Me.cbx_protectsheets.UseVisualStyleBackColor = True
        '
        'lbl_password
        '
        Me.lbl_password.Location = New System.Drawing.Point(16, 101)
        Me.lbl_password.Name = "lbl_password"
        Me.lbl_password.Size = New System.Drawing.Size(190, 17)
        Me.lbl_password.TabIndex = 17
        Me.lbl_password.Text = "Password:"
        Me.lbl_password.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pic_protectsheets
        '
        Me.pic_protectsheets.Image = My.Resources.Resources.gnome_keyring_manager
        Me.pic_protectsheets.InitialImage = CType(resources.GetObject("pic_protectsheets.InitialImage"), System.Drawing.Image)
        Me.pic_protectsheets.Location = New System.Drawing.Point(148, 58)
        Me.pic_protectsheets.Name = "pic_protectsheets"
        Me.pic_protectsheets.Size = New System.Drawing.Size(49, 40)
        Me.pic_protectsheets.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pic_protectsheets.TabIndex = 16
        Me.pic_protectsheets.TabStop = False
        '
        'cbx_EachGroupAFile
        '
        Me.cbx_EachGroupAFile.AutoSize = True
        Me.cbx_EachGroupAFile.Location = New System.Drawing.Point(351, 94)
        Me.cbx_EachGroupAFile.Name = "cbx_EachGroupAFile"
        Me.cbx_EachGroupAFile.Size = New System.Drawing.Size(105, 17)
        Me.cbx_EachGroupAFile.TabIndex = 7
        Me.cbx_EachGroupAFile.Text = "each group a file"
        Me.cbx_EachGroupAFile.UseVisualStyleBackColor = True
        Me.cbx_EachGroupAFile.Visible = False
        '
        'cmb_targetformat
        '
        Me.cmb_targetformat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_targetformat.FormattingEnabled = True
        Me.cmb_targetformat.Location = New System.Drawing.Point(202, 63)
        Me.cmb_targetformat.Name = "cmb_targetformat"
        Me.cmb_targetformat.Size = New System.Drawing.Size(236, 21)
        Me.cmb_targetformat.TabIndex = 4
        '
        'lbl_fileextension
        '
        Me.lbl_fileextension.Location = New System.Drawing.Point(-11, 92)
        Me.lbl_fileextension.Name = "lbl_fileextension"
        Me.lbl_fileextension.Size = New System.Drawing.Size(207, 18)
        Me.lbl_fileextension.TabIndex = 5
        Me.lbl_fileextension.Text = "File Extension"
        Me.lbl_fileextension.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl_fileextension.Visible = False
        '
        'txt_targetfileextension
        '
        Me.txt_targetfileextension.Location = New System.Drawing.Point(202, 92)
        Me.txt_targetfileextension.Name = "txt_targetfileextension"
        Me.txt_targetfileextension.Size = New System.Drawing.Size(74, 20)
        Me.txt_targetfileextension.TabIndex = 6
        Me.txt_targetfileextension.Text = "csv"
        Me.txt_targetfileextension.Visible = False
        '
        'lbl_targetformat
        '
        Me.lbl_targetformat.Location = New System.Drawing.Point(-6, 64)
        Me.lbl_targetformat.Name = "lbl_targetformat"
        Me.lbl_targetformat.Size = New System.Drawing.Size(202, 20)
        Me.lbl_targetformat.TabIndex = 3
        Me.lbl_targetformat.Text = "Target Format"
        Me.lbl_targetformat.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmb_targetnameMenu
        '
        Me.cmb_targetnameMenu.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmb_targetnameMenu.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_targetnameMenu.FormattingEnabled = True
        Me.cmb_targetnameMenu.Location = New System.Drawing.Point(537, 19)
        Me.cmb_targetnameMenu.Name = "cmb_targetnameMenu"
        Me.cmb_targetnameMenu.Size = New System.Drawing.Size(154, 21)
        Me.cmb_targetnameMenu.TabIndex = 2
        '
        'lbl_excelsourcefile
        '
        Me.lbl_excelsourcefile.Location = New System.Drawing.Point(-8, 104)
        Me.lbl_excelsourcefile.Name = "lbl_excelsourcefile"
        Me.lbl_excelsourcefile.Size = New System.Drawing.Size(204, 15)
        Me.lbl_excelsourcefile.TabIndex = 8
        Me.lbl_excelsourcefile.Text = "Excel Source File"
        Me.lbl_excelsourcefile.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl_excelsourcefile.Visible = False
        '
        'txt_targetname
        '
        Me.txt_targetname.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_targetname.Location = New System.Drawing.Point(202, 19)
        Me.txt_targetname.Name = "txt_targetname"
        Me.txt_targetname.Size = New System.Drawing.Size(329, 20)
        Me.txt_targetname.TabIndex = 1
        Me.txt_targetname.Text = "$O"
        '
        'txt_excelsourcefile
        '
        Me.txt_excelsourcefile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_excelsourcefile.Location = New System.Drawing.Point(202, 102)
        Me.txt_excelsourcefile.Name = "txt_excelsourcefile"
        Me.txt_excelsourcefile.Size = New System.Drawing.Size(329, 20)
        Me.txt_excelsourcefile.TabIndex = 10
        Me.txt_excelsourcefile.Visible = False
        '
        'lbl_targetname
        '
        Me.lbl_targetname.Location = New System.Drawing.Point(6, 20)
        Me.lbl_targetname.Name = "lbl_targetname"
        Me.lbl_targetname.Size = New System.Drawing.Size(190, 17)
        Me.lbl_targetname.TabIndex = 0
        Me.lbl_targetname.Text = "Target File Name"
        Me.lbl_targetname.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmd_excelsourcefile
        '
        Me.cmd_excelsourcefile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_excelsourcefile.Location = New System.Drawing.Point(537, 101)
        Me.cmd_excelsourcefile.Name = "cmd_excelsourcefile"
        Me.cmd_excelsourcefile.Size = New System.Drawing.Size(47, 20)
        Me.cmd_excelsourcefile.TabIndex = 9
        Me.cmd_excelsourcefile.Text = "..."
        Me.cmd_excelsourcefile.UseVisualStyleBackColor = True
        Me.cmd_excelsourcefile.Visible = False
        '
        'cbx_targetnamebinfile
        '
        Me.cbx_targetnamebinfile.AutoSize = True
        Me.cbx_targetnamebinfile.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbx_targetnamebinfile.Location = New System.Drawing.Point(47, 157)
        Me.cbx_targetnamebinfile.Name = "cbx_targetnamebinfile"
        Me.cbx_targetnamebinfile.Size = New System.Drawing.Size(148, 17)
        Me.cbx_targetnamebinfile.TabIndex = 5
        Me.cbx_targetnamebinfile.Text = "Target Name for Data File"
        Me.cbx_targetnamebinfile.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cbx_targetnamebinfile.UseVisualStyleBackColor = True
        '
        'cmb_targetnamebinfile
        '
        Me.cmb_targetnamebinfile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmb_targetnamebinfile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_targetnamebinfile.Enabled = False
        Me.cmb_targetnamebinfile.FormattingEnabled = True
        Me.cmb_targetnamebinfile.Location = New System.Drawing.Point(545, 155)
        Me.cmb_targetnamebinfile.Name = "cmb_targetnamebinfile"
        Me.cmb_targetnamebinfile.Size = New System.Drawing.Size(154, 21)
        Me.cmb_targetnamebinfile.TabIndex = 7
        '
        'txt_targetnamebinfile
        '
        Me.txt_targetnamebinfile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_targetnamebinfile.Enabled = False
        Me.txt_targetnamebinfile.Location = New System.Drawing.Point(210, 155)
        Me.txt_targetnamebinfile.Name = "txt_targetnamebinfile"
        Me.txt_targetnamebinfile.Size = New System.Drawing.Size(329, 20)
        Me.txt_targetnamebinfile.TabIndex = 6
        Me.txt_targetnamebinfile.Text = "$O"
        '
        'lsv_formatfilelist
        '
        Me.lsv_formatfilelist.CheckBoxes = True
        Me.lsv_formatfilelist.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.c1})
        Me.lsv_formatfilelist.Location = New System.Drawing.Point(210, 22)
        Me.lsv_formatfilelist.Name = "lsv_formatfilelist"
        Me.lsv_formatfilelist.Size = New System.Drawing.Size(202, 127)
        Me.lsv_formatfilelist.TabIndex = 4
        Me.lsv_formatfilelist.UseCompatibleStateImageBehavior = False
        Me.lsv_formatfilelist.View = System.Windows.Forms.View.List
        '
        'c1
        '
        Me.c1.Text = "File Format"
        '
        'lbl_formatfilelist
        '
        Me.lbl_formatfilelist.Location = New System.Drawing.Point(48, 22)
        Me.lbl_formatfilelist.Name = "lbl_formatfilelist"
        Me.lbl_formatfilelist.Size = New System.Drawing.Size(147, 32)
        Me.lbl_formatfilelist.TabIndex = 1
        Me.lbl_formatfilelist.Text = "Recorder Data Format"
        Me.lbl_formatfilelist.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_formatfile
        '
        Me.lbl_formatfile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_formatfile.AutoSize = True
        Me.lbl_formatfile.Location = New System.Drawing.Point(430, 22)
        Me.lbl_formatfile.Name = "lbl_formatfile"
        Me.lbl_formatfile.Size = New System.Drawing.Size(16, 13)
        Me.lbl_formatfile.TabIndex = 2
        Me.lbl_formatfile.Text = "..."
        '
        'mnu__targetnameMenu
        '
        Me.mnu__targetnameMenu.Location = New System.Drawing.Point(3, 3)
        Me.mnu__targetnameMenu.Name = "mnu__targetnameMenu"
        Me.mnu__targetnameMenu.Size = New System.Drawing.Size(709, 24)
        Me.mnu__targetnameMenu.TabIndex = 0
        Me.mnu__targetnameMenu.Text = "MenuStrip1"
        Me.mnu__targetnameMenu.Visible = False
        '
        'tab_2
        '
        Me.tab_2.Controls.Add(Me.gbx_MeasurementData)
        Me.tab_2.Controls.Add(Me.gbx_alarm)
        Me.tab_2.Location = New System.Drawing.Point(4, 22)
        Me.tab_2.Name = "tab_2"
        Me.tab_2.Size = New System.Drawing.Size(734, 542)
        Me.tab_2.TabIndex = 2
        Me.tab_2.Text = "Measurement Data"
        Me.tab_2.UseVisualStyleBackColor = True
        '
        'gbx_MeasurementData
        '
        Me.gbx_MeasurementData.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbx_MeasurementData.Controls.Add(Me.cbx_msectimestamp)
        Me.gbx_MeasurementData.Controls.Add(Me.lst_groups)
        Me.gbx_MeasurementData.Controls.Add(Me.cmd_findgroup)
        Me.gbx_MeasurementData.Controls.Add(Me.txt_timestop)
        Me.gbx_MeasurementData.Controls.Add(Me.txt_timestart)
        Me.gbx_MeasurementData.Controls.Add(Me.lbl_timeformat)
        Me.gbx_MeasurementData.Controls.Add(Me.lbl_samplechannelselect)
        Me.gbx_MeasurementData.Controls.Add(Me.cmd_channelcsv)
        Me.gbx_MeasurementData.Controls.Add(Me.txt_channelcsv)
        Me.gbx_MeasurementData.Controls.Add(Me.lbl_channelcsv)
        Me.gbx_MeasurementData.Controls.Add(Me.cbx_timeselection)
        Me.gbx_MeasurementData.Controls.Add(Me.lbl_timestop)
        Me.gbx_MeasurementData.Controls.Add(Me.lbl_timestart)
        Me.gbx_MeasurementData.Controls.Add(Me.cbx_mesurementdata)
        Me.gbx_MeasurementData.Location = New System.Drawing.Point(3, 4)
        Me.gbx_MeasurementData.Name = "gbx_MeasurementData"
        Me.gbx_MeasurementData.Size = New System.Drawing.Size(363, 481)
        Me.gbx_MeasurementData.TabIndex = 0
        Me.gbx_MeasurementData.TabStop = False
        Me.gbx_MeasurementData.Text = "Measurement Data"
        '
        'cbx_msectimestamp
        '
        Me.cbx_msectimestamp.AutoSize = True
        Me.cbx_msectimestamp.Checked = True
        Me.cbx_msectimestamp.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbx_msectimestamp.Location = New System.Drawing.Point(29, 114)
        Me.cbx_msectimestamp.Name = "cbx_msectimestamp"
        Me.cbx_msectimestamp.Size = New System.Drawing.Size(132, 17)
        Me.cbx_msectimestamp.TabIndex = 5
        Me.cbx_msectimestamp.Text = "Add MSec. time stamp"
        Me.cbx_msectimestamp.UseVisualStyleBackColor = True
        '
        'lst_groups
        '
        Me.lst_groups.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lst_groups.CheckBoxes = True
        Me.lst_groups.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colGroup, Me.colCount, Me.colChannels})
        Me.lst_groups.Location = New System.Drawing.Point(6, 223)
        Me.lst_groups.Name = "lst_groups"
        Me.lst_groups.Size = New System.Drawing.Size(351, 258)
        Me.lst_groups.TabIndex = 13
        Me.lst_groups.UseCompatibleStateImageBehavior = False
        Me.lst_groups.View = System.Windows.Forms.View.Details
        Me.lst_groups.Visible = False
        '
        'colGroup
        '
        Me.colGroup.Text = "."
        Me.colGroup.Width = 117
        '
        'colCount
        '
        Me.colCount.Text = "."
        '
        'colChannels
        '
        Me.colChannels.Text = "."
        Me.colChannels.Width = 183
        '
        'cmd_findgroup
        '
        Me.cmd_findgroup.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_findgroup.Location = New System.Drawing.Point(281, 194)
        Me.cmd_findgroup.Name = "cmd_findgroup"
        Me.cmd_findgroup.Size = New System.Drawing.Size(76, 23)
        Me.cmd_findgroup.TabIndex = 11
        Me.cmd_findgroup.Text = "find group"
        Me.cmd_findgroup.UseVisualStyleBackColor = True
        Me.cmd_findgroup.Visible = False
        '
        'txt_timestop
        '
        Me.txt_timestop.BackColorFocus = System.Drawing.Color.PaleTurquoise
        Me.txt_timestop.DateOrTimeFormat = AdvancedReportV2.DateOrTimeFormat.TimeFormatShort
        Me.txt_timestop.FormatErrorMsg = "ungültiges Eingabe"
        Me.txt_timestop.FormatErrorShow = True
        Me.txt_timestop.InsertErrorMsg = "Wert kann nicht eingefügt werden"
        Me.txt_timestop.InsertErrorShow = True
        Me.txt_timestop.InsertFromClipBoard = True
        Me.txt_timestop.LeaveOnEnter = True
        Me.txt_timestop.Location = New System.Drawing.Point(114, 183)
        Me.txt_timestop.Margin = New System.Windows.Forms.Padding(2)
        Me.txt_timestop.MaxLength = 5
        Me.txt_timestop.Name = "txt_timestop"
        Me.txt_timestop.Size = New System.Drawing.Size(66, 20)
        Me.txt_timestop.TabIndex = 10
        Me.txt_timestop.Visible = False
        '
        'txt_timestart
        '
        Me.txt_timestart.BackColorFocus = System.Drawing.Color.PaleTurquoise
        Me.txt_timestart.DateOrTimeFormat = AdvancedReportV2.DateOrTimeFormat.TimeFormatShort
        Me.txt_timestart.FormatErrorMsg = "ungültiges Eingabe"
        Me.txt_timestart.FormatErrorShow = True
        Me.txt_timestart.InsertErrorMsg = "Wert kann nicht eingefügt werden"
        Me.txt_timestart.InsertErrorShow = True
        Me.txt_timestart.InsertFromClipBoard = True
        Me.txt_timestart.LeaveOnEnter = True
        Me.txt_timestart.Location = New System.Drawing.Point(114, 155)
        Me.txt_timestart.Margin = New System.Windows.Forms.Padding(2)
        Me.txt_timestart.MaxLength = 5
        Me.txt_timestart.Name = "txt_timestart"
        Me.txt_timestart.Size = New System.Drawing.Size(66, 20)
        Me.txt_timestart.TabIndex = 8
        Me.txt_timestart.Visible = False
        '
        'lbl_timeformat
        '
        Me.lbl_timeformat.AutoSize = True
        Me.lbl_timeformat.Enabled = False
        Me.lbl_timeformat.Location = New System.Drawing.Point(112, 208)
        Me.lbl_timeformat.Name = "lbl_timeformat"
        Me.lbl_timeformat.Size = New System.Drawing.Size(71, 13)
        Me.lbl_timeformat.TabIndex = 12
        Me.lbl_timeformat.Text = "lbl_timeformat"
        Me.lbl_timeformat.Visible = False
        '
        'lbl_samplechannelselect
        '
        Me.lbl_samplechannelselect.AutoSize = True
        Me.lbl_samplechannelselect.Enabled = False
        Me.lbl_samplechannelselect.Location = New System.Drawing.Point(39, 97)
        Me.lbl_samplechannelselect.Name = "lbl_samplechannelselect"
        Me.lbl_samplechannelselect.Size = New System.Drawing.Size(172, 13)
        Me.lbl_samplechannelselect.TabIndex = 4
        Me.lbl_samplechannelselect.Text = "sample: 1 | 2 | 34        [Default:ALL]"
        '
        'cmd_channelcsv
        '
        Me.cmd_channelcsv.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_channelcsv.Location = New System.Drawing.Point(320, 73)
        Me.cmd_channelcsv.Name = "cmd_channelcsv"
        Me.cmd_channelcsv.Size = New System.Drawing.Size(24, 19)
        Me.cmd_channelcsv.TabIndex = 2
        Me.cmd_channelcsv.Text = "|"
        Me.cmd_channelcsv.UseVisualStyleBackColor = True
        '
        'txt_channelcsv
        '
        Me.txt_channelcsv.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_channelcsv.Location = New System.Drawing.Point(30, 74)
        Me.txt_channelcsv.Name = "txt_channelcsv"
        Me.txt_channelcsv.Size = New System.Drawing.Size(285, 20)
        Me.txt_channelcsv.TabIndex = 3
        '
        'lbl_channelcsv
        '
        Me.lbl_channelcsv.AutoSize = True
        Me.lbl_channelcsv.Location = New System.Drawing.Point(27, 58)
        Me.lbl_channelcsv.Name = "lbl_channelcsv"
        Me.lbl_channelcsv.Size = New System.Drawing.Size(149, 13)
        Me.lbl_channelcsv.TabIndex = 1
        Me.lbl_channelcsv.Text = "Channel selection for Text File"
        '
        'cbx_timeselection
        '
        Me.cbx_timeselection.AutoSize = True
        Me.cbx_timeselection.Location = New System.Drawing.Point(29, 137)
        Me.cbx_timeselection.Name = "cbx_timeselection"
        Me.cbx_timeselection.Size = New System.Drawing.Size(94, 17)
        Me.cbx_timeselection.TabIndex = 6
        Me.cbx_timeselection.Text = "Time selection"
        Me.cbx_timeselection.UseVisualStyleBackColor = True
        Me.cbx_timeselection.Visible = False
        '
        'lbl_timestop
        '
        Me.lbl_timestop.Enabled = False
        Me.lbl_timestop.Location = New System.Drawing.Point(0, 183)
        Me.lbl_timestop.Name = "lbl_timestop"
        Me.lbl_timestop.Size = New System.Drawing.Size(109, 18)
        Me.lbl_timestop.TabIndex = 9
        Me.lbl_timestop.Text = "Time stop"
        Me.lbl_timestop.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl_timestop.Visible = False
        '
        'lbl_timestart
        '
        Me.lbl_timestart.Enabled = False
        Me.lbl_timestart.Location = New System.Drawing.Point(2, 158)
        Me.lbl_timestart.Name = "lbl_timestart"
        Me.lbl_timestart.Size = New System.Drawing.Size(106, 14)
        Me.lbl_timestart.TabIndex = 7
        Me.lbl_timestart.Text = "Time start"
        Me.lbl_timestart.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl_timestart.Visible = False
        '
        'cbx_mesurementdata
        '
        Me.cbx_mesurementdata.AutoSize = True
        Me.cbx_mesurementdata.Checked = True
        Me.cbx_mesurementdata.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbx_mesurementdata.Location = New System.Drawing.Point(30, 32)
        Me.cbx_mesurementdata.Name = "cbx_mesurementdata"
        Me.cbx_mesurementdata.Size = New System.Drawing.Size(130, 17)
        Me.cbx_mesurementdata.TabIndex = 0
        Me.cbx_mesurementdata.Text = "Add Mesurement data"
        Me.cbx_mesurementdata.UseVisualStyleBackColor = True
        '
        'gbx_alarm
        '
        Me.gbx_alarm.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbx_alarm.Controls.Add(Me.cbx_ScaleInfoInclusive)
        Me.gbx_alarm.Controls.Add(Me.lst_fileinfo)
        Me.gbx_alarm.Controls.Add(Me.cmd_excelsourcefileAlEv)
        Me.gbx_alarm.Controls.Add(Me.txt_excelsourcefileAlEv)
        Me.gbx_alarm.Controls.Add(Me.cmb_targetnameAlEv)
        Me.gbx_alarm.Controls.Add(Me.txt_targetnameAlEv)
        Me.gbx_alarm.Controls.Add(Me.cbx_ExcelsourcefileAlEvSeparate)
        Me.gbx_alarm.Controls.Add(Me.cbx_controlPV)
        Me.gbx_alarm.Controls.Add(Me.cbx_controlevents)
        Me.gbx_alarm.Controls.Add(Me.cbx_signature)
        Me.gbx_alarm.Controls.Add(Me.cbx_audittrail)
        Me.gbx_alarm.Controls.Add(Me.cbx_events)
        Me.gbx_alarm.Controls.Add(Me.cbx_alarm)
        Me.gbx_alarm.Location = New System.Drawing.Point(372, 4)
        Me.gbx_alarm.Name = "gbx_alarm"
        Me.gbx_alarm.Size = New System.Drawing.Size(306, 481)
        Me.gbx_alarm.TabIndex = 1
        Me.gbx_alarm.TabStop = False
        Me.gbx_alarm.Text = "Alarm Messages"
        '
        'cbx_ScaleInfoInclusive
        '
        Me.cbx_ScaleInfoInclusive.AutoSize = True
        Me.cbx_ScaleInfoInclusive.Location = New System.Drawing.Point(23, 169)
        Me.cbx_ScaleInfoInclusive.Name = "cbx_ScaleInfoInclusive"
        Me.cbx_ScaleInfoInclusive.Size = New System.Drawing.Size(133, 17)
        Me.cbx_ScaleInfoInclusive.TabIndex = 6
        Me.cbx_ScaleInfoInclusive.Text = "gl_bScaleInfoInclusive"
        Me.cbx_ScaleInfoInclusive.UseVisualStyleBackColor = True
        '
        'lst_fileinfo
        '
        Me.lst_fileinfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lst_fileinfo.BackColor = System.Drawing.SystemColors.ControlLight
        Me.lst_fileinfo.FormattingEnabled = True
        Me.lst_fileinfo.Location = New System.Drawing.Point(23, 282)
        Me.lst_fileinfo.Name = "lst_fileinfo"
        Me.lst_fileinfo.Size = New System.Drawing.Size(258, 173)
        Me.lst_fileinfo.TabIndex = 12
        Me.lst_fileinfo.Visible = False
        '
        'cmd_excelsourcefileAlEv
        '
        Me.cmd_excelsourcefileAlEv.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_excelsourcefileAlEv.Enabled = False
        Me.cmd_excelsourcefileAlEv.Location = New System.Drawing.Point(253, 223)
        Me.cmd_excelsourcefileAlEv.Name = "cmd_excelsourcefileAlEv"
        Me.cmd_excelsourcefileAlEv.Size = New System.Drawing.Size(47, 19)
        Me.cmd_excelsourcefileAlEv.TabIndex = 9
        Me.cmd_excelsourcefileAlEv.Text = "..."
        Me.cmd_excelsourcefileAlEv.UseVisualStyleBackColor = True
        '
        'txt_excelsourcefileAlEv
        '
        Me.txt_excelsourcefileAlEv.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_excelsourcefileAlEv.Enabled = False
        Me.txt_excelsourcefileAlEv.Location = New System.Drawing.Point(23, 223)
        Me.txt_excelsourcefileAlEv.Name = "txt_excelsourcefileAlEv"
        Me.txt_excelsourcefileAlEv.Size = New System.Drawing.Size(224, 20)
        Me.txt_excelsourcefileAlEv.TabIndex = 8
        '
        'cmb_targetnameAlEv
        '
        Me.cmb_targetnameAlEv.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmb_targetnameAlEv.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_targetnameAlEv.Enabled = False
        Me.cmb_targetnameAlEv.FormattingEnabled = True
        Me.cmb_targetnameAlEv.Location = New System.Drawing.Point(172, 247)
        Me.cmb_targetnameAlEv.Name = "cmb_targetnameAlEv"
        Me.cmb_targetnameAlEv.Size = New System.Drawing.Size(129, 21)
        Me.cmb_targetnameAlEv.TabIndex = 11
        '
        'txt_targetnameAlEv
        '
        Me.txt_targetnameAlEv.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_targetnameAlEv.Enabled = False
        Me.txt_targetnameAlEv.Location = New System.Drawing.Point(23, 247)
        Me.txt_targetnameAlEv.Name = "txt_targetnameAlEv"
        Me.txt_targetnameAlEv.Size = New System.Drawing.Size(143, 20)
        Me.txt_targetnameAlEv.TabIndex = 10
        Me.txt_targetnameAlEv.Text = "$O"
        '
        'cbx_ExcelsourcefileAlEvSeparate
        '
        Me.cbx_ExcelsourcefileAlEvSeparate.AutoSize = True
        Me.cbx_ExcelsourcefileAlEvSeparate.Enabled = False
        Me.cbx_ExcelsourcefileAlEvSeparate.Location = New System.Drawing.Point(23, 199)
        Me.cbx_ExcelsourcefileAlEvSeparate.Name = "cbx_ExcelsourcefileAlEvSeparate"
        Me.cbx_ExcelsourcefileAlEvSeparate.Size = New System.Drawing.Size(146, 17)
        Me.cbx_ExcelsourcefileAlEvSeparate.TabIndex = 7
        Me.cbx_ExcelsourcefileAlEvSeparate.Text = "separate Excel Sourcefile"
        Me.cbx_ExcelsourcefileAlEvSeparate.UseVisualStyleBackColor = True
        '
        'cbx_controlPV
        '
        Me.cbx_controlPV.AutoSize = True
        Me.cbx_controlPV.Location = New System.Drawing.Point(23, 146)
        Me.cbx_controlPV.Name = "cbx_controlPV"
        Me.cbx_controlPV.Size = New System.Drawing.Size(144, 17)
        Me.cbx_controlPV.TabIndex = 5
        Me.cbx_controlPV.Text = "Add Controller PV Values"
        Me.cbx_controlPV.UseVisualStyleBackColor = True
        '
        'cbx_controlevents
        '
        Me.cbx_controlevents.AutoSize = True
        Me.cbx_controlevents.Location = New System.Drawing.Point(23, 124)
        Me.cbx_controlevents.Name = "cbx_controlevents"
        Me.cbx_controlevents.Size = New System.Drawing.Size(160, 17)
        Me.cbx_controlevents.TabIndex = 4
        Me.cbx_controlevents.Text = "Add Controller Events for CX"
        Me.cbx_controlevents.UseVisualStyleBackColor = True
        '
        'cbx_signature
        '
        Me.cbx_signature.AutoSize = True
        Me.cbx_signature.Location = New System.Drawing.Point(23, 100)
        Me.cbx_signature.Name = "cbx_signature"
        Me.cbx_signature.Size = New System.Drawing.Size(157, 17)
        Me.cbx_signature.TabIndex = 3
        Me.cbx_signature.Text = "Add Signature data for DXP"
        Me.cbx_signature.UseVisualStyleBackColor = True
        '
        'cbx_audittrail
        '
        Me.cbx_audittrail.AutoSize = True
        Me.cbx_audittrail.Location = New System.Drawing.Point(23, 77)
        Me.cbx_audittrail.Name = "cbx_audittrail"
        Me.cbx_audittrail.Size = New System.Drawing.Size(135, 17)
        Me.cbx_audittrail.TabIndex = 2
        Me.cbx_audittrail.Text = "Add Audit Trail for DXP"
        Me.cbx_audittrail.UseVisualStyleBackColor = True
        '
        'cbx_events
        '
        Me.cbx_events.AutoSize = True
        Me.cbx_events.Location = New System.Drawing.Point(23, 54)
        Me.cbx_events.Name = "cbx_events"
        Me.cbx_events.Size = New System.Drawing.Size(81, 17)
        Me.cbx_events.TabIndex = 1
        Me.cbx_events.Text = "Add Events"
        Me.cbx_events.UseVisualStyleBackColor = True
        '
        'cbx_alarm
        '
        Me.cbx_alarm.AutoSize = True
        Me.cbx_alarm.Location = New System.Drawing.Point(23, 31)
        Me.cbx_alarm.Name = "cbx_alarm"
        Me.cbx_alarm.Size = New System.Drawing.Size(74, 17)
        Me.cbx_alarm.TabIndex = 0
        Me.cbx_alarm.Text = "Add Alarm"
        Me.cbx_alarm.UseVisualStyleBackColor = True
        '
        'tab_3
        '
        Me.tab_3.Controls.Add(Me.gbx_printer)
        Me.tab_3.Location = New System.Drawing.Point(4, 22)
        Me.tab_3.Name = "tab_3"
        Me.tab_3.Size = New System.Drawing.Size(734, 542)
        Me.tab_3.TabIndex = 3
        Me.tab_3.Text = "Printer"
        Me.tab_3.UseVisualStyleBackColor = True
        '
        'gbx_printer
        '
        Me.gbx_printer.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbx_printer.Controls.Add(Me.txt_Printpage)
        Me.gbx_printer.Controls.Add(Me.cmd_default2)
        Me.gbx_printer.Controls.Add(Me.lbl_Printpage)
        Me.gbx_printer.Controls.Add(Me.cmd_setdefaultprinter)
        Me.gbx_printer.Controls.Add(Me.lbl_Printpageexample)
        Me.gbx_printer.Controls.Add(Me.cbx_printer2)
        Me.gbx_printer.Controls.Add(Me.cbx_delreportfile)
        Me.gbx_printer.Controls.Add(Me.cbx_printer1)
        Me.gbx_printer.Controls.Add(Me.pnl_printerorientierung)
        Me.gbx_printer.Controls.Add(Me.cmb_printer2)
        Me.gbx_printer.Controls.Add(Me.cmd_Printpage)
        Me.gbx_printer.Controls.Add(Me.cmb_printer1)
        Me.gbx_printer.Location = New System.Drawing.Point(6, 3)
        Me.gbx_printer.Name = "gbx_printer"
        Me.gbx_printer.Size = New System.Drawing.Size(683, 482)
        Me.gbx_printer.TabIndex = 0
        Me.gbx_printer.TabStop = False
        '
        'txt_Printpage
        '
        Me.txt_Printpage.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_Printpage.Location = New System.Drawing.Point(173, 204)
        Me.txt_Printpage.Name = "txt_Printpage"
        Me.txt_Printpage.Size = New System.Drawing.Size(321, 20)
        Me.txt_Printpage.TabIndex = 9
        '
        'cmd_default2
        '
        Me.cmd_default2.Location = New System.Drawing.Point(560, 21)
        Me.cmd_default2.Name = "cmd_default2"
        Me.cmd_default2.Size = New System.Drawing.Size(55, 19)
        Me.cmd_default2.TabIndex = 3
        Me.cmd_default2.Text = "Default"
        Me.cmd_default2.UseVisualStyleBackColor = True
        Me.cmd_default2.Visible = False
        '
        'lbl_Printpage
        '
        Me.lbl_Printpage.Location = New System.Drawing.Point(11, 207)
        Me.lbl_Printpage.Name = "lbl_Printpage"
        Me.lbl_Printpage.Size = New System.Drawing.Size(157, 15)
        Me.lbl_Printpage.TabIndex = 8
        Me.lbl_Printpage.Text = "Print only this Page"
        Me.lbl_Printpage.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmd_setdefaultprinter
        '
        Me.cmd_setdefaultprinter.Location = New System.Drawing.Point(499, 21)
        Me.cmd_setdefaultprinter.Name = "cmd_setdefaultprinter"
        Me.cmd_setdefaultprinter.Size = New System.Drawing.Size(55, 19)
        Me.cmd_setdefaultprinter.TabIndex = 2
        Me.cmd_setdefaultprinter.Text = "Default"
        Me.cmd_setdefaultprinter.UseVisualStyleBackColor = True
        Me.cmd_setdefaultprinter.Visible = False
        '
        'lbl_Printpageexample
        '
        Me.lbl_Printpageexample.AutoSize = True
        Me.lbl_Printpageexample.Enabled = False
        Me.lbl_Printpageexample.Location = New System.Drawing.Point(175, 231)
        Me.lbl_Printpageexample.Name = "lbl_Printpageexample"
        Me.lbl_Printpageexample.Size = New System.Drawing.Size(79, 13)
        Me.lbl_Printpageexample.TabIndex = 11
        Me.lbl_Printpageexample.Text = "sheet1 | sheet3"
        '
        'cbx_printer2
        '
        Me.cbx_printer2.AutoSize = True
        Me.cbx_printer2.Location = New System.Drawing.Point(13, 49)
        Me.cbx_printer2.Name = "cbx_printer2"
        Me.cbx_printer2.Size = New System.Drawing.Size(65, 17)
        Me.cbx_printer2.TabIndex = 4
        Me.cbx_printer2.Text = "Printer 2"
        Me.cbx_printer2.UseVisualStyleBackColor = True
        '
        'cbx_delreportfile
        '
        Me.cbx_delreportfile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbx_delreportfile.Location = New System.Drawing.Point(154, 86)
        Me.cbx_delreportfile.Name = "cbx_delreportfile"
        Me.cbx_delreportfile.Size = New System.Drawing.Size(517, 27)
        Me.cbx_delreportfile.TabIndex = 6
        Me.cbx_delreportfile.Text = "Delete report after printing"
        Me.cbx_delreportfile.UseVisualStyleBackColor = True
        '
        'cbx_printer1
        '
        Me.cbx_printer1.AutoSize = True
        Me.cbx_printer1.Location = New System.Drawing.Point(13, 21)
        Me.cbx_printer1.Name = "cbx_printer1"
        Me.cbx_printer1.Size = New System.Drawing.Size(65, 17)
        Me.cbx_printer1.TabIndex = 0
        Me.cbx_printer1.Text = "Printer 1"
        Me.cbx_printer1.UseVisualStyleBackColor = True
        '
        'pnl_printerorientierung
        '
        Me.pnl_printerorientierung.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnl_printerorientierung.Controls.Add(Me.opt_printerorientationLand)
        Me.pnl_printerorientierung.Controls.Add(Me.opt_printerorientationPort)
        Me.pnl_printerorientierung.Controls.Add(Me.lbl_printerorientation)
        Me.pnl_printerorientierung.Location = New System.Drawing.Point(6, 119)
        Me.pnl_printerorientierung.Name = "pnl_printerorientierung"
        Me.pnl_printerorientierung.Size = New System.Drawing.Size(657, 67)
        Me.pnl_printerorientierung.TabIndex = 7
        '
        'opt_printerorientationLand
        '
        Me.opt_printerorientationLand.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.opt_printerorientationLand.Location = New System.Drawing.Point(252, 41)
        Me.opt_printerorientationLand.Name = "opt_printerorientationLand"
        Me.opt_printerorientationLand.Size = New System.Drawing.Size(392, 23)
        Me.opt_printerorientationLand.TabIndex = 2
        Me.opt_printerorientationLand.Text = "Landscape"
        Me.opt_printerorientationLand.UseVisualStyleBackColor = True
        '
        'opt_printerorientationPort
        '
        Me.opt_printerorientationPort.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.opt_printerorientationPort.Checked = True
        Me.opt_printerorientationPort.Location = New System.Drawing.Point(252, 18)
        Me.opt_printerorientationPort.Name = "opt_printerorientationPort"
        Me.opt_printerorientationPort.Size = New System.Drawing.Size(402, 17)
        Me.opt_printerorientationPort.TabIndex = 0
        Me.opt_printerorientationPort.TabStop = True
        Me.opt_printerorientationPort.Text = "Portrait"
        Me.opt_printerorientationPort.UseVisualStyleBackColor = True
        '
        'lbl_printerorientation
        '
        Me.lbl_printerorientation.Location = New System.Drawing.Point(3, 20)
        Me.lbl_printerorientation.Name = "lbl_printerorientation"
        Me.lbl_printerorientation.Size = New System.Drawing.Size(243, 17)
        Me.lbl_printerorientation.TabIndex = 1
        Me.lbl_printerorientation.Text = "Printer orientation for Text"
        Me.lbl_printerorientation.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmb_printer2
        '
        Me.cmb_printer2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmb_printer2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_printer2.Enabled = False
        Me.cmb_printer2.FormattingEnabled = True
        Me.cmb_printer2.Location = New System.Drawing.Point(154, 45)
        Me.cmb_printer2.Name = "cmb_printer2"
        Me.cmb_printer2.Size = New System.Drawing.Size(325, 21)
        Me.cmb_printer2.TabIndex = 5
        '
        'cmd_Printpage
        '
        Me.cmd_Printpage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_Printpage.Location = New System.Drawing.Point(499, 204)
        Me.cmd_Printpage.Name = "cmd_Printpage"
        Me.cmd_Printpage.Size = New System.Drawing.Size(49, 19)
        Me.cmd_Printpage.TabIndex = 10
        Me.cmd_Printpage.Text = "|"
        Me.cmd_Printpage.UseVisualStyleBackColor = True
        '
        'cmb_printer1
        '
        Me.cmb_printer1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmb_printer1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_printer1.Enabled = False
        Me.cmb_printer1.FormattingEnabled = True
        Me.cmb_printer1.Location = New System.Drawing.Point(154, 19)
        Me.cmb_printer1.Name = "cmb_printer1"
        Me.cmb_printer1.Size = New System.Drawing.Size(325, 21)
        Me.cmb_printer1.TabIndex = 1
        '
        'tab_4
        '
        Me.tab_4.Controls.Add(Me.cmd_lng)
        Me.tab_4.Controls.Add(Me.cbx_delfilesafterxdays)
        Me.tab_4.Controls.Add(Me.txt_userdef4)
        Me.tab_4.Controls.Add(Me.lbl_userdef4)
        Me.tab_4.Controls.Add(Me.txt_userdef3)
        Me.tab_4.Controls.Add(Me.lbl_userdef3)
        Me.tab_4.Controls.Add(Me.txt_userdef2)
        Me.tab_4.Controls.Add(Me.lbl_userdef2)
        Me.tab_4.Controls.Add(Me.txt_userdef1)
        Me.tab_4.Controls.Add(Me.lbl_userdef1)
        Me.tab_4.Controls.Add(Me.gbx_delfiles)
        Me.tab_4.Location = New System.Drawing.Point(4, 22)
        Me.tab_4.Name = "tab_4"
        Me.tab_4.Size = New System.Drawing.Size(734, 542)
        Me.tab_4.TabIndex = 4
        Me.tab_4.Text = "Other"
        Me.tab_4.UseVisualStyleBackColor = True
        '
        'cmd_lng
        '
        Me.cmd_lng.Location = New System.Drawing.Point(176, 284)
        Me.cmd_lng.Name = "cmd_lng"
        Me.cmd_lng.Size = New System.Drawing.Size(157, 29)
        Me.cmd_lng.TabIndex = 10
        Me.cmd_lng.Text = "set to lng file"
        Me.cmd_lng.UseVisualStyleBackColor = True
        Me.cmd_lng.Visible = False
        '
        'cbx_delfilesafterxdays
        '
        Me.cbx_delfilesafterxdays.AutoSize = True
        Me.cbx_delfilesafterxdays.Location = New System.Drawing.Point(13, 178)
        Me.cbx_delfilesafterxdays.Name = "cbx_delfilesafterxdays"
        Me.cbx_delfilesafterxdays.Size = New System.Drawing.Size(135, 17)
        Me.cbx_delfilesafterxdays.TabIndex = 8
        Me.cbx_delfilesafterxdays.Text = "Delete files after x days"
        Me.cbx_delfilesafterxdays.UseVisualStyleBackColor = True
        '
        'txt_userdef4
        '
        Me.txt_userdef4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_userdef4.Location = New System.Drawing.Point(176, 109)
        Me.txt_userdef4.Name = "txt_userdef4"
        Me.txt_userdef4.Size = New System.Drawing.Size(475, 20)
        Me.txt_userdef4.TabIndex = 7
        '
        'lbl_userdef4
        '
        Me.lbl_userdef4.Location = New System.Drawing.Point(0, 111)
        Me.lbl_userdef4.Name = "lbl_userdef4"
        Me.lbl_userdef4.Size = New System.Drawing.Size(170, 15)
        Me.lbl_userdef4.TabIndex = 6
        Me.lbl_userdef4.Text = "User Defined 4"
        Me.lbl_userdef4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_userdef3
        '
        Me.txt_userdef3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_userdef3.Location = New System.Drawing.Point(176, 83)
        Me.txt_userdef3.Name = "txt_userdef3"
        Me.txt_userdef3.Size = New System.Drawing.Size(475, 20)
        Me.txt_userdef3.TabIndex = 5
        '
        'lbl_userdef3
        '
        Me.lbl_userdef3.Location = New System.Drawing.Point(0, 85)
        Me.lbl_userdef3.Name = "lbl_userdef3"
        Me.lbl_userdef3.Size = New System.Drawing.Size(170, 15)
        Me.lbl_userdef3.TabIndex = 4
        Me.lbl_userdef3.Text = "User Defined 3"
        Me.lbl_userdef3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_userdef2
        '
        Me.txt_userdef2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_userdef2.Location = New System.Drawing.Point(176, 57)
        Me.txt_userdef2.Name = "txt_userdef2"
        Me.txt_userdef2.Size = New System.Drawing.Size(475, 20)
        Me.txt_userdef2.TabIndex = 3
        '
        'lbl_userdef2
        '
        Me.lbl_userdef2.Location = New System.Drawing.Point(0, 59)
        Me.lbl_userdef2.Name = "lbl_userdef2"
        Me.lbl_userdef2.Size = New System.Drawing.Size(170, 15)
        Me.lbl_userdef2.TabIndex = 2
        Me.lbl_userdef2.Text = "User Defined 2"
        Me.lbl_userdef2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_userdef1
        '
        Me.txt_userdef1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_userdef1.Location = New System.Drawing.Point(176, 31)
        Me.txt_userdef1.Name = "txt_userdef1"
        Me.txt_userdef1.Size = New System.Drawing.Size(475, 20)
        Me.txt_userdef1.TabIndex = 1
        '
        'lbl_userdef1
        '
        Me.lbl_userdef1.Location = New System.Drawing.Point(0, 33)
        Me.lbl_userdef1.Name = "lbl_userdef1"
        Me.lbl_userdef1.Size = New System.Drawing.Size(170, 15)
        Me.lbl_userdef1.TabIndex = 0
        Me.lbl_userdef1.Text = "User Defined 1"
        Me.lbl_userdef1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'gbx_delfiles
        '
        Me.gbx_delfiles.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbx_delfiles.Controls.Add(Me.PictureBox1)
        Me.gbx_delfiles.Controls.Add(Me.lbl_formatfile1)
        Me.gbx_delfiles.Controls.Add(Me.cbx_delfilesafterxdaysinclsubfolder)
        Me.gbx_delfiles.Controls.Add(Me.txt_delfilesafterxdays)
        Me.gbx_delfiles.Controls.Add(Me.lbl_deldays)
        Me.gbx_delfiles.Enabled = False
        Me.gbx_delfiles.Location = New System.Drawing.Point(13, 187)
        Me.gbx_delfiles.Name = "gbx_delfiles"
        Me.gbx_delfiles.Size = New System.Drawing.Size(669, 91)
        Me.gbx_delfiles.TabIndex = 9
        Me.gbx_delfiles.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.editdelete
        Me.PictureBox1.Location = New System.Drawing.Point(26, 47)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 16
        Me.PictureBox1.TabStop = False
        '
        'lbl_formatfile1
        '
        Me.lbl_formatfile1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_formatfile1.AutoSize = True
        Me.lbl_formatfile1.Location = New System.Drawing.Point(271, 31)
        Me.lbl_formatfile1.Name = "lbl_formatfile1"
        Me.lbl_formatfile1.Size = New System.Drawing.Size(16, 13)
        Me.lbl_formatfile1.TabIndex = 2
        Me.lbl_formatfile1.Text = "..."
        '
        'cbx_delfilesafterxdaysinclsubfolder
        '
        Me.cbx_delfilesafterxdaysinclsubfolder.AutoSize = True
        Me.cbx_delfilesafterxdaysinclsubfolder.Location = New System.Drawing.Point(199, 55)
        Me.cbx_delfilesafterxdaysinclsubfolder.Name = "cbx_delfilesafterxdaysinclsubfolder"
        Me.cbx_delfilesafterxdaysinclsubfolder.Size = New System.Drawing.Size(122, 17)
        Me.cbx_delfilesafterxdaysinclsubfolder.TabIndex = 3
        Me.cbx_delfilesafterxdaysinclsubfolder.Text = "Scan incl. sub folder"
        Me.cbx_delfilesafterxdaysinclsubfolder.UseVisualStyleBackColor = True
        '
        'txt_delfilesafterxdays
        '
        Me.txt_delfilesafterxdays.Location = New System.Drawing.Point(199, 29)
        Me.txt_delfilesafterxdays.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.txt_delfilesafterxdays.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txt_delfilesafterxdays.Name = "txt_delfilesafterxdays"
        Me.txt_delfilesafterxdays.Size = New System.Drawing.Size(56, 20)
        Me.txt_delfilesafterxdays.TabIndex = 1
        Me.txt_delfilesafterxdays.Value = New Decimal(New Integer() {365, 0, 0, 0})
        '
        'lbl_deldays
        '
        Me.lbl_deldays.Location = New System.Drawing.Point(23, 30)
        Me.lbl_deldays.Name = "lbl_deldays"
        Me.lbl_deldays.Size = New System.Drawing.Size(170, 15)
        Me.lbl_deldays.TabIndex = 0
        Me.lbl_deldays.Text = "Days"
        Me.lbl_deldays.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tab_5
        '
        Me.tab_5.Controls.Add(Me.txt_hour)
        Me.tab_5.Controls.Add(Me.txt_minute)
        Me.tab_5.Controls.Add(Me.lbl_minute)
        Me.tab_5.Controls.Add(Me.lbl_hour)
        Me.tab_5.Controls.Add(Me.lbl_weekday)
        Me.tab_5.Controls.Add(Me.lbl_Interval)
        Me.tab_5.Controls.Add(Me.cmb_weekday)
        Me.tab_5.Controls.Add(Me.cmb_interval)
        Me.tab_5.Location = New System.Drawing.Point(4, 22)
        Me.tab_5.Margin = New System.Windows.Forms.Padding(2)
        Me.tab_5.Name = "tab_5"
        Me.tab_5.Size = New System.Drawing.Size(734, 542)
        Me.tab_5.TabIndex = 5
        Me.tab_5.Text = "Timer"
        Me.tab_5.UseVisualStyleBackColor = True
        '
        'txt_hour
        '
        Me.txt_hour.Location = New System.Drawing.Point(172, 108)
        Me.txt_hour.Maximum = New Decimal(New Integer() {23, 0, 0, 0})
        Me.txt_hour.Name = "txt_hour"
        Me.txt_hour.Size = New System.Drawing.Size(51, 20)
        Me.txt_hour.TabIndex = 5
        '
        'txt_minute
        '
        Me.txt_minute.Location = New System.Drawing.Point(172, 137)
        Me.txt_minute.Maximum = New Decimal(New Integer() {59, 0, 0, 0})
        Me.txt_minute.Name = "txt_minute"
        Me.txt_minute.Size = New System.Drawing.Size(51, 20)
        Me.txt_minute.TabIndex = 7
        Me.txt_minute.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lbl_minute
        '
        Me.lbl_minute.Location = New System.Drawing.Point(28, 139)
        Me.lbl_minute.Name = "lbl_minute"
        Me.lbl_minute.Size = New System.Drawing.Size(140, 15)
        Me.lbl_minute.TabIndex = 6
        Me.lbl_minute.Text = "lbl_minute"
        Me.lbl_minute.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_hour
        '
        Me.lbl_hour.Location = New System.Drawing.Point(28, 110)
        Me.lbl_hour.Name = "lbl_hour"
        Me.lbl_hour.Size = New System.Drawing.Size(140, 15)
        Me.lbl_hour.TabIndex = 4
        Me.lbl_hour.Text = "lbl_hour"
        Me.lbl_hour.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_weekday
        '
        Me.lbl_weekday.Location = New System.Drawing.Point(31, 67)
        Me.lbl_weekday.Name = "lbl_weekday"
        Me.lbl_weekday.Size = New System.Drawing.Size(138, 17)
        Me.lbl_weekday.TabIndex = 2
        Me.lbl_weekday.Text = "lbl_weekday"
        Me.lbl_weekday.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_Interval
        '
        Me.lbl_Interval.Location = New System.Drawing.Point(25, 15)
        Me.lbl_Interval.Name = "lbl_Interval"
        Me.lbl_Interval.Size = New System.Drawing.Size(144, 17)
        Me.lbl_Interval.TabIndex = 0
        Me.lbl_Interval.Text = "lbl_Interval"
        Me.lbl_Interval.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmb_weekday
        '
        Me.cmb_weekday.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_weekday.FormattingEnabled = True
        Me.cmb_weekday.Location = New System.Drawing.Point(172, 65)
        Me.cmb_weekday.Name = "cmb_weekday"
        Me.cmb_weekday.Size = New System.Drawing.Size(169, 21)
        Me.cmb_weekday.TabIndex = 3
        '
        'cmb_interval
        '
        Me.cmb_interval.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_interval.FormattingEnabled = True
        Me.cmb_interval.Location = New System.Drawing.Point(172, 13)
        Me.cmb_interval.Name = "cmb_interval"
        Me.cmb_interval.Size = New System.Drawing.Size(169, 21)
        Me.cmb_interval.TabIndex = 1
        '
        'tm_change
        '
        Me.tm_change.Enabled = True
        Me.tm_change.Interval = 1000
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'frm_mdic_conversion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(941, 613)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.ToolStrip3)
        Me.Name = "frm_mdic_conversion"
        Me.Text = "Scan Settings"
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.tab_settings.ResumeLayout(False)
        Me.tab_0.ResumeLayout(False)
        Me.tab_0.PerformLayout()
        Me.pnl_binfilemodus.ResumeLayout(False)
        Me.pnl_binfilemodus.PerformLayout()
        CType(Me.txt_ScanOnlyLastXHour, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tab_1.ResumeLayout(False)
        Me.tab_1.PerformLayout()
        Me.gbx_fileformat.ResumeLayout(False)
        Me.gbx_fileformat.PerformLayout()
        Me.gbx_MSExcel.ResumeLayout(False)
        Me.gbx_MSExcel.PerformLayout()
        CType(Me.pic_pw, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pic_runexcelMacro, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pic_protectsheets, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tab_2.ResumeLayout(False)
        Me.gbx_MeasurementData.ResumeLayout(False)
        Me.gbx_MeasurementData.PerformLayout()
        Me.gbx_alarm.ResumeLayout(False)
        Me.gbx_alarm.PerformLayout()
        Me.tab_3.ResumeLayout(False)
        Me.gbx_printer.ResumeLayout(False)
        Me.gbx_printer.PerformLayout()
        Me.pnl_printerorientierung.ResumeLayout(False)
        Me.tab_4.ResumeLayout(False)
        Me.tab_4.PerformLayout()
        Me.gbx_delfiles.ResumeLayout(False)
        Me.gbx_delfiles.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txt_delfilesafterxdays, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tab_5.ResumeLayout(False)
        CType(Me.txt_hour, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txt_minute, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
