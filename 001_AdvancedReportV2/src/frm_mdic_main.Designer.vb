<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_mdic_main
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_mdic_main))
        Me.lbl_url = New System.Windows.Forms.LinkLabel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lbl_onepjt = New System.Windows.Forms.Label()
        Me.pic_lock = New System.Windows.Forms.PictureBox()
        Me.lbl_whatsnew = New System.Windows.Forms.LinkLabel()
        Me.pic_info = New System.Windows.Forms.PictureBox()
        Me.lbl_checkUserRightonFolder = New System.Windows.Forms.Label()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pic_lock, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pic_info, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbl_url
        '
        Me.lbl_url.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_url.AutoSize = True
        Me.lbl_url.Location = New System.Drawing.Point(558, 415)
        Me.lbl_url.Name = "lbl_url"
        Me.lbl_url.Size = New System.Drawing.Size(159, 13)
        Me.lbl_url.TabIndex = 0
        Me.lbl_url.TabStop = True
        Me.lbl_url.Text = "https://www.welbetor.com/de"
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.PictureBox1.Image = My.Resources.Resources.WelbetorA
        Me.PictureBox1.Location = New System.Drawing.Point(252, 110)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(227, 197)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'lbl_onepjt
        '
        Me.lbl_onepjt.AutoSize = True
        Me.lbl_onepjt.Location = New System.Drawing.Point(12, 9)
        Me.lbl_onepjt.Name = "lbl_onepjt"
        Me.lbl_onepjt.Size = New System.Drawing.Size(117, 13)
        Me.lbl_onepjt.TabIndex = 3
        Me.lbl_onepjt.Text = "Licence for one Project"
        Me.lbl_onepjt.Visible = False
        '
        'pic_lock
        '
        Me.pic_lock.Image = CType(resources.GetObject("pic_lock.Image"), System.Drawing.Image)
        Me.pic_lock.Location = New System.Drawing.Point(15, 38)
        Me.pic_lock.Name = "pic_lock"
        Me.pic_lock.Size = New System.Drawing.Size(78, 74)
        Me.pic_lock.TabIndex = 7
        Me.pic_lock.TabStop = False
        Me.pic_lock.Visible = False
        '
        'lbl_whatsnew
        '
        Me.lbl_whatsnew.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_whatsnew.AutoSize = True
        Me.lbl_whatsnew.Location = New System.Drawing.Point(558, 26)
        Me.lbl_whatsnew.Name = "lbl_whatsnew"
        Me.lbl_whatsnew.Size = New System.Drawing.Size(136, 13)
        Me.lbl_whatsnew.TabIndex = 8
        Me.lbl_whatsnew.TabStop = True
        Me.lbl_whatsnew.Text = "What's new in this version?"
        '
        'pic_info
        '
        Me.pic_info.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pic_info.Image = My.Resources.Resources._069502_blue_jelly_icon_alphanumeric_information3_sc49
        Me.pic_info.Location = New System.Drawing.Point(504, 12)
        Me.pic_info.Name = "pic_info"
        Me.pic_info.Size = New System.Drawing.Size(48, 42)
        Me.pic_info.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pic_info.TabIndex = 12
        Me.pic_info.TabStop = False
        '
        'lbl_checkUserRightonFolder
        '
        Me.lbl_checkUserRightonFolder.AutoSize = True
        Me.lbl_checkUserRightonFolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_checkUserRightonFolder.ForeColor = System.Drawing.Color.Red
        Me.lbl_checkUserRightonFolder.Location = New System.Drawing.Point(99, 61)
        Me.lbl_checkUserRightonFolder.Name = "lbl_checkUserRightonFolder"
        Me.lbl_checkUserRightonFolder.Size = New System.Drawing.Size(315, 13)
        Me.lbl_checkUserRightonFolder.TabIndex = 13
        Me.lbl_checkUserRightonFolder.Text = "Please check your User rights for the Settings Folder!!"
        Me.lbl_checkUserRightonFolder.Visible = False
        '
        'frm_mdic_main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(738, 450)
        Me.Controls.Add(Me.lbl_checkUserRightonFolder)
        Me.Controls.Add(Me.pic_info)
        Me.Controls.Add(Me.lbl_whatsnew)
        Me.Controls.Add(Me.pic_lock)
        Me.Controls.Add(Me.lbl_onepjt)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.lbl_url)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frm_mdic_main"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Form1"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pic_lock, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pic_info, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbl_url As System.Windows.Forms.LinkLabel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_onepjt As System.Windows.Forms.Label
    Friend WithEvents pic_lock As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_whatsnew As System.Windows.Forms.LinkLabel
    Friend WithEvents pic_info As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_checkUserRightonFolder As System.Windows.Forms.Label
End Class
