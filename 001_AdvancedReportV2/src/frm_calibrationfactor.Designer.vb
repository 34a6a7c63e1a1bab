<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_calibrationfactor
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_calibrationfactor))
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.txt_projectname = New System.Windows.Forms.ToolStripTextBox()
        Me.tsb_new = New System.Windows.Forms.ToolStripButton()
        Me.tsb_del = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsb_save = New System.Windows.Forms.ToolStripButton()
        Me.tsb_undo = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.lbl_projectname = New System.Windows.Forms.ToolStripLabel()
        Me.tsb_close = New System.Windows.Forms.ToolStripButton()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.trv_projects = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.pnl_table = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsb_gridplus1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsb_delrow = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsb_import = New System.Windows.Forms.ToolStripButton()
        Me.tsb_export = New System.Windows.Forms.ToolStripButton()
        Me.grd_grid = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column13 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cmd_lng = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.tm_change = New System.Windows.Forms.Timer(Me.components)
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.lbl_DEMO = New System.Windows.Forms.Label()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.tsl_counter = New System.Windows.Forms.ToolStripStatusLabel()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ToolStrip3.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.pnl_table.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.grd_grid, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.txt_projectname, Me.tsb_new, Me.tsb_del, Me.ToolStripSeparator1, Me.tsb_save, Me.tsb_undo, Me.ToolStripSeparator4, Me.tsb_close, Me.lbl_projectname})
        Me.ToolStrip3.Location = New System.Drawing.Point(0, 52)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.Size = New System.Drawing.Size(974, 39)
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
        Me.SplitContainer1.Panel2.Controls.Add(Me.pnl_table)
        Me.SplitContainer1.Size = New System.Drawing.Size(974, 409)
        Me.SplitContainer1.SplitterDistance = 196
        Me.SplitContainer1.TabIndex = 27
        '
        'trv_projects
        '
        Me.trv_projects.AllowDrop = True
        Me.trv_projects.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.trv_projects.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trv_projects.ImageIndex = 0
        Me.trv_projects.ImageList = Me.ImageList1
        Me.trv_projects.Location = New System.Drawing.Point(7, 3)
        Me.trv_projects.Name = "trv_projects"
        Me.trv_projects.SelectedImageIndex = 2
        Me.trv_projects.ShowLines = False
        Me.trv_projects.ShowPlusMinus = False
        Me.trv_projects.ShowRootLines = False
        Me.trv_projects.Size = New System.Drawing.Size(182, 403)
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
        'pnl_table
        '
        Me.pnl_table.AutoScroll = True
        Me.pnl_table.AutoSize = True
        Me.pnl_table.BackColor = System.Drawing.SystemColors.Window
        Me.pnl_table.Controls.Add(Me.PictureBox1)
        Me.pnl_table.Controls.Add(Me.ToolStrip1)
        Me.pnl_table.Controls.Add(Me.grd_grid)
        Me.pnl_table.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl_table.Location = New System.Drawing.Point(0, 0)
        Me.pnl_table.Name = "pnl_table"
        Me.pnl_table.Size = New System.Drawing.Size(774, 409)
        Me.pnl_table.TabIndex = 0
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.Image = My.Resources.Resources._078464_blue_jelly_icon_business_clipboard2_sc1
        Me.PictureBox1.Location = New System.Drawing.Point(689, -1)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(85, 65)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 152
        Me.PictureBox1.TabStop = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsb_gridplus1, Me.ToolStripSeparator2, Me.tsb_delrow, Me.ToolStripSeparator3, Me.tsb_export, Me.tsb_import})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(774, 39)
        Me.ToolStrip1.TabIndex = 162
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tsb_gridplus1
        '
        Me.tsb_gridplus1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_gridplus1.Image = My.Resources.Resources.add_sheet
        Me.tsb_gridplus1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_gridplus1.Name = "tsb_gridplus1"
        Me.tsb_gridplus1.Size = New System.Drawing.Size(36, 36)
        Me.tsb_gridplus1.Text = "+1"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 39)
        '
        'tsb_delrow
        '
        Me.tsb_delrow.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_delrow.Image = My.Resources.Resources.recycge
        Me.tsb_delrow.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_delrow.Name = "tsb_delrow"
        Me.tsb_delrow.Size = New System.Drawing.Size(36, 36)
        Me.tsb_delrow.Text = "-1"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 39)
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
        'tsb_export
        '
        Me.tsb_export.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_export.Image = My.Resources.Resources.export1
        Me.tsb_export.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_export.Name = "tsb_export"
        Me.tsb_export.Size = New System.Drawing.Size(36, 36)
        Me.tsb_export.Text = "export"
        '
        'grd_grid
        '
        Me.grd_grid.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grd_grid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grd_grid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3, Me.Column4, Me.Column5, Me.Column6, Me.Column7, Me.Column8, Me.Column9, Me.Column10, Me.Column11, Me.Column12, Me.Column13})
        Me.grd_grid.Location = New System.Drawing.Point(3, 70)
        Me.grd_grid.Name = "grd_grid"
        Me.grd_grid.Size = New System.Drawing.Size(759, 312)
        Me.grd_grid.TabIndex = 159
        '
        'Column1
        '
        Me.Column1.Frozen = True
        Me.Column1.HeaderText = "Serial No"
        Me.Column1.Name = "Column1"
        Me.Column1.Width = 150
        '
        'Column2
        '
        Me.Column2.HeaderText = "1"
        Me.Column2.Name = "Column2"
        Me.Column2.Width = 60
        '
        'Column3
        '
        Me.Column3.HeaderText = "2"
        Me.Column3.Name = "Column3"
        Me.Column3.Width = 60
        '
        'Column4
        '
        Me.Column4.HeaderText = "3"
        Me.Column4.Name = "Column4"
        Me.Column4.Width = 60
        '
        'Column5
        '
        Me.Column5.HeaderText = "4"
        Me.Column5.Name = "Column5"
        Me.Column5.Width = 60
        '
        'Column6
        '
        Me.Column6.HeaderText = "5"
        Me.Column6.Name = "Column6"
        Me.Column6.Width = 60
        '
        'Column7
        '
        Me.Column7.HeaderText = "6"
        Me.Column7.Name = "Column7"
        Me.Column7.Width = 60
        '
        'Column8
        '
        Me.Column8.HeaderText = "7"
        Me.Column8.Name = "Column8"
        Me.Column8.Width = 60
        '
        'Column9
        '
        Me.Column9.HeaderText = "8"
        Me.Column9.Name = "Column9"
        Me.Column9.Width = 60
        '
        'Column10
        '
        Me.Column10.HeaderText = "9"
        Me.Column10.Name = "Column10"
        Me.Column10.Width = 60
        '
        'Column11
        '
        Me.Column11.HeaderText = "10"
        Me.Column11.Name = "Column11"
        Me.Column11.Width = 60
        '
        'Column12
        '
        Me.Column12.HeaderText = "11"
        Me.Column12.Name = "Column12"
        '
        'Column13
        '
        Me.Column13.HeaderText = "12"
        Me.Column13.Name = "Column13"
        Me.Column13.Width = 60
        '
        'cmd_lng
        '
        Me.cmd_lng.Location = New System.Drawing.Point(347, 6)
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
        Me.SplitContainer2.Size = New System.Drawing.Size(974, 52)
        Me.SplitContainer2.SplitterDistance = 343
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
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsl_counter})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 509)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(974, 22)
        Me.StatusStrip1.TabIndex = 29
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'tsl_counter
        '
        Me.tsl_counter.Name = "tsl_counter"
        Me.tsl_counter.Size = New System.Drawing.Size(22, 17)
        Me.tsl_counter.Text = "---"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'frm_calibrationfactor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(974, 531)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip3)
        Me.Controls.Add(Me.SplitContainer2)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frm_calibrationfactor"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Calibration Factor"
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.pnl_table.ResumeLayout(False)
        Me.pnl_table.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.grd_grid, System.ComponentModel.ISupportInitialize).EndInit()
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
    Friend WithEvents ToolStrip3 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsb_save As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsb_undo As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsb_new As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents txt_projectname As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents tsb_del As System.Windows.Forms.ToolStripButton
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents trv_projects As System.Windows.Forms.TreeView
    Friend WithEvents lbl_projectname As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tm_change As System.Windows.Forms.Timer
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents cmd_lng As System.Windows.Forms.Button
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_DEMO As System.Windows.Forms.Label
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents tsb_close As System.Windows.Forms.ToolStripButton
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents pnl_table As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents grd_grid As System.Windows.Forms.DataGridView
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column10 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column11 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column12 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column13 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents tsl_counter As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsb_gridplus1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsb_delrow As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsb_import As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsb_export As System.Windows.Forms.ToolStripButton
End Class
