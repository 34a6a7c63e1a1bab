Partial Class frm_mdic_tusmain
    Inherits System.Windows.Forms.Form

    'NOTA: il codice che segue è richiesto da Progettazione Windows Form
    'Può essere modificato in Progettazione Windows Form.  
    'Non modificarlo mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_mdic_tusmain))
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.tsp_reportstatus = New System.Windows.Forms.ToolStrip()
        Me.tsp_cmd_0 = New System.Windows.Forms.ToolStripButton()
        Me.tsp_cmd_1 = New System.Windows.Forms.ToolStripButton()
        Me.tsp_cmd_2 = New System.Windows.Forms.ToolStripButton()
        Me.tsp_cmd_3 = New System.Windows.Forms.ToolStripButton()
        Me.tab_menu = New System.Windows.Forms.TabControl()
        Me.tab_0 = New System.Windows.Forms.TabPage()
        Me.pnl_1 = New System.Windows.Forms.Panel()
        Me.lbl_furnacertemplates = New System.Windows.Forms.Label()
        Me.cbx_footerall = New System.Windows.Forms.CheckBox()
        Me.cbx_overviewall = New System.Windows.Forms.CheckBox()
        Me.ToolStrip4 = New System.Windows.Forms.ToolStrip()
        Me.tsb_back_1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsb_next_1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsl_furnacertemplates = New System.Windows.Forms.ToolStripLabel()
        Me.cmb_projects = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmd_saveprojecttemplate = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.panel_infos = New System.Windows.Forms.Panel()
        Me.txt_fieldtext1 = New System.Windows.Forms.TextBox()
        Me.lbl_fieldlabel1 = New System.Windows.Forms.Label()
        Me.lbl_fieldlabel2 = New System.Windows.Forms.Label()
        Me.txt_fieldtext2 = New System.Windows.Forms.TextBox()
        Me.cbx_infotextVisible1q = New System.Windows.Forms.CheckBox()
        Me.cbx_infotextFooterVisible2 = New System.Windows.Forms.CheckBox()
        Me.cbx_infotextVisible2 = New System.Windows.Forms.CheckBox()
        Me.cbx_infotextFooterVisible1 = New System.Windows.Forms.CheckBox()
        Me.lbl_infotextVisible = New System.Windows.Forms.Label()
        Me.lbl_tsp_cmd_3 = New System.Windows.Forms.Label()
        Me.pic_debug = New System.Windows.Forms.PictureBox()
        Me.lbl_tsp_cmd_2 = New System.Windows.Forms.Label()
        Me.lbl_tsp_cmd_1 = New System.Windows.Forms.Label()
        Me.lbl_tsp_cmd_0 = New System.Windows.Forms.Label()
        Me.lbl_usefield = New System.Windows.Forms.Label()
        Me.lbl_usefooter = New System.Windows.Forms.Label()
        Me.tab_1 = New System.Windows.Forms.TabPage()
        Me.pnl_2 = New System.Windows.Forms.Panel()
        Me.ToolStrip6 = New System.Windows.Forms.ToolStrip()
        Me.tsb_back_2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsb_next_2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsl_furnacertemplates1 = New System.Windows.Forms.ToolStripLabel()
        Me.cmb_projects1 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmd_saveprojecttemplate1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.lbl_Col5_lst_datafiles = New System.Windows.Forms.Label()
        Me.lbl_Col4_lst_datafiles = New System.Windows.Forms.Label()
        Me.lbl_Col3_lst_datafiles = New System.Windows.Forms.Label()
        Me.lbl_Col2_lst_datafiles = New System.Windows.Forms.Label()
        Me.lbl_Col1_lst_datafiles = New System.Windows.Forms.Label()
        Me.lbl_Col0_lst_datafiles = New System.Windows.Forms.Label()
        Me.pic_warning3 = New System.Windows.Forms.PictureBox()
        Me.pic_warning1 = New System.Windows.Forms.PictureBox()
        Me.cmd_datafilesView = New System.Windows.Forms.Button()
        Me.cmd_searchconfigfile = New System.Windows.Forms.Button()
        Me.txt_configfile = New System.Windows.Forms.TextBox()
        Me.lbl_dxaconffile = New System.Windows.Forms.Label()
        Me.grp_channnels = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmd_channelselection = New System.Windows.Forms.Button()
        Me.cmd_GroupChannel = New System.Windows.Forms.Button()
        Me.txt_stabilityperiod = New System.Windows.Forms.NumericUpDown()
        Me.pic_warning6 = New System.Windows.Forms.PictureBox()
        Me.lbl_defaulttargetdir = New System.Windows.Forms.Label()
        Me.pic_warning5 = New System.Windows.Forms.PictureBox()
        Me.lbl_defaultdir = New System.Windows.Forms.Label()
        Me.txt_defaulttargetdir = New System.Windows.Forms.TextBox()
        Me.txt_defaultdir = New System.Windows.Forms.TextBox()
        Me.txt_GroupChannel = New System.Windows.Forms.TextBox()
        Me.cbx_manualtimeset = New System.Windows.Forms.CheckBox()
        Me.lbl_channelsinclude = New System.Windows.Forms.Label()
        Me.cmd_channelsexclude = New System.Windows.Forms.Button()
        Me.txt_channelsexclude = New System.Windows.Forms.TextBox()
        Me.lbl_channelsexclude = New System.Windows.Forms.Label()
        Me.cmb_dataperiod = New System.Windows.Forms.ComboBox()
        Me.lbl_dataperiod = New System.Windows.Forms.Label()
        Me.lbl_stabilityperiod = New System.Windows.Forms.Label()
        Me.cmd_searchtemplate = New System.Windows.Forms.Button()
        Me.txt_template = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.pnl_temperaturen = New System.Windows.Forms.Panel()
        Me.pic_warning4 = New System.Windows.Forms.PictureBox()
        Me.lbl_controllersetpoint = New System.Windows.Forms.Label()
        Me.lbl_uniformity = New System.Windows.Forms.Label()
        Me.lbl_testtemp = New System.Windows.Forms.Label()
        Me.cmb_measurementcount = New System.Windows.Forms.NumericUpDown()
        Me.lbl_measurementcount = New System.Windows.Forms.Label()
        Me.cbx_recoverytest12 = New System.Windows.Forms.CheckBox()
        Me.cbx_recoverytest11 = New System.Windows.Forms.CheckBox()
        Me.cbx_recoverytest10 = New System.Windows.Forms.CheckBox()
        Me.cbx_recoverytest9 = New System.Windows.Forms.CheckBox()
        Me.cbx_recoverytest8 = New System.Windows.Forms.CheckBox()
        Me.cbx_recoverytest7 = New System.Windows.Forms.CheckBox()
        Me.cbx_recoverytest6 = New System.Windows.Forms.CheckBox()
        Me.cbx_recoverytest5 = New System.Windows.Forms.CheckBox()
        Me.cbx_recoverytest4 = New System.Windows.Forms.CheckBox()
        Me.cbx_recoverytest3 = New System.Windows.Forms.CheckBox()
        Me.cbx_recoverytest2 = New System.Windows.Forms.CheckBox()
        Me.cbx_recoverytest1 = New System.Windows.Forms.CheckBox()
        Me.txt_controllersetpoint1 = New System.Windows.Forms.TextBox()
        Me.txt_controllersetpoint2 = New System.Windows.Forms.TextBox()
        Me.txt_controllersetpoint3 = New System.Windows.Forms.TextBox()
        Me.txt_controllersetpoint4 = New System.Windows.Forms.TextBox()
        Me.txt_controllersetpoint5 = New System.Windows.Forms.TextBox()
        Me.txt_controllersetpoint6 = New System.Windows.Forms.TextBox()
        Me.txt_controllersetpoint7 = New System.Windows.Forms.TextBox()
        Me.txt_controllersetpoint8 = New System.Windows.Forms.TextBox()
        Me.txt_controllersetpoint9 = New System.Windows.Forms.TextBox()
        Me.txt_controllersetpoint10 = New System.Windows.Forms.TextBox()
        Me.txt_controllersetpoint11 = New System.Windows.Forms.TextBox()
        Me.txt_controllersetpoint12 = New System.Windows.Forms.TextBox()
        Me.txt_uniformity1 = New System.Windows.Forms.TextBox()
        Me.txt_uniformity2 = New System.Windows.Forms.TextBox()
        Me.txt_uniformity3 = New System.Windows.Forms.TextBox()
        Me.txt_uniformity4 = New System.Windows.Forms.TextBox()
        Me.txt_uniformity5 = New System.Windows.Forms.TextBox()
        Me.txt_uniformity6 = New System.Windows.Forms.TextBox()
        Me.txt_uniformity7 = New System.Windows.Forms.TextBox()
        Me.txt_uniformity8 = New System.Windows.Forms.TextBox()
        Me.txt_uniformity9 = New System.Windows.Forms.TextBox()
        Me.txt_uniformity10 = New System.Windows.Forms.TextBox()
        Me.txt_uniformity11 = New System.Windows.Forms.TextBox()
        Me.txt_uniformity12 = New System.Windows.Forms.TextBox()
        Me.txt_temp1 = New System.Windows.Forms.TextBox()
        Me.txt_temp2 = New System.Windows.Forms.TextBox()
        Me.lbl_temp12 = New System.Windows.Forms.Label()
        Me.txt_temp3 = New System.Windows.Forms.TextBox()
        Me.lbl_temp11 = New System.Windows.Forms.Label()
        Me.txt_temp4 = New System.Windows.Forms.TextBox()
        Me.lbl_temp10 = New System.Windows.Forms.Label()
        Me.txt_temp5 = New System.Windows.Forms.TextBox()
        Me.lbl_temp9 = New System.Windows.Forms.Label()
        Me.txt_temp6 = New System.Windows.Forms.TextBox()
        Me.lbl_temp8 = New System.Windows.Forms.Label()
        Me.txt_temp7 = New System.Windows.Forms.TextBox()
        Me.lbl_temp7 = New System.Windows.Forms.Label()
        Me.txt_temp8 = New System.Windows.Forms.TextBox()
        Me.lbl_temp6 = New System.Windows.Forms.Label()
        Me.txt_temp9 = New System.Windows.Forms.TextBox()
        Me.lbl_temp5 = New System.Windows.Forms.Label()
        Me.txt_temp10 = New System.Windows.Forms.TextBox()
        Me.lbl_temp4 = New System.Windows.Forms.Label()
        Me.txt_temp11 = New System.Windows.Forms.TextBox()
        Me.lbl_temp3 = New System.Windows.Forms.Label()
        Me.txt_temp12 = New System.Windows.Forms.TextBox()
        Me.lbl_temp2 = New System.Windows.Forms.Label()
        Me.lbl_temp1 = New System.Windows.Forms.Label()
        Me.cmd_datafilesDelete = New System.Windows.Forms.Button()
        Me.lst_fileinfo = New System.Windows.Forms.ListBox()
        Me.cmd_datafiles = New System.Windows.Forms.Button()
        Me.lst_datafiles = New System.Windows.Forms.ListView()
        Me.col_Name = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.col_Recorder = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.col_Notes = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.col_Start = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.col_End = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.col_PathFile = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.col_Samplerate = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.tab_2 = New System.Windows.Forms.TabPage()
        Me.lbl_correctionfactor = New System.Windows.Forms.Label()
        Me.cbx_correcteddata = New System.Windows.Forms.CheckBox()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.tsb_back_3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsb_next_3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsl_correctionfactor = New System.Windows.Forms.ToolStripLabel()
        Me.cmb_correctionfactor = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmd_savecorrectionfactor = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.lbl_channellist = New System.Windows.Forms.ToolStripLabel()
        Me.panmain = New System.Windows.Forms.Panel()
        Me.tab_3 = New System.Windows.Forms.TabPage()
        Me.pnl_4 = New System.Windows.Forms.Panel()
        Me.tsbar3 = New System.Windows.Forms.ToolStrip()
        Me.tsb_back_4 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsb_next_4 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsl_furnacertemplates3 = New System.Windows.Forms.ToolStripLabel()
        Me.cmb_projects3 = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmd_saveprojecttemplate3 = New System.Windows.Forms.ToolStripButton()
        Me.txt_comment10 = New System.Windows.Forms.TextBox()
        Me.lbl_comment10 = New System.Windows.Forms.Label()
        Me.txt_comment9 = New System.Windows.Forms.TextBox()
        Me.lbl_comment9 = New System.Windows.Forms.Label()
        Me.txt_comment8 = New System.Windows.Forms.TextBox()
        Me.lbl_comment8 = New System.Windows.Forms.Label()
        Me.txt_comment17 = New System.Windows.Forms.TextBox()
        Me.txt_comment7 = New System.Windows.Forms.TextBox()
        Me.lbl_comment17 = New System.Windows.Forms.Label()
        Me.lbl_comment7 = New System.Windows.Forms.Label()
        Me.txt_comment16 = New System.Windows.Forms.TextBox()
        Me.txt_comment6 = New System.Windows.Forms.TextBox()
        Me.lbl_comment16 = New System.Windows.Forms.Label()
        Me.lbl_comment6 = New System.Windows.Forms.Label()
        Me.txt_comment15 = New System.Windows.Forms.TextBox()
        Me.txt_comment5 = New System.Windows.Forms.TextBox()
        Me.lbl_comment15 = New System.Windows.Forms.Label()
        Me.lbl_comment5 = New System.Windows.Forms.Label()
        Me.txt_comment14 = New System.Windows.Forms.TextBox()
        Me.txt_comment4 = New System.Windows.Forms.TextBox()
        Me.lbl_comment14 = New System.Windows.Forms.Label()
        Me.lbl_comment4 = New System.Windows.Forms.Label()
        Me.txt_comment13 = New System.Windows.Forms.TextBox()
        Me.txt_comment3 = New System.Windows.Forms.TextBox()
        Me.lbl_comment13 = New System.Windows.Forms.Label()
        Me.lbl_comment3 = New System.Windows.Forms.Label()
        Me.txt_comment12 = New System.Windows.Forms.TextBox()
        Me.txt_comment2 = New System.Windows.Forms.TextBox()
        Me.lbl_comment12 = New System.Windows.Forms.Label()
        Me.lbl_comment2 = New System.Windows.Forms.Label()
        Me.txt_comment11 = New System.Windows.Forms.TextBox()
        Me.lbl_comment11 = New System.Windows.Forms.Label()
        Me.txt_comment1 = New System.Windows.Forms.TextBox()
        Me.lbl_comment1 = New System.Windows.Forms.Label()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.cmd_back = New System.Windows.Forms.Button()
        Me.cmd_next = New System.Windows.Forms.Button()
        Me.cmd_lng = New System.Windows.Forms.Button()
        Me.ssp_main = New System.Windows.Forms.StatusStrip()
        Me.tsl_name = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.tsb_save = New System.Windows.Forms.ToolStripButton()
        Me.tsb_undo = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsb_furnacertemplates = New System.Windows.Forms.ToolStripButton()
        Me.tsb_correctionfactor = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsb_settings = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsb_help = New System.Windows.Forms.ToolStripButton()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.tsp_reportstatus.SuspendLayout()
        Me.tab_menu.SuspendLayout()
        Me.tab_0.SuspendLayout()
        Me.pnl_1.SuspendLayout()
        Me.ToolStrip4.SuspendLayout()
        Me.panel_infos.SuspendLayout()
        CType(Me.pic_debug, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab_1.SuspendLayout()
        Me.pnl_2.SuspendLayout()
        Me.ToolStrip6.SuspendLayout()
        CType(Me.pic_warning3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pic_warning1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_channnels.SuspendLayout()
        CType(Me.txt_stabilityperiod, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pic_warning6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pic_warning5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnl_temperaturen.SuspendLayout()
        CType(Me.pic_warning4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmb_measurementcount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab_2.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.tab_3.SuspendLayout()
        Me.pnl_4.SuspendLayout()
        Me.tsbar3.SuspendLayout()
        Me.ssp_main.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.ToolStrip3.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 44)
        Me.SplitContainer2.Margin = New System.Windows.Forms.Padding(2)
        Me.SplitContainer2.MinimumSize = New System.Drawing.Size(0, 100)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.tsp_reportstatus)
        Me.SplitContainer2.Panel1.Controls.Add(Me.tab_menu)
        Me.SplitContainer2.Panel1MinSize = 250
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.cmd_back)
        Me.SplitContainer2.Panel2.Controls.Add(Me.cmd_next)
        Me.SplitContainer2.Panel2MinSize = 55
        Me.SplitContainer2.Size = New System.Drawing.Size(1091, 626)
        Me.SplitContainer2.SplitterDistance = 568
        Me.SplitContainer2.SplitterWidth = 3
        Me.SplitContainer2.TabIndex = 1
        '
        'tsp_reportstatus
        '
        Me.tsp_reportstatus.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsp_reportstatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsp_cmd_0, Me.tsp_cmd_1, Me.tsp_cmd_2, Me.tsp_cmd_3})
        Me.tsp_reportstatus.Location = New System.Drawing.Point(0, 0)
        Me.tsp_reportstatus.Name = "tsp_reportstatus"
        Me.tsp_reportstatus.Size = New System.Drawing.Size(1091, 25)
        Me.tsp_reportstatus.TabIndex = 0
        Me.tsp_reportstatus.Text = "ToolStrip1"
        '
        'tsp_cmd_0
        '
        Me.tsp_cmd_0.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.tsp_cmd_0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.tsp_cmd_0.Image = CType(resources.GetObject("tsp_cmd_0.Image"), System.Drawing.Image)
        Me.tsp_cmd_0.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsp_cmd_0.Name = "tsp_cmd_0"
        Me.tsp_cmd_0.Size = New System.Drawing.Size(143, 22)
        Me.tsp_cmd_0.Text = "Start your report -->"
        '
        'tsp_cmd_1
        '
        Me.tsp_cmd_1.Enabled = False
        Me.tsp_cmd_1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.tsp_cmd_1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.tsp_cmd_1.Image = CType(resources.GetObject("tsp_cmd_1.Image"), System.Drawing.Image)
        Me.tsp_cmd_1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsp_cmd_1.Name = "tsp_cmd_1"
        Me.tsp_cmd_1.Size = New System.Drawing.Size(189, 22)
        Me.tsp_cmd_1.Text = "Insert measurement data -->"
        '
        'tsp_cmd_2
        '
        Me.tsp_cmd_2.Enabled = False
        Me.tsp_cmd_2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.tsp_cmd_2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.tsp_cmd_2.Image = CType(resources.GetObject("tsp_cmd_2.Image"), System.Drawing.Image)
        Me.tsp_cmd_2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsp_cmd_2.Name = "tsp_cmd_2"
        Me.tsp_cmd_2.Size = New System.Drawing.Size(201, 22)
        Me.tsp_cmd_2.Text = "Insert the correction factor -->"
        '
        'tsp_cmd_3
        '
        Me.tsp_cmd_3.Enabled = False
        Me.tsp_cmd_3.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.tsp_cmd_3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.tsp_cmd_3.Image = CType(resources.GetObject("tsp_cmd_3.Image"), System.Drawing.Image)
        Me.tsp_cmd_3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsp_cmd_3.Name = "tsp_cmd_3"
        Me.tsp_cmd_3.Size = New System.Drawing.Size(135, 22)
        Me.tsp_cmd_3.Text = "Finalize your report"
        '
        'tab_menu
        '
        Me.tab_menu.Controls.Add(Me.tab_0)
        Me.tab_menu.Controls.Add(Me.tab_1)
        Me.tab_menu.Controls.Add(Me.tab_2)
        Me.tab_menu.Controls.Add(Me.tab_3)
        Me.tab_menu.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tab_menu.ImageList = Me.ImageList1
        Me.tab_menu.Location = New System.Drawing.Point(3, 19)
        Me.tab_menu.Name = "tab_menu"
        Me.tab_menu.SelectedIndex = 0
        Me.tab_menu.Size = New System.Drawing.Size(1085, 546)
        Me.tab_menu.TabIndex = 1
        '
        'tab_0
        '
        Me.tab_0.Controls.Add(Me.pnl_1)
        Me.tab_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tab_0.ForeColor = System.Drawing.SystemColors.MenuText
        Me.tab_0.ImageIndex = 0
        Me.tab_0.Location = New System.Drawing.Point(4, 23)
        Me.tab_0.Name = "tab_0"
        Me.tab_0.Padding = New System.Windows.Forms.Padding(3)
        Me.tab_0.Size = New System.Drawing.Size(1077, 519)
        Me.tab_0.TabIndex = 0
        Me.tab_0.Text = "Start your report -->"
        Me.tab_0.UseVisualStyleBackColor = True
        '
        'pnl_1
        '
        Me.pnl_1.AutoScroll = True
        Me.pnl_1.Controls.Add(Me.lbl_furnacertemplates)
        Me.pnl_1.Controls.Add(Me.cbx_footerall)
        Me.pnl_1.Controls.Add(Me.cbx_overviewall)
        Me.pnl_1.Controls.Add(Me.ToolStrip4)
        Me.pnl_1.Controls.Add(Me.panel_infos)
        Me.pnl_1.Controls.Add(Me.lbl_infotextVisible)
        Me.pnl_1.Controls.Add(Me.lbl_tsp_cmd_3)
        Me.pnl_1.Controls.Add(Me.pic_debug)
        Me.pnl_1.Controls.Add(Me.lbl_tsp_cmd_2)
        Me.pnl_1.Controls.Add(Me.lbl_tsp_cmd_1)
        Me.pnl_1.Controls.Add(Me.lbl_tsp_cmd_0)
        Me.pnl_1.Controls.Add(Me.lbl_usefield)
        Me.pnl_1.Controls.Add(Me.lbl_usefooter)
        Me.pnl_1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl_1.Location = New System.Drawing.Point(3, 3)
        Me.pnl_1.Name = "pnl_1"
        Me.pnl_1.Size = New System.Drawing.Size(1071, 513)
        Me.pnl_1.TabIndex = 0
        '
        'lbl_furnacertemplates
        '
        Me.lbl_furnacertemplates.AutoSize = True
        Me.lbl_furnacertemplates.BackColor = System.Drawing.Color.LightCoral
        Me.lbl_furnacertemplates.Location = New System.Drawing.Point(351, 42)
        Me.lbl_furnacertemplates.Name = "lbl_furnacertemplates"
        Me.lbl_furnacertemplates.Size = New System.Drawing.Size(107, 13)
        Me.lbl_furnacertemplates.TabIndex = 190
        Me.lbl_furnacertemplates.Text = "lbl_furnacertemplates"
        Me.lbl_furnacertemplates.Visible = False
        '
        'cbx_footerall
        '
        Me.cbx_footerall.AutoSize = True
        Me.cbx_footerall.Location = New System.Drawing.Point(738, 41)
        Me.cbx_footerall.Name = "cbx_footerall"
        Me.cbx_footerall.Size = New System.Drawing.Size(45, 17)
        Me.cbx_footerall.TabIndex = 189
        Me.cbx_footerall.Text = "ALL"
        Me.cbx_footerall.UseVisualStyleBackColor = True
        '
        'cbx_overviewall
        '
        Me.cbx_overviewall.AutoSize = True
        Me.cbx_overviewall.Location = New System.Drawing.Point(608, 40)
        Me.cbx_overviewall.Name = "cbx_overviewall"
        Me.cbx_overviewall.Size = New System.Drawing.Size(45, 17)
        Me.cbx_overviewall.TabIndex = 188
        Me.cbx_overviewall.Text = "ALL"
        Me.cbx_overviewall.UseVisualStyleBackColor = True
        '
        'ToolStrip4
        '
        Me.ToolStrip4.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ToolStrip4.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsb_back_1, Me.ToolStripSeparator8, Me.tsb_next_1, Me.ToolStripSeparator9, Me.tsl_furnacertemplates, Me.cmb_projects, Me.ToolStripSeparator6, Me.cmd_saveprojecttemplate, Me.ToolStripSeparator7})
        Me.ToolStrip4.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip4.Name = "ToolStrip4"
        Me.ToolStrip4.Size = New System.Drawing.Size(1071, 39)
        Me.ToolStrip4.TabIndex = 187
        Me.ToolStrip4.Text = "ToolStrip4"
        '
        'tsb_back_1
        '
        Me.tsb_back_1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_back_1.Enabled = False
        Me.tsb_back_1.Image = My.Resources.Resources._1leftarrow
        Me.tsb_back_1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_back_1.Name = "tsb_back_1"
        Me.tsb_back_1.Size = New System.Drawing.Size(36, 36)
        Me.tsb_back_1.Text = "X"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 39)
        '
        'tsb_next_1
        '
        Me.tsb_next_1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_next_1.Image = My.Resources.Resources._1rightarrow
        Me.tsb_next_1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_next_1.Name = "tsb_next_1"
        Me.tsb_next_1.Size = New System.Drawing.Size(36, 36)
        Me.tsb_next_1.Text = "---->"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 39)
        '
        'tsl_furnacertemplates
        '
        Me.tsl_furnacertemplates.Name = "tsl_furnacertemplates"
        Me.tsl_furnacertemplates.Size = New System.Drawing.Size(111, 36)
        Me.tsl_furnacertemplates.Text = "Furnacer Templates"
        '
        'cmb_projects
        '
        Me.cmb_projects.Name = "cmb_projects"
        Me.cmb_projects.Size = New System.Drawing.Size(121, 39)
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 39)
        '
        'cmd_saveprojecttemplate
        '
        Me.cmd_saveprojecttemplate.Image = My.Resources.Resources.document_save
        Me.cmd_saveprojecttemplate.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmd_saveprojecttemplate.Name = "cmd_saveprojecttemplate"
        Me.cmd_saveprojecttemplate.Size = New System.Drawing.Size(66, 36)
        Me.cmd_saveprojecttemplate.Text = "save"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 39)
        '
        'panel_infos
        '
        Me.panel_infos.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panel_infos.AutoScroll = True
        Me.panel_infos.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.panel_infos.Controls.Add(Me.txt_fieldtext1)
        Me.panel_infos.Controls.Add(Me.lbl_fieldlabel1)
        Me.panel_infos.Controls.Add(Me.lbl_fieldlabel2)
        Me.panel_infos.Controls.Add(Me.txt_fieldtext2)
        Me.panel_infos.Controls.Add(Me.cbx_infotextVisible1q)
        Me.panel_infos.Controls.Add(Me.cbx_infotextFooterVisible2)
        Me.panel_infos.Controls.Add(Me.cbx_infotextVisible2)
        Me.panel_infos.Controls.Add(Me.cbx_infotextFooterVisible1)
        Me.panel_infos.Location = New System.Drawing.Point(3, 60)
        Me.panel_infos.Name = "panel_infos"
        Me.panel_infos.Size = New System.Drawing.Size(1065, 450)
        Me.panel_infos.TabIndex = 186
        '
        'txt_fieldtext1
        '
        Me.txt_fieldtext1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_fieldtext1.Location = New System.Drawing.Point(231, 37)
        Me.txt_fieldtext1.Name = "txt_fieldtext1"
        Me.txt_fieldtext1.Size = New System.Drawing.Size(575, 20)
        Me.txt_fieldtext1.TabIndex = 22
        '
        'lbl_fieldlabel1
        '
        Me.lbl_fieldlabel1.Location = New System.Drawing.Point(6, 41)
        Me.lbl_fieldlabel1.Name = "lbl_fieldlabel1"
        Me.lbl_fieldlabel1.Size = New System.Drawing.Size(219, 12)
        Me.lbl_fieldlabel1.TabIndex = 21
        Me.lbl_fieldlabel1.Text = "Company Name"
        Me.lbl_fieldlabel1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_fieldlabel2
        '
        Me.lbl_fieldlabel2.Location = New System.Drawing.Point(6, 64)
        Me.lbl_fieldlabel2.Name = "lbl_fieldlabel2"
        Me.lbl_fieldlabel2.Size = New System.Drawing.Size(219, 16)
        Me.lbl_fieldlabel2.TabIndex = 24
        Me.lbl_fieldlabel2.Text = "Company Name"
        Me.lbl_fieldlabel2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txt_fieldtext2
        '
        Me.txt_fieldtext2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_fieldtext2.Location = New System.Drawing.Point(231, 60)
        Me.txt_fieldtext2.Name = "txt_fieldtext2"
        Me.txt_fieldtext2.Size = New System.Drawing.Size(575, 20)
        Me.txt_fieldtext2.TabIndex = 25
        '
        'cbx_infotextVisible1q
        '
        Me.cbx_infotextVisible1q.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbx_infotextVisible1q.AutoSize = True
        Me.cbx_infotextVisible1q.Location = New System.Drawing.Point(821, 36)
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
        Me.cbx_infotextFooterVisible2.Location = New System.Drawing.Point(954, 59)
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
        Me.cbx_infotextVisible2.Location = New System.Drawing.Point(821, 59)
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
        Me.cbx_infotextFooterVisible1.Location = New System.Drawing.Point(954, 36)
        Me.cbx_infotextFooterVisible1.Name = "cbx_infotextFooterVisible1"
        Me.cbx_infotextFooterVisible1.Size = New System.Drawing.Size(56, 17)
        Me.cbx_infotextFooterVisible1.TabIndex = 24
        Me.cbx_infotextFooterVisible1.Text = "Visible"
        Me.cbx_infotextFooterVisible1.UseVisualStyleBackColor = True
        '
        'lbl_infotextVisible
        '
        Me.lbl_infotextVisible.AutoSize = True
        Me.lbl_infotextVisible.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lbl_infotextVisible.Location = New System.Drawing.Point(288, 40)
        Me.lbl_infotextVisible.Name = "lbl_infotextVisible"
        Me.lbl_infotextVisible.Size = New System.Drawing.Size(37, 13)
        Me.lbl_infotextVisible.TabIndex = 185
        Me.lbl_infotextVisible.Text = "Visible"
        Me.lbl_infotextVisible.Visible = False
        '
        'lbl_tsp_cmd_3
        '
        Me.lbl_tsp_cmd_3.AutoSize = True
        Me.lbl_tsp_cmd_3.BackColor = System.Drawing.Color.LightCoral
        Me.lbl_tsp_cmd_3.Location = New System.Drawing.Point(228, 40)
        Me.lbl_tsp_cmd_3.Name = "lbl_tsp_cmd_3"
        Me.lbl_tsp_cmd_3.Size = New System.Drawing.Size(39, 13)
        Me.lbl_tsp_cmd_3.TabIndex = 3
        Me.lbl_tsp_cmd_3.Text = "Label2"
        Me.lbl_tsp_cmd_3.Visible = False
        '
        'pic_debug
        '
        Me.pic_debug.Image = My.Resources.Resources.messagebox_warning
        Me.pic_debug.Location = New System.Drawing.Point(13, 38)
        Me.pic_debug.Name = "pic_debug"
        Me.pic_debug.Size = New System.Drawing.Size(70, 30)
        Me.pic_debug.TabIndex = 1
        Me.pic_debug.TabStop = False
        Me.pic_debug.Visible = False
        '
        'lbl_tsp_cmd_2
        '
        Me.lbl_tsp_cmd_2.AutoSize = True
        Me.lbl_tsp_cmd_2.BackColor = System.Drawing.Color.LightCoral
        Me.lbl_tsp_cmd_2.Location = New System.Drawing.Point(186, 42)
        Me.lbl_tsp_cmd_2.Name = "lbl_tsp_cmd_2"
        Me.lbl_tsp_cmd_2.Size = New System.Drawing.Size(39, 13)
        Me.lbl_tsp_cmd_2.TabIndex = 2
        Me.lbl_tsp_cmd_2.Text = "Label2"
        Me.lbl_tsp_cmd_2.Visible = False
        '
        'lbl_tsp_cmd_1
        '
        Me.lbl_tsp_cmd_1.AutoSize = True
        Me.lbl_tsp_cmd_1.BackColor = System.Drawing.Color.LightCoral
        Me.lbl_tsp_cmd_1.Location = New System.Drawing.Point(141, 40)
        Me.lbl_tsp_cmd_1.Name = "lbl_tsp_cmd_1"
        Me.lbl_tsp_cmd_1.Size = New System.Drawing.Size(39, 13)
        Me.lbl_tsp_cmd_1.TabIndex = 1
        Me.lbl_tsp_cmd_1.Text = "Label2"
        Me.lbl_tsp_cmd_1.Visible = False
        '
        'lbl_tsp_cmd_0
        '
        Me.lbl_tsp_cmd_0.AutoSize = True
        Me.lbl_tsp_cmd_0.BackColor = System.Drawing.Color.LightCoral
        Me.lbl_tsp_cmd_0.Location = New System.Drawing.Point(89, 40)
        Me.lbl_tsp_cmd_0.Name = "lbl_tsp_cmd_0"
        Me.lbl_tsp_cmd_0.Size = New System.Drawing.Size(39, 13)
        Me.lbl_tsp_cmd_0.TabIndex = 0
        Me.lbl_tsp_cmd_0.Text = "Label2"
        Me.lbl_tsp_cmd_0.Visible = False
        '
        'lbl_usefield
        '
        Me.lbl_usefield.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lbl_usefield.Location = New System.Drawing.Point(516, 42)
        Me.lbl_usefield.Name = "lbl_usefield"
        Me.lbl_usefield.Size = New System.Drawing.Size(109, 15)
        Me.lbl_usefield.TabIndex = 6
        Me.lbl_usefield.Text = "Overview"
        Me.lbl_usefield.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lbl_usefooter
        '
        Me.lbl_usefooter.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lbl_usefooter.Location = New System.Drawing.Point(629, 42)
        Me.lbl_usefooter.Name = "lbl_usefooter"
        Me.lbl_usefooter.Size = New System.Drawing.Size(138, 15)
        Me.lbl_usefooter.TabIndex = 7
        Me.lbl_usefooter.Text = "Footer"
        Me.lbl_usefooter.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'tab_1
        '
        Me.tab_1.AllowDrop = True
        Me.tab_1.Controls.Add(Me.pnl_2)
        Me.tab_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tab_1.ForeColor = System.Drawing.SystemColors.MenuText
        Me.tab_1.ImageIndex = 1
        Me.tab_1.Location = New System.Drawing.Point(4, 23)
        Me.tab_1.Name = "tab_1"
        Me.tab_1.Padding = New System.Windows.Forms.Padding(3)
        Me.tab_1.Size = New System.Drawing.Size(1077, 519)
        Me.tab_1.TabIndex = 1
        Me.tab_1.Text = "Insert measurement data -->"
        Me.tab_1.UseVisualStyleBackColor = True
        '
        'pnl_2
        '
        Me.pnl_2.AutoScroll = True
        Me.pnl_2.Controls.Add(Me.ToolStrip6)
        Me.pnl_2.Controls.Add(Me.lbl_Col5_lst_datafiles)
        Me.pnl_2.Controls.Add(Me.lbl_Col4_lst_datafiles)
        Me.pnl_2.Controls.Add(Me.lbl_Col3_lst_datafiles)
        Me.pnl_2.Controls.Add(Me.lbl_Col2_lst_datafiles)
        Me.pnl_2.Controls.Add(Me.lbl_Col1_lst_datafiles)
        Me.pnl_2.Controls.Add(Me.lbl_Col0_lst_datafiles)
        Me.pnl_2.Controls.Add(Me.pic_warning3)
        Me.pnl_2.Controls.Add(Me.pic_warning1)
        Me.pnl_2.Controls.Add(Me.cmd_datafilesView)
        Me.pnl_2.Controls.Add(Me.cmd_searchconfigfile)
        Me.pnl_2.Controls.Add(Me.txt_configfile)
        Me.pnl_2.Controls.Add(Me.lbl_dxaconffile)
        Me.pnl_2.Controls.Add(Me.grp_channnels)
        Me.pnl_2.Controls.Add(Me.cmd_searchtemplate)
        Me.pnl_2.Controls.Add(Me.txt_template)
        Me.pnl_2.Controls.Add(Me.Label1)
        Me.pnl_2.Controls.Add(Me.pnl_temperaturen)
        Me.pnl_2.Controls.Add(Me.cmd_datafilesDelete)
        Me.pnl_2.Controls.Add(Me.lst_fileinfo)
        Me.pnl_2.Controls.Add(Me.cmd_datafiles)
        Me.pnl_2.Controls.Add(Me.lst_datafiles)
        Me.pnl_2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl_2.Location = New System.Drawing.Point(3, 3)
        Me.pnl_2.Name = "pnl_2"
        Me.pnl_2.Size = New System.Drawing.Size(1071, 513)
        Me.pnl_2.TabIndex = 0
        '
        'ToolStrip6
        '
        Me.ToolStrip6.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ToolStrip6.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip6.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsb_back_2, Me.ToolStripSeparator1, Me.tsb_next_2, Me.ToolStripSeparator14, Me.tsl_furnacertemplates1, Me.cmb_projects1, Me.ToolStripSeparator15, Me.cmd_saveprojecttemplate1, Me.ToolStripSeparator16})
        Me.ToolStrip6.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip6.Name = "ToolStrip6"
        Me.ToolStrip6.Size = New System.Drawing.Size(1071, 39)
        Me.ToolStrip6.TabIndex = 189
        Me.ToolStrip6.Text = "ToolStrip6"
        '
        'tsb_back_2
        '
        Me.tsb_back_2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_back_2.Image = My.Resources.Resources._1leftarrow
        Me.tsb_back_2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_back_2.Name = "tsb_back_2"
        Me.tsb_back_2.Size = New System.Drawing.Size(36, 36)
        Me.tsb_back_2.Text = "<-----"
        Me.tsb_back_2.ToolTipText = "<-----"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 39)
        '
        'tsb_next_2
        '
        Me.tsb_next_2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_next_2.Image = My.Resources.Resources._1rightarrow
        Me.tsb_next_2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_next_2.Name = "tsb_next_2"
        Me.tsb_next_2.Size = New System.Drawing.Size(36, 36)
        Me.tsb_next_2.Text = "---->"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(6, 39)
        '
        'tsl_furnacertemplates1
        '
        Me.tsl_furnacertemplates1.Name = "tsl_furnacertemplates1"
        Me.tsl_furnacertemplates1.Size = New System.Drawing.Size(111, 36)
        Me.tsl_furnacertemplates1.Text = "Furnacer Templates"
        '
        'cmb_projects1
        '
        Me.cmb_projects1.Enabled = False
        Me.cmb_projects1.Name = "cmb_projects1"
        Me.cmb_projects1.Size = New System.Drawing.Size(121, 39)
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(6, 39)
        '
        'cmd_saveprojecttemplate1
        '
        Me.cmd_saveprojecttemplate1.Image = My.Resources.Resources.document_save
        Me.cmd_saveprojecttemplate1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmd_saveprojecttemplate1.Name = "cmd_saveprojecttemplate1"
        Me.cmd_saveprojecttemplate1.Size = New System.Drawing.Size(66, 36)
        Me.cmd_saveprojecttemplate1.Text = "save"
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(6, 39)
        '
        'lbl_Col5_lst_datafiles
        '
        Me.lbl_Col5_lst_datafiles.AutoSize = True
        Me.lbl_Col5_lst_datafiles.Location = New System.Drawing.Point(597, 348)
        Me.lbl_Col5_lst_datafiles.Name = "lbl_Col5_lst_datafiles"
        Me.lbl_Col5_lst_datafiles.Size = New System.Drawing.Size(39, 13)
        Me.lbl_Col5_lst_datafiles.TabIndex = 14
        Me.lbl_Col5_lst_datafiles.Text = "Label2"
        Me.lbl_Col5_lst_datafiles.Visible = False
        '
        'lbl_Col4_lst_datafiles
        '
        Me.lbl_Col4_lst_datafiles.AutoSize = True
        Me.lbl_Col4_lst_datafiles.Location = New System.Drawing.Point(501, 348)
        Me.lbl_Col4_lst_datafiles.Name = "lbl_Col4_lst_datafiles"
        Me.lbl_Col4_lst_datafiles.Size = New System.Drawing.Size(39, 13)
        Me.lbl_Col4_lst_datafiles.TabIndex = 13
        Me.lbl_Col4_lst_datafiles.Text = "Label2"
        Me.lbl_Col4_lst_datafiles.Visible = False
        '
        'lbl_Col3_lst_datafiles
        '
        Me.lbl_Col3_lst_datafiles.AutoSize = True
        Me.lbl_Col3_lst_datafiles.Location = New System.Drawing.Point(432, 344)
        Me.lbl_Col3_lst_datafiles.Name = "lbl_Col3_lst_datafiles"
        Me.lbl_Col3_lst_datafiles.Size = New System.Drawing.Size(39, 13)
        Me.lbl_Col3_lst_datafiles.TabIndex = 12
        Me.lbl_Col3_lst_datafiles.Text = "Label2"
        Me.lbl_Col3_lst_datafiles.Visible = False
        '
        'lbl_Col2_lst_datafiles
        '
        Me.lbl_Col2_lst_datafiles.AutoSize = True
        Me.lbl_Col2_lst_datafiles.Location = New System.Drawing.Point(336, 344)
        Me.lbl_Col2_lst_datafiles.Name = "lbl_Col2_lst_datafiles"
        Me.lbl_Col2_lst_datafiles.Size = New System.Drawing.Size(39, 13)
        Me.lbl_Col2_lst_datafiles.TabIndex = 11
        Me.lbl_Col2_lst_datafiles.Text = "Label2"
        Me.lbl_Col2_lst_datafiles.Visible = False
        '
        'lbl_Col1_lst_datafiles
        '
        Me.lbl_Col1_lst_datafiles.AutoSize = True
        Me.lbl_Col1_lst_datafiles.Location = New System.Drawing.Point(260, 344)
        Me.lbl_Col1_lst_datafiles.Name = "lbl_Col1_lst_datafiles"
        Me.lbl_Col1_lst_datafiles.Size = New System.Drawing.Size(39, 13)
        Me.lbl_Col1_lst_datafiles.TabIndex = 10
        Me.lbl_Col1_lst_datafiles.Text = "Label2"
        Me.lbl_Col1_lst_datafiles.Visible = False
        '
        'lbl_Col0_lst_datafiles
        '
        Me.lbl_Col0_lst_datafiles.AutoSize = True
        Me.lbl_Col0_lst_datafiles.Location = New System.Drawing.Point(196, 344)
        Me.lbl_Col0_lst_datafiles.Name = "lbl_Col0_lst_datafiles"
        Me.lbl_Col0_lst_datafiles.Size = New System.Drawing.Size(39, 13)
        Me.lbl_Col0_lst_datafiles.TabIndex = 9
        Me.lbl_Col0_lst_datafiles.Text = "Label2"
        Me.lbl_Col0_lst_datafiles.Visible = False
        '
        'pic_warning3
        '
        Me.pic_warning3.BackColor = System.Drawing.Color.Transparent
        Me.pic_warning3.Image = My.Resources.Resources.messagebox_warning
        Me.pic_warning3.Location = New System.Drawing.Point(134, 340)
        Me.pic_warning3.Name = "pic_warning3"
        Me.pic_warning3.Size = New System.Drawing.Size(22, 22)
        Me.pic_warning3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pic_warning3.TabIndex = 188
        Me.pic_warning3.TabStop = False
        Me.pic_warning3.Visible = False
        '
        'pic_warning1
        '
        Me.pic_warning1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pic_warning1.BackColor = System.Drawing.Color.Transparent
        Me.pic_warning1.Image = My.Resources.Resources.messagebox_warning
        Me.pic_warning1.Location = New System.Drawing.Point(1043, 294)
        Me.pic_warning1.Name = "pic_warning1"
        Me.pic_warning1.Size = New System.Drawing.Size(22, 22)
        Me.pic_warning1.TabIndex = 186
        Me.pic_warning1.TabStop = False
        Me.pic_warning1.Visible = False
        '
        'cmd_datafilesView
        '
        Me.cmd_datafilesView.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_datafilesView.BackgroundImage = My.Resources.Resources._078464_blue_jelly_icon_business_clipboard2_sc1
        Me.cmd_datafilesView.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.cmd_datafilesView.Location = New System.Drawing.Point(1028, 375)
        Me.cmd_datafilesView.Name = "cmd_datafilesView"
        Me.cmd_datafilesView.Size = New System.Drawing.Size(31, 33)
        Me.cmd_datafilesView.TabIndex = 17
        Me.cmd_datafilesView.UseVisualStyleBackColor = True
        Me.cmd_datafilesView.Visible = False
        '
        'cmd_searchconfigfile
        '
        Me.cmd_searchconfigfile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_searchconfigfile.Location = New System.Drawing.Point(1004, 322)
        Me.cmd_searchconfigfile.Name = "cmd_searchconfigfile"
        Me.cmd_searchconfigfile.Size = New System.Drawing.Size(36, 20)
        Me.cmd_searchconfigfile.TabIndex = 6
        Me.cmd_searchconfigfile.Text = "..."
        Me.cmd_searchconfigfile.UseVisualStyleBackColor = True
        '
        'txt_configfile
        '
        Me.txt_configfile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_configfile.Location = New System.Drawing.Point(557, 322)
        Me.txt_configfile.Name = "txt_configfile"
        Me.txt_configfile.Size = New System.Drawing.Size(447, 20)
        Me.txt_configfile.TabIndex = 5
        '
        'lbl_dxaconffile
        '
        Me.lbl_dxaconffile.Location = New System.Drawing.Point(252, 326)
        Me.lbl_dxaconffile.Name = "lbl_dxaconffile"
        Me.lbl_dxaconffile.Size = New System.Drawing.Size(299, 20)
        Me.lbl_dxaconffile.TabIndex = 7
        Me.lbl_dxaconffile.Text = "Configuration File for DXAdvanced (/CC1)"
        Me.lbl_dxaconffile.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'grp_channnels
        '
        Me.grp_channnels.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grp_channnels.Controls.Add(Me.Label2)
        Me.grp_channnels.Controls.Add(Me.cmd_channelselection)
        Me.grp_channnels.Controls.Add(Me.cmd_GroupChannel)
        Me.grp_channnels.Controls.Add(Me.txt_stabilityperiod)
        Me.grp_channnels.Controls.Add(Me.pic_warning6)
        Me.grp_channnels.Controls.Add(Me.lbl_defaulttargetdir)
        Me.grp_channnels.Controls.Add(Me.pic_warning5)
        Me.grp_channnels.Controls.Add(Me.lbl_defaultdir)
        Me.grp_channnels.Controls.Add(Me.txt_defaulttargetdir)
        Me.grp_channnels.Controls.Add(Me.txt_defaultdir)
        Me.grp_channnels.Controls.Add(Me.txt_GroupChannel)
        Me.grp_channnels.Controls.Add(Me.cbx_manualtimeset)
        Me.grp_channnels.Controls.Add(Me.lbl_channelsinclude)
        Me.grp_channnels.Controls.Add(Me.cmd_channelsexclude)
        Me.grp_channnels.Controls.Add(Me.txt_channelsexclude)
        Me.grp_channnels.Controls.Add(Me.lbl_channelsexclude)
        Me.grp_channnels.Controls.Add(Me.cmb_dataperiod)
        Me.grp_channnels.Controls.Add(Me.lbl_dataperiod)
        Me.grp_channnels.Controls.Add(Me.lbl_stabilityperiod)
        Me.grp_channnels.Location = New System.Drawing.Point(548, 58)
        Me.grp_channnels.Name = "grp_channnels"
        Me.grp_channnels.Size = New System.Drawing.Size(513, 230)
        Me.grp_channnels.TabIndex = 1
        Me.grp_channnels.TabStop = False
        Me.grp_channnels.Text = "Measurement"
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(377, 69)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(119, 13)
        Me.Label2.TabIndex = 191
        Me.Label2.Text = "2 min default / 120 sec."
        '
        'cmd_channelselection
        '
        Me.cmd_channelselection.Location = New System.Drawing.Point(183, 112)
        Me.cmd_channelselection.Name = "cmd_channelselection"
        Me.cmd_channelselection.Size = New System.Drawing.Size(232, 23)
        Me.cmd_channelselection.TabIndex = 190
        Me.cmd_channelselection.Text = "Channel Selection"
        Me.cmd_channelselection.UseVisualStyleBackColor = True
        '
        'cmd_GroupChannel
        '
        Me.cmd_GroupChannel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_GroupChannel.Location = New System.Drawing.Point(456, 153)
        Me.cmd_GroupChannel.Name = "cmd_GroupChannel"
        Me.cmd_GroupChannel.Size = New System.Drawing.Size(36, 22)
        Me.cmd_GroupChannel.TabIndex = 189
        Me.cmd_GroupChannel.Text = "|"
        Me.cmd_GroupChannel.UseVisualStyleBackColor = True
        '
        'txt_stabilityperiod
        '
        Me.txt_stabilityperiod.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_stabilityperiod.Location = New System.Drawing.Point(411, 19)
        Me.txt_stabilityperiod.Maximum = New Decimal(New Integer() {360, 0, 0, 0})
        Me.txt_stabilityperiod.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.txt_stabilityperiod.Name = "txt_stabilityperiod"
        Me.txt_stabilityperiod.Size = New System.Drawing.Size(63, 20)
        Me.txt_stabilityperiod.TabIndex = 0
        Me.txt_stabilityperiod.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'pic_warning6
        '
        Me.pic_warning6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pic_warning6.BackColor = System.Drawing.Color.Transparent
        Me.pic_warning6.Image = My.Resources.Resources.messagebox_warning
        Me.pic_warning6.Location = New System.Drawing.Point(480, 44)
        Me.pic_warning6.Name = "pic_warning6"
        Me.pic_warning6.Size = New System.Drawing.Size(22, 22)
        Me.pic_warning6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pic_warning6.TabIndex = 188
        Me.pic_warning6.TabStop = False
        Me.pic_warning6.Visible = False
        '
        'lbl_defaulttargetdir
        '
        Me.lbl_defaulttargetdir.Enabled = False
        Me.lbl_defaulttargetdir.Location = New System.Drawing.Point(8, 210)
        Me.lbl_defaulttargetdir.Name = "lbl_defaulttargetdir"
        Me.lbl_defaulttargetdir.Size = New System.Drawing.Size(160, 13)
        Me.lbl_defaulttargetdir.TabIndex = 12
        Me.lbl_defaulttargetdir.Text = "Default Taget Directory"
        Me.lbl_defaulttargetdir.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lbl_defaulttargetdir.Visible = False
        '
        'pic_warning5
        '
        Me.pic_warning5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pic_warning5.BackColor = System.Drawing.Color.Transparent
        Me.pic_warning5.Image = My.Resources.Resources.messagebox_warning
        Me.pic_warning5.Location = New System.Drawing.Point(480, 18)
        Me.pic_warning5.Name = "pic_warning5"
        Me.pic_warning5.Size = New System.Drawing.Size(22, 22)
        Me.pic_warning5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pic_warning5.TabIndex = 187
        Me.pic_warning5.TabStop = False
        Me.pic_warning5.Visible = False
        '
        'lbl_defaultdir
        '
        Me.lbl_defaultdir.Enabled = False
        Me.lbl_defaultdir.Location = New System.Drawing.Point(8, 184)
        Me.lbl_defaultdir.Name = "lbl_defaultdir"
        Me.lbl_defaultdir.Size = New System.Drawing.Size(160, 13)
        Me.lbl_defaultdir.TabIndex = 10
        Me.lbl_defaultdir.Text = "Default Data Directory"
        Me.lbl_defaultdir.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lbl_defaultdir.Visible = False
        '
        'txt_defaulttargetdir
        '
        Me.txt_defaulttargetdir.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_defaulttargetdir.Enabled = False
        Me.txt_defaulttargetdir.Location = New System.Drawing.Point(181, 207)
        Me.txt_defaulttargetdir.Name = "txt_defaulttargetdir"
        Me.txt_defaulttargetdir.Size = New System.Drawing.Size(326, 20)
        Me.txt_defaulttargetdir.TabIndex = 13
        Me.txt_defaulttargetdir.Visible = False
        '
        'txt_defaultdir
        '
        Me.txt_defaultdir.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_defaultdir.Enabled = False
        Me.txt_defaultdir.Location = New System.Drawing.Point(181, 181)
        Me.txt_defaultdir.Name = "txt_defaultdir"
        Me.txt_defaultdir.Size = New System.Drawing.Size(326, 20)
        Me.txt_defaultdir.TabIndex = 11
        Me.txt_defaultdir.Visible = False
        '
        'txt_GroupChannel
        '
        Me.txt_GroupChannel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_GroupChannel.Location = New System.Drawing.Point(182, 155)
        Me.txt_GroupChannel.Name = "txt_GroupChannel"
        Me.txt_GroupChannel.Size = New System.Drawing.Size(274, 20)
        Me.txt_GroupChannel.TabIndex = 9
        '
        'cbx_manualtimeset
        '
        Me.cbx_manualtimeset.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbx_manualtimeset.Location = New System.Drawing.Point(12, 86)
        Me.cbx_manualtimeset.Name = "cbx_manualtimeset"
        Me.cbx_manualtimeset.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.cbx_manualtimeset.Size = New System.Drawing.Size(414, 20)
        Me.cbx_manualtimeset.TabIndex = 4
        Me.cbx_manualtimeset.Text = "Set Timestamps manualy"
        Me.cbx_manualtimeset.UseVisualStyleBackColor = True
        '
        'lbl_channelsinclude
        '
        Me.lbl_channelsinclude.Location = New System.Drawing.Point(2, 155)
        Me.lbl_channelsinclude.Name = "lbl_channelsinclude"
        Me.lbl_channelsinclude.Size = New System.Drawing.Size(174, 36)
        Me.lbl_channelsinclude.TabIndex = 8
        Me.lbl_channelsinclude.Text = "Group Channel include"
        Me.lbl_channelsinclude.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmd_channelsexclude
        '
        Me.cmd_channelsexclude.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_channelsexclude.Location = New System.Drawing.Point(456, 130)
        Me.cmd_channelsexclude.Name = "cmd_channelsexclude"
        Me.cmd_channelsexclude.Size = New System.Drawing.Size(36, 22)
        Me.cmd_channelsexclude.TabIndex = 5
        Me.cmd_channelsexclude.Text = "|"
        Me.cmd_channelsexclude.UseVisualStyleBackColor = True
        '
        'txt_channelsexclude
        '
        Me.txt_channelsexclude.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_channelsexclude.Location = New System.Drawing.Point(182, 132)
        Me.txt_channelsexclude.Name = "txt_channelsexclude"
        Me.txt_channelsexclude.Size = New System.Drawing.Size(280, 20)
        Me.txt_channelsexclude.TabIndex = 6
        '
        'lbl_channelsexclude
        '
        Me.lbl_channelsexclude.Location = New System.Drawing.Point(6, 135)
        Me.lbl_channelsexclude.Name = "lbl_channelsexclude"
        Me.lbl_channelsexclude.Size = New System.Drawing.Size(170, 21)
        Me.lbl_channelsexclude.TabIndex = 7
        Me.lbl_channelsexclude.Text = "Channel exclude"
        Me.lbl_channelsexclude.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmb_dataperiod
        '
        Me.cmb_dataperiod.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmb_dataperiod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_dataperiod.FormattingEnabled = True
        Me.cmb_dataperiod.Location = New System.Drawing.Point(411, 45)
        Me.cmb_dataperiod.Name = "cmb_dataperiod"
        Me.cmb_dataperiod.Size = New System.Drawing.Size(63, 21)
        Me.cmb_dataperiod.TabIndex = 3
        '
        'lbl_dataperiod
        '
        Me.lbl_dataperiod.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_dataperiod.Location = New System.Drawing.Point(12, 48)
        Me.lbl_dataperiod.Name = "lbl_dataperiod"
        Me.lbl_dataperiod.Size = New System.Drawing.Size(393, 18)
        Me.lbl_dataperiod.TabIndex = 2
        Me.lbl_dataperiod.Text = "Data period"
        Me.lbl_dataperiod.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_stabilityperiod
        '
        Me.lbl_stabilityperiod.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_stabilityperiod.Location = New System.Drawing.Point(9, 21)
        Me.lbl_stabilityperiod.Name = "lbl_stabilityperiod"
        Me.lbl_stabilityperiod.Size = New System.Drawing.Size(394, 18)
        Me.lbl_stabilityperiod.TabIndex = 1
        Me.lbl_stabilityperiod.Text = "Stability period"
        Me.lbl_stabilityperiod.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmd_searchtemplate
        '
        Me.cmd_searchtemplate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_searchtemplate.Location = New System.Drawing.Point(1004, 293)
        Me.cmd_searchtemplate.Name = "cmd_searchtemplate"
        Me.cmd_searchtemplate.Size = New System.Drawing.Size(36, 20)
        Me.cmd_searchtemplate.TabIndex = 2
        Me.cmd_searchtemplate.Text = "..."
        Me.cmd_searchtemplate.UseVisualStyleBackColor = True
        '
        'txt_template
        '
        Me.txt_template.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_template.Location = New System.Drawing.Point(557, 296)
        Me.txt_template.Name = "txt_template"
        Me.txt_template.Size = New System.Drawing.Size(447, 20)
        Me.txt_template.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(236, 299)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(315, 20)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Excel Template"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnl_temperaturen
        '
        Me.pnl_temperaturen.AutoScroll = True
        Me.pnl_temperaturen.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnl_temperaturen.Controls.Add(Me.pic_warning4)
        Me.pnl_temperaturen.Controls.Add(Me.lbl_controllersetpoint)
        Me.pnl_temperaturen.Controls.Add(Me.lbl_uniformity)
        Me.pnl_temperaturen.Controls.Add(Me.lbl_testtemp)
        Me.pnl_temperaturen.Controls.Add(Me.cmb_measurementcount)
        Me.pnl_temperaturen.Controls.Add(Me.lbl_measurementcount)
        Me.pnl_temperaturen.Controls.Add(Me.cbx_recoverytest12)
        Me.pnl_temperaturen.Controls.Add(Me.cbx_recoverytest11)
        Me.pnl_temperaturen.Controls.Add(Me.cbx_recoverytest10)
        Me.pnl_temperaturen.Controls.Add(Me.cbx_recoverytest9)
        Me.pnl_temperaturen.Controls.Add(Me.cbx_recoverytest8)
        Me.pnl_temperaturen.Controls.Add(Me.cbx_recoverytest7)
        Me.pnl_temperaturen.Controls.Add(Me.cbx_recoverytest6)
        Me.pnl_temperaturen.Controls.Add(Me.cbx_recoverytest5)
        Me.pnl_temperaturen.Controls.Add(Me.cbx_recoverytest4)
        Me.pnl_temperaturen.Controls.Add(Me.cbx_recoverytest3)
        Me.pnl_temperaturen.Controls.Add(Me.cbx_recoverytest2)
        Me.pnl_temperaturen.Controls.Add(Me.cbx_recoverytest1)
        Me.pnl_temperaturen.Controls.Add(Me.txt_controllersetpoint1)
        Me.pnl_temperaturen.Controls.Add(Me.txt_controllersetpoint2)
        Me.pnl_temperaturen.Controls.Add(Me.txt_controllersetpoint3)
        Me.pnl_temperaturen.Controls.Add(Me.txt_controllersetpoint4)
        Me.pnl_temperaturen.Controls.Add(Me.txt_controllersetpoint5)
        Me.pnl_temperaturen.Controls.Add(Me.txt_controllersetpoint6)
        Me.pnl_temperaturen.Controls.Add(Me.txt_controllersetpoint7)
        Me.pnl_temperaturen.Controls.Add(Me.txt_controllersetpoint8)
        Me.pnl_temperaturen.Controls.Add(Me.txt_controllersetpoint9)
        Me.pnl_temperaturen.Controls.Add(Me.txt_controllersetpoint10)
        Me.pnl_temperaturen.Controls.Add(Me.txt_controllersetpoint11)
        Me.pnl_temperaturen.Controls.Add(Me.txt_controllersetpoint12)
        Me.pnl_temperaturen.Controls.Add(Me.txt_uniformity1)
        Me.pnl_temperaturen.Controls.Add(Me.txt_uniformity2)
        Me.pnl_temperaturen.Controls.Add(Me.txt_uniformity3)
        Me.pnl_temperaturen.Controls.Add(Me.txt_uniformity4)
        Me.pnl_temperaturen.Controls.Add(Me.txt_uniformity5)
        Me.pnl_temperaturen.Controls.Add(Me.txt_uniformity6)
        Me.pnl_temperaturen.Controls.Add(Me.txt_uniformity7)
        Me.pnl_temperaturen.Controls.Add(Me.txt_uniformity8)
        Me.pnl_temperaturen.Controls.Add(Me.txt_uniformity9)
        Me.pnl_temperaturen.Controls.Add(Me.txt_uniformity10)
        Me.pnl_temperaturen.Controls.Add(Me.txt_uniformity11)
        Me.pnl_temperaturen.Controls.Add(Me.txt_uniformity12)
        Me.pnl_temperaturen.Controls.Add(Me.txt_temp1)
        Me.pnl_temperaturen.Controls.Add(Me.txt_temp2)
        Me.pnl_temperaturen.Controls.Add(Me.lbl_temp12)
        Me.pnl_temperaturen.Controls.Add(Me.txt_temp3)
        Me.pnl_temperaturen.Controls.Add(Me.lbl_temp11)
        Me.pnl_temperaturen.Controls.Add(Me.txt_temp4)
        Me.pnl_temperaturen.Controls.Add(Me.lbl_temp10)
        Me.pnl_temperaturen.Controls.Add(Me.txt_temp5)
        Me.pnl_temperaturen.Controls.Add(Me.lbl_temp9)
        Me.pnl_temperaturen.Controls.Add(Me.txt_temp6)
        Me.pnl_temperaturen.Controls.Add(Me.lbl_temp8)
        Me.pnl_temperaturen.Controls.Add(Me.txt_temp7)
        Me.pnl_temperaturen.Controls.Add(Me.lbl_temp7)
        Me.pnl_temperaturen.Controls.Add(Me.txt_temp8)
        Me.pnl_temperaturen.Controls.Add(Me.lbl_temp6)
        Me.pnl_temperaturen.Controls.Add(Me.txt_temp9)
        Me.pnl_temperaturen.Controls.Add(Me.lbl_temp5)
        Me.pnl_temperaturen.Controls.Add(Me.txt_temp10)
        Me.pnl_temperaturen.Controls.Add(Me.lbl_temp4)
        Me.pnl_temperaturen.Controls.Add(Me.txt_temp11)
        Me.pnl_temperaturen.Controls.Add(Me.lbl_temp3)
        Me.pnl_temperaturen.Controls.Add(Me.txt_temp12)
        Me.pnl_temperaturen.Controls.Add(Me.lbl_temp2)
        Me.pnl_temperaturen.Controls.Add(Me.lbl_temp1)
        Me.pnl_temperaturen.Location = New System.Drawing.Point(12, 65)
        Me.pnl_temperaturen.Name = "pnl_temperaturen"
        Me.pnl_temperaturen.Size = New System.Drawing.Size(530, 223)
        Me.pnl_temperaturen.TabIndex = 0
        '
        'pic_warning4
        '
        Me.pic_warning4.BackColor = System.Drawing.Color.Transparent
        Me.pic_warning4.Image = My.Resources.Resources.messagebox_warning
        Me.pic_warning4.Location = New System.Drawing.Point(258, 2)
        Me.pic_warning4.Name = "pic_warning4"
        Me.pic_warning4.Size = New System.Drawing.Size(22, 22)
        Me.pic_warning4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pic_warning4.TabIndex = 187
        Me.pic_warning4.TabStop = False
        Me.pic_warning4.Visible = False
        '
        'lbl_controllersetpoint
        '
        Me.lbl_controllersetpoint.Location = New System.Drawing.Point(305, 27)
        Me.lbl_controllersetpoint.Name = "lbl_controllersetpoint"
        Me.lbl_controllersetpoint.Size = New System.Drawing.Size(108, 17)
        Me.lbl_controllersetpoint.TabIndex = 4
        Me.lbl_controllersetpoint.Text = "Controller Setpoint"
        Me.lbl_controllersetpoint.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lbl_uniformity
        '
        Me.lbl_uniformity.Location = New System.Drawing.Point(211, 27)
        Me.lbl_uniformity.Name = "lbl_uniformity"
        Me.lbl_uniformity.Size = New System.Drawing.Size(107, 16)
        Me.lbl_uniformity.TabIndex = 3
        Me.lbl_uniformity.Text = "Uniformity +/-"
        Me.lbl_uniformity.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lbl_testtemp
        '
        Me.lbl_testtemp.Location = New System.Drawing.Point(116, 27)
        Me.lbl_testtemp.Name = "lbl_testtemp"
        Me.lbl_testtemp.Size = New System.Drawing.Size(107, 16)
        Me.lbl_testtemp.TabIndex = 2
        Me.lbl_testtemp.Text = "Test Temp"
        Me.lbl_testtemp.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'cmb_measurementcount
        '
        Me.cmb_measurementcount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.cmb_measurementcount.Location = New System.Drawing.Point(175, 3)
        Me.cmb_measurementcount.Maximum = New Decimal(New Integer() {12, 0, 0, 0})
        Me.cmb_measurementcount.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.cmb_measurementcount.Name = "cmb_measurementcount"
        Me.cmb_measurementcount.Size = New System.Drawing.Size(64, 20)
        Me.cmb_measurementcount.TabIndex = 1
        Me.cmb_measurementcount.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.cmb_measurementcount.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lbl_measurementcount
        '
        Me.lbl_measurementcount.Location = New System.Drawing.Point(20, 6)
        Me.lbl_measurementcount.Name = "lbl_measurementcount"
        Me.lbl_measurementcount.Size = New System.Drawing.Size(147, 17)
        Me.lbl_measurementcount.TabIndex = 0
        Me.lbl_measurementcount.Text = "Measurement Counter"
        Me.lbl_measurementcount.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cbx_recoverytest12
        '
        Me.cbx_recoverytest12.AutoSize = True
        Me.cbx_recoverytest12.Location = New System.Drawing.Point(412, 301)
        Me.cbx_recoverytest12.Name = "cbx_recoverytest12"
        Me.cbx_recoverytest12.Size = New System.Drawing.Size(87, 17)
        Me.cbx_recoverytest12.TabIndex = 64
        Me.cbx_recoverytest12.Text = "recovery test"
        Me.cbx_recoverytest12.UseVisualStyleBackColor = True
        '
        'cbx_recoverytest11
        '
        Me.cbx_recoverytest11.AutoSize = True
        Me.cbx_recoverytest11.Location = New System.Drawing.Point(412, 278)
        Me.cbx_recoverytest11.Name = "cbx_recoverytest11"
        Me.cbx_recoverytest11.Size = New System.Drawing.Size(87, 17)
        Me.cbx_recoverytest11.TabIndex = 59
        Me.cbx_recoverytest11.Text = "recovery test"
        Me.cbx_recoverytest11.UseVisualStyleBackColor = True
        '
        'cbx_recoverytest10
        '
        Me.cbx_recoverytest10.AutoSize = True
        Me.cbx_recoverytest10.Location = New System.Drawing.Point(412, 255)
        Me.cbx_recoverytest10.Name = "cbx_recoverytest10"
        Me.cbx_recoverytest10.Size = New System.Drawing.Size(87, 17)
        Me.cbx_recoverytest10.TabIndex = 54
        Me.cbx_recoverytest10.Text = "recovery test"
        Me.cbx_recoverytest10.UseVisualStyleBackColor = True
        '
        'cbx_recoverytest9
        '
        Me.cbx_recoverytest9.AutoSize = True
        Me.cbx_recoverytest9.Location = New System.Drawing.Point(412, 232)
        Me.cbx_recoverytest9.Name = "cbx_recoverytest9"
        Me.cbx_recoverytest9.Size = New System.Drawing.Size(87, 17)
        Me.cbx_recoverytest9.TabIndex = 49
        Me.cbx_recoverytest9.Text = "recovery test"
        Me.cbx_recoverytest9.UseVisualStyleBackColor = True
        '
        'cbx_recoverytest8
        '
        Me.cbx_recoverytest8.AutoSize = True
        Me.cbx_recoverytest8.Location = New System.Drawing.Point(412, 209)
        Me.cbx_recoverytest8.Name = "cbx_recoverytest8"
        Me.cbx_recoverytest8.Size = New System.Drawing.Size(87, 17)
        Me.cbx_recoverytest8.TabIndex = 44
        Me.cbx_recoverytest8.Text = "recovery test"
        Me.cbx_recoverytest8.UseVisualStyleBackColor = True
        '
        'cbx_recoverytest7
        '
        Me.cbx_recoverytest7.AutoSize = True
        Me.cbx_recoverytest7.Location = New System.Drawing.Point(412, 186)
        Me.cbx_recoverytest7.Name = "cbx_recoverytest7"
        Me.cbx_recoverytest7.Size = New System.Drawing.Size(87, 17)
        Me.cbx_recoverytest7.TabIndex = 39
        Me.cbx_recoverytest7.Text = "recovery test"
        Me.cbx_recoverytest7.UseVisualStyleBackColor = True
        '
        'cbx_recoverytest6
        '
        Me.cbx_recoverytest6.AutoSize = True
        Me.cbx_recoverytest6.Location = New System.Drawing.Point(412, 163)
        Me.cbx_recoverytest6.Name = "cbx_recoverytest6"
        Me.cbx_recoverytest6.Size = New System.Drawing.Size(87, 17)
        Me.cbx_recoverytest6.TabIndex = 34
        Me.cbx_recoverytest6.Text = "recovery test"
        Me.cbx_recoverytest6.UseVisualStyleBackColor = True
        '
        'cbx_recoverytest5
        '
        Me.cbx_recoverytest5.AutoSize = True
        Me.cbx_recoverytest5.Location = New System.Drawing.Point(412, 140)
        Me.cbx_recoverytest5.Name = "cbx_recoverytest5"
        Me.cbx_recoverytest5.Size = New System.Drawing.Size(87, 17)
        Me.cbx_recoverytest5.TabIndex = 29
        Me.cbx_recoverytest5.Text = "recovery test"
        Me.cbx_recoverytest5.UseVisualStyleBackColor = True
        '
        'cbx_recoverytest4
        '
        Me.cbx_recoverytest4.AutoSize = True
        Me.cbx_recoverytest4.Location = New System.Drawing.Point(412, 117)
        Me.cbx_recoverytest4.Name = "cbx_recoverytest4"
        Me.cbx_recoverytest4.Size = New System.Drawing.Size(87, 17)
        Me.cbx_recoverytest4.TabIndex = 24
        Me.cbx_recoverytest4.Text = "recovery test"
        Me.cbx_recoverytest4.UseVisualStyleBackColor = True
        '
        'cbx_recoverytest3
        '
        Me.cbx_recoverytest3.AutoSize = True
        Me.cbx_recoverytest3.Location = New System.Drawing.Point(412, 94)
        Me.cbx_recoverytest3.Name = "cbx_recoverytest3"
        Me.cbx_recoverytest3.Size = New System.Drawing.Size(87, 17)
        Me.cbx_recoverytest3.TabIndex = 19
        Me.cbx_recoverytest3.Text = "recovery test"
        Me.cbx_recoverytest3.UseVisualStyleBackColor = True
        '
        'cbx_recoverytest2
        '
        Me.cbx_recoverytest2.AutoSize = True
        Me.cbx_recoverytest2.Location = New System.Drawing.Point(412, 71)
        Me.cbx_recoverytest2.Name = "cbx_recoverytest2"
        Me.cbx_recoverytest2.Size = New System.Drawing.Size(87, 17)
        Me.cbx_recoverytest2.TabIndex = 14
        Me.cbx_recoverytest2.Text = "recovery test"
        Me.cbx_recoverytest2.UseVisualStyleBackColor = True
        '
        'cbx_recoverytest1
        '
        Me.cbx_recoverytest1.AutoSize = True
        Me.cbx_recoverytest1.Location = New System.Drawing.Point(412, 48)
        Me.cbx_recoverytest1.Name = "cbx_recoverytest1"
        Me.cbx_recoverytest1.Size = New System.Drawing.Size(87, 17)
        Me.cbx_recoverytest1.TabIndex = 9
        Me.cbx_recoverytest1.Text = "recovery test"
        Me.cbx_recoverytest1.UseVisualStyleBackColor = True
        '
        'txt_controllersetpoint1
        '
        Me.txt_controllersetpoint1.Location = New System.Drawing.Point(318, 46)
        Me.txt_controllersetpoint1.Name = "txt_controllersetpoint1"
        Me.txt_controllersetpoint1.Size = New System.Drawing.Size(78, 20)
        Me.txt_controllersetpoint1.TabIndex = 8
        Me.txt_controllersetpoint1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_controllersetpoint2
        '
        Me.txt_controllersetpoint2.Location = New System.Drawing.Point(318, 69)
        Me.txt_controllersetpoint2.Name = "txt_controllersetpoint2"
        Me.txt_controllersetpoint2.Size = New System.Drawing.Size(78, 20)
        Me.txt_controllersetpoint2.TabIndex = 13
        Me.txt_controllersetpoint2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_controllersetpoint3
        '
        Me.txt_controllersetpoint3.Location = New System.Drawing.Point(318, 92)
        Me.txt_controllersetpoint3.Name = "txt_controllersetpoint3"
        Me.txt_controllersetpoint3.Size = New System.Drawing.Size(78, 20)
        Me.txt_controllersetpoint3.TabIndex = 18
        Me.txt_controllersetpoint3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_controllersetpoint4
        '
        Me.txt_controllersetpoint4.Location = New System.Drawing.Point(318, 115)
        Me.txt_controllersetpoint4.Name = "txt_controllersetpoint4"
        Me.txt_controllersetpoint4.Size = New System.Drawing.Size(78, 20)
        Me.txt_controllersetpoint4.TabIndex = 23
        Me.txt_controllersetpoint4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_controllersetpoint5
        '
        Me.txt_controllersetpoint5.Location = New System.Drawing.Point(318, 138)
        Me.txt_controllersetpoint5.Name = "txt_controllersetpoint5"
        Me.txt_controllersetpoint5.Size = New System.Drawing.Size(78, 20)
        Me.txt_controllersetpoint5.TabIndex = 28
        Me.txt_controllersetpoint5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_controllersetpoint6
        '
        Me.txt_controllersetpoint6.Location = New System.Drawing.Point(318, 161)
        Me.txt_controllersetpoint6.Name = "txt_controllersetpoint6"
        Me.txt_controllersetpoint6.Size = New System.Drawing.Size(78, 20)
        Me.txt_controllersetpoint6.TabIndex = 33
        Me.txt_controllersetpoint6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_controllersetpoint7
        '
        Me.txt_controllersetpoint7.Location = New System.Drawing.Point(318, 184)
        Me.txt_controllersetpoint7.Name = "txt_controllersetpoint7"
        Me.txt_controllersetpoint7.Size = New System.Drawing.Size(78, 20)
        Me.txt_controllersetpoint7.TabIndex = 38
        Me.txt_controllersetpoint7.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_controllersetpoint8
        '
        Me.txt_controllersetpoint8.Location = New System.Drawing.Point(318, 207)
        Me.txt_controllersetpoint8.Name = "txt_controllersetpoint8"
        Me.txt_controllersetpoint8.Size = New System.Drawing.Size(78, 20)
        Me.txt_controllersetpoint8.TabIndex = 43
        Me.txt_controllersetpoint8.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_controllersetpoint9
        '
        Me.txt_controllersetpoint9.Location = New System.Drawing.Point(318, 230)
        Me.txt_controllersetpoint9.Name = "txt_controllersetpoint9"
        Me.txt_controllersetpoint9.Size = New System.Drawing.Size(78, 20)
        Me.txt_controllersetpoint9.TabIndex = 48
        Me.txt_controllersetpoint9.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_controllersetpoint10
        '
        Me.txt_controllersetpoint10.Location = New System.Drawing.Point(318, 253)
        Me.txt_controllersetpoint10.Name = "txt_controllersetpoint10"
        Me.txt_controllersetpoint10.Size = New System.Drawing.Size(78, 20)
        Me.txt_controllersetpoint10.TabIndex = 53
        Me.txt_controllersetpoint10.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_controllersetpoint11
        '
        Me.txt_controllersetpoint11.Location = New System.Drawing.Point(318, 276)
        Me.txt_controllersetpoint11.Name = "txt_controllersetpoint11"
        Me.txt_controllersetpoint11.Size = New System.Drawing.Size(78, 20)
        Me.txt_controllersetpoint11.TabIndex = 58
        Me.txt_controllersetpoint11.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_controllersetpoint12
        '
        Me.txt_controllersetpoint12.Location = New System.Drawing.Point(318, 299)
        Me.txt_controllersetpoint12.Name = "txt_controllersetpoint12"
        Me.txt_controllersetpoint12.Size = New System.Drawing.Size(78, 20)
        Me.txt_controllersetpoint12.TabIndex = 63
        Me.txt_controllersetpoint12.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_uniformity1
        '
        Me.txt_uniformity1.Location = New System.Drawing.Point(224, 46)
        Me.txt_uniformity1.Name = "txt_uniformity1"
        Me.txt_uniformity1.Size = New System.Drawing.Size(78, 20)
        Me.txt_uniformity1.TabIndex = 7
        Me.txt_uniformity1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_uniformity2
        '
        Me.txt_uniformity2.Location = New System.Drawing.Point(224, 69)
        Me.txt_uniformity2.Name = "txt_uniformity2"
        Me.txt_uniformity2.Size = New System.Drawing.Size(78, 20)
        Me.txt_uniformity2.TabIndex = 12
        Me.txt_uniformity2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_uniformity3
        '
        Me.txt_uniformity3.Location = New System.Drawing.Point(224, 92)
        Me.txt_uniformity3.Name = "txt_uniformity3"
        Me.txt_uniformity3.Size = New System.Drawing.Size(78, 20)
        Me.txt_uniformity3.TabIndex = 17
        Me.txt_uniformity3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_uniformity4
        '
        Me.txt_uniformity4.Location = New System.Drawing.Point(224, 115)
        Me.txt_uniformity4.Name = "txt_uniformity4"
        Me.txt_uniformity4.Size = New System.Drawing.Size(78, 20)
        Me.txt_uniformity4.TabIndex = 22
        Me.txt_uniformity4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_uniformity5
        '
        Me.txt_uniformity5.Location = New System.Drawing.Point(224, 138)
        Me.txt_uniformity5.Name = "txt_uniformity5"
        Me.txt_uniformity5.Size = New System.Drawing.Size(78, 20)
        Me.txt_uniformity5.TabIndex = 27
        Me.txt_uniformity5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_uniformity6
        '
        Me.txt_uniformity6.Location = New System.Drawing.Point(224, 161)
        Me.txt_uniformity6.Name = "txt_uniformity6"
        Me.txt_uniformity6.Size = New System.Drawing.Size(78, 20)
        Me.txt_uniformity6.TabIndex = 32
        Me.txt_uniformity6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_uniformity7
        '
        Me.txt_uniformity7.Location = New System.Drawing.Point(224, 184)
        Me.txt_uniformity7.Name = "txt_uniformity7"
        Me.txt_uniformity7.Size = New System.Drawing.Size(78, 20)
        Me.txt_uniformity7.TabIndex = 37
        Me.txt_uniformity7.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_uniformity8
        '
        Me.txt_uniformity8.Location = New System.Drawing.Point(224, 207)
        Me.txt_uniformity8.Name = "txt_uniformity8"
        Me.txt_uniformity8.Size = New System.Drawing.Size(78, 20)
        Me.txt_uniformity8.TabIndex = 42
        Me.txt_uniformity8.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_uniformity9
        '
        Me.txt_uniformity9.Location = New System.Drawing.Point(224, 230)
        Me.txt_uniformity9.Name = "txt_uniformity9"
        Me.txt_uniformity9.Size = New System.Drawing.Size(78, 20)
        Me.txt_uniformity9.TabIndex = 47
        Me.txt_uniformity9.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_uniformity10
        '
        Me.txt_uniformity10.Location = New System.Drawing.Point(224, 253)
        Me.txt_uniformity10.Name = "txt_uniformity10"
        Me.txt_uniformity10.Size = New System.Drawing.Size(78, 20)
        Me.txt_uniformity10.TabIndex = 52
        Me.txt_uniformity10.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_uniformity11
        '
        Me.txt_uniformity11.Location = New System.Drawing.Point(224, 276)
        Me.txt_uniformity11.Name = "txt_uniformity11"
        Me.txt_uniformity11.Size = New System.Drawing.Size(78, 20)
        Me.txt_uniformity11.TabIndex = 57
        Me.txt_uniformity11.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_uniformity12
        '
        Me.txt_uniformity12.Location = New System.Drawing.Point(224, 299)
        Me.txt_uniformity12.Name = "txt_uniformity12"
        Me.txt_uniformity12.Size = New System.Drawing.Size(78, 20)
        Me.txt_uniformity12.TabIndex = 62
        Me.txt_uniformity12.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_temp1
        '
        Me.txt_temp1.Location = New System.Drawing.Point(130, 46)
        Me.txt_temp1.Name = "txt_temp1"
        Me.txt_temp1.Size = New System.Drawing.Size(78, 20)
        Me.txt_temp1.TabIndex = 6
        Me.txt_temp1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_temp2
        '
        Me.txt_temp2.Location = New System.Drawing.Point(130, 69)
        Me.txt_temp2.Name = "txt_temp2"
        Me.txt_temp2.Size = New System.Drawing.Size(78, 20)
        Me.txt_temp2.TabIndex = 11
        Me.txt_temp2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_temp12
        '
        Me.lbl_temp12.Location = New System.Drawing.Point(-23, 302)
        Me.lbl_temp12.Name = "lbl_temp12"
        Me.lbl_temp12.Size = New System.Drawing.Size(150, 13)
        Me.lbl_temp12.TabIndex = 60
        Me.lbl_temp12.Text = "Temparatur Value"
        Me.lbl_temp12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txt_temp3
        '
        Me.txt_temp3.Location = New System.Drawing.Point(130, 92)
        Me.txt_temp3.Name = "txt_temp3"
        Me.txt_temp3.Size = New System.Drawing.Size(78, 20)
        Me.txt_temp3.TabIndex = 16
        Me.txt_temp3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_temp11
        '
        Me.lbl_temp11.Location = New System.Drawing.Point(-23, 279)
        Me.lbl_temp11.Name = "lbl_temp11"
        Me.lbl_temp11.Size = New System.Drawing.Size(150, 13)
        Me.lbl_temp11.TabIndex = 55
        Me.lbl_temp11.Text = "Temparatur Value"
        Me.lbl_temp11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txt_temp4
        '
        Me.txt_temp4.Location = New System.Drawing.Point(130, 115)
        Me.txt_temp4.Name = "txt_temp4"
        Me.txt_temp4.Size = New System.Drawing.Size(78, 20)
        Me.txt_temp4.TabIndex = 21
        Me.txt_temp4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_temp10
        '
        Me.lbl_temp10.Location = New System.Drawing.Point(-23, 256)
        Me.lbl_temp10.Name = "lbl_temp10"
        Me.lbl_temp10.Size = New System.Drawing.Size(150, 13)
        Me.lbl_temp10.TabIndex = 50
        Me.lbl_temp10.Text = "Temparatur Value"
        Me.lbl_temp10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txt_temp5
        '
        Me.txt_temp5.Location = New System.Drawing.Point(130, 138)
        Me.txt_temp5.Name = "txt_temp5"
        Me.txt_temp5.Size = New System.Drawing.Size(78, 20)
        Me.txt_temp5.TabIndex = 26
        Me.txt_temp5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_temp9
        '
        Me.lbl_temp9.Location = New System.Drawing.Point(-23, 233)
        Me.lbl_temp9.Name = "lbl_temp9"
        Me.lbl_temp9.Size = New System.Drawing.Size(150, 13)
        Me.lbl_temp9.TabIndex = 45
        Me.lbl_temp9.Text = "Temparatur Value"
        Me.lbl_temp9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txt_temp6
        '
        Me.txt_temp6.Location = New System.Drawing.Point(130, 161)
        Me.txt_temp6.Name = "txt_temp6"
        Me.txt_temp6.Size = New System.Drawing.Size(78, 20)
        Me.txt_temp6.TabIndex = 31
        Me.txt_temp6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_temp8
        '
        Me.lbl_temp8.Location = New System.Drawing.Point(-23, 210)
        Me.lbl_temp8.Name = "lbl_temp8"
        Me.lbl_temp8.Size = New System.Drawing.Size(150, 13)
        Me.lbl_temp8.TabIndex = 40
        Me.lbl_temp8.Text = "Temparatur Value"
        Me.lbl_temp8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txt_temp7
        '
        Me.txt_temp7.Location = New System.Drawing.Point(130, 184)
        Me.txt_temp7.Name = "txt_temp7"
        Me.txt_temp7.Size = New System.Drawing.Size(78, 20)
        Me.txt_temp7.TabIndex = 36
        Me.txt_temp7.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_temp7
        '
        Me.lbl_temp7.Location = New System.Drawing.Point(-23, 187)
        Me.lbl_temp7.Name = "lbl_temp7"
        Me.lbl_temp7.Size = New System.Drawing.Size(150, 13)
        Me.lbl_temp7.TabIndex = 35
        Me.lbl_temp7.Text = "Temparatur Value"
        Me.lbl_temp7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txt_temp8
        '
        Me.txt_temp8.Location = New System.Drawing.Point(130, 207)
        Me.txt_temp8.Name = "txt_temp8"
        Me.txt_temp8.Size = New System.Drawing.Size(78, 20)
        Me.txt_temp8.TabIndex = 41
        Me.txt_temp8.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_temp6
        '
        Me.lbl_temp6.Location = New System.Drawing.Point(-23, 164)
        Me.lbl_temp6.Name = "lbl_temp6"
        Me.lbl_temp6.Size = New System.Drawing.Size(150, 13)
        Me.lbl_temp6.TabIndex = 30
        Me.lbl_temp6.Text = "Temparatur Value"
        Me.lbl_temp6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txt_temp9
        '
        Me.txt_temp9.Location = New System.Drawing.Point(130, 230)
        Me.txt_temp9.Name = "txt_temp9"
        Me.txt_temp9.Size = New System.Drawing.Size(78, 20)
        Me.txt_temp9.TabIndex = 46
        Me.txt_temp9.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_temp5
        '
        Me.lbl_temp5.Location = New System.Drawing.Point(-23, 141)
        Me.lbl_temp5.Name = "lbl_temp5"
        Me.lbl_temp5.Size = New System.Drawing.Size(150, 13)
        Me.lbl_temp5.TabIndex = 25
        Me.lbl_temp5.Text = "Temparatur Value"
        Me.lbl_temp5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txt_temp10
        '
        Me.txt_temp10.Location = New System.Drawing.Point(130, 253)
        Me.txt_temp10.Name = "txt_temp10"
        Me.txt_temp10.Size = New System.Drawing.Size(78, 20)
        Me.txt_temp10.TabIndex = 51
        Me.txt_temp10.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_temp4
        '
        Me.lbl_temp4.Location = New System.Drawing.Point(-23, 118)
        Me.lbl_temp4.Name = "lbl_temp4"
        Me.lbl_temp4.Size = New System.Drawing.Size(150, 13)
        Me.lbl_temp4.TabIndex = 20
        Me.lbl_temp4.Text = "Temparatur Value"
        Me.lbl_temp4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txt_temp11
        '
        Me.txt_temp11.Location = New System.Drawing.Point(130, 276)
        Me.txt_temp11.Name = "txt_temp11"
        Me.txt_temp11.Size = New System.Drawing.Size(78, 20)
        Me.txt_temp11.TabIndex = 56
        Me.txt_temp11.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_temp3
        '
        Me.lbl_temp3.Location = New System.Drawing.Point(-23, 95)
        Me.lbl_temp3.Name = "lbl_temp3"
        Me.lbl_temp3.Size = New System.Drawing.Size(150, 13)
        Me.lbl_temp3.TabIndex = 15
        Me.lbl_temp3.Text = "Temparatur Value"
        Me.lbl_temp3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txt_temp12
        '
        Me.txt_temp12.Location = New System.Drawing.Point(130, 299)
        Me.txt_temp12.Name = "txt_temp12"
        Me.txt_temp12.Size = New System.Drawing.Size(78, 20)
        Me.txt_temp12.TabIndex = 61
        Me.txt_temp12.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_temp2
        '
        Me.lbl_temp2.Location = New System.Drawing.Point(-23, 72)
        Me.lbl_temp2.Name = "lbl_temp2"
        Me.lbl_temp2.Size = New System.Drawing.Size(150, 13)
        Me.lbl_temp2.TabIndex = 10
        Me.lbl_temp2.Text = "Temparatur Value"
        Me.lbl_temp2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_temp1
        '
        Me.lbl_temp1.Location = New System.Drawing.Point(-23, 49)
        Me.lbl_temp1.Name = "lbl_temp1"
        Me.lbl_temp1.Size = New System.Drawing.Size(150, 13)
        Me.lbl_temp1.TabIndex = 5
        Me.lbl_temp1.Text = "Temparatur Value"
        Me.lbl_temp1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmd_datafilesDelete
        '
        Me.cmd_datafilesDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_datafilesDelete.BackgroundImage = My.Resources.Resources.recycge
        Me.cmd_datafilesDelete.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.cmd_datafilesDelete.Location = New System.Drawing.Point(1028, 435)
        Me.cmd_datafilesDelete.Name = "cmd_datafilesDelete"
        Me.cmd_datafilesDelete.Size = New System.Drawing.Size(31, 33)
        Me.cmd_datafilesDelete.TabIndex = 18
        Me.cmd_datafilesDelete.UseVisualStyleBackColor = True
        Me.cmd_datafilesDelete.Visible = False
        '
        'lst_fileinfo
        '
        Me.lst_fileinfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lst_fileinfo.BackColor = System.Drawing.SystemColors.Info
        Me.lst_fileinfo.FormattingEnabled = True
        Me.lst_fileinfo.Location = New System.Drawing.Point(760, 364)
        Me.lst_fileinfo.Name = "lst_fileinfo"
        Me.lst_fileinfo.Size = New System.Drawing.Size(262, 134)
        Me.lst_fileinfo.TabIndex = 16
        Me.lst_fileinfo.Visible = False
        '
        'cmd_datafiles
        '
        Me.cmd_datafiles.Location = New System.Drawing.Point(9, 338)
        Me.cmd_datafiles.Name = "cmd_datafiles"
        Me.cmd_datafiles.Size = New System.Drawing.Size(119, 24)
        Me.cmd_datafiles.TabIndex = 8
        Me.cmd_datafiles.Text = "data files"
        Me.cmd_datafiles.UseVisualStyleBackColor = True
        '
        'lst_datafiles
        '
        Me.lst_datafiles.AllowDrop = True
        Me.lst_datafiles.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lst_datafiles.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.col_Name, Me.col_Recorder, Me.col_Notes, Me.col_Start, Me.col_End, Me.col_PathFile, Me.col_Samplerate})
        Me.lst_datafiles.FullRowSelect = True
        Me.lst_datafiles.GridLines = True
        Me.lst_datafiles.HideSelection = False
        Me.lst_datafiles.Location = New System.Drawing.Point(9, 364)
        Me.lst_datafiles.MultiSelect = False
        Me.lst_datafiles.Name = "lst_datafiles"
        Me.lst_datafiles.Size = New System.Drawing.Size(1013, 138)
        Me.lst_datafiles.TabIndex = 15
        Me.lst_datafiles.UseCompatibleStateImageBehavior = False
        Me.lst_datafiles.View = System.Windows.Forms.View.Details
        '
        'col_Name
        '
        Me.col_Name.Text = "Name"
        Me.col_Name.Width = 185
        '
        'col_Recorder
        '
        Me.col_Recorder.Text = "Recorder"
        Me.col_Recorder.Width = 81
        '
        'col_Notes
        '
        Me.col_Notes.Text = "Serial No"
        Me.col_Notes.Width = 100
        '
        'col_Start
        '
        Me.col_Start.Text = "Start"
        Me.col_Start.Width = 132
        '
        'col_End
        '
        Me.col_End.Text = "End"
        Me.col_End.Width = 132
        '
        'col_PathFile
        '
        Me.col_PathFile.Text = "Fullpath"
        Me.col_PathFile.Width = 255
        '
        'col_Samplerate
        '
        Me.col_Samplerate.Text = "..."
        Me.col_Samplerate.Width = 30
        '
        'tab_2
        '
        Me.tab_2.Controls.Add(Me.lbl_correctionfactor)
        Me.tab_2.Controls.Add(Me.cbx_correcteddata)
        Me.tab_2.Controls.Add(Me.ToolStrip2)
        Me.tab_2.Controls.Add(Me.panmain)
        Me.tab_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tab_2.ForeColor = System.Drawing.SystemColors.MenuText
        Me.tab_2.ImageIndex = 2
        Me.tab_2.Location = New System.Drawing.Point(4, 23)
        Me.tab_2.Name = "tab_2"
        Me.tab_2.Size = New System.Drawing.Size(1077, 519)
        Me.tab_2.TabIndex = 2
        Me.tab_2.Text = "insert correction factor -->"
        Me.tab_2.UseVisualStyleBackColor = True
        '
        'lbl_correctionfactor
        '
        Me.lbl_correctionfactor.AutoSize = True
        Me.lbl_correctionfactor.BackColor = System.Drawing.Color.LightCoral
        Me.lbl_correctionfactor.Location = New System.Drawing.Point(395, 35)
        Me.lbl_correctionfactor.Name = "lbl_correctionfactor"
        Me.lbl_correctionfactor.Size = New System.Drawing.Size(97, 13)
        Me.lbl_correctionfactor.TabIndex = 191
        Me.lbl_correctionfactor.Text = "lbl_correctionfactor"
        Me.lbl_correctionfactor.Visible = False
        '
        'cbx_correcteddata
        '
        Me.cbx_correcteddata.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.cbx_correcteddata.Checked = True
        Me.cbx_correcteddata.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbx_correcteddata.Location = New System.Drawing.Point(530, 10)
        Me.cbx_correcteddata.Name = "cbx_correcteddata"
        Me.cbx_correcteddata.Size = New System.Drawing.Size(303, 23)
        Me.cbx_correcteddata.TabIndex = 0
        Me.cbx_correcteddata.Text = "Set Corretion Factor for each sensor"
        Me.cbx_correcteddata.UseVisualStyleBackColor = False
        '
        'ToolStrip2
        '
        Me.ToolStrip2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ToolStrip2.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsb_back_3, Me.ToolStripSeparator11, Me.tsb_next_3, Me.ToolStripSeparator10, Me.tsl_correctionfactor, Me.cmb_correctionfactor, Me.ToolStripSeparator3, Me.cmd_savecorrectionfactor, Me.ToolStripSeparator5, Me.lbl_channellist})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(1077, 39)
        Me.ToolStrip2.TabIndex = 162
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'tsb_back_3
        '
        Me.tsb_back_3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_back_3.Image = My.Resources.Resources._1leftarrow
        Me.tsb_back_3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_back_3.Name = "tsb_back_3"
        Me.tsb_back_3.Size = New System.Drawing.Size(36, 36)
        Me.tsb_back_3.Text = "<----"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(6, 39)
        '
        'tsb_next_3
        '
        Me.tsb_next_3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_next_3.Image = My.Resources.Resources._1rightarrow
        Me.tsb_next_3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_next_3.Name = "tsb_next_3"
        Me.tsb_next_3.Size = New System.Drawing.Size(36, 36)
        Me.tsb_next_3.Text = "---->"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(6, 39)
        '
        'tsl_correctionfactor
        '
        Me.tsl_correctionfactor.Name = "tsl_correctionfactor"
        Me.tsl_correctionfactor.Size = New System.Drawing.Size(152, 36)
        Me.tsl_correctionfactor.Text = "Correctionfactor Templates"
        '
        'cmb_correctionfactor
        '
        Me.cmb_correctionfactor.Name = "cmb_correctionfactor"
        Me.cmb_correctionfactor.Size = New System.Drawing.Size(121, 39)
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 39)
        '
        'cmd_savecorrectionfactor
        '
        Me.cmd_savecorrectionfactor.Image = My.Resources.Resources.document_save
        Me.cmd_savecorrectionfactor.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmd_savecorrectionfactor.Name = "cmd_savecorrectionfactor"
        Me.cmd_savecorrectionfactor.Size = New System.Drawing.Size(66, 36)
        Me.cmd_savecorrectionfactor.Text = "save"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 39)
        '
        'lbl_channellist
        '
        Me.lbl_channellist.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.lbl_channellist.Name = "lbl_channellist"
        Me.lbl_channellist.Size = New System.Drawing.Size(22, 36)
        Me.lbl_channellist.Text = "---"
        '
        'panmain
        '
        Me.panmain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panmain.AutoScroll = True
        Me.panmain.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.panmain.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panmain.ForeColor = System.Drawing.SystemColors.MenuText
        Me.panmain.Location = New System.Drawing.Point(0, 51)
        Me.panmain.Name = "panmain"
        Me.panmain.Size = New System.Drawing.Size(1077, 478)
        Me.panmain.TabIndex = 4
        '
        'tab_3
        '
        Me.tab_3.Controls.Add(Me.pnl_4)
        Me.tab_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tab_3.ForeColor = System.Drawing.SystemColors.MenuText
        Me.tab_3.ImageIndex = 3
        Me.tab_3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.tab_3.Location = New System.Drawing.Point(4, 23)
        Me.tab_3.Name = "tab_3"
        Me.tab_3.Size = New System.Drawing.Size(1077, 519)
        Me.tab_3.TabIndex = 3
        Me.tab_3.Text = "Finalize your report"
        Me.tab_3.UseVisualStyleBackColor = True
        '
        'pnl_4
        '
        Me.pnl_4.AutoScroll = True
        Me.pnl_4.Controls.Add(Me.tsbar3)
        Me.pnl_4.Controls.Add(Me.txt_comment10)
        Me.pnl_4.Controls.Add(Me.lbl_comment10)
        Me.pnl_4.Controls.Add(Me.txt_comment9)
        Me.pnl_4.Controls.Add(Me.lbl_comment9)
        Me.pnl_4.Controls.Add(Me.txt_comment8)
        Me.pnl_4.Controls.Add(Me.lbl_comment8)
        Me.pnl_4.Controls.Add(Me.txt_comment17)
        Me.pnl_4.Controls.Add(Me.txt_comment7)
        Me.pnl_4.Controls.Add(Me.lbl_comment17)
        Me.pnl_4.Controls.Add(Me.lbl_comment7)
        Me.pnl_4.Controls.Add(Me.txt_comment16)
        Me.pnl_4.Controls.Add(Me.txt_comment6)
        Me.pnl_4.Controls.Add(Me.lbl_comment16)
        Me.pnl_4.Controls.Add(Me.lbl_comment6)
        Me.pnl_4.Controls.Add(Me.txt_comment15)
        Me.pnl_4.Controls.Add(Me.txt_comment5)
        Me.pnl_4.Controls.Add(Me.lbl_comment15)
        Me.pnl_4.Controls.Add(Me.lbl_comment5)
        Me.pnl_4.Controls.Add(Me.txt_comment14)
        Me.pnl_4.Controls.Add(Me.txt_comment4)
        Me.pnl_4.Controls.Add(Me.lbl_comment14)
        Me.pnl_4.Controls.Add(Me.lbl_comment4)
        Me.pnl_4.Controls.Add(Me.txt_comment13)
        Me.pnl_4.Controls.Add(Me.txt_comment3)
        Me.pnl_4.Controls.Add(Me.lbl_comment13)
        Me.pnl_4.Controls.Add(Me.lbl_comment3)
        Me.pnl_4.Controls.Add(Me.txt_comment12)
        Me.pnl_4.Controls.Add(Me.txt_comment2)
        Me.pnl_4.Controls.Add(Me.lbl_comment12)
        Me.pnl_4.Controls.Add(Me.lbl_comment2)
        Me.pnl_4.Controls.Add(Me.txt_comment11)
        Me.pnl_4.Controls.Add(Me.lbl_comment11)
        Me.pnl_4.Controls.Add(Me.txt_comment1)
        Me.pnl_4.Controls.Add(Me.lbl_comment1)
        Me.pnl_4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl_4.Location = New System.Drawing.Point(0, 0)
        Me.pnl_4.Name = "pnl_4"
        Me.pnl_4.Size = New System.Drawing.Size(1077, 519)
        Me.pnl_4.TabIndex = 0
        '
        'tsbar3
        '
        Me.tsbar3.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.tsbar3.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.tsbar3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsb_back_4, Me.ToolStripSeparator12, Me.tsb_next_4, Me.ToolStripSeparator13, Me.tsl_furnacertemplates3, Me.cmb_projects3, Me.ToolStripSeparator17, Me.cmd_saveprojecttemplate3})
        Me.tsbar3.Location = New System.Drawing.Point(0, 0)
        Me.tsbar3.Name = "tsbar3"
        Me.tsbar3.Size = New System.Drawing.Size(1077, 39)
        Me.tsbar3.TabIndex = 188
        Me.tsbar3.TabStop = True
        Me.tsbar3.Text = "<----"
        '
        'tsb_back_4
        '
        Me.tsb_back_4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_back_4.Image = My.Resources.Resources._1leftarrow
        Me.tsb_back_4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_back_4.Name = "tsb_back_4"
        Me.tsb_back_4.Size = New System.Drawing.Size(36, 36)
        Me.tsb_back_4.Text = "<----"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(6, 39)
        '
        'tsb_next_4
        '
        Me.tsb_next_4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_next_4.Image = My.Resources.Resources.ok
        Me.tsb_next_4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_next_4.Name = "tsb_next_4"
        Me.tsb_next_4.Size = New System.Drawing.Size(36, 36)
        Me.tsb_next_4.Text = "---->"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(6, 39)
        '
        'tsl_furnacertemplates3
        '
        Me.tsl_furnacertemplates3.Name = "tsl_furnacertemplates3"
        Me.tsl_furnacertemplates3.Size = New System.Drawing.Size(126, 36)
        Me.tsl_furnacertemplates3.Text = "tsl_furnacertemplates3"
        '
        'cmb_projects3
        '
        Me.cmb_projects3.Enabled = False
        Me.cmb_projects3.Name = "cmb_projects3"
        Me.cmb_projects3.Size = New System.Drawing.Size(121, 39)
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(6, 39)
        '
        'cmd_saveprojecttemplate3
        '
        Me.cmd_saveprojecttemplate3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmd_saveprojecttemplate3.Image = My.Resources.Resources.document_save
        Me.cmd_saveprojecttemplate3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmd_saveprojecttemplate3.Name = "cmd_saveprojecttemplate3"
        Me.cmd_saveprojecttemplate3.Size = New System.Drawing.Size(36, 36)
        Me.cmd_saveprojecttemplate3.Text = "save"
        '
        'txt_comment10
        '
        Me.txt_comment10.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_comment10.Location = New System.Drawing.Point(500, 46)
        Me.txt_comment10.Margin = New System.Windows.Forms.Padding(2)
        Me.txt_comment10.Multiline = True
        Me.txt_comment10.Name = "txt_comment10"
        Me.txt_comment10.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_comment10.Size = New System.Drawing.Size(573, 101)
        Me.txt_comment10.TabIndex = 9
        '
        'lbl_comment10
        '
        Me.lbl_comment10.Location = New System.Drawing.Point(350, 48)
        Me.lbl_comment10.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_comment10.Name = "lbl_comment10"
        Me.lbl_comment10.Size = New System.Drawing.Size(146, 31)
        Me.lbl_comment10.TabIndex = 1
        Me.lbl_comment10.Text = "Comment10"
        Me.lbl_comment10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txt_comment9
        '
        Me.txt_comment9.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txt_comment9.Location = New System.Drawing.Point(118, 350)
        Me.txt_comment9.Margin = New System.Windows.Forms.Padding(2)
        Me.txt_comment9.Multiline = True
        Me.txt_comment9.Name = "txt_comment9"
        Me.txt_comment9.Size = New System.Drawing.Size(229, 156)
        Me.txt_comment9.TabIndex = 8
        '
        'lbl_comment9
        '
        Me.lbl_comment9.Location = New System.Drawing.Point(1, 353)
        Me.lbl_comment9.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_comment9.Name = "lbl_comment9"
        Me.lbl_comment9.Size = New System.Drawing.Size(115, 31)
        Me.lbl_comment9.TabIndex = 29
        Me.lbl_comment9.Text = "Comment9"
        Me.lbl_comment9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txt_comment8
        '
        Me.txt_comment8.Location = New System.Drawing.Point(118, 326)
        Me.txt_comment8.Margin = New System.Windows.Forms.Padding(2)
        Me.txt_comment8.Name = "txt_comment8"
        Me.txt_comment8.Size = New System.Drawing.Size(229, 20)
        Me.txt_comment8.TabIndex = 7
        '
        'lbl_comment8
        '
        Me.lbl_comment8.Location = New System.Drawing.Point(4, 329)
        Me.lbl_comment8.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_comment8.Name = "lbl_comment8"
        Me.lbl_comment8.Size = New System.Drawing.Size(112, 31)
        Me.lbl_comment8.TabIndex = 26
        Me.lbl_comment8.Text = "Comment8"
        Me.lbl_comment8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txt_comment17
        '
        Me.txt_comment17.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_comment17.Location = New System.Drawing.Point(500, 404)
        Me.txt_comment17.Margin = New System.Windows.Forms.Padding(2)
        Me.txt_comment17.Multiline = True
        Me.txt_comment17.Name = "txt_comment17"
        Me.txt_comment17.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_comment17.Size = New System.Drawing.Size(573, 102)
        Me.txt_comment17.TabIndex = 16
        '
        'txt_comment7
        '
        Me.txt_comment7.Location = New System.Drawing.Point(118, 299)
        Me.txt_comment7.Margin = New System.Windows.Forms.Padding(2)
        Me.txt_comment7.Name = "txt_comment7"
        Me.txt_comment7.Size = New System.Drawing.Size(229, 20)
        Me.txt_comment7.TabIndex = 6
        '
        'lbl_comment17
        '
        Me.lbl_comment17.Location = New System.Drawing.Point(353, 407)
        Me.lbl_comment17.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_comment17.Name = "lbl_comment17"
        Me.lbl_comment17.Size = New System.Drawing.Size(145, 31)
        Me.lbl_comment17.TabIndex = 33
        Me.lbl_comment17.Text = "Comment 17"
        Me.lbl_comment17.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_comment7
        '
        Me.lbl_comment7.Location = New System.Drawing.Point(0, 302)
        Me.lbl_comment7.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_comment7.Name = "lbl_comment7"
        Me.lbl_comment7.Size = New System.Drawing.Size(116, 31)
        Me.lbl_comment7.TabIndex = 24
        Me.lbl_comment7.Text = "Comment7"
        Me.lbl_comment7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txt_comment16
        '
        Me.txt_comment16.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_comment16.Location = New System.Drawing.Point(500, 377)
        Me.txt_comment16.Margin = New System.Windows.Forms.Padding(2)
        Me.txt_comment16.Multiline = True
        Me.txt_comment16.Name = "txt_comment16"
        Me.txt_comment16.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_comment16.Size = New System.Drawing.Size(573, 20)
        Me.txt_comment16.TabIndex = 15
        '
        'txt_comment6
        '
        Me.txt_comment6.Location = New System.Drawing.Point(118, 272)
        Me.txt_comment6.Margin = New System.Windows.Forms.Padding(2)
        Me.txt_comment6.Name = "txt_comment6"
        Me.txt_comment6.Size = New System.Drawing.Size(229, 20)
        Me.txt_comment6.TabIndex = 5
        '
        'lbl_comment16
        '
        Me.lbl_comment16.Location = New System.Drawing.Point(353, 380)
        Me.lbl_comment16.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_comment16.Name = "lbl_comment16"
        Me.lbl_comment16.Size = New System.Drawing.Size(145, 31)
        Me.lbl_comment16.TabIndex = 31
        Me.lbl_comment16.Text = "Comment 16"
        Me.lbl_comment16.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_comment6
        '
        Me.lbl_comment6.Location = New System.Drawing.Point(2, 275)
        Me.lbl_comment6.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_comment6.Name = "lbl_comment6"
        Me.lbl_comment6.Size = New System.Drawing.Size(114, 31)
        Me.lbl_comment6.TabIndex = 22
        Me.lbl_comment6.Text = "Comment6"
        Me.lbl_comment6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txt_comment15
        '
        Me.txt_comment15.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_comment15.Location = New System.Drawing.Point(500, 259)
        Me.txt_comment15.Margin = New System.Windows.Forms.Padding(2)
        Me.txt_comment15.Multiline = True
        Me.txt_comment15.Name = "txt_comment15"
        Me.txt_comment15.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_comment15.Size = New System.Drawing.Size(573, 111)
        Me.txt_comment15.TabIndex = 14
        '
        'txt_comment5
        '
        Me.txt_comment5.Location = New System.Drawing.Point(118, 154)
        Me.txt_comment5.Margin = New System.Windows.Forms.Padding(2)
        Me.txt_comment5.Multiline = True
        Me.txt_comment5.Name = "txt_comment5"
        Me.txt_comment5.Size = New System.Drawing.Size(229, 111)
        Me.txt_comment5.TabIndex = 4
        '
        'lbl_comment15
        '
        Me.lbl_comment15.BackColor = System.Drawing.Color.Transparent
        Me.lbl_comment15.Location = New System.Drawing.Point(351, 262)
        Me.lbl_comment15.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_comment15.Name = "lbl_comment15"
        Me.lbl_comment15.Size = New System.Drawing.Size(147, 31)
        Me.lbl_comment15.TabIndex = 21
        Me.lbl_comment15.Text = "Comment 15"
        Me.lbl_comment15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_comment5
        '
        Me.lbl_comment5.BackColor = System.Drawing.Color.Transparent
        Me.lbl_comment5.Location = New System.Drawing.Point(4, 157)
        Me.lbl_comment5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_comment5.Name = "lbl_comment5"
        Me.lbl_comment5.Size = New System.Drawing.Size(112, 31)
        Me.lbl_comment5.TabIndex = 12
        Me.lbl_comment5.Text = "Comment5"
        Me.lbl_comment5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txt_comment14
        '
        Me.txt_comment14.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_comment14.Location = New System.Drawing.Point(500, 232)
        Me.txt_comment14.Margin = New System.Windows.Forms.Padding(2)
        Me.txt_comment14.Multiline = True
        Me.txt_comment14.Name = "txt_comment14"
        Me.txt_comment14.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_comment14.Size = New System.Drawing.Size(573, 20)
        Me.txt_comment14.TabIndex = 13
        '
        'txt_comment4
        '
        Me.txt_comment4.Location = New System.Drawing.Point(118, 127)
        Me.txt_comment4.Margin = New System.Windows.Forms.Padding(2)
        Me.txt_comment4.Name = "txt_comment4"
        Me.txt_comment4.Size = New System.Drawing.Size(229, 20)
        Me.txt_comment4.TabIndex = 3
        '
        'lbl_comment14
        '
        Me.lbl_comment14.Location = New System.Drawing.Point(351, 235)
        Me.lbl_comment14.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_comment14.Name = "lbl_comment14"
        Me.lbl_comment14.Size = New System.Drawing.Size(147, 31)
        Me.lbl_comment14.TabIndex = 19
        Me.lbl_comment14.Text = "Comment 14"
        Me.lbl_comment14.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_comment4
        '
        Me.lbl_comment4.Location = New System.Drawing.Point(0, 130)
        Me.lbl_comment4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_comment4.Name = "lbl_comment4"
        Me.lbl_comment4.Size = New System.Drawing.Size(116, 31)
        Me.lbl_comment4.TabIndex = 9
        Me.lbl_comment4.Text = "Comment4"
        Me.lbl_comment4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txt_comment13
        '
        Me.txt_comment13.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_comment13.Location = New System.Drawing.Point(500, 205)
        Me.txt_comment13.Margin = New System.Windows.Forms.Padding(2)
        Me.txt_comment13.Multiline = True
        Me.txt_comment13.Name = "txt_comment13"
        Me.txt_comment13.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_comment13.Size = New System.Drawing.Size(573, 20)
        Me.txt_comment13.TabIndex = 12
        '
        'txt_comment3
        '
        Me.txt_comment3.Location = New System.Drawing.Point(118, 100)
        Me.txt_comment3.Margin = New System.Windows.Forms.Padding(2)
        Me.txt_comment3.Name = "txt_comment3"
        Me.txt_comment3.Size = New System.Drawing.Size(229, 20)
        Me.txt_comment3.TabIndex = 2
        '
        'lbl_comment13
        '
        Me.lbl_comment13.Location = New System.Drawing.Point(351, 208)
        Me.lbl_comment13.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_comment13.Name = "lbl_comment13"
        Me.lbl_comment13.Size = New System.Drawing.Size(147, 31)
        Me.lbl_comment13.TabIndex = 17
        Me.lbl_comment13.Text = "Comment 13"
        Me.lbl_comment13.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_comment3
        '
        Me.lbl_comment3.Location = New System.Drawing.Point(4, 103)
        Me.lbl_comment3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_comment3.Name = "lbl_comment3"
        Me.lbl_comment3.Size = New System.Drawing.Size(112, 31)
        Me.lbl_comment3.TabIndex = 6
        Me.lbl_comment3.Text = "Comment3"
        Me.lbl_comment3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txt_comment12
        '
        Me.txt_comment12.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_comment12.Location = New System.Drawing.Point(500, 178)
        Me.txt_comment12.Margin = New System.Windows.Forms.Padding(2)
        Me.txt_comment12.Multiline = True
        Me.txt_comment12.Name = "txt_comment12"
        Me.txt_comment12.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_comment12.Size = New System.Drawing.Size(573, 20)
        Me.txt_comment12.TabIndex = 11
        '
        'txt_comment2
        '
        Me.txt_comment2.Location = New System.Drawing.Point(118, 73)
        Me.txt_comment2.Margin = New System.Windows.Forms.Padding(2)
        Me.txt_comment2.Name = "txt_comment2"
        Me.txt_comment2.Size = New System.Drawing.Size(229, 20)
        Me.txt_comment2.TabIndex = 1
        '
        'lbl_comment12
        '
        Me.lbl_comment12.Location = New System.Drawing.Point(351, 181)
        Me.lbl_comment12.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_comment12.Name = "lbl_comment12"
        Me.lbl_comment12.Size = New System.Drawing.Size(147, 22)
        Me.lbl_comment12.TabIndex = 15
        Me.lbl_comment12.Text = "Comment 12"
        Me.lbl_comment12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_comment2
        '
        Me.lbl_comment2.Location = New System.Drawing.Point(0, 76)
        Me.lbl_comment2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_comment2.Name = "lbl_comment2"
        Me.lbl_comment2.Size = New System.Drawing.Size(116, 22)
        Me.lbl_comment2.TabIndex = 4
        Me.lbl_comment2.Text = "Comment2"
        Me.lbl_comment2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txt_comment11
        '
        Me.txt_comment11.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_comment11.Location = New System.Drawing.Point(500, 151)
        Me.txt_comment11.Margin = New System.Windows.Forms.Padding(2)
        Me.txt_comment11.Multiline = True
        Me.txt_comment11.Name = "txt_comment11"
        Me.txt_comment11.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_comment11.Size = New System.Drawing.Size(573, 20)
        Me.txt_comment11.TabIndex = 10
        '
        'lbl_comment11
        '
        Me.lbl_comment11.Location = New System.Drawing.Point(353, 154)
        Me.lbl_comment11.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_comment11.Name = "lbl_comment11"
        Me.lbl_comment11.Size = New System.Drawing.Size(145, 31)
        Me.lbl_comment11.TabIndex = 11
        Me.lbl_comment11.Text = "Comment 11"
        Me.lbl_comment11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txt_comment1
        '
        Me.txt_comment1.Location = New System.Drawing.Point(118, 46)
        Me.txt_comment1.Margin = New System.Windows.Forms.Padding(2)
        Me.txt_comment1.Name = "txt_comment1"
        Me.txt_comment1.Size = New System.Drawing.Size(229, 20)
        Me.txt_comment1.TabIndex = 0
        '
        'lbl_comment1
        '
        Me.lbl_comment1.Location = New System.Drawing.Point(2, 49)
        Me.lbl_comment1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lbl_comment1.Name = "lbl_comment1"
        Me.lbl_comment1.Size = New System.Drawing.Size(114, 31)
        Me.lbl_comment1.TabIndex = 2
        Me.lbl_comment1.Text = "Comment1"
        Me.lbl_comment1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "078504-blue-jelly-icon-business-document4.png")
        Me.ImageList1.Images.SetKeyName(1, "078508-blue-jelly-icon-business-document8.png")
        Me.ImageList1.Images.SetKeyName(2, "017905-blue-jelly-icon-symbols-shapes-square-download.png")
        Me.ImageList1.Images.SetKeyName(3, "017832-blue-jelly-icon-symbols-shapes-check-mark5-ps.png")
        '
        'cmd_back
        '
        Me.cmd_back.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_back.BackgroundImage = My.Resources.Resources._1leftarrow
        Me.cmd_back.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.cmd_back.Location = New System.Drawing.Point(859, -1)
        Me.cmd_back.Margin = New System.Windows.Forms.Padding(2)
        Me.cmd_back.Name = "cmd_back"
        Me.cmd_back.Size = New System.Drawing.Size(102, 32)
        Me.cmd_back.TabIndex = 2
        Me.cmd_back.UseVisualStyleBackColor = True
        '
        'cmd_next
        '
        Me.cmd_next.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_next.BackColor = System.Drawing.SystemColors.Control
        Me.cmd_next.BackgroundImage = My.Resources.Resources._1rightarrow
        Me.cmd_next.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.cmd_next.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmd_next.Location = New System.Drawing.Point(978, -1)
        Me.cmd_next.Margin = New System.Windows.Forms.Padding(2)
        Me.cmd_next.Name = "cmd_next"
        Me.cmd_next.Size = New System.Drawing.Size(102, 32)
        Me.cmd_next.TabIndex = 3
        Me.cmd_next.UseVisualStyleBackColor = True
        '
        'cmd_lng
        '
        Me.cmd_lng.Location = New System.Drawing.Point(537, 3)
        Me.cmd_lng.Name = "cmd_lng"
        Me.cmd_lng.Size = New System.Drawing.Size(157, 29)
        Me.cmd_lng.TabIndex = 1
        Me.cmd_lng.Text = "set to lng file"
        Me.cmd_lng.UseVisualStyleBackColor = True
        Me.cmd_lng.Visible = False
        '
        'ssp_main
        '
        Me.ssp_main.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsl_name})
        Me.ssp_main.Location = New System.Drawing.Point(0, 648)
        Me.ssp_main.Name = "ssp_main"
        Me.ssp_main.Padding = New System.Windows.Forms.Padding(1, 0, 10, 0)
        Me.ssp_main.Size = New System.Drawing.Size(1091, 22)
        Me.ssp_main.TabIndex = 2
        Me.ssp_main.Text = "StatusStrip1"
        '
        'tsl_name
        '
        Me.tsl_name.Name = "tsl_name"
        Me.tsl_name.Size = New System.Drawing.Size(22, 17)
        Me.tsl_name.Text = "---"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Top
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmd_lng)
        Me.SplitContainer1.Panel1.Controls.Add(Me.ToolStrip3)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.SplitContainer1.Panel2.Controls.Add(Me.ToolStrip1)
        Me.SplitContainer1.Size = New System.Drawing.Size(1091, 44)
        Me.SplitContainer1.SplitterDistance = 723
        Me.SplitContainer1.SplitterWidth = 1
        Me.SplitContainer1.TabIndex = 0
        '
        'ToolStrip3
        '
        Me.ToolStrip3.BackColor = System.Drawing.Color.Transparent
        Me.ToolStrip3.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsb_save, Me.tsb_undo, Me.ToolStripSeparator4, Me.tsb_furnacertemplates, Me.tsb_correctionfactor, Me.ToolStripSeparator2, Me.tsb_settings})
        Me.ToolStrip3.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.Size = New System.Drawing.Size(723, 39)
        Me.ToolStrip3.TabIndex = 2
        Me.ToolStrip3.Text = "ToolStrip2"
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
        'tsb_furnacertemplates
        '
        Me.tsb_furnacertemplates.Image = My.Resources.Resources._078508_blue_jelly_icon_business_document8
        Me.tsb_furnacertemplates.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_furnacertemplates.Name = "tsb_furnacertemplates"
        Me.tsb_furnacertemplates.Size = New System.Drawing.Size(143, 36)
        Me.tsb_furnacertemplates.Text = "Furnace Templates"
        '
        'tsb_correctionfactor
        '
        Me.tsb_correctionfactor.Image = My.Resources.Resources._007417_blue_jelly_icon_arrows_last_arrow_right
        Me.tsb_correctionfactor.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_correctionfactor.Name = "tsb_correctionfactor"
        Me.tsb_correctionfactor.Size = New System.Drawing.Size(135, 36)
        Me.tsb_correctionfactor.Text = "Correction Factor"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 39)
        '
        'tsb_settings
        '
        Me.tsb_settings.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_settings.Image = My.Resources.Resources._078543_blue_jelly_icon_business_gears_sc37
        Me.tsb_settings.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_settings.Name = "tsb_settings"
        Me.tsb_settings.Size = New System.Drawing.Size(36, 36)
        Me.tsb_settings.Text = "Settings"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.Color.Transparent
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsb_help})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(367, 39)
        Me.ToolStrip1.TabIndex = 3
        Me.ToolStrip1.Text = "ToolStrip2"
        '
        'tsb_help
        '
        Me.tsb_help.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsb_help.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_help.Image = My.Resources.Resources._069497_blue_jelly_icon_alphanumeric_icon_091
        Me.tsb_help.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_help.Name = "tsb_help"
        Me.tsb_help.Size = New System.Drawing.Size(36, 36)
        Me.tsb_help.Text = "Help DALSATROReport"
        '
        'frm_mdic_tusmain
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1091, 670)
        Me.Controls.Add(Me.ssp_main)
        Me.Controls.Add(Me.SplitContainer2)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "frm_mdic_tusmain"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Tag = ""
        Me.Text = "DALSATROReport for NATCAP by Welbetor"
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.tsp_reportstatus.ResumeLayout(False)
        Me.tsp_reportstatus.PerformLayout()
        Me.tab_menu.ResumeLayout(False)
        Me.tab_0.ResumeLayout(False)
        Me.pnl_1.ResumeLayout(False)
        Me.pnl_1.PerformLayout()
        Me.ToolStrip4.ResumeLayout(False)
        Me.ToolStrip4.PerformLayout()
        Me.panel_infos.ResumeLayout(False)
        Me.panel_infos.PerformLayout()
        CType(Me.pic_debug, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tab_1.ResumeLayout(False)
        Me.pnl_2.ResumeLayout(False)
        Me.pnl_2.PerformLayout()
        Me.ToolStrip6.ResumeLayout(False)
        Me.ToolStrip6.PerformLayout()
        CType(Me.pic_warning3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pic_warning1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_channnels.ResumeLayout(False)
        Me.grp_channnels.PerformLayout()
        CType(Me.txt_stabilityperiod, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pic_warning6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pic_warning5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnl_temperaturen.ResumeLayout(False)
        Me.pnl_temperaturen.PerformLayout()
        CType(Me.pic_warning4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmb_measurementcount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tab_2.ResumeLayout(False)
        Me.tab_2.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.tab_3.ResumeLayout(False)
        Me.pnl_4.ResumeLayout(False)
        Me.pnl_4.PerformLayout()
        Me.tsbar3.ResumeLayout(False)
        Me.tsbar3.PerformLayout()
        Me.ssp_main.ResumeLayout(False)
        Me.ssp_main.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
