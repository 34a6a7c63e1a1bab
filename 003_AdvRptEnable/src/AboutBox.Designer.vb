<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AboutBox
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lbl_productname = New System.Windows.Forms.Label()
        Me.lbl_version = New System.Windows.Forms.Label()
        Me.lbl_copyright = New System.Windows.Forms.Label()
        Me.txt_moreinfo = New System.Windows.Forms.TextBox()
        Me.cmd_details = New System.Windows.Forms.Button()
        Me.cmd_ok = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lbl_productname
        '
        Me.lbl_productname.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lbl_productname.Location = New System.Drawing.Point(12, 9)
        Me.lbl_productname.Name = "lbl_productname"
        Me.lbl_productname.Size = New System.Drawing.Size(360, 23)
        Me.lbl_productname.TabIndex = 0
        '
        'lbl_version
        '
        Me.lbl_version.Location = New System.Drawing.Point(12, 35)
        Me.lbl_version.Name = "lbl_version"
        Me.lbl_version.Size = New System.Drawing.Size(360, 17)
        Me.lbl_version.TabIndex = 1
        '
        'lbl_copyright
        '
        Me.lbl_copyright.Location = New System.Drawing.Point(12, 55)
        Me.lbl_copyright.Name = "lbl_copyright"
        Me.lbl_copyright.Size = New System.Drawing.Size(360, 17)
        Me.lbl_copyright.TabIndex = 2
        '
        'txt_moreinfo
        '
        Me.txt_moreinfo.Location = New System.Drawing.Point(12, 78)
        Me.txt_moreinfo.Multiline = True
        Me.txt_moreinfo.Name = "txt_moreinfo"
        Me.txt_moreinfo.ReadOnly = True
        Me.txt_moreinfo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt_moreinfo.Size = New System.Drawing.Size(360, 120)
        Me.txt_moreinfo.TabIndex = 3
        Me.txt_moreinfo.TabStop = False
        '
        'cmd_details
        '
        Me.cmd_details.Location = New System.Drawing.Point(178, 208)
        Me.cmd_details.Name = "cmd_details"
        Me.cmd_details.Size = New System.Drawing.Size(94, 23)
        Me.cmd_details.TabIndex = 4
        Me.cmd_details.Text = "&Details..."
        Me.cmd_details.Visible = False
        '
        'cmd_ok
        '
        Me.cmd_ok.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmd_ok.Location = New System.Drawing.Point(278, 208)
        Me.cmd_ok.Name = "cmd_ok"
        Me.cmd_ok.Size = New System.Drawing.Size(94, 23)
        Me.cmd_ok.TabIndex = 5
        Me.cmd_ok.Text = "&OK"
        '
        'AboutBox
        '
        Me.AcceptButton = Me.cmd_ok
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmd_ok
        Me.ClientSize = New System.Drawing.Size(384, 243)
        Me.Controls.Add(Me.cmd_ok)
        Me.Controls.Add(Me.cmd_details)
        Me.Controls.Add(Me.txt_moreinfo)
        Me.Controls.Add(Me.lbl_copyright)
        Me.Controls.Add(Me.lbl_version)
        Me.Controls.Add(Me.lbl_productname)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AboutBox"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbl_productname As System.Windows.Forms.Label
    Friend WithEvents lbl_version As System.Windows.Forms.Label
    Friend WithEvents lbl_copyright As System.Windows.Forms.Label
    Friend WithEvents txt_moreinfo As System.Windows.Forms.TextBox
    Friend WithEvents cmd_details As System.Windows.Forms.Button
    Friend WithEvents cmd_ok As System.Windows.Forms.Button

End Class
