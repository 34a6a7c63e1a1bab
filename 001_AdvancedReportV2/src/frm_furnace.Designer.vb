Partial Class frm_furnace
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_furnace))
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.txt_projectname = New System.Windows.Forms.ToolStripTextBox()
        Me.tsb_new = New System.Windows.Forms.ToolStripButton()
        Me.tsb_del = New System.Windows.Forms.ToolStripButton()
        Me.tsb_loadlastsettings = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsb_save = New System.Windows.Forms.ToolStripButton()
        Me.tsb_undo = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.lbl_projectname = New System.Windows.Forms.ToolStripLabel()
        Me.tsb_close = New System.Windows.Forms.ToolStripButton()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.trv_projects = New System.Windows.Forms.TreeView()
        Me.tab_settings = New System.Windows.Forms.TabControl()
        Me.tab_filesettings = New System.Windows.Forms.TabPage()
        Me.cbx_footerall = New System.Windows.Forms.CheckBox()
        Me.cbx_overviewall = New System.Windows.Forms.CheckBox()
        Me.lbl_infotextVisible = New System.Windows.Forms.Label()
        Me.panel_infos = New System.Windows.Forms.Panel()
        Me.txt_fieldtext1 = New System.Windows.Forms.TextBox()
        Me.lbl_fieldlabel1 = New System.Windows.Forms.Label()
        Me.lbl_fieldlabel2 = New System.Windows.Forms.Label()
        Me.txt_fieldtext2 = New System.Windows.Forms.TextBox()
        Me.cbx_infotextVisible1q = New System.Windows.Forms.CheckBox()
        Me.cbx_infotextFooterVisible2 = New System.Windows.Forms.CheckBox()
        Me.cbx_infotextVisible2 = New System.Windows.Forms.CheckBox()
        Me.cbx_infotextFooterVisible1 = New System.Windows.Forms.CheckBox()
        Me.pic_warning = New System.Windows.Forms.PictureBox()
        Me.cbx_ProjectActive = New System.Windows.Forms.CheckBox()
        Me.lbl_usefield = New System.Windows.Forms.Label()
        Me.lbl_usefooter = New System.Windows.Forms.Label()
        Me.mnu__targetnameMenu = New System.Windows.Forms.MenuStrip()
        Me.tab_data = New System.Windows.Forms.TabPage()
        Me.lbl_settingstab1 = New System.Windows.Forms.Label()
        Me.lbl_settingstab2 = New System.Windows.Forms.Label()
        Me.lbl_settingstab0 = New System.Windows.Forms.Label()
        Me.lbl_controllersetpoint = New System.Windows.Forms.Label()
        Me.lbl_uniformity = New System.Windows.Forms.Label()
        Me.lbl_testtemp = New System.Windows.Forms.Label()
        Me.cmb_measurementcount = New System.Windows.Forms.NumericUpDown()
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
        Me.lbl_measurementcount = New System.Windows.Forms.Label()
        Me.pic_warning2 = New System.Windows.Forms.PictureBox()
        Me.pic_warning1 = New System.Windows.Forms.PictureBox()
        Me.tab_other = New System.Windows.Forms.TabPage()
        Me.cmd_GroupChannel = New System.Windows.Forms.Button()
        Me.txt_GroupChannel = New System.Windows.Forms.TextBox()
        Me.txt_stabilityperiod = New System.Windows.Forms.NumericUpDown()
        Me.pic_warning5 = New System.Windows.Forms.PictureBox()
        Me.pic_warning4 = New System.Windows.Forms.PictureBox()
        Me.pic_warning3 = New System.Windows.Forms.PictureBox()
        Me.cbx_correcteddata = New System.Windows.Forms.CheckBox()
        Me.lbl_GroupChannellist = New System.Windows.Forms.Label()
        Me.lbl_datafile = New System.Windows.Forms.Label()
        Me.cmd_searchconfigfile = New System.Windows.Forms.Button()
        Me.txt_configfile = New System.Windows.Forms.TextBox()
        Me.lbl_dxaconffile = New System.Windows.Forms.Label()
        Me.cmd_defaulttargetdir = New System.Windows.Forms.Button()
        Me.cmd_defaultdir = New System.Windows.Forms.Button()
        Me.lbl_defaulttargetdir = New System.Windows.Forms.Label()
        Me.lbl_defaultdir = New System.Windows.Forms.Label()
        Me.txt_defaulttargetdir = New System.Windows.Forms.TextBox()
        Me.txt_defaultdir = New System.Windows.Forms.TextBox()
        Me.lst_groups = New System.Windows.Forms.ListView()
        Me.colGroup = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colCount = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colChannels = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lst_fileinfo = New System.Windows.Forms.ListBox()
        Me.lbl_channelsexcludesample = New System.Windows.Forms.Label()
        Me.cmd_findgroup = New System.Windows.Forms.Button()
        Me.lbl_channelsinclude = New System.Windows.Forms.Label()
        Me.cmd_channelsexclude = New System.Windows.Forms.Button()
        Me.txt_channelsexclude = New System.Windows.Forms.TextBox()
        Me.lbl_channelsexclude = New System.Windows.Forms.Label()
        Me.cmd_searchtemplate = New System.Windows.Forms.Button()
        Me.cmb_dataperiod = New System.Windows.Forms.ComboBox()
        Me.cmb_stabilityperiod = New System.Windows.Forms.ComboBox()
        Me.txt_template = New System.Windows.Forms.TextBox()
        Me.lbl_dataperiod = New System.Windows.Forms.Label()
        Me.lbl_stabilityperiod = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmd_lng = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.tm_change = New System.Windows.Forms.Timer(Me.components)
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.lbl_DEMO = New System.Windows.Forms.Label()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.tsl_name = New System.Windows.Forms.ToolStripStatusLabel()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ToolStrip3.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.tab_settings.SuspendLayout()
        Me.tab_filesettings.SuspendLayout()
        Me.panel_infos.SuspendLayout()
        CType(Me.pic_warning, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab_data.SuspendLayout()
        CType(Me.cmb_measurementcount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pic_warning2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pic_warning1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab_other.SuspendLayout()
        CType(Me.txt_stabilityperiod, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pic_warning5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pic_warning4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pic_warning3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip3
        '
        Me.ToolStrip3.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip3.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.txt_projectname, Me.tsb_new, Me.tsb_del, Me.tsb_loadlastsettings, Me.ToolStripSeparator1, Me.tsb_save, Me.tsb_undo, Me.ToolStripSeparator4, Me.lbl_projectname, Me.tsb_close})
        Me.ToolStrip3.Location = New System.Drawing.Point(0, 52)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.Size = New System.Drawing.Size(1064, 39)
        Me.ToolStrip3.TabIndex = 24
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
        Me.tsb_new.Image = My.Resources.Resources.add
        Me.tsb_new.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_new.Name = "tsb_new"
        Me.tsb_new.Size = New System.Drawing.Size(36, 36)
        Me.tsb_new.Text = "Add"
        '
        'tsb_del
        '
        Me.tsb_del.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_del.Image = My.Resources.Resources.editdelete
        Me.tsb_del.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_del.Name = "tsb_del"
        Me.tsb_del.Size = New System.Drawing.Size(36, 36)
        Me.tsb_del.Text = "Delete"
        '
        'tsb_loadlastsettings
        '
        Me.tsb_loadlastsettings.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_loadlastsettings.Image = My.Resources.Resources.stock_new_spreadsheet
        Me.tsb_loadlastsettings.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_loadlastsettings.Name = "tsb_loadlastsettings"
        Me.tsb_loadlastsettings.Size = New System.Drawing.Size(36, 36)
        Me.tsb_loadlastsettings.Text = "load last settings"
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
        Me.tsb_save.Text = "Save"
        '
        'tsb_undo
        '
        Me.tsb_undo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_undo.Enabled = False
        Me.tsb_undo.Image = CType(resources.GetObject("tsb_undo.Image"), System.Drawing.Image)
        Me.tsb_undo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_undo.Name = "tsb_undo"
        Me.tsb_undo.Size = New System.Drawing.Size(36, 36)
        Me.tsb_undo.Text = "Reload"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 39)
        '
        'lbl_projectname
        '
        Me.lbl_projectname.Font = New System.Drawing.Font("Segoe UI", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_projectname.ForeColor = System.Drawing.SystemColors.Highlight
        Me.lbl_projectname.Name = "lbl_projectname"
        Me.lbl_projectname.Size = New System.Drawing.Size(32, 36)
        Me.lbl_projectname.Text = "~"
        '
        'tsb_close
        '
        Me.tsb_close.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsb_close.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_close.Image = CType(resources.GetObject("tsb_close.Image"), System.Drawing.Image)
        Me.tsb_close.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_close.Name = "tsb_close"
        Me.tsb_close.Size = New System.Drawing.Size(36, 36)
        Me.tsb_close.Text = "Close"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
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
        Me.SplitContainer1.Size = New System.Drawing.Size(1064, 405)
        Me.SplitContainer1.SplitterDistance = 215
        Me.SplitContainer1.TabIndex = 27
        '
        'trv_projects
        '
        Me.trv_projects.AllowDrop = True
        Me.trv_projects.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.trv_projects.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trv_projects.Location = New System.Drawing.Point(7, 3)
        Me.trv_projects.Name = "trv_projects"
        Me.trv_projects.ShowLines = False
        Me.trv_projects.ShowPlusMinus = False
        Me.trv_projects.ShowRootLines = False
        Me.trv_projects.Size = New System.Drawing.Size(201, 399)
        Me.trv_projects.TabIndex = 91
        '
        'tab_settings
        '
        Me.tab_settings.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.tab_settings.Controls.Add(Me.tab_filesettings)
        Me.tab_settings.Controls.Add(Me.tab_data)
        Me.tab_settings.Controls.Add(Me.tab_other)
        Me.tab_settings.Location = New System.Drawing.Point(3, 3)
        Me.tab_settings.Name = "tab_settings"
        Me.tab_settings.SelectedIndex = 0
        Me.tab_settings.Size = New System.Drawing.Size(836, 390)
        Me.tab_settings.TabIndex = 27
        '
        'tab_filesettings
        '
        Me.tab_filesettings.Controls.Add(Me.cbx_footerall)
        Me.tab_filesettings.Controls.Add(Me.cbx_overviewall)
        Me.tab_filesettings.Controls.Add(Me.lbl_infotextVisible)
        Me.tab_filesettings.Controls.Add(Me.panel_infos)
        Me.tab_filesettings.Controls.Add(Me.pic_warning)
        Me.tab_filesettings.Controls.Add(Me.cbx_ProjectActive)
        Me.tab_filesettings.Controls.Add(Me.lbl_usefield)
        Me.tab_filesettings.Controls.Add(Me.lbl_usefooter)
        Me.tab_filesettings.Controls.Add(Me.mnu__targetnameMenu)
        Me.tab_filesettings.Location = New System.Drawing.Point(4, 22)
        Me.tab_filesettings.Name = "tab_filesettings"
        Me.tab_filesettings.Padding = New System.Windows.Forms.Padding(3)
        Me.tab_filesettings.Size = New System.Drawing.Size(828, 364)
        Me.tab_filesettings.TabIndex = 0
        Me.tab_filesettings.Text = "Furnacer Informations"
        Me.tab_filesettings.UseVisualStyleBackColor = True
        '
        'cbx_footerall
        '
        Me.cbx_footerall.AutoSize = True
        Me.cbx_footerall.Location = New System.Drawing.Point(707, 6)
        Me.cbx_footerall.Name = "cbx_footerall"
        Me.cbx_footerall.Size = New System.Drawing.Size(45, 17)
        Me.cbx_footerall.TabIndex = 191
        Me.cbx_footerall.Text = "ALL"
        Me.cbx_footerall.UseVisualStyleBackColor = True
        '
        'cbx_overviewall
        '
        Me.cbx_overviewall.AutoSize = True
        Me.cbx_overviewall.Location = New System.Drawing.Point(577, 5)
        Me.cbx_overviewall.Name = "cbx_overviewall"
        Me.cbx_overviewall.Size = New System.Drawing.Size(45, 17)
        Me.cbx_overviewall.TabIndex = 190
        Me.cbx_overviewall.Text = "ALL"
        Me.cbx_overviewall.UseVisualStyleBackColor = True
        '
        'lbl_infotextVisible
        '
        Me.lbl_infotextVisible.AutoSize = True
        Me.lbl_infotextVisible.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lbl_infotextVisible.Location = New System.Drawing.Point(357, 5)
        Me.lbl_infotextVisible.Name = "lbl_infotextVisible"
        Me.lbl_infotextVisible.Size = New System.Drawing.Size(37, 13)
        Me.lbl_infotextVisible.TabIndex = 184
        Me.lbl_infotextVisible.Text = "Visible"
        Me.lbl_infotextVisible.Visible = False
        '
        'panel_infos
        '
        Me.panel_infos.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.panel_infos.AutoScroll = True
        Me.panel_infos.BackColor = System.Drawing.Color.Gainsboro
        Me.panel_infos.Controls.Add(Me.txt_fieldtext1)
        Me.panel_infos.Controls.Add(Me.lbl_fieldlabel1)
        Me.panel_infos.Controls.Add(Me.lbl_fieldlabel2)
        Me.panel_infos.Controls.Add(Me.txt_fieldtext2)
        Me.panel_infos.Controls.Add(Me.cbx_infotextVisible1q)
        Me.panel_infos.Controls.Add(Me.cbx_infotextFooterVisible2)
        Me.panel_infos.Controls.Add(Me.cbx_infotextVisible2)
        Me.panel_infos.Controls.Add(Me.cbx_infotextFooterVisible1)
        Me.panel_infos.Location = New System.Drawing.Point(3, 25)
        Me.panel_infos.Name = "panel_infos"
        Me.panel_infos.Size = New System.Drawing.Size(819, 333)
        Me.panel_infos.TabIndex = 183
        '
        'txt_fieldtext1
        '
        Me.txt_fieldtext1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_fieldtext1.Location = New System.Drawing.Point(178, 9)
        Me.txt_fieldtext1.Name = "txt_fieldtext1"
        Me.txt_fieldtext1.Size = New System.Drawing.Size(444, 20)
        Me.txt_fieldtext1.TabIndex = 22
        '
        'lbl_fieldlabel1
        '
        Me.lbl_fieldlabel1.Location = New System.Drawing.Point(5, 13)
        Me.lbl_fieldlabel1.Name = "lbl_fieldlabel1"
        Me.lbl_fieldlabel1.Size = New System.Drawing.Size(160, 13)
        Me.lbl_fieldlabel1.TabIndex = 21
        Me.lbl_fieldlabel1.Text = "Company Name"
        Me.lbl_fieldlabel1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_fieldlabel2
        '
        Me.lbl_fieldlabel2.Location = New System.Drawing.Point(5, 36)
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
        Me.txt_fieldtext2.Location = New System.Drawing.Point(178, 32)
        Me.txt_fieldtext2.Name = "txt_fieldtext2"
        Me.txt_fieldtext2.Size = New System.Drawing.Size(444, 20)
        Me.txt_fieldtext2.TabIndex = 25
        '
        'cbx_infotextVisible1q
        '
        Me.cbx_infotextVisible1q.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbx_infotextVisible1q.AutoSize = True
        Me.cbx_infotextVisible1q.Location = New System.Drawing.Point(636, 8)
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
        Me.cbx_infotextFooterVisible2.Location = New System.Drawing.Point(752, 31)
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
        Me.cbx_infotextVisible2.Location = New System.Drawing.Point(636, 31)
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
        Me.cbx_infotextFooterVisible1.Location = New System.Drawing.Point(752, 8)
        Me.cbx_infotextFooterVisible1.Name = "cbx_infotextFooterVisible1"
        Me.cbx_infotextFooterVisible1.Size = New System.Drawing.Size(56, 17)
        Me.cbx_infotextFooterVisible1.TabIndex = 24
        Me.cbx_infotextFooterVisible1.Text = "Visible"
        Me.cbx_infotextFooterVisible1.UseVisualStyleBackColor = True
        '
        'pic_warning
        '
        Me.pic_warning.BackColor = System.Drawing.Color.Transparent
        Me.pic_warning.Image = My.Resources.Resources.messagebox_warning
        Me.pic_warning.Location = New System.Drawing.Point(306, 3)
        Me.pic_warning.Name = "pic_warning"
        Me.pic_warning.Size = New System.Drawing.Size(22, 22)
        Me.pic_warning.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pic_warning.TabIndex = 182
        Me.pic_warning.TabStop = False
        Me.pic_warning.Visible = False
        '
        'cbx_ProjectActive
        '
        Me.cbx_ProjectActive.AutoSize = True
        Me.cbx_ProjectActive.Checked = True
        Me.cbx_ProjectActive.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbx_ProjectActive.Location = New System.Drawing.Point(6, 7)
        Me.cbx_ProjectActive.Name = "cbx_ProjectActive"
        Me.cbx_ProjectActive.Size = New System.Drawing.Size(92, 17)
        Me.cbx_ProjectActive.TabIndex = 125
        Me.cbx_ProjectActive.Text = "Project Active"
        Me.cbx_ProjectActive.UseVisualStyleBackColor = True
        Me.cbx_ProjectActive.Visible = False
        '
        'lbl_usefield
        '
        Me.lbl_usefield.Location = New System.Drawing.Point(497, 7)
        Me.lbl_usefield.Name = "lbl_usefield"
        Me.lbl_usefield.Size = New System.Drawing.Size(97, 15)
        Me.lbl_usefield.TabIndex = 120
        Me.lbl_usefield.Text = "Overview"
        Me.lbl_usefield.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lbl_usefooter
        '
        Me.lbl_usefooter.Location = New System.Drawing.Point(618, 7)
        Me.lbl_usefooter.Name = "lbl_usefooter"
        Me.lbl_usefooter.Size = New System.Drawing.Size(97, 15)
        Me.lbl_usefooter.TabIndex = 119
        Me.lbl_usefooter.Text = "Footer"
        Me.lbl_usefooter.TextAlign = System.Drawing.ContentAlignment.TopCenter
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
        'tab_data
        '
        Me.tab_data.Controls.Add(Me.lbl_settingstab1)
        Me.tab_data.Controls.Add(Me.lbl_settingstab2)
        Me.tab_data.Controls.Add(Me.lbl_settingstab0)
        Me.tab_data.Controls.Add(Me.lbl_controllersetpoint)
        Me.tab_data.Controls.Add(Me.lbl_uniformity)
        Me.tab_data.Controls.Add(Me.lbl_testtemp)
        Me.tab_data.Controls.Add(Me.cmb_measurementcount)
        Me.tab_data.Controls.Add(Me.cbx_recoverytest12)
        Me.tab_data.Controls.Add(Me.cbx_recoverytest11)
        Me.tab_data.Controls.Add(Me.cbx_recoverytest10)
        Me.tab_data.Controls.Add(Me.cbx_recoverytest9)
        Me.tab_data.Controls.Add(Me.cbx_recoverytest8)
        Me.tab_data.Controls.Add(Me.cbx_recoverytest7)
        Me.tab_data.Controls.Add(Me.cbx_recoverytest6)
        Me.tab_data.Controls.Add(Me.cbx_recoverytest5)
        Me.tab_data.Controls.Add(Me.cbx_recoverytest4)
        Me.tab_data.Controls.Add(Me.cbx_recoverytest3)
        Me.tab_data.Controls.Add(Me.cbx_recoverytest2)
        Me.tab_data.Controls.Add(Me.cbx_recoverytest1)
        Me.tab_data.Controls.Add(Me.txt_controllersetpoint1)
        Me.tab_data.Controls.Add(Me.txt_controllersetpoint2)
        Me.tab_data.Controls.Add(Me.txt_controllersetpoint3)
        Me.tab_data.Controls.Add(Me.txt_controllersetpoint4)
        Me.tab_data.Controls.Add(Me.txt_controllersetpoint5)
        Me.tab_data.Controls.Add(Me.txt_controllersetpoint6)
        Me.tab_data.Controls.Add(Me.txt_controllersetpoint7)
        Me.tab_data.Controls.Add(Me.txt_controllersetpoint8)
        Me.tab_data.Controls.Add(Me.txt_controllersetpoint9)
        Me.tab_data.Controls.Add(Me.txt_controllersetpoint10)
        Me.tab_data.Controls.Add(Me.txt_controllersetpoint11)
        Me.tab_data.Controls.Add(Me.txt_controllersetpoint12)
        Me.tab_data.Controls.Add(Me.txt_uniformity1)
        Me.tab_data.Controls.Add(Me.txt_uniformity2)
        Me.tab_data.Controls.Add(Me.txt_uniformity3)
        Me.tab_data.Controls.Add(Me.txt_uniformity4)
        Me.tab_data.Controls.Add(Me.txt_uniformity5)
        Me.tab_data.Controls.Add(Me.txt_uniformity6)
        Me.tab_data.Controls.Add(Me.txt_uniformity7)
        Me.tab_data.Controls.Add(Me.txt_uniformity8)
        Me.tab_data.Controls.Add(Me.txt_uniformity9)
        Me.tab_data.Controls.Add(Me.txt_uniformity10)
        Me.tab_data.Controls.Add(Me.txt_uniformity11)
        Me.tab_data.Controls.Add(Me.txt_uniformity12)
        Me.tab_data.Controls.Add(Me.txt_temp1)
        Me.tab_data.Controls.Add(Me.txt_temp2)
        Me.tab_data.Controls.Add(Me.lbl_temp12)
        Me.tab_data.Controls.Add(Me.txt_temp3)
        Me.tab_data.Controls.Add(Me.lbl_temp11)
        Me.tab_data.Controls.Add(Me.txt_temp4)
        Me.tab_data.Controls.Add(Me.lbl_temp10)
        Me.tab_data.Controls.Add(Me.txt_temp5)
        Me.tab_data.Controls.Add(Me.lbl_temp9)
        Me.tab_data.Controls.Add(Me.txt_temp6)
        Me.tab_data.Controls.Add(Me.lbl_temp8)
        Me.tab_data.Controls.Add(Me.txt_temp7)
        Me.tab_data.Controls.Add(Me.lbl_temp7)
        Me.tab_data.Controls.Add(Me.txt_temp8)
        Me.tab_data.Controls.Add(Me.lbl_temp6)
        Me.tab_data.Controls.Add(Me.txt_temp9)
        Me.tab_data.Controls.Add(Me.lbl_temp5)
        Me.tab_data.Controls.Add(Me.txt_temp10)
        Me.tab_data.Controls.Add(Me.lbl_temp4)
        Me.tab_data.Controls.Add(Me.txt_temp11)
        Me.tab_data.Controls.Add(Me.lbl_temp3)
        Me.tab_data.Controls.Add(Me.txt_temp12)
        Me.tab_data.Controls.Add(Me.lbl_temp2)
        Me.tab_data.Controls.Add(Me.lbl_temp1)
        Me.tab_data.Controls.Add(Me.lbl_measurementcount)
        Me.tab_data.Controls.Add(Me.pic_warning2)
        Me.tab_data.Controls.Add(Me.pic_warning1)
        Me.tab_data.Location = New System.Drawing.Point(4, 22)
        Me.tab_data.Name = "tab_data"
        Me.tab_data.Size = New System.Drawing.Size(828, 364)
        Me.tab_data.TabIndex = 2
        Me.tab_data.Text = "Measurement Data"
        Me.tab_data.UseVisualStyleBackColor = True
        '
        'lbl_settingstab1
        '
        Me.lbl_settingstab1.AutoSize = True
        Me.lbl_settingstab1.Location = New System.Drawing.Point(333, 18)
        Me.lbl_settingstab1.Name = "lbl_settingstab1"
        Me.lbl_settingstab1.Size = New System.Drawing.Size(39, 13)
        Me.lbl_settingstab1.TabIndex = 186
        Me.lbl_settingstab1.Text = "Label1"
        Me.lbl_settingstab1.Visible = False
        '
        'lbl_settingstab2
        '
        Me.lbl_settingstab2.AutoSize = True
        Me.lbl_settingstab2.Location = New System.Drawing.Point(288, 40)
        Me.lbl_settingstab2.Name = "lbl_settingstab2"
        Me.lbl_settingstab2.Size = New System.Drawing.Size(39, 13)
        Me.lbl_settingstab2.TabIndex = 184
        Me.lbl_settingstab2.Text = "Label1"
        Me.lbl_settingstab2.Visible = False
        '
        'lbl_settingstab0
        '
        Me.lbl_settingstab0.AutoSize = True
        Me.lbl_settingstab0.Location = New System.Drawing.Point(288, 18)
        Me.lbl_settingstab0.Name = "lbl_settingstab0"
        Me.lbl_settingstab0.Size = New System.Drawing.Size(39, 13)
        Me.lbl_settingstab0.TabIndex = 185
        Me.lbl_settingstab0.Text = "Label1"
        Me.lbl_settingstab0.Visible = False
        '
        'lbl_controllersetpoint
        '
        Me.lbl_controllersetpoint.Location = New System.Drawing.Point(445, 57)
        Me.lbl_controllersetpoint.Name = "lbl_controllersetpoint"
        Me.lbl_controllersetpoint.Size = New System.Drawing.Size(126, 22)
        Me.lbl_controllersetpoint.TabIndex = 125
        Me.lbl_controllersetpoint.Text = "Controller Setpoint"
        Me.lbl_controllersetpoint.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lbl_uniformity
        '
        Me.lbl_uniformity.Location = New System.Drawing.Point(311, 57)
        Me.lbl_uniformity.Name = "lbl_uniformity"
        Me.lbl_uniformity.Size = New System.Drawing.Size(130, 22)
        Me.lbl_uniformity.TabIndex = 125
        Me.lbl_uniformity.Text = "Uniformity"
        Me.lbl_uniformity.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lbl_testtemp
        '
        Me.lbl_testtemp.Location = New System.Drawing.Point(160, 57)
        Me.lbl_testtemp.Name = "lbl_testtemp"
        Me.lbl_testtemp.Size = New System.Drawing.Size(130, 22)
        Me.lbl_testtemp.TabIndex = 124
        Me.lbl_testtemp.Text = "Test Temp"
        Me.lbl_testtemp.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'cmb_measurementcount
        '
        Me.cmb_measurementcount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.cmb_measurementcount.Location = New System.Drawing.Point(184, 18)
        Me.cmb_measurementcount.Maximum = New Decimal(New Integer() {12, 0, 0, 0})
        Me.cmb_measurementcount.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.cmb_measurementcount.Name = "cmb_measurementcount"
        Me.cmb_measurementcount.Size = New System.Drawing.Size(64, 20)
        Me.cmb_measurementcount.TabIndex = 123
        Me.cmb_measurementcount.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.cmb_measurementcount.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'cbx_recoverytest12
        '
        Me.cbx_recoverytest12.AutoSize = True
        Me.cbx_recoverytest12.Location = New System.Drawing.Point(582, 337)
        Me.cbx_recoverytest12.Name = "cbx_recoverytest12"
        Me.cbx_recoverytest12.Size = New System.Drawing.Size(87, 17)
        Me.cbx_recoverytest12.TabIndex = 180
        Me.cbx_recoverytest12.Text = "recovery test"
        Me.cbx_recoverytest12.UseVisualStyleBackColor = True
        '
        'cbx_recoverytest11
        '
        Me.cbx_recoverytest11.AutoSize = True
        Me.cbx_recoverytest11.Location = New System.Drawing.Point(582, 314)
        Me.cbx_recoverytest11.Name = "cbx_recoverytest11"
        Me.cbx_recoverytest11.Size = New System.Drawing.Size(87, 17)
        Me.cbx_recoverytest11.TabIndex = 170
        Me.cbx_recoverytest11.Text = "recovery test"
        Me.cbx_recoverytest11.UseVisualStyleBackColor = True
        '
        'cbx_recoverytest10
        '
        Me.cbx_recoverytest10.AutoSize = True
        Me.cbx_recoverytest10.Location = New System.Drawing.Point(582, 291)
        Me.cbx_recoverytest10.Name = "cbx_recoverytest10"
        Me.cbx_recoverytest10.Size = New System.Drawing.Size(87, 17)
        Me.cbx_recoverytest10.TabIndex = 163
        Me.cbx_recoverytest10.Text = "recovery test"
        Me.cbx_recoverytest10.UseVisualStyleBackColor = True
        '
        'cbx_recoverytest9
        '
        Me.cbx_recoverytest9.AutoSize = True
        Me.cbx_recoverytest9.Location = New System.Drawing.Point(582, 268)
        Me.cbx_recoverytest9.Name = "cbx_recoverytest9"
        Me.cbx_recoverytest9.Size = New System.Drawing.Size(87, 17)
        Me.cbx_recoverytest9.TabIndex = 159
        Me.cbx_recoverytest9.Text = "recovery test"
        Me.cbx_recoverytest9.UseVisualStyleBackColor = True
        '
        'cbx_recoverytest8
        '
        Me.cbx_recoverytest8.AutoSize = True
        Me.cbx_recoverytest8.Location = New System.Drawing.Point(582, 245)
        Me.cbx_recoverytest8.Name = "cbx_recoverytest8"
        Me.cbx_recoverytest8.Size = New System.Drawing.Size(87, 17)
        Me.cbx_recoverytest8.TabIndex = 155
        Me.cbx_recoverytest8.Text = "recovery test"
        Me.cbx_recoverytest8.UseVisualStyleBackColor = True
        '
        'cbx_recoverytest7
        '
        Me.cbx_recoverytest7.AutoSize = True
        Me.cbx_recoverytest7.Location = New System.Drawing.Point(582, 222)
        Me.cbx_recoverytest7.Name = "cbx_recoverytest7"
        Me.cbx_recoverytest7.Size = New System.Drawing.Size(87, 17)
        Me.cbx_recoverytest7.TabIndex = 151
        Me.cbx_recoverytest7.Text = "recovery test"
        Me.cbx_recoverytest7.UseVisualStyleBackColor = True
        '
        'cbx_recoverytest6
        '
        Me.cbx_recoverytest6.AutoSize = True
        Me.cbx_recoverytest6.Location = New System.Drawing.Point(582, 199)
        Me.cbx_recoverytest6.Name = "cbx_recoverytest6"
        Me.cbx_recoverytest6.Size = New System.Drawing.Size(87, 17)
        Me.cbx_recoverytest6.TabIndex = 147
        Me.cbx_recoverytest6.Text = "recovery test"
        Me.cbx_recoverytest6.UseVisualStyleBackColor = True
        '
        'cbx_recoverytest5
        '
        Me.cbx_recoverytest5.AutoSize = True
        Me.cbx_recoverytest5.Location = New System.Drawing.Point(582, 176)
        Me.cbx_recoverytest5.Name = "cbx_recoverytest5"
        Me.cbx_recoverytest5.Size = New System.Drawing.Size(87, 17)
        Me.cbx_recoverytest5.TabIndex = 143
        Me.cbx_recoverytest5.Text = "recovery test"
        Me.cbx_recoverytest5.UseVisualStyleBackColor = True
        '
        'cbx_recoverytest4
        '
        Me.cbx_recoverytest4.AutoSize = True
        Me.cbx_recoverytest4.Location = New System.Drawing.Point(582, 153)
        Me.cbx_recoverytest4.Name = "cbx_recoverytest4"
        Me.cbx_recoverytest4.Size = New System.Drawing.Size(87, 17)
        Me.cbx_recoverytest4.TabIndex = 139
        Me.cbx_recoverytest4.Text = "recovery test"
        Me.cbx_recoverytest4.UseVisualStyleBackColor = True
        '
        'cbx_recoverytest3
        '
        Me.cbx_recoverytest3.AutoSize = True
        Me.cbx_recoverytest3.Location = New System.Drawing.Point(582, 130)
        Me.cbx_recoverytest3.Name = "cbx_recoverytest3"
        Me.cbx_recoverytest3.Size = New System.Drawing.Size(87, 17)
        Me.cbx_recoverytest3.TabIndex = 135
        Me.cbx_recoverytest3.Text = "recovery test"
        Me.cbx_recoverytest3.UseVisualStyleBackColor = True
        '
        'cbx_recoverytest2
        '
        Me.cbx_recoverytest2.AutoSize = True
        Me.cbx_recoverytest2.Location = New System.Drawing.Point(582, 107)
        Me.cbx_recoverytest2.Name = "cbx_recoverytest2"
        Me.cbx_recoverytest2.Size = New System.Drawing.Size(87, 17)
        Me.cbx_recoverytest2.TabIndex = 131
        Me.cbx_recoverytest2.Text = "recovery test"
        Me.cbx_recoverytest2.UseVisualStyleBackColor = True
        '
        'cbx_recoverytest1
        '
        Me.cbx_recoverytest1.AutoSize = True
        Me.cbx_recoverytest1.Location = New System.Drawing.Point(582, 84)
        Me.cbx_recoverytest1.Name = "cbx_recoverytest1"
        Me.cbx_recoverytest1.Size = New System.Drawing.Size(87, 17)
        Me.cbx_recoverytest1.TabIndex = 127
        Me.cbx_recoverytest1.Text = "recovery test"
        Me.cbx_recoverytest1.UseVisualStyleBackColor = True
        '
        'txt_controllersetpoint1
        '
        Me.txt_controllersetpoint1.Location = New System.Drawing.Point(470, 82)
        Me.txt_controllersetpoint1.Name = "txt_controllersetpoint1"
        Me.txt_controllersetpoint1.Size = New System.Drawing.Size(78, 20)
        Me.txt_controllersetpoint1.TabIndex = 126
        Me.txt_controllersetpoint1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_controllersetpoint2
        '
        Me.txt_controllersetpoint2.Location = New System.Drawing.Point(470, 105)
        Me.txt_controllersetpoint2.Name = "txt_controllersetpoint2"
        Me.txt_controllersetpoint2.Size = New System.Drawing.Size(78, 20)
        Me.txt_controllersetpoint2.TabIndex = 130
        Me.txt_controllersetpoint2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_controllersetpoint3
        '
        Me.txt_controllersetpoint3.Location = New System.Drawing.Point(470, 128)
        Me.txt_controllersetpoint3.Name = "txt_controllersetpoint3"
        Me.txt_controllersetpoint3.Size = New System.Drawing.Size(78, 20)
        Me.txt_controllersetpoint3.TabIndex = 134
        Me.txt_controllersetpoint3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_controllersetpoint4
        '
        Me.txt_controllersetpoint4.Location = New System.Drawing.Point(470, 151)
        Me.txt_controllersetpoint4.Name = "txt_controllersetpoint4"
        Me.txt_controllersetpoint4.Size = New System.Drawing.Size(78, 20)
        Me.txt_controllersetpoint4.TabIndex = 138
        Me.txt_controllersetpoint4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_controllersetpoint5
        '
        Me.txt_controllersetpoint5.Location = New System.Drawing.Point(470, 174)
        Me.txt_controllersetpoint5.Name = "txt_controllersetpoint5"
        Me.txt_controllersetpoint5.Size = New System.Drawing.Size(78, 20)
        Me.txt_controllersetpoint5.TabIndex = 142
        Me.txt_controllersetpoint5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_controllersetpoint6
        '
        Me.txt_controllersetpoint6.Location = New System.Drawing.Point(470, 197)
        Me.txt_controllersetpoint6.Name = "txt_controllersetpoint6"
        Me.txt_controllersetpoint6.Size = New System.Drawing.Size(78, 20)
        Me.txt_controllersetpoint6.TabIndex = 146
        Me.txt_controllersetpoint6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_controllersetpoint7
        '
        Me.txt_controllersetpoint7.Location = New System.Drawing.Point(470, 220)
        Me.txt_controllersetpoint7.Name = "txt_controllersetpoint7"
        Me.txt_controllersetpoint7.Size = New System.Drawing.Size(78, 20)
        Me.txt_controllersetpoint7.TabIndex = 150
        Me.txt_controllersetpoint7.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_controllersetpoint8
        '
        Me.txt_controllersetpoint8.Location = New System.Drawing.Point(470, 243)
        Me.txt_controllersetpoint8.Name = "txt_controllersetpoint8"
        Me.txt_controllersetpoint8.Size = New System.Drawing.Size(78, 20)
        Me.txt_controllersetpoint8.TabIndex = 154
        Me.txt_controllersetpoint8.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_controllersetpoint9
        '
        Me.txt_controllersetpoint9.Location = New System.Drawing.Point(470, 266)
        Me.txt_controllersetpoint9.Name = "txt_controllersetpoint9"
        Me.txt_controllersetpoint9.Size = New System.Drawing.Size(78, 20)
        Me.txt_controllersetpoint9.TabIndex = 158
        Me.txt_controllersetpoint9.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_controllersetpoint10
        '
        Me.txt_controllersetpoint10.Location = New System.Drawing.Point(470, 289)
        Me.txt_controllersetpoint10.Name = "txt_controllersetpoint10"
        Me.txt_controllersetpoint10.Size = New System.Drawing.Size(78, 20)
        Me.txt_controllersetpoint10.TabIndex = 162
        Me.txt_controllersetpoint10.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_controllersetpoint11
        '
        Me.txt_controllersetpoint11.Location = New System.Drawing.Point(470, 312)
        Me.txt_controllersetpoint11.Name = "txt_controllersetpoint11"
        Me.txt_controllersetpoint11.Size = New System.Drawing.Size(78, 20)
        Me.txt_controllersetpoint11.TabIndex = 169
        Me.txt_controllersetpoint11.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_controllersetpoint12
        '
        Me.txt_controllersetpoint12.Location = New System.Drawing.Point(470, 335)
        Me.txt_controllersetpoint12.Name = "txt_controllersetpoint12"
        Me.txt_controllersetpoint12.Size = New System.Drawing.Size(78, 20)
        Me.txt_controllersetpoint12.TabIndex = 173
        Me.txt_controllersetpoint12.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_uniformity1
        '
        Me.txt_uniformity1.Location = New System.Drawing.Point(336, 82)
        Me.txt_uniformity1.Name = "txt_uniformity1"
        Me.txt_uniformity1.Size = New System.Drawing.Size(78, 20)
        Me.txt_uniformity1.TabIndex = 125
        Me.txt_uniformity1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_uniformity2
        '
        Me.txt_uniformity2.Location = New System.Drawing.Point(336, 105)
        Me.txt_uniformity2.Name = "txt_uniformity2"
        Me.txt_uniformity2.Size = New System.Drawing.Size(78, 20)
        Me.txt_uniformity2.TabIndex = 129
        Me.txt_uniformity2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_uniformity3
        '
        Me.txt_uniformity3.Location = New System.Drawing.Point(336, 128)
        Me.txt_uniformity3.Name = "txt_uniformity3"
        Me.txt_uniformity3.Size = New System.Drawing.Size(78, 20)
        Me.txt_uniformity3.TabIndex = 133
        Me.txt_uniformity3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_uniformity4
        '
        Me.txt_uniformity4.Location = New System.Drawing.Point(336, 151)
        Me.txt_uniformity4.Name = "txt_uniformity4"
        Me.txt_uniformity4.Size = New System.Drawing.Size(78, 20)
        Me.txt_uniformity4.TabIndex = 137
        Me.txt_uniformity4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_uniformity5
        '
        Me.txt_uniformity5.Location = New System.Drawing.Point(336, 174)
        Me.txt_uniformity5.Name = "txt_uniformity5"
        Me.txt_uniformity5.Size = New System.Drawing.Size(78, 20)
        Me.txt_uniformity5.TabIndex = 141
        Me.txt_uniformity5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_uniformity6
        '
        Me.txt_uniformity6.Location = New System.Drawing.Point(336, 197)
        Me.txt_uniformity6.Name = "txt_uniformity6"
        Me.txt_uniformity6.Size = New System.Drawing.Size(78, 20)
        Me.txt_uniformity6.TabIndex = 145
        Me.txt_uniformity6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_uniformity7
        '
        Me.txt_uniformity7.Location = New System.Drawing.Point(336, 220)
        Me.txt_uniformity7.Name = "txt_uniformity7"
        Me.txt_uniformity7.Size = New System.Drawing.Size(78, 20)
        Me.txt_uniformity7.TabIndex = 149
        Me.txt_uniformity7.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_uniformity8
        '
        Me.txt_uniformity8.Location = New System.Drawing.Point(336, 243)
        Me.txt_uniformity8.Name = "txt_uniformity8"
        Me.txt_uniformity8.Size = New System.Drawing.Size(78, 20)
        Me.txt_uniformity8.TabIndex = 153
        Me.txt_uniformity8.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_uniformity9
        '
        Me.txt_uniformity9.Location = New System.Drawing.Point(336, 266)
        Me.txt_uniformity9.Name = "txt_uniformity9"
        Me.txt_uniformity9.Size = New System.Drawing.Size(78, 20)
        Me.txt_uniformity9.TabIndex = 157
        Me.txt_uniformity9.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_uniformity10
        '
        Me.txt_uniformity10.Location = New System.Drawing.Point(336, 289)
        Me.txt_uniformity10.Name = "txt_uniformity10"
        Me.txt_uniformity10.Size = New System.Drawing.Size(78, 20)
        Me.txt_uniformity10.TabIndex = 161
        Me.txt_uniformity10.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_uniformity11
        '
        Me.txt_uniformity11.Location = New System.Drawing.Point(336, 312)
        Me.txt_uniformity11.Name = "txt_uniformity11"
        Me.txt_uniformity11.Size = New System.Drawing.Size(78, 20)
        Me.txt_uniformity11.TabIndex = 168
        Me.txt_uniformity11.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_uniformity12
        '
        Me.txt_uniformity12.Location = New System.Drawing.Point(336, 335)
        Me.txt_uniformity12.Name = "txt_uniformity12"
        Me.txt_uniformity12.Size = New System.Drawing.Size(78, 20)
        Me.txt_uniformity12.TabIndex = 172
        Me.txt_uniformity12.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_temp1
        '
        Me.txt_temp1.Location = New System.Drawing.Point(184, 82)
        Me.txt_temp1.Name = "txt_temp1"
        Me.txt_temp1.Size = New System.Drawing.Size(78, 20)
        Me.txt_temp1.TabIndex = 124
        Me.txt_temp1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_temp2
        '
        Me.txt_temp2.Location = New System.Drawing.Point(184, 105)
        Me.txt_temp2.Name = "txt_temp2"
        Me.txt_temp2.Size = New System.Drawing.Size(78, 20)
        Me.txt_temp2.TabIndex = 128
        Me.txt_temp2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_temp12
        '
        Me.lbl_temp12.Location = New System.Drawing.Point(31, 338)
        Me.lbl_temp12.Name = "lbl_temp12"
        Me.lbl_temp12.Size = New System.Drawing.Size(150, 13)
        Me.lbl_temp12.TabIndex = 81
        Me.lbl_temp12.Text = "Temparatur Value"
        Me.lbl_temp12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txt_temp3
        '
        Me.txt_temp3.Location = New System.Drawing.Point(184, 128)
        Me.txt_temp3.Name = "txt_temp3"
        Me.txt_temp3.Size = New System.Drawing.Size(78, 20)
        Me.txt_temp3.TabIndex = 132
        Me.txt_temp3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_temp11
        '
        Me.lbl_temp11.Location = New System.Drawing.Point(31, 315)
        Me.lbl_temp11.Name = "lbl_temp11"
        Me.lbl_temp11.Size = New System.Drawing.Size(150, 13)
        Me.lbl_temp11.TabIndex = 79
        Me.lbl_temp11.Text = "Temparatur Value"
        Me.lbl_temp11.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txt_temp4
        '
        Me.txt_temp4.Location = New System.Drawing.Point(184, 151)
        Me.txt_temp4.Name = "txt_temp4"
        Me.txt_temp4.Size = New System.Drawing.Size(78, 20)
        Me.txt_temp4.TabIndex = 136
        Me.txt_temp4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_temp10
        '
        Me.lbl_temp10.Location = New System.Drawing.Point(31, 292)
        Me.lbl_temp10.Name = "lbl_temp10"
        Me.lbl_temp10.Size = New System.Drawing.Size(150, 13)
        Me.lbl_temp10.TabIndex = 77
        Me.lbl_temp10.Text = "Temparatur Value"
        Me.lbl_temp10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txt_temp5
        '
        Me.txt_temp5.Location = New System.Drawing.Point(184, 174)
        Me.txt_temp5.Name = "txt_temp5"
        Me.txt_temp5.Size = New System.Drawing.Size(78, 20)
        Me.txt_temp5.TabIndex = 140
        Me.txt_temp5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_temp9
        '
        Me.lbl_temp9.Location = New System.Drawing.Point(31, 269)
        Me.lbl_temp9.Name = "lbl_temp9"
        Me.lbl_temp9.Size = New System.Drawing.Size(150, 13)
        Me.lbl_temp9.TabIndex = 75
        Me.lbl_temp9.Text = "Temparatur Value"
        Me.lbl_temp9.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txt_temp6
        '
        Me.txt_temp6.Location = New System.Drawing.Point(184, 197)
        Me.txt_temp6.Name = "txt_temp6"
        Me.txt_temp6.Size = New System.Drawing.Size(78, 20)
        Me.txt_temp6.TabIndex = 144
        Me.txt_temp6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_temp8
        '
        Me.lbl_temp8.Location = New System.Drawing.Point(31, 246)
        Me.lbl_temp8.Name = "lbl_temp8"
        Me.lbl_temp8.Size = New System.Drawing.Size(150, 13)
        Me.lbl_temp8.TabIndex = 73
        Me.lbl_temp8.Text = "Temparatur Value"
        Me.lbl_temp8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txt_temp7
        '
        Me.txt_temp7.Location = New System.Drawing.Point(184, 220)
        Me.txt_temp7.Name = "txt_temp7"
        Me.txt_temp7.Size = New System.Drawing.Size(78, 20)
        Me.txt_temp7.TabIndex = 148
        Me.txt_temp7.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_temp7
        '
        Me.lbl_temp7.Location = New System.Drawing.Point(31, 223)
        Me.lbl_temp7.Name = "lbl_temp7"
        Me.lbl_temp7.Size = New System.Drawing.Size(150, 13)
        Me.lbl_temp7.TabIndex = 71
        Me.lbl_temp7.Text = "Temparatur Value"
        Me.lbl_temp7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txt_temp8
        '
        Me.txt_temp8.Location = New System.Drawing.Point(184, 243)
        Me.txt_temp8.Name = "txt_temp8"
        Me.txt_temp8.Size = New System.Drawing.Size(78, 20)
        Me.txt_temp8.TabIndex = 152
        Me.txt_temp8.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_temp6
        '
        Me.lbl_temp6.Location = New System.Drawing.Point(31, 200)
        Me.lbl_temp6.Name = "lbl_temp6"
        Me.lbl_temp6.Size = New System.Drawing.Size(150, 13)
        Me.lbl_temp6.TabIndex = 69
        Me.lbl_temp6.Text = "Temparatur Value"
        Me.lbl_temp6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txt_temp9
        '
        Me.txt_temp9.Location = New System.Drawing.Point(184, 266)
        Me.txt_temp9.Name = "txt_temp9"
        Me.txt_temp9.Size = New System.Drawing.Size(78, 20)
        Me.txt_temp9.TabIndex = 156
        Me.txt_temp9.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_temp5
        '
        Me.lbl_temp5.Location = New System.Drawing.Point(31, 177)
        Me.lbl_temp5.Name = "lbl_temp5"
        Me.lbl_temp5.Size = New System.Drawing.Size(150, 13)
        Me.lbl_temp5.TabIndex = 67
        Me.lbl_temp5.Text = "Temparatur Value"
        Me.lbl_temp5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txt_temp10
        '
        Me.txt_temp10.Location = New System.Drawing.Point(184, 289)
        Me.txt_temp10.Name = "txt_temp10"
        Me.txt_temp10.Size = New System.Drawing.Size(78, 20)
        Me.txt_temp10.TabIndex = 160
        Me.txt_temp10.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_temp4
        '
        Me.lbl_temp4.Location = New System.Drawing.Point(31, 154)
        Me.lbl_temp4.Name = "lbl_temp4"
        Me.lbl_temp4.Size = New System.Drawing.Size(150, 13)
        Me.lbl_temp4.TabIndex = 65
        Me.lbl_temp4.Text = "Temparatur Value"
        Me.lbl_temp4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txt_temp11
        '
        Me.txt_temp11.Location = New System.Drawing.Point(184, 312)
        Me.txt_temp11.Name = "txt_temp11"
        Me.txt_temp11.Size = New System.Drawing.Size(78, 20)
        Me.txt_temp11.TabIndex = 167
        Me.txt_temp11.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_temp3
        '
        Me.lbl_temp3.Location = New System.Drawing.Point(31, 131)
        Me.lbl_temp3.Name = "lbl_temp3"
        Me.lbl_temp3.Size = New System.Drawing.Size(150, 13)
        Me.lbl_temp3.TabIndex = 63
        Me.lbl_temp3.Text = "Temparatur Value"
        Me.lbl_temp3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txt_temp12
        '
        Me.txt_temp12.Location = New System.Drawing.Point(184, 335)
        Me.txt_temp12.Name = "txt_temp12"
        Me.txt_temp12.Size = New System.Drawing.Size(78, 20)
        Me.txt_temp12.TabIndex = 171
        Me.txt_temp12.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_temp2
        '
        Me.lbl_temp2.Location = New System.Drawing.Point(31, 108)
        Me.lbl_temp2.Name = "lbl_temp2"
        Me.lbl_temp2.Size = New System.Drawing.Size(150, 13)
        Me.lbl_temp2.TabIndex = 61
        Me.lbl_temp2.Text = "Temparatur Value"
        Me.lbl_temp2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_temp1
        '
        Me.lbl_temp1.Location = New System.Drawing.Point(31, 85)
        Me.lbl_temp1.Name = "lbl_temp1"
        Me.lbl_temp1.Size = New System.Drawing.Size(150, 13)
        Me.lbl_temp1.TabIndex = 59
        Me.lbl_temp1.Text = "Temparatur Value"
        Me.lbl_temp1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_measurementcount
        '
        Me.lbl_measurementcount.Location = New System.Drawing.Point(29, 21)
        Me.lbl_measurementcount.Name = "lbl_measurementcount"
        Me.lbl_measurementcount.Size = New System.Drawing.Size(147, 17)
        Me.lbl_measurementcount.TabIndex = 0
        Me.lbl_measurementcount.Text = "Measurement Counter"
        Me.lbl_measurementcount.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pic_warning2
        '
        Me.pic_warning2.BackColor = System.Drawing.Color.Transparent
        Me.pic_warning2.Image = My.Resources.Resources.messagebox_warning
        Me.pic_warning2.Location = New System.Drawing.Point(432, 80)
        Me.pic_warning2.Name = "pic_warning2"
        Me.pic_warning2.Size = New System.Drawing.Size(22, 22)
        Me.pic_warning2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pic_warning2.TabIndex = 182
        Me.pic_warning2.TabStop = False
        Me.pic_warning2.Visible = False
        '
        'pic_warning1
        '
        Me.pic_warning1.BackColor = System.Drawing.Color.Transparent
        Me.pic_warning1.Image = My.Resources.Resources.messagebox_warning
        Me.pic_warning1.Location = New System.Drawing.Point(290, 80)
        Me.pic_warning1.Name = "pic_warning1"
        Me.pic_warning1.Size = New System.Drawing.Size(22, 22)
        Me.pic_warning1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pic_warning1.TabIndex = 181
        Me.pic_warning1.TabStop = False
        Me.pic_warning1.Visible = False
        '
        'tab_other
        '
        Me.tab_other.Controls.Add(Me.cmd_GroupChannel)
        Me.tab_other.Controls.Add(Me.txt_GroupChannel)
        Me.tab_other.Controls.Add(Me.txt_stabilityperiod)
        Me.tab_other.Controls.Add(Me.pic_warning5)
        Me.tab_other.Controls.Add(Me.pic_warning4)
        Me.tab_other.Controls.Add(Me.pic_warning3)
        Me.tab_other.Controls.Add(Me.cbx_correcteddata)
        Me.tab_other.Controls.Add(Me.lbl_GroupChannellist)
        Me.tab_other.Controls.Add(Me.lbl_datafile)
        Me.tab_other.Controls.Add(Me.cmd_searchconfigfile)
        Me.tab_other.Controls.Add(Me.txt_configfile)
        Me.tab_other.Controls.Add(Me.lbl_dxaconffile)
        Me.tab_other.Controls.Add(Me.cmd_defaulttargetdir)
        Me.tab_other.Controls.Add(Me.cmd_defaultdir)
        Me.tab_other.Controls.Add(Me.lbl_defaulttargetdir)
        Me.tab_other.Controls.Add(Me.lbl_defaultdir)
        Me.tab_other.Controls.Add(Me.txt_defaulttargetdir)
        Me.tab_other.Controls.Add(Me.txt_defaultdir)
        Me.tab_other.Controls.Add(Me.lst_groups)
        Me.tab_other.Controls.Add(Me.lst_fileinfo)
        Me.tab_other.Controls.Add(Me.lbl_channelsexcludesample)
        Me.tab_other.Controls.Add(Me.cmd_findgroup)
        Me.tab_other.Controls.Add(Me.lbl_channelsinclude)
        Me.tab_other.Controls.Add(Me.cmd_channelsexclude)
        Me.tab_other.Controls.Add(Me.txt_channelsexclude)
        Me.tab_other.Controls.Add(Me.lbl_channelsexclude)
        Me.tab_other.Controls.Add(Me.cmd_searchtemplate)
        Me.tab_other.Controls.Add(Me.cmb_dataperiod)
        Me.tab_other.Controls.Add(Me.cmb_stabilityperiod)
        Me.tab_other.Controls.Add(Me.txt_template)
        Me.tab_other.Controls.Add(Me.lbl_dataperiod)
        Me.tab_other.Controls.Add(Me.lbl_stabilityperiod)
        Me.tab_other.Controls.Add(Me.Label1)
        Me.tab_other.Location = New System.Drawing.Point(4, 22)
        Me.tab_other.Name = "tab_other"
        Me.tab_other.Size = New System.Drawing.Size(828, 364)
        Me.tab_other.TabIndex = 4
        Me.tab_other.Text = "Data Settings"
        Me.tab_other.UseVisualStyleBackColor = True
        '
        'cmd_GroupChannel
        '
        Me.cmd_GroupChannel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_GroupChannel.Location = New System.Drawing.Point(594, 209)
        Me.cmd_GroupChannel.Name = "cmd_GroupChannel"
        Me.cmd_GroupChannel.Size = New System.Drawing.Size(54, 22)
        Me.cmd_GroupChannel.TabIndex = 220
        Me.cmd_GroupChannel.Text = "|"
        Me.cmd_GroupChannel.UseVisualStyleBackColor = True
        '
        'txt_GroupChannel
        '
        Me.txt_GroupChannel.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txt_GroupChannel.Location = New System.Drawing.Point(176, 211)
        Me.txt_GroupChannel.Name = "txt_GroupChannel"
        Me.txt_GroupChannel.Size = New System.Drawing.Size(411, 20)
        Me.txt_GroupChannel.TabIndex = 219
        '
        'txt_stabilityperiod
        '
        Me.txt_stabilityperiod.Location = New System.Drawing.Point(236, 117)
        Me.txt_stabilityperiod.Maximum = New Decimal(New Integer() {360, 0, 0, 0})
        Me.txt_stabilityperiod.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.txt_stabilityperiod.Name = "txt_stabilityperiod"
        Me.txt_stabilityperiod.Size = New System.Drawing.Size(63, 20)
        Me.txt_stabilityperiod.TabIndex = 218
        Me.txt_stabilityperiod.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'pic_warning5
        '
        Me.pic_warning5.BackColor = System.Drawing.Color.Transparent
        Me.pic_warning5.Image = My.Resources.Resources.messagebox_warning
        Me.pic_warning5.Location = New System.Drawing.Point(329, 140)
        Me.pic_warning5.Name = "pic_warning5"
        Me.pic_warning5.Size = New System.Drawing.Size(22, 22)
        Me.pic_warning5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pic_warning5.TabIndex = 217
        Me.pic_warning5.TabStop = False
        Me.pic_warning5.Visible = False
        '
        'pic_warning4
        '
        Me.pic_warning4.BackColor = System.Drawing.Color.Transparent
        Me.pic_warning4.Image = My.Resources.Resources.messagebox_warning
        Me.pic_warning4.Location = New System.Drawing.Point(329, 116)
        Me.pic_warning4.Name = "pic_warning4"
        Me.pic_warning4.Size = New System.Drawing.Size(22, 22)
        Me.pic_warning4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pic_warning4.TabIndex = 216
        Me.pic_warning4.TabStop = False
        Me.pic_warning4.Visible = False
        '
        'pic_warning3
        '
        Me.pic_warning3.BackColor = System.Drawing.Color.Transparent
        Me.pic_warning3.Image = My.Resources.Resources.messagebox_warning
        Me.pic_warning3.Location = New System.Drawing.Point(87, 189)
        Me.pic_warning3.Name = "pic_warning3"
        Me.pic_warning3.Size = New System.Drawing.Size(22, 22)
        Me.pic_warning3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pic_warning3.TabIndex = 215
        Me.pic_warning3.TabStop = False
        Me.pic_warning3.Visible = False
        '
        'cbx_correcteddata
        '
        Me.cbx_correcteddata.AutoSize = True
        Me.cbx_correcteddata.Location = New System.Drawing.Point(380, 120)
        Me.cbx_correcteddata.Name = "cbx_correcteddata"
        Me.cbx_correcteddata.Size = New System.Drawing.Size(196, 17)
        Me.cbx_correcteddata.TabIndex = 209
        Me.cbx_correcteddata.Text = "Set Corretion Factor for each sensor"
        Me.cbx_correcteddata.UseVisualStyleBackColor = True
        '
        'lbl_GroupChannellist
        '
        Me.lbl_GroupChannellist.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_GroupChannellist.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lbl_GroupChannellist.Location = New System.Drawing.Point(3, 326)
        Me.lbl_GroupChannellist.Name = "lbl_GroupChannellist"
        Me.lbl_GroupChannellist.Size = New System.Drawing.Size(495, 22)
        Me.lbl_GroupChannellist.TabIndex = 155
        Me.lbl_GroupChannellist.Text = "--"
        Me.lbl_GroupChannellist.Visible = False
        '
        'lbl_datafile
        '
        Me.lbl_datafile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_datafile.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lbl_datafile.Location = New System.Drawing.Point(548, 242)
        Me.lbl_datafile.Name = "lbl_datafile"
        Me.lbl_datafile.Size = New System.Drawing.Size(130, 19)
        Me.lbl_datafile.TabIndex = 154
        Me.lbl_datafile.Text = "---"
        Me.lbl_datafile.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lbl_datafile.Visible = False
        '
        'cmd_searchconfigfile
        '
        Me.cmd_searchconfigfile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_searchconfigfile.Location = New System.Drawing.Point(593, 38)
        Me.cmd_searchconfigfile.Name = "cmd_searchconfigfile"
        Me.cmd_searchconfigfile.Size = New System.Drawing.Size(70, 20)
        Me.cmd_searchconfigfile.TabIndex = 203
        Me.cmd_searchconfigfile.Text = "..."
        Me.cmd_searchconfigfile.UseVisualStyleBackColor = True
        '
        'txt_configfile
        '
        Me.txt_configfile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_configfile.Location = New System.Drawing.Point(236, 38)
        Me.txt_configfile.Name = "txt_configfile"
        Me.txt_configfile.Size = New System.Drawing.Size(351, 20)
        Me.txt_configfile.TabIndex = 202
        '
        'lbl_dxaconffile
        '
        Me.lbl_dxaconffile.Location = New System.Drawing.Point(12, 42)
        Me.lbl_dxaconffile.Name = "lbl_dxaconffile"
        Me.lbl_dxaconffile.Size = New System.Drawing.Size(218, 16)
        Me.lbl_dxaconffile.TabIndex = 151
        Me.lbl_dxaconffile.Text = "Configuration File for DXAdvanced (/CC1)"
        Me.lbl_dxaconffile.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmd_defaulttargetdir
        '
        Me.cmd_defaulttargetdir.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_defaulttargetdir.Location = New System.Drawing.Point(593, 90)
        Me.cmd_defaulttargetdir.Name = "cmd_defaulttargetdir"
        Me.cmd_defaulttargetdir.Size = New System.Drawing.Size(70, 20)
        Me.cmd_defaulttargetdir.TabIndex = 207
        Me.cmd_defaulttargetdir.Text = "..."
        Me.cmd_defaulttargetdir.UseVisualStyleBackColor = True
        '
        'cmd_defaultdir
        '
        Me.cmd_defaultdir.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_defaultdir.Location = New System.Drawing.Point(593, 64)
        Me.cmd_defaultdir.Name = "cmd_defaultdir"
        Me.cmd_defaultdir.Size = New System.Drawing.Size(70, 20)
        Me.cmd_defaultdir.TabIndex = 205
        Me.cmd_defaultdir.Text = "..."
        Me.cmd_defaultdir.UseVisualStyleBackColor = True
        '
        'lbl_defaulttargetdir
        '
        Me.lbl_defaulttargetdir.Location = New System.Drawing.Point(12, 93)
        Me.lbl_defaulttargetdir.Name = "lbl_defaulttargetdir"
        Me.lbl_defaulttargetdir.Size = New System.Drawing.Size(218, 17)
        Me.lbl_defaulttargetdir.TabIndex = 148
        Me.lbl_defaulttargetdir.Text = "Default Taget Directory"
        Me.lbl_defaulttargetdir.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_defaultdir
        '
        Me.lbl_defaultdir.Location = New System.Drawing.Point(12, 67)
        Me.lbl_defaultdir.Name = "lbl_defaultdir"
        Me.lbl_defaultdir.Size = New System.Drawing.Size(218, 17)
        Me.lbl_defaultdir.TabIndex = 147
        Me.lbl_defaultdir.Text = "Default Data Directory"
        Me.lbl_defaultdir.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txt_defaulttargetdir
        '
        Me.txt_defaulttargetdir.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_defaulttargetdir.Location = New System.Drawing.Point(236, 90)
        Me.txt_defaulttargetdir.Name = "txt_defaulttargetdir"
        Me.txt_defaulttargetdir.Size = New System.Drawing.Size(351, 20)
        Me.txt_defaulttargetdir.TabIndex = 206
        '
        'txt_defaultdir
        '
        Me.txt_defaultdir.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_defaultdir.Location = New System.Drawing.Point(236, 64)
        Me.txt_defaultdir.Name = "txt_defaultdir"
        Me.txt_defaultdir.Size = New System.Drawing.Size(351, 20)
        Me.txt_defaultdir.TabIndex = 204
        '
        'lst_groups
        '
        Me.lst_groups.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lst_groups.CheckBoxes = True
        Me.lst_groups.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colGroup, Me.colCount, Me.colChannels})
        Me.lst_groups.Location = New System.Drawing.Point(33, 237)
        Me.lst_groups.Name = "lst_groups"
        Me.lst_groups.Size = New System.Drawing.Size(377, 121)
        Me.lst_groups.TabIndex = 214
        Me.lst_groups.UseCompatibleStateImageBehavior = False
        Me.lst_groups.View = System.Windows.Forms.View.Details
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
        'lst_fileinfo
        '
        Me.lst_fileinfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lst_fileinfo.BackColor = System.Drawing.SystemColors.ControlLight
        Me.lst_fileinfo.FormattingEnabled = True
        Me.lst_fileinfo.Location = New System.Drawing.Point(420, 264)
        Me.lst_fileinfo.Name = "lst_fileinfo"
        Me.lst_fileinfo.Size = New System.Drawing.Size(258, 95)
        Me.lst_fileinfo.TabIndex = 143
        '
        'lbl_channelsexcludesample
        '
        Me.lbl_channelsexcludesample.AutoSize = True
        Me.lbl_channelsexcludesample.Location = New System.Drawing.Point(233, 196)
        Me.lbl_channelsexcludesample.Name = "lbl_channelsexcludesample"
        Me.lbl_channelsexcludesample.Size = New System.Drawing.Size(140, 13)
        Me.lbl_channelsexcludesample.TabIndex = 33
        Me.lbl_channelsexcludesample.Text = "Sample: 12 | 13 | 14 | 40 | 41"
        '
        'cmd_findgroup
        '
        Me.cmd_findgroup.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_findgroup.Location = New System.Drawing.Point(420, 237)
        Me.cmd_findgroup.Name = "cmd_findgroup"
        Me.cmd_findgroup.Size = New System.Drawing.Size(122, 23)
        Me.cmd_findgroup.TabIndex = 213
        Me.cmd_findgroup.Text = "find group"
        Me.cmd_findgroup.UseVisualStyleBackColor = True
        '
        'lbl_channelsinclude
        '
        Me.lbl_channelsinclude.Location = New System.Drawing.Point(12, 215)
        Me.lbl_channelsinclude.Name = "lbl_channelsinclude"
        Me.lbl_channelsinclude.Size = New System.Drawing.Size(160, 13)
        Me.lbl_channelsinclude.TabIndex = 30
        Me.lbl_channelsinclude.Text = "Group Channel include"
        Me.lbl_channelsinclude.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmd_channelsexclude
        '
        Me.cmd_channelsexclude.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_channelsexclude.Location = New System.Drawing.Point(593, 171)
        Me.cmd_channelsexclude.Name = "cmd_channelsexclude"
        Me.cmd_channelsexclude.Size = New System.Drawing.Size(55, 22)
        Me.cmd_channelsexclude.TabIndex = 212
        Me.cmd_channelsexclude.Text = "|"
        Me.cmd_channelsexclude.UseVisualStyleBackColor = True
        '
        'txt_channelsexclude
        '
        Me.txt_channelsexclude.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_channelsexclude.Location = New System.Drawing.Point(236, 173)
        Me.txt_channelsexclude.Name = "txt_channelsexclude"
        Me.txt_channelsexclude.Size = New System.Drawing.Size(351, 20)
        Me.txt_channelsexclude.TabIndex = 211
        '
        'lbl_channelsexclude
        '
        Me.lbl_channelsexclude.Location = New System.Drawing.Point(12, 177)
        Me.lbl_channelsexclude.Name = "lbl_channelsexclude"
        Me.lbl_channelsexclude.Size = New System.Drawing.Size(218, 16)
        Me.lbl_channelsexclude.TabIndex = 27
        Me.lbl_channelsexclude.Text = "Channel exclude"
        Me.lbl_channelsexclude.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmd_searchtemplate
        '
        Me.cmd_searchtemplate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_searchtemplate.Location = New System.Drawing.Point(593, 15)
        Me.cmd_searchtemplate.Name = "cmd_searchtemplate"
        Me.cmd_searchtemplate.Size = New System.Drawing.Size(70, 20)
        Me.cmd_searchtemplate.TabIndex = 201
        Me.cmd_searchtemplate.Text = "..."
        Me.cmd_searchtemplate.UseVisualStyleBackColor = True
        '
        'cmb_dataperiod
        '
        Me.cmb_dataperiod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_dataperiod.FormattingEnabled = True
        Me.cmb_dataperiod.Location = New System.Drawing.Point(236, 141)
        Me.cmb_dataperiod.Name = "cmb_dataperiod"
        Me.cmb_dataperiod.Size = New System.Drawing.Size(87, 21)
        Me.cmb_dataperiod.TabIndex = 210
        '
        'cmb_stabilityperiod
        '
        Me.cmb_stabilityperiod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_stabilityperiod.FormattingEnabled = True
        Me.cmb_stabilityperiod.Location = New System.Drawing.Point(236, 116)
        Me.cmb_stabilityperiod.Name = "cmb_stabilityperiod"
        Me.cmb_stabilityperiod.Size = New System.Drawing.Size(87, 21)
        Me.cmb_stabilityperiod.TabIndex = 208
        '
        'txt_template
        '
        Me.txt_template.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_template.Location = New System.Drawing.Point(236, 15)
        Me.txt_template.Name = "txt_template"
        Me.txt_template.Size = New System.Drawing.Size(351, 20)
        Me.txt_template.TabIndex = 200
        '
        'lbl_dataperiod
        '
        Me.lbl_dataperiod.Location = New System.Drawing.Point(12, 144)
        Me.lbl_dataperiod.Name = "lbl_dataperiod"
        Me.lbl_dataperiod.Size = New System.Drawing.Size(218, 18)
        Me.lbl_dataperiod.TabIndex = 23
        Me.lbl_dataperiod.Text = "Data period"
        Me.lbl_dataperiod.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_stabilityperiod
        '
        Me.lbl_stabilityperiod.Location = New System.Drawing.Point(12, 119)
        Me.lbl_stabilityperiod.Name = "lbl_stabilityperiod"
        Me.lbl_stabilityperiod.Size = New System.Drawing.Size(218, 18)
        Me.lbl_stabilityperiod.TabIndex = 23
        Me.lbl_stabilityperiod.Text = "Stability period"
        Me.lbl_stabilityperiod.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(218, 16)
        Me.Label1.TabIndex = 23
        Me.Label1.Text = "Excel Template"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmd_lng
        '
        Me.cmd_lng.Location = New System.Drawing.Point(351, 12)
        Me.cmd_lng.Name = "cmd_lng"
        Me.cmd_lng.Size = New System.Drawing.Size(157, 29)
        Me.cmd_lng.TabIndex = 8
        Me.cmd_lng.Text = "set to lng file"
        Me.cmd_lng.UseVisualStyleBackColor = True
        Me.cmd_lng.Visible = False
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
        Me.SplitContainer2.Panel2.Controls.Add(Me.lbl_DEMO)
        Me.SplitContainer2.Panel2.Controls.Add(Me.cmd_lng)
        Me.SplitContainer2.Size = New System.Drawing.Size(1064, 52)
        Me.SplitContainer2.SplitterDistance = 374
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
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsl_name})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 505)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1064, 22)
        Me.StatusStrip1.TabIndex = 29
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'tsl_name
        '
        Me.tsl_name.Name = "tsl_name"
        Me.tsl_name.Size = New System.Drawing.Size(18, 17)
        Me.tsl_name.Text = ".-."
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'frm_furnace
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1064, 527)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip3)
        Me.Controls.Add(Me.SplitContainer2)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frm_furnace"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Furnace"
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.tab_settings.ResumeLayout(False)
        Me.tab_filesettings.ResumeLayout(False)
        Me.tab_filesettings.PerformLayout()
        Me.panel_infos.ResumeLayout(False)
        Me.panel_infos.PerformLayout()
        CType(Me.pic_warning, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tab_data.ResumeLayout(False)
        Me.tab_data.PerformLayout()
        CType(Me.cmb_measurementcount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pic_warning2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pic_warning1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tab_other.ResumeLayout(False)
        Me.tab_other.PerformLayout()
        CType(Me.txt_stabilityperiod, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pic_warning5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pic_warning4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pic_warning3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.Panel2.PerformLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
