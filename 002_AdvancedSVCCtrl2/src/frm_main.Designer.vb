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
    Me.gbx_service = New System.Windows.Forms.GroupBox()
    Me.lbl_servicenameset = New System.Windows.Forms.Label()
    Me.lbl_servicename = New System.Windows.Forms.Label()
    Me.lbl_serviceusernameset = New System.Windows.Forms.Label()
    Me.lbl_serviceusername = New System.Windows.Forms.Label()
    Me.lbl_serviceerror = New System.Windows.Forms.Label()
    Me.cmd_uninstallservice = New System.Windows.Forms.Button()
    Me.lbl_Admin = New System.Windows.Forms.Label()
    Me.cmd_installservice = New System.Windows.Forms.Button()
    Me.PictureBox2 = New System.Windows.Forms.PictureBox()
    Me.cmd_svccont = New System.Windows.Forms.Button()
    Me.cmd_svcpause = New System.Windows.Forms.Button()
    Me.cmd_svcstop = New System.Windows.Forms.Button()
    Me.cmd_svcstart = New System.Windows.Forms.Button()
    Me.lbl_thisPC = New System.Windows.Forms.Label()
    Me.Label31 = New System.Windows.Forms.Label()
    Me.lbl_StatusService = New System.Windows.Forms.Label()
    Me.Label25 = New System.Windows.Forms.Label()
    Me.cmd_showservices = New System.Windows.Forms.Button()
    Me.tm_service = New System.Windows.Forms.Timer(Me.components)
    Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
    Me.tslbl_Service = New System.Windows.Forms.ToolStripStatusLabel()
    Me.tslbl_Space = New System.Windows.Forms.ToolStripStatusLabel()
    Me.tslbl_Version = New System.Windows.Forms.ToolStripStatusLabel()
    Me.cmd_exit = New System.Windows.Forms.Button()
    Me.PictureBox1 = New System.Windows.Forms.PictureBox()
    Me.btn_RunAsAdmin = New System.Windows.Forms.Button()
    Me.gbx_service.SuspendLayout()
    CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.StatusStrip1.SuspendLayout()
    CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'gbx_service
    '
    Me.gbx_service.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.gbx_service.Controls.Add(Me.lbl_servicenameset)
    Me.gbx_service.Controls.Add(Me.lbl_servicename)
    Me.gbx_service.Controls.Add(Me.lbl_serviceusernameset)
    Me.gbx_service.Controls.Add(Me.lbl_serviceusername)
    Me.gbx_service.Controls.Add(Me.lbl_serviceerror)
    Me.gbx_service.Controls.Add(Me.cmd_uninstallservice)
    Me.gbx_service.Controls.Add(Me.lbl_Admin)
    Me.gbx_service.Controls.Add(Me.cmd_installservice)
    Me.gbx_service.Controls.Add(Me.PictureBox2)
    Me.gbx_service.Controls.Add(Me.cmd_svccont)
    Me.gbx_service.Controls.Add(Me.cmd_svcpause)
    Me.gbx_service.Controls.Add(Me.cmd_svcstop)
    Me.gbx_service.Controls.Add(Me.cmd_svcstart)
    Me.gbx_service.Controls.Add(Me.lbl_thisPC)
    Me.gbx_service.Controls.Add(Me.Label31)
    Me.gbx_service.Controls.Add(Me.lbl_StatusService)
    Me.gbx_service.Controls.Add(Me.Label25)
    Me.gbx_service.Location = New System.Drawing.Point(6, 51)
    Me.gbx_service.Name = "gbx_service"
    Me.gbx_service.Size = New System.Drawing.Size(601, 204)
    Me.gbx_service.TabIndex = 0
    Me.gbx_service.TabStop = False
    Me.gbx_service.Text = "Service"
    '
    'lbl_servicenameset
    '
    Me.lbl_servicenameset.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.lbl_servicenameset.AutoSize = True
    Me.lbl_servicenameset.ForeColor = System.Drawing.Color.Coral
    Me.lbl_servicenameset.Location = New System.Drawing.Point(297, 144)
    Me.lbl_servicenameset.Name = "lbl_servicenameset"
    Me.lbl_servicenameset.Size = New System.Drawing.Size(94, 13)
    Me.lbl_servicenameset.TabIndex = 33
    Me.lbl_servicenameset.Text = "AdvancedRptSVC"
    '
    'lbl_servicename
    '
    Me.lbl_servicename.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.lbl_servicename.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lbl_servicename.Location = New System.Drawing.Point(128, 144)
    Me.lbl_servicename.Name = "lbl_servicename"
    Me.lbl_servicename.Size = New System.Drawing.Size(163, 13)
    Me.lbl_servicename.TabIndex = 32
    Me.lbl_servicename.Text = "Service Name:"
    Me.lbl_servicename.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'lbl_serviceusernameset
    '
    Me.lbl_serviceusernameset.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.lbl_serviceusernameset.AutoSize = True
    Me.lbl_serviceusernameset.ForeColor = System.Drawing.Color.Coral
    Me.lbl_serviceusernameset.Location = New System.Drawing.Point(297, 124)
    Me.lbl_serviceusernameset.Name = "lbl_serviceusernameset"
    Me.lbl_serviceusernameset.Size = New System.Drawing.Size(71, 13)
    Me.lbl_serviceusernameset.TabIndex = 31
    Me.lbl_serviceusernameset.Text = """Systemuser"""
    '
    'lbl_serviceusername
    '
    Me.lbl_serviceusername.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.lbl_serviceusername.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lbl_serviceusername.Location = New System.Drawing.Point(128, 124)
    Me.lbl_serviceusername.Name = "lbl_serviceusername"
    Me.lbl_serviceusername.Size = New System.Drawing.Size(163, 13)
    Me.lbl_serviceusername.TabIndex = 30
    Me.lbl_serviceusername.Text = "User Name:"
    Me.lbl_serviceusername.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'lbl_serviceerror
    '
    Me.lbl_serviceerror.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lbl_serviceerror.ForeColor = System.Drawing.Color.DarkRed
    Me.lbl_serviceerror.Location = New System.Drawing.Point(15, 167)
    Me.lbl_serviceerror.Name = "lbl_serviceerror"
    Me.lbl_serviceerror.Size = New System.Drawing.Size(425, 23)
    Me.lbl_serviceerror.TabIndex = 10
    Me.lbl_serviceerror.Text = "Open Windows Services to check Service.Control Panel!"
    Me.lbl_serviceerror.TextAlign = System.Drawing.ContentAlignment.TopCenter
    Me.lbl_serviceerror.Visible = False
    '
    'cmd_uninstallservice
    '
    Me.cmd_uninstallservice.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmd_uninstallservice.Image = CType(resources.GetObject("cmd_uninstallservice.Image"), System.Drawing.Image)
    Me.cmd_uninstallservice.Location = New System.Drawing.Point(264, 71)
    Me.cmd_uninstallservice.Name = "cmd_uninstallservice"
    Me.cmd_uninstallservice.Size = New System.Drawing.Size(86, 35)
    Me.cmd_uninstallservice.TabIndex = 5
    Me.cmd_uninstallservice.UseVisualStyleBackColor = True
    '
    'lbl_Admin
    '
    Me.lbl_Admin.AutoSize = True
    Me.lbl_Admin.BackColor = System.Drawing.Color.Transparent
    Me.lbl_Admin.Location = New System.Drawing.Point(21, 110)
    Me.lbl_Admin.Name = "lbl_Admin"
    Me.lbl_Admin.Size = New System.Drawing.Size(13, 13)
    Me.lbl_Admin.TabIndex = 11
    Me.lbl_Admin.Text = "--"
    '
    'cmd_installservice
    '
    Me.cmd_installservice.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmd_installservice.Image = CType(resources.GetObject("cmd_installservice.Image"), System.Drawing.Image)
    Me.cmd_installservice.Location = New System.Drawing.Point(172, 71)
    Me.cmd_installservice.Name = "cmd_installservice"
    Me.cmd_installservice.Size = New System.Drawing.Size(86, 35)
    Me.cmd_installservice.TabIndex = 4
    Me.cmd_installservice.UseVisualStyleBackColor = True
    '
    'PictureBox2
    '
    Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
    Me.PictureBox2.Location = New System.Drawing.Point(24, 24)
    Me.PictureBox2.Name = "PictureBox2"
    Me.PictureBox2.Size = New System.Drawing.Size(78, 74)
    Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
    Me.PictureBox2.TabIndex = 29
    Me.PictureBox2.TabStop = False
    '
    'cmd_svccont
    '
    Me.cmd_svccont.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmd_svccont.Image = CType(resources.GetObject("cmd_svccont.Image"), System.Drawing.Image)
    Me.cmd_svccont.Location = New System.Drawing.Point(540, 71)
    Me.cmd_svccont.Name = "cmd_svccont"
    Me.cmd_svccont.Size = New System.Drawing.Size(46, 35)
    Me.cmd_svccont.TabIndex = 9
    Me.cmd_svccont.UseVisualStyleBackColor = True
    '
    'cmd_svcpause
    '
    Me.cmd_svcpause.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmd_svcpause.Image = CType(resources.GetObject("cmd_svcpause.Image"), System.Drawing.Image)
    Me.cmd_svcpause.Location = New System.Drawing.Point(488, 71)
    Me.cmd_svcpause.Name = "cmd_svcpause"
    Me.cmd_svcpause.Size = New System.Drawing.Size(46, 35)
    Me.cmd_svcpause.TabIndex = 8
    Me.cmd_svcpause.UseVisualStyleBackColor = True
    '
    'cmd_svcstop
    '
    Me.cmd_svcstop.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmd_svcstop.Image = CType(resources.GetObject("cmd_svcstop.Image"), System.Drawing.Image)
    Me.cmd_svcstop.Location = New System.Drawing.Point(436, 71)
    Me.cmd_svcstop.Name = "cmd_svcstop"
    Me.cmd_svcstop.Size = New System.Drawing.Size(46, 35)
    Me.cmd_svcstop.TabIndex = 7
    Me.cmd_svcstop.UseVisualStyleBackColor = True
    '
    'cmd_svcstart
    '
    Me.cmd_svcstart.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmd_svcstart.Image = CType(resources.GetObject("cmd_svcstart.Image"), System.Drawing.Image)
    Me.cmd_svcstart.Location = New System.Drawing.Point(384, 71)
    Me.cmd_svcstart.Name = "cmd_svcstart"
    Me.cmd_svcstart.Size = New System.Drawing.Size(46, 35)
    Me.cmd_svcstart.TabIndex = 6
    Me.cmd_svcstart.UseVisualStyleBackColor = True
    '
    'lbl_thisPC
    '
    Me.lbl_thisPC.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.lbl_thisPC.AutoSize = True
    Me.lbl_thisPC.ForeColor = System.Drawing.Color.Coral
    Me.lbl_thisPC.Location = New System.Drawing.Point(297, 24)
    Me.lbl_thisPC.Name = "lbl_thisPC"
    Me.lbl_thisPC.Size = New System.Drawing.Size(57, 13)
    Me.lbl_thisPC.TabIndex = 1
    Me.lbl_thisPC.Text = "<HISxxxx>"
    '
    'Label31
    '
    Me.Label31.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label31.Location = New System.Drawing.Point(242, 22)
    Me.Label31.Name = "Label31"
    Me.Label31.Size = New System.Drawing.Size(49, 17)
    Me.Label31.TabIndex = 0
    Me.Label31.Text = "PC:"
    Me.Label31.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'lbl_StatusService
    '
    Me.lbl_StatusService.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.lbl_StatusService.AutoSize = True
    Me.lbl_StatusService.ForeColor = System.Drawing.Color.Coral
    Me.lbl_StatusService.Location = New System.Drawing.Point(297, 43)
    Me.lbl_StatusService.Name = "lbl_StatusService"
    Me.lbl_StatusService.Size = New System.Drawing.Size(117, 13)
    Me.lbl_StatusService.TabIndex = 3
    Me.lbl_StatusService.Text = "<Status Service Local>"
    '
    'Label25
    '
    Me.Label25.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label25.Location = New System.Drawing.Point(128, 43)
    Me.Label25.Name = "Label25"
    Me.Label25.Size = New System.Drawing.Size(163, 13)
    Me.Label25.TabIndex = 2
    Me.Label25.Text = "Service Status Server:"
    Me.Label25.TextAlign = System.Drawing.ContentAlignment.TopRight
    '
    'cmd_showservices
    '
    Me.cmd_showservices.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.cmd_showservices.Location = New System.Drawing.Point(24, 261)
    Me.cmd_showservices.Name = "cmd_showservices"
    Me.cmd_showservices.Size = New System.Drawing.Size(142, 42)
    Me.cmd_showservices.TabIndex = 1
    Me.cmd_showservices.Text = "Windows Service"
    Me.cmd_showservices.UseVisualStyleBackColor = True
    '
    'tm_service
    '
    Me.tm_service.Enabled = True
    '
    'StatusStrip1
    '
    Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tslbl_Service, Me.tslbl_Space, Me.tslbl_Version})
    Me.StatusStrip1.Location = New System.Drawing.Point(0, 315)
    Me.StatusStrip1.Name = "StatusStrip1"
    Me.StatusStrip1.Size = New System.Drawing.Size(619, 22)
    Me.StatusStrip1.TabIndex = 3
    Me.StatusStrip1.Text = "StatusStrip1"
    '
    'tslbl_Service
    '
    Me.tslbl_Service.Name = "tslbl_Service"
    Me.tslbl_Service.Size = New System.Drawing.Size(44, 17)
    Me.tslbl_Service.Text = "Service"
    '
    'tslbl_Space
    '
    Me.tslbl_Space.Name = "tslbl_Space"
    Me.tslbl_Space.Size = New System.Drawing.Size(28, 17)
    Me.tslbl_Space.Text = "       "
    '
    'tslbl_Version
    '
    Me.tslbl_Version.Name = "tslbl_Version"
    Me.tslbl_Version.Size = New System.Drawing.Size(45, 17)
    Me.tslbl_Version.Text = "Version"
    Me.tslbl_Version.TextAlign = System.Drawing.ContentAlignment.MiddleRight
    '
    'cmd_exit
    '
    Me.cmd_exit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmd_exit.DialogResult = System.Windows.Forms.DialogResult.OK
    Me.cmd_exit.Image = Global.AdvancedSVCCtrl2.My.Resources.Resources.dialog_close
    Me.cmd_exit.Location = New System.Drawing.Point(515, 261)
    Me.cmd_exit.Name = "cmd_exit"
    Me.cmd_exit.Size = New System.Drawing.Size(77, 42)
    Me.cmd_exit.TabIndex = 2
    Me.cmd_exit.UseVisualStyleBackColor = True
    '
    'PictureBox1
    '
    Me.PictureBox1.BackgroundImage = CType(resources.GetObject("PictureBox1.BackgroundImage"), System.Drawing.Image)
    Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Top
    Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
    Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
    Me.PictureBox1.Name = "PictureBox1"
    Me.PictureBox1.Size = New System.Drawing.Size(619, 45)
    Me.PictureBox1.TabIndex = 8
    Me.PictureBox1.TabStop = False
    '
    'btn_RunAsAdmin
    '
    Me.btn_RunAsAdmin.Location = New System.Drawing.Point(178, 261)
    Me.btn_RunAsAdmin.Name = "btn_RunAsAdmin"
    Me.btn_RunAsAdmin.Size = New System.Drawing.Size(64, 42)
    Me.btn_RunAsAdmin.TabIndex = 18
    Me.btn_RunAsAdmin.Text = "Run as Admin"
    Me.btn_RunAsAdmin.UseVisualStyleBackColor = True
    '
    'frm_main
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.CancelButton = Me.cmd_exit
    Me.ClientSize = New System.Drawing.Size(619, 337)
    Me.Controls.Add(Me.btn_RunAsAdmin)
    Me.Controls.Add(Me.cmd_exit)
    Me.Controls.Add(Me.PictureBox1)
    Me.Controls.Add(Me.cmd_showservices)
    Me.Controls.Add(Me.StatusStrip1)
    Me.Controls.Add(Me.gbx_service)
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MaximizeBox = False
    Me.Name = "frm_main"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "AdvancedServiceControl2"
    Me.gbx_service.ResumeLayout(False)
    Me.gbx_service.PerformLayout()
    CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
    Me.StatusStrip1.ResumeLayout(False)
    Me.StatusStrip1.PerformLayout()
    CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents gbx_service As System.Windows.Forms.GroupBox
  Friend WithEvents cmd_showservices As System.Windows.Forms.Button
  Friend WithEvents lbl_Admin As System.Windows.Forms.Label
  Friend WithEvents cmd_installservice As System.Windows.Forms.Button
  Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
  Friend WithEvents cmd_svccont As System.Windows.Forms.Button
  Friend WithEvents cmd_svcpause As System.Windows.Forms.Button
  Friend WithEvents cmd_svcstop As System.Windows.Forms.Button
  Friend WithEvents cmd_svcstart As System.Windows.Forms.Button
  Friend WithEvents lbl_thisPC As System.Windows.Forms.Label
  Friend WithEvents Label31 As System.Windows.Forms.Label
  Friend WithEvents lbl_StatusService As System.Windows.Forms.Label
  Friend WithEvents Label25 As System.Windows.Forms.Label
  Friend WithEvents tm_service As System.Windows.Forms.Timer
  Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
  Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
  Friend WithEvents tslbl_Service As System.Windows.Forms.ToolStripStatusLabel
  Friend WithEvents cmd_uninstallservice As System.Windows.Forms.Button
  Friend WithEvents tslbl_Space As System.Windows.Forms.ToolStripStatusLabel
  Friend WithEvents tslbl_Version As System.Windows.Forms.ToolStripStatusLabel
  Friend WithEvents cmd_exit As System.Windows.Forms.Button
  Friend WithEvents lbl_serviceerror As System.Windows.Forms.Label
  Friend WithEvents lbl_serviceusernameset As System.Windows.Forms.Label
  Friend WithEvents lbl_serviceusername As System.Windows.Forms.Label
  Friend WithEvents lbl_servicenameset As System.Windows.Forms.Label
  Friend WithEvents lbl_servicename As System.Windows.Forms.Label
  Friend WithEvents btn_RunAsAdmin As System.Windows.Forms.Button

End Class
