<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_mdic_scan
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_mdic_scan))
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Sys_tray = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.lbl_projectlist = New System.Windows.Forms.Label()
        Me.trv_projects = New System.Windows.Forms.TreeView()
        Me.cbx_statusdetails = New System.Windows.Forms.CheckBox()
        Me.cmd_datafilesView = New System.Windows.Forms.Button()
        Me.cmd_openTargetfolder = New System.Windows.Forms.Button()
        Me.cmd_fileselect = New System.Windows.Forms.Button()
        Me.cmd_filedel = New System.Windows.Forms.Button()
        Me.lbl_projectname = New System.Windows.Forms.Label()
        Me.cmd_manuelstart = New System.Windows.Forms.Button()
        Me.lst_status = New System.Windows.Forms.ListBox()
        Me.lbl_fileinwork = New System.Windows.Forms.Label()
        Me.lst_filesfinished = New System.Windows.Forms.ListBox()
        Me.lst_filesin = New System.Windows.Forms.ListBox()
        Me.lst_fileinfo = New System.Windows.Forms.ListBox()
        Me.cmd_lng = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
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
        'Sys_tray
        '
        Me.Sys_tray.Icon = CType(resources.GetObject("Sys_tray.Icon"), System.Drawing.Icon)
        Me.Sys_tray.Text = "NotifyIcon1"
        Me.Sys_tray.Visible = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.lbl_projectlist)
        Me.SplitContainer1.Panel1.Controls.Add(Me.trv_projects)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.cbx_statusdetails)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cmd_datafilesView)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cmd_openTargetfolder)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cmd_fileselect)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cmd_filedel)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lbl_projectname)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cmd_manuelstart)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lst_status)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lbl_fileinwork)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lst_filesfinished)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lst_filesin)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lst_fileinfo)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cmd_lng)
        Me.SplitContainer1.Size = New System.Drawing.Size(867, 543)
        Me.SplitContainer1.SplitterDistance = 220
        Me.SplitContainer1.SplitterWidth = 6
        Me.SplitContainer1.TabIndex = 140
        '
        'lbl_projectlist
        '
        Me.lbl_projectlist.AutoSize = True
        Me.lbl_projectlist.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_projectlist.Location = New System.Drawing.Point(6, 4)
        Me.lbl_projectlist.Name = "lbl_projectlist"
        Me.lbl_projectlist.Size = New System.Drawing.Size(98, 24)
        Me.lbl_projectlist.TabIndex = 142
        Me.lbl_projectlist.Text = "Report List"
        '
        'trv_projects
        '
        Me.trv_projects.AllowDrop = True
        Me.trv_projects.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.trv_projects.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.trv_projects.ImageIndex = 2
        Me.trv_projects.ImageList = Me.ImageList1
        Me.trv_projects.Location = New System.Drawing.Point(10, 38)
        Me.trv_projects.Name = "trv_projects"
        Me.trv_projects.SelectedImageIndex = 2
        Me.trv_projects.ShowLines = False
        Me.trv_projects.ShowPlusMinus = False
        Me.trv_projects.ShowRootLines = False
        Me.trv_projects.Size = New System.Drawing.Size(201, 494)
        Me.trv_projects.TabIndex = 141
        '
        'cbx_statusdetails
        '
        Me.cbx_statusdetails.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbx_statusdetails.AutoSize = True
        Me.cbx_statusdetails.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cbx_statusdetails.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cbx_statusdetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbx_statusdetails.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbx_statusdetails.Location = New System.Drawing.Point(543, 278)
        Me.cbx_statusdetails.Name = "cbx_statusdetails"
        Me.cbx_statusdetails.Size = New System.Drawing.Size(86, 17)
        Me.cbx_statusdetails.TabIndex = 168
        Me.cbx_statusdetails.Text = " Detail Info"
        Me.cbx_statusdetails.UseVisualStyleBackColor = True
        '
        'cmd_datafilesView
        '
        Me.cmd_datafilesView.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_datafilesView.BackgroundImage = My.Resources.Resources._078464_blue_jelly_icon_business_clipboard2_sc1
        Me.cmd_datafilesView.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.cmd_datafilesView.Location = New System.Drawing.Point(598, 36)
        Me.cmd_datafilesView.Name = "cmd_datafilesView"
        Me.cmd_datafilesView.Size = New System.Drawing.Size(31, 33)
        Me.cmd_datafilesView.TabIndex = 167
        Me.cmd_datafilesView.UseVisualStyleBackColor = True
        Me.cmd_datafilesView.Visible = False
        '
        'cmd_openTargetfolder
        '
        Me.cmd_openTargetfolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_openTargetfolder.Enabled = False
        Me.cmd_openTargetfolder.Location = New System.Drawing.Point(543, 242)
        Me.cmd_openTargetfolder.Name = "cmd_openTargetfolder"
        Me.cmd_openTargetfolder.Size = New System.Drawing.Size(86, 20)
        Me.cmd_openTargetfolder.TabIndex = 166
        Me.cmd_openTargetfolder.Text = "..."
        Me.cmd_openTargetfolder.UseVisualStyleBackColor = True
        '
        'cmd_fileselect
        '
        Me.cmd_fileselect.Enabled = False
        Me.cmd_fileselect.Image = My.Resources.Resources.document_open
        Me.cmd_fileselect.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmd_fileselect.Location = New System.Drawing.Point(3, 36)
        Me.cmd_fileselect.Name = "cmd_fileselect"
        Me.cmd_fileselect.Size = New System.Drawing.Size(235, 45)
        Me.cmd_fileselect.TabIndex = 141
        Me.cmd_fileselect.Text = "Select File"
        Me.cmd_fileselect.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmd_fileselect.UseVisualStyleBackColor = True
        '
        'cmd_filedel
        '
        Me.cmd_filedel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_filedel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.cmd_filedel.Image = My.Resources.Resources.editdelete
        Me.cmd_filedel.Location = New System.Drawing.Point(598, 85)
        Me.cmd_filedel.Name = "cmd_filedel"
        Me.cmd_filedel.Size = New System.Drawing.Size(31, 33)
        Me.cmd_filedel.TabIndex = 165
        Me.cmd_filedel.UseVisualStyleBackColor = True
        Me.cmd_filedel.Visible = False
        '
        'lbl_projectname
        '
        Me.lbl_projectname.AutoSize = True
        Me.lbl_projectname.BackColor = System.Drawing.Color.Transparent
        Me.lbl_projectname.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_projectname.ForeColor = System.Drawing.Color.DodgerBlue
        Me.lbl_projectname.Location = New System.Drawing.Point(9, 4)
        Me.lbl_projectname.Name = "lbl_projectname"
        Me.lbl_projectname.Size = New System.Drawing.Size(24, 25)
        Me.lbl_projectname.TabIndex = 149
        Me.lbl_projectname.Text = "~"
        '
        'cmd_manuelstart
        '
        Me.cmd_manuelstart.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_manuelstart.Enabled = False
        Me.cmd_manuelstart.Image = CType(resources.GetObject("cmd_manuelstart.Image"), System.Drawing.Image)
        Me.cmd_manuelstart.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmd_manuelstart.Location = New System.Drawing.Point(244, 142)
        Me.cmd_manuelstart.Name = "cmd_manuelstart"
        Me.cmd_manuelstart.Size = New System.Drawing.Size(349, 45)
        Me.cmd_manuelstart.TabIndex = 148
        Me.cmd_manuelstart.Text = "Start"
        Me.cmd_manuelstart.UseVisualStyleBackColor = True
        '
        'lst_status
        '
        Me.lst_status.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lst_status.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lst_status.FormattingEnabled = True
        Me.lst_status.Location = New System.Drawing.Point(244, 269)
        Me.lst_status.Name = "lst_status"
        Me.lst_status.ScrollAlwaysVisible = True
        Me.lst_status.Size = New System.Drawing.Size(293, 264)
        Me.lst_status.TabIndex = 146
        '
        'lbl_fileinwork
        '
        Me.lbl_fileinwork.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_fileinwork.BackColor = System.Drawing.SystemColors.ControlLight
        Me.lbl_fileinwork.Location = New System.Drawing.Point(244, 121)
        Me.lbl_fileinwork.Name = "lbl_fileinwork"
        Me.lbl_fileinwork.Size = New System.Drawing.Size(349, 18)
        Me.lbl_fileinwork.TabIndex = 145
        Me.lbl_fileinwork.Text = "---"
        '
        'lst_filesfinished
        '
        Me.lst_filesfinished.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lst_filesfinished.BackColor = System.Drawing.SystemColors.ControlLight
        Me.lst_filesfinished.FormattingEnabled = True
        Me.lst_filesfinished.Location = New System.Drawing.Point(244, 193)
        Me.lst_filesfinished.Name = "lst_filesfinished"
        Me.lst_filesfinished.Size = New System.Drawing.Size(293, 69)
        Me.lst_filesfinished.TabIndex = 144
        '
        'lst_filesin
        '
        Me.lst_filesin.AllowDrop = True
        Me.lst_filesin.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lst_filesin.FormattingEnabled = True
        Me.lst_filesin.Location = New System.Drawing.Point(244, 36)
        Me.lst_filesin.Name = "lst_filesin"
        Me.lst_filesin.Size = New System.Drawing.Size(348, 82)
        Me.lst_filesin.TabIndex = 143
        '
        'lst_fileinfo
        '
        Me.lst_fileinfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lst_fileinfo.BackColor = System.Drawing.SystemColors.ControlLight
        Me.lst_fileinfo.FormattingEnabled = True
        Me.lst_fileinfo.Location = New System.Drawing.Point(3, 87)
        Me.lst_fileinfo.Name = "lst_fileinfo"
        Me.lst_fileinfo.Size = New System.Drawing.Size(235, 446)
        Me.lst_fileinfo.TabIndex = 142
        Me.lst_fileinfo.Visible = False
        '
        'cmd_lng
        '
        Me.cmd_lng.Location = New System.Drawing.Point(316, 1)
        Me.cmd_lng.Name = "cmd_lng"
        Me.cmd_lng.Size = New System.Drawing.Size(157, 29)
        Me.cmd_lng.TabIndex = 140
        Me.cmd_lng.Text = "set to lng file"
        Me.cmd_lng.UseVisualStyleBackColor = True
        Me.cmd_lng.Visible = False
        '
        'frm_mdic_scan
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(867, 543)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "frm_mdic_scan"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Sys_tray As System.Windows.Forms.NotifyIcon
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents lbl_projectlist As System.Windows.Forms.Label
    Friend WithEvents trv_projects As System.Windows.Forms.TreeView
    Friend WithEvents lbl_projectname As System.Windows.Forms.Label
    Friend WithEvents cmd_manuelstart As System.Windows.Forms.Button
    Friend WithEvents lst_status As System.Windows.Forms.ListBox
    Friend WithEvents lbl_fileinwork As System.Windows.Forms.Label
    Friend WithEvents lst_filesfinished As System.Windows.Forms.ListBox
    Friend WithEvents lst_filesin As System.Windows.Forms.ListBox
    Friend WithEvents lst_fileinfo As System.Windows.Forms.ListBox
    Friend WithEvents cmd_fileselect As System.Windows.Forms.Button
    Friend WithEvents cmd_lng As System.Windows.Forms.Button
    Friend WithEvents cmd_filedel As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cmd_openTargetfolder As System.Windows.Forms.Button
    Friend WithEvents cmd_datafilesView As System.Windows.Forms.Button
    Friend WithEvents cbx_statusdetails As System.Windows.Forms.CheckBox
End Class
