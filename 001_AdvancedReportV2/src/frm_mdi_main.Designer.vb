<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_mdi_main
    Inherits frm_mdic_tusreport

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'The toolbar comes from frm_mdic_tusreport; only this window's own controls are built here.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_mdi_main))
        Me.pnl_state = New System.Windows.Forms.Panel()
        Me.lbl_DEMO = New System.Windows.Forms.Label()
        Me.pic_lock = New System.Windows.Forms.PictureBox()
        Me.pnl_state.SuspendLayout()
        CType(Me.pic_lock, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnl_state
        '
        Me.pnl_state.Controls.Add(Me.lbl_DEMO)
        Me.pnl_state.Controls.Add(Me.pic_lock)
        Me.pnl_state.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnl_state.Name = "pnl_state"
        Me.pnl_state.Size = New System.Drawing.Size(1038, 24)
        Me.pnl_state.TabIndex = 25
        '
        'lbl_DEMO
        '
        Me.lbl_DEMO.Dock = System.Windows.Forms.DockStyle.Left
        Me.lbl_DEMO.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_DEMO.ForeColor = System.Drawing.Color.Red
        Me.lbl_DEMO.Name = "lbl_DEMO"
        Me.lbl_DEMO.Size = New System.Drawing.Size(80, 24)
        Me.lbl_DEMO.TabIndex = 0
        Me.lbl_DEMO.Text = "DEMO"
        Me.lbl_DEMO.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbl_DEMO.Visible = False
        '
        'pic_lock
        '
        Me.pic_lock.Dock = System.Windows.Forms.DockStyle.Right
        Me.pic_lock.Image = CType(resources.GetObject("pic_lock.Image"), System.Drawing.Image)
        Me.pic_lock.Name = "pic_lock"
        Me.pic_lock.Size = New System.Drawing.Size(24, 24)
        Me.pic_lock.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pic_lock.TabIndex = 1
        Me.pic_lock.TabStop = False
        Me.pic_lock.Visible = False
        '
        'frm_mdi_main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1038, 640)
        Me.Controls.Add(Me.pnl_state)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Name = "frm_mdi_main"
        Me.Text = "AdvancedReportV2"
        Me.pnl_state.ResumeLayout(False)
        CType(Me.pic_lock, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnl_state As System.Windows.Forms.Panel
    Friend WithEvents lbl_DEMO As System.Windows.Forms.Label
    Friend WithEvents pic_lock As System.Windows.Forms.PictureBox
End Class
