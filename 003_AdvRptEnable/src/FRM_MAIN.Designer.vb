<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_main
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_main))
        Me.lbl_projectlist = New System.Windows.Forms.Label()
        Me.trv_projects = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.pnl_binfilemodus = New System.Windows.Forms.Panel()
        Me.lbl_binfilemodus = New System.Windows.Forms.Label()
        Me.opt_binfilemodusDEL = New System.Windows.Forms.RadioButton()
        Me.opt_binfilemodusINDEX = New System.Windows.Forms.RadioButton()
        Me.opt_binfilemodusMOVE = New System.Windows.Forms.RadioButton()
        Me.txt_targetpathsourcefile = New System.Windows.Forms.TextBox()
        Me.lbl_targetpathsourcefile = New System.Windows.Forms.Label()
        Me.txt_targetpath = New System.Windows.Forms.TextBox()
        Me.lbl_targetpath = New System.Windows.Forms.Label()
        Me.txt_sourcepath = New System.Windows.Forms.TextBox()
        Me.lbl_sourcepath = New System.Windows.Forms.Label()
        Me.cbx_ProjectActive = New System.Windows.Forms.CheckBox()
        Me.cbx_binfilemodusMOVEnoconversion = New System.Windows.Forms.CheckBox()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.lbl_projectcounter = New System.Windows.Forms.ToolStripLabel()
        Me.lbl_projectname = New System.Windows.Forms.ToolStripLabel()
        Me.tm_change = New System.Windows.Forms.Timer(Me.components)
        Me.lbl_deactiv = New System.Windows.Forms.Label()
        Me.lbl_activ = New System.Windows.Forms.Label()
        Me.tsb_save = New System.Windows.Forms.ToolStripButton()
        Me.tsb_undo = New System.Windows.Forms.ToolStripButton()
        Me.tsb_mnu_help = New System.Windows.Forms.ToolStripSplitButton()
        Me.tsb_help = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsb_Errorhandling = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsb_about = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsb_debugmenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsb_showExplorerApp = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsb_close = New System.Windows.Forms.ToolStripButton()
        Me.pic_lock = New System.Windows.Forms.PictureBox()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.pnl_binfilemodus.SuspendLayout()
        Me.ToolStrip3.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.pic_lock, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbl_projectlist
        '
        Me.lbl_projectlist.AutoSize = True
        Me.lbl_projectlist.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_projectlist.Location = New System.Drawing.Point(3, 9)
        Me.lbl_projectlist.Name = "lbl_projectlist"
        Me.lbl_projectlist.Size = New System.Drawing.Size(98, 24)
        Me.lbl_projectlist.TabIndex = 144
        Me.lbl_projectlist.Text = "Report List"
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
        Me.trv_projects.Location = New System.Drawing.Point(3, 36)
        Me.trv_projects.Name = "trv_projects"
        Me.trv_projects.SelectedImageIndex = 2
        Me.trv_projects.ShowLines = False
        Me.trv_projects.ShowPlusMinus = False
        Me.trv_projects.ShowRootLines = False
        Me.trv_projects.Size = New System.Drawing.Size(260, 352)
        Me.trv_projects.TabIndex = 143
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
        Me.ImageList1.Images.SetKeyName(10, "gtk-new.png")
        Me.ImageList1.Images.SetKeyName(11, "gtk-refresh.png")
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(12, 81)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.trv_projects)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lbl_projectlist)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.lbl_activ)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lbl_deactiv)
        Me.SplitContainer1.Panel2.Controls.Add(Me.pnl_binfilemodus)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txt_targetpathsourcefile)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lbl_targetpathsourcefile)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txt_targetpath)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lbl_targetpath)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txt_sourcepath)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lbl_sourcepath)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cbx_ProjectActive)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cbx_binfilemodusMOVEnoconversion)
        Me.SplitContainer1.Size = New System.Drawing.Size(707, 391)
        Me.SplitContainer1.SplitterDistance = 266
        Me.SplitContainer1.TabIndex = 151
        '
        'pnl_binfilemodus
        '
        Me.pnl_binfilemodus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnl_binfilemodus.Controls.Add(Me.lbl_binfilemodus)
        Me.pnl_binfilemodus.Controls.Add(Me.opt_binfilemodusDEL)
        Me.pnl_binfilemodus.Controls.Add(Me.opt_binfilemodusINDEX)
        Me.pnl_binfilemodus.Controls.Add(Me.opt_binfilemodusMOVE)
        Me.pnl_binfilemodus.Enabled = False
        Me.pnl_binfilemodus.Location = New System.Drawing.Point(21, 314)
        Me.pnl_binfilemodus.Name = "pnl_binfilemodus"
        Me.pnl_binfilemodus.Size = New System.Drawing.Size(413, 74)
        Me.pnl_binfilemodus.TabIndex = 160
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
        Me.opt_binfilemodusDEL.Location = New System.Drawing.Point(140, 53)
        Me.opt_binfilemodusDEL.Name = "opt_binfilemodusDEL"
        Me.opt_binfilemodusDEL.Size = New System.Drawing.Size(67, 17)
        Me.opt_binfilemodusDEL.TabIndex = 3
        Me.opt_binfilemodusDEL.Text = "DELETE"
        Me.opt_binfilemodusDEL.UseVisualStyleBackColor = True
        '
        'opt_binfilemodusINDEX
        '
        Me.opt_binfilemodusINDEX.AutoSize = True
        Me.opt_binfilemodusINDEX.Location = New System.Drawing.Point(140, 30)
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
        'txt_targetpathsourcefile
        '
        Me.txt_targetpathsourcefile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_targetpathsourcefile.BackColor = System.Drawing.SystemColors.Window
        Me.txt_targetpathsourcefile.Enabled = False
        Me.txt_targetpathsourcefile.Location = New System.Drawing.Point(168, 141)
        Me.txt_targetpathsourcefile.Name = "txt_targetpathsourcefile"
        Me.txt_targetpathsourcefile.Size = New System.Drawing.Size(266, 20)
        Me.txt_targetpathsourcefile.TabIndex = 159
        '
        'lbl_targetpathsourcefile
        '
        Me.lbl_targetpathsourcefile.Enabled = False
        Me.lbl_targetpathsourcefile.Location = New System.Drawing.Point(16, 144)
        Me.lbl_targetpathsourcefile.Name = "lbl_targetpathsourcefile"
        Me.lbl_targetpathsourcefile.Size = New System.Drawing.Size(146, 15)
        Me.lbl_targetpathsourcefile.TabIndex = 158
        Me.lbl_targetpathsourcefile.Text = "Target Path for Sourcefile"
        Me.lbl_targetpathsourcefile.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txt_targetpath
        '
        Me.txt_targetpath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_targetpath.Enabled = False
        Me.txt_targetpath.Location = New System.Drawing.Point(168, 115)
        Me.txt_targetpath.Name = "txt_targetpath"
        Me.txt_targetpath.Size = New System.Drawing.Size(266, 20)
        Me.txt_targetpath.TabIndex = 156
        '
        'lbl_targetpath
        '
        Me.lbl_targetpath.Enabled = False
        Me.lbl_targetpath.Location = New System.Drawing.Point(10, 117)
        Me.lbl_targetpath.Name = "lbl_targetpath"
        Me.lbl_targetpath.Size = New System.Drawing.Size(152, 20)
        Me.lbl_targetpath.TabIndex = 157
        Me.lbl_targetpath.Text = "Target Path"
        Me.lbl_targetpath.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txt_sourcepath
        '
        Me.txt_sourcepath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_sourcepath.Enabled = False
        Me.txt_sourcepath.Location = New System.Drawing.Point(168, 89)
        Me.txt_sourcepath.Name = "txt_sourcepath"
        Me.txt_sourcepath.Size = New System.Drawing.Size(266, 20)
        Me.txt_sourcepath.TabIndex = 155
        '
        'lbl_sourcepath
        '
        Me.lbl_sourcepath.Location = New System.Drawing.Point(13, 91)
        Me.lbl_sourcepath.Name = "lbl_sourcepath"
        Me.lbl_sourcepath.Size = New System.Drawing.Size(148, 15)
        Me.lbl_sourcepath.TabIndex = 154
        Me.lbl_sourcepath.Text = "Source Path"
        Me.lbl_sourcepath.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cbx_ProjectActive
        '
        Me.cbx_ProjectActive.AutoSize = True
        Me.cbx_ProjectActive.Checked = True
        Me.cbx_ProjectActive.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbx_ProjectActive.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbx_ProjectActive.Location = New System.Drawing.Point(21, 53)
        Me.cbx_ProjectActive.Name = "cbx_ProjectActive"
        Me.cbx_ProjectActive.Size = New System.Drawing.Size(106, 17)
        Me.cbx_ProjectActive.TabIndex = 152
        Me.cbx_ProjectActive.Text = "Project Active"
        Me.cbx_ProjectActive.UseVisualStyleBackColor = True
        '
        'cbx_binfilemodusMOVEnoconversion
        '
        Me.cbx_binfilemodusMOVEnoconversion.AutoSize = True
        Me.cbx_binfilemodusMOVEnoconversion.Location = New System.Drawing.Point(21, 189)
        Me.cbx_binfilemodusMOVEnoconversion.Name = "cbx_binfilemodusMOVEnoconversion"
        Me.cbx_binfilemodusMOVEnoconversion.Size = New System.Drawing.Size(95, 17)
        Me.cbx_binfilemodusMOVEnoconversion.TabIndex = 153
        Me.cbx_binfilemodusMOVEnoconversion.Text = "MOVE file only"
        Me.cbx_binfilemodusMOVEnoconversion.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 475)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(731, 22)
        Me.StatusStrip1.TabIndex = 152
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStrip3
        '
        Me.ToolStrip3.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsb_mnu_help, Me.tsb_close, Me.ToolStripSeparator6})
        Me.ToolStrip3.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.Size = New System.Drawing.Size(731, 39)
        Me.ToolStrip3.TabIndex = 153
        Me.ToolStrip3.Text = "ToolStrip2"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 39)
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsb_save, Me.tsb_undo, Me.ToolStripSeparator4, Me.lbl_projectcounter, Me.lbl_projectname})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 39)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(731, 39)
        Me.ToolStrip1.TabIndex = 154
        Me.ToolStrip1.Text = "ToolStrip2"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 39)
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
        'tm_change
        '
        Me.tm_change.Enabled = True
        Me.tm_change.Interval = 1000
        '
        'lbl_deactiv
        '
        Me.lbl_deactiv.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_deactiv.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lbl_deactiv.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_deactiv.ForeColor = System.Drawing.Color.Red
        Me.lbl_deactiv.Location = New System.Drawing.Point(18, 212)
        Me.lbl_deactiv.Name = "lbl_deactiv"
        Me.lbl_deactiv.Size = New System.Drawing.Size(416, 99)
        Me.lbl_deactiv.TabIndex = 161
        Me.lbl_deactiv.Text = "The convertion of data files are deactiv!! No report will be generate for the nex" & _
    "t data files!!!"
        Me.lbl_deactiv.Visible = False
        '
        'lbl_activ
        '
        Me.lbl_activ.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_activ.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_activ.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lbl_activ.Location = New System.Drawing.Point(17, 212)
        Me.lbl_activ.Name = "lbl_activ"
        Me.lbl_activ.Size = New System.Drawing.Size(416, 51)
        Me.lbl_activ.TabIndex = 162
        Me.lbl_activ.Text = "The report generation is active!!"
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
        'pic_lock
        '
        Me.pic_lock.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pic_lock.BackColor = System.Drawing.Color.Transparent
        Me.pic_lock.Image = My.Resources.Resources.stock_lock
        Me.pic_lock.Location = New System.Drawing.Point(304, 39)
        Me.pic_lock.Name = "pic_lock"
        Me.pic_lock.Size = New System.Drawing.Size(51, 49)
        Me.pic_lock.TabIndex = 163
        Me.pic_lock.TabStop = False
        Me.pic_lock.Visible = False
        '
        'frm_main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(731, 497)
        Me.Controls.Add(Me.pic_lock)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.ToolStrip3)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frm_main"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "AdvancedReport Enable Disable Project"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.pnl_binfilemodus.ResumeLayout(False)
        Me.pnl_binfilemodus.PerformLayout()
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.pic_lock, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbl_projectlist As System.Windows.Forms.Label
    Friend WithEvents trv_projects As System.Windows.Forms.TreeView
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStrip3 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsb_mnu_help As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents tsb_help As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsb_Errorhandling As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsb_about As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsb_debugmenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsb_showExplorerApp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsb_close As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cbx_ProjectActive As System.Windows.Forms.CheckBox
    Friend WithEvents cbx_binfilemodusMOVEnoconversion As System.Windows.Forms.CheckBox
    Friend WithEvents pnl_binfilemodus As System.Windows.Forms.Panel
    Friend WithEvents lbl_binfilemodus As System.Windows.Forms.Label
    Friend WithEvents opt_binfilemodusDEL As System.Windows.Forms.RadioButton
    Friend WithEvents opt_binfilemodusINDEX As System.Windows.Forms.RadioButton
    Friend WithEvents opt_binfilemodusMOVE As System.Windows.Forms.RadioButton
    Friend WithEvents txt_targetpathsourcefile As System.Windows.Forms.TextBox
    Friend WithEvents lbl_targetpathsourcefile As System.Windows.Forms.Label
    Friend WithEvents txt_targetpath As System.Windows.Forms.TextBox
    Friend WithEvents lbl_targetpath As System.Windows.Forms.Label
    Friend WithEvents txt_sourcepath As System.Windows.Forms.TextBox
    Friend WithEvents lbl_sourcepath As System.Windows.Forms.Label
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsb_save As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsb_undo As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lbl_projectcounter As System.Windows.Forms.ToolStripLabel
    Friend WithEvents lbl_projectname As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tm_change As System.Windows.Forms.Timer
    Friend WithEvents lbl_deactiv As System.Windows.Forms.Label
    Friend WithEvents lbl_activ As System.Windows.Forms.Label
    Friend WithEvents pic_lock As System.Windows.Forms.PictureBox

End Class
