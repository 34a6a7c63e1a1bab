<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_channelselection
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_channelselection))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.OpenFileDialog2 = New System.Windows.Forms.OpenFileDialog()
        Me.OpenFileDialog3 = New System.Windows.Forms.OpenFileDialog()
        Me.cmd_GroupChannel = New System.Windows.Forms.Button()
        Me.txt_channelsexclude = New System.Windows.Forms.TextBox()
        Me.lbl_channelsexclude = New System.Windows.Forms.Label()
        Me.cmd_channelsexclude = New System.Windows.Forms.Button()
        Me.OpenFileDialog4 = New System.Windows.Forms.OpenFileDialog()
        Me.lbl_channelsinclude = New System.Windows.Forms.Label()
        Me.cmd_findgroup = New System.Windows.Forms.Button()
        Me.lbl_channelsexcludesample = New System.Windows.Forms.Label()
        Me.lst_fileinfo = New System.Windows.Forms.ListBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.txt_GroupChannel = New System.Windows.Forms.TextBox()
        Me.colChannels = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.pic_warning3 = New System.Windows.Forms.PictureBox()
        Me.lbl_GroupChannellist = New System.Windows.Forms.Label()
        Me.colGroup = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lbl_datafile = New System.Windows.Forms.Label()
        Me.lst_groups = New System.Windows.Forms.ListView()
        Me.colCount = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pic_warning3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(650, 423)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Image = Global.AdvancedReportV2.My.Resources.Resources.ok
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Image = Global.AdvancedReportV2.My.Resources.Resources.adept_purge
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'OpenFileDialog2
        '
        Me.OpenFileDialog2.FileName = "OpenFileDialog1"
        '
        'OpenFileDialog3
        '
        Me.OpenFileDialog3.FileName = "OpenFileDialog1"
        '
        'cmd_GroupChannel
        '
        Me.cmd_GroupChannel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_GroupChannel.Location = New System.Drawing.Point(742, 111)
        Me.cmd_GroupChannel.Name = "cmd_GroupChannel"
        Me.cmd_GroupChannel.Size = New System.Drawing.Size(54, 22)
        Me.cmd_GroupChannel.TabIndex = 234
        Me.cmd_GroupChannel.Text = "|"
        Me.cmd_GroupChannel.UseVisualStyleBackColor = True
        '
        'txt_channelsexclude
        '
        Me.txt_channelsexclude.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_channelsexclude.Location = New System.Drawing.Point(373, 61)
        Me.txt_channelsexclude.Name = "txt_channelsexclude"
        Me.txt_channelsexclude.Size = New System.Drawing.Size(363, 20)
        Me.txt_channelsexclude.TabIndex = 228
        '
        'lbl_channelsexclude
        '
        Me.lbl_channelsexclude.Location = New System.Drawing.Point(149, 65)
        Me.lbl_channelsexclude.Name = "lbl_channelsexclude"
        Me.lbl_channelsexclude.Size = New System.Drawing.Size(218, 16)
        Me.lbl_channelsexclude.TabIndex = 222
        Me.lbl_channelsexclude.Text = "Channel exclude"
        Me.lbl_channelsexclude.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmd_channelsexclude
        '
        Me.cmd_channelsexclude.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_channelsexclude.Location = New System.Drawing.Point(742, 59)
        Me.cmd_channelsexclude.Name = "cmd_channelsexclude"
        Me.cmd_channelsexclude.Size = New System.Drawing.Size(55, 22)
        Me.cmd_channelsexclude.TabIndex = 229
        Me.cmd_channelsexclude.Text = "|"
        Me.cmd_channelsexclude.UseVisualStyleBackColor = True
        '
        'OpenFileDialog4
        '
        Me.OpenFileDialog4.FileName = "OpenFileDialog1"
        '
        'lbl_channelsinclude
        '
        Me.lbl_channelsinclude.Location = New System.Drawing.Point(8, 116)
        Me.lbl_channelsinclude.Name = "lbl_channelsinclude"
        Me.lbl_channelsinclude.Size = New System.Drawing.Size(160, 13)
        Me.lbl_channelsinclude.TabIndex = 223
        Me.lbl_channelsinclude.Text = "Group Channel include"
        Me.lbl_channelsinclude.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmd_findgroup
        '
        Me.cmd_findgroup.Image = Global.AdvancedReportV2.My.Resources.Resources.document_open
        Me.cmd_findgroup.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmd_findgroup.Location = New System.Drawing.Point(21, 39)
        Me.cmd_findgroup.Name = "cmd_findgroup"
        Me.cmd_findgroup.Size = New System.Drawing.Size(122, 30)
        Me.cmd_findgroup.TabIndex = 230
        Me.cmd_findgroup.Text = "find group"
        Me.cmd_findgroup.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmd_findgroup.UseVisualStyleBackColor = True
        '
        'lbl_channelsexcludesample
        '
        Me.lbl_channelsexcludesample.AutoSize = True
        Me.lbl_channelsexcludesample.Location = New System.Drawing.Point(378, 91)
        Me.lbl_channelsexcludesample.Name = "lbl_channelsexcludesample"
        Me.lbl_channelsexcludesample.Size = New System.Drawing.Size(140, 13)
        Me.lbl_channelsexcludesample.TabIndex = 224
        Me.lbl_channelsexcludesample.Text = "Sample: 12 | 13 | 14 | 40 | 41"
        '
        'lst_fileinfo
        '
        Me.lst_fileinfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lst_fileinfo.BackColor = System.Drawing.SystemColors.ControlLight
        Me.lst_fileinfo.FormattingEnabled = True
        Me.lst_fileinfo.Location = New System.Drawing.Point(538, 164)
        Me.lst_fileinfo.Name = "lst_fileinfo"
        Me.lst_fileinfo.Size = New System.Drawing.Size(258, 212)
        Me.lst_fileinfo.TabIndex = 225
        '
        'PictureBox2
        '
        Me.PictureBox2.BackgroundImage = CType(resources.GetObject("PictureBox2.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.PictureBox2.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(811, 33)
        Me.PictureBox2.TabIndex = 235
        Me.PictureBox2.TabStop = False
        '
        'txt_GroupChannel
        '
        Me.txt_GroupChannel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_GroupChannel.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txt_GroupChannel.Location = New System.Drawing.Point(172, 112)
        Me.txt_GroupChannel.Name = "txt_GroupChannel"
        Me.txt_GroupChannel.Size = New System.Drawing.Size(564, 20)
        Me.txt_GroupChannel.TabIndex = 233
        '
        'colChannels
        '
        Me.colChannels.Text = "."
        Me.colChannels.Width = 183
        '
        'pic_warning3
        '
        Me.pic_warning3.BackColor = System.Drawing.Color.Transparent
        Me.pic_warning3.Image = Global.AdvancedReportV2.My.Resources.Resources.messagebox_warning
        Me.pic_warning3.Location = New System.Drawing.Point(83, 90)
        Me.pic_warning3.Name = "pic_warning3"
        Me.pic_warning3.Size = New System.Drawing.Size(22, 22)
        Me.pic_warning3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pic_warning3.TabIndex = 232
        Me.pic_warning3.TabStop = False
        Me.pic_warning3.Visible = False
        '
        'lbl_GroupChannellist
        '
        Me.lbl_GroupChannellist.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_GroupChannellist.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lbl_GroupChannellist.Location = New System.Drawing.Point(47, 398)
        Me.lbl_GroupChannellist.Name = "lbl_GroupChannellist"
        Me.lbl_GroupChannellist.Size = New System.Drawing.Size(749, 22)
        Me.lbl_GroupChannellist.TabIndex = 227
        Me.lbl_GroupChannellist.Text = "--"
        '
        'colGroup
        '
        Me.colGroup.Text = "."
        Me.colGroup.Width = 117
        '
        'lbl_datafile
        '
        Me.lbl_datafile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_datafile.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lbl_datafile.Location = New System.Drawing.Point(538, 142)
        Me.lbl_datafile.Name = "lbl_datafile"
        Me.lbl_datafile.Size = New System.Drawing.Size(258, 19)
        Me.lbl_datafile.TabIndex = 226
        Me.lbl_datafile.Text = "---"
        Me.lbl_datafile.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lst_groups
        '
        Me.lst_groups.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lst_groups.CheckBoxes = True
        Me.lst_groups.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colGroup, Me.colCount, Me.colChannels})
        Me.lst_groups.Location = New System.Drawing.Point(50, 142)
        Me.lst_groups.Name = "lst_groups"
        Me.lst_groups.Size = New System.Drawing.Size(473, 248)
        Me.lst_groups.TabIndex = 231
        Me.lst_groups.UseCompatibleStateImageBehavior = False
        Me.lst_groups.View = System.Windows.Forms.View.Details
        '
        'colCount
        '
        Me.colCount.Text = "."
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 454)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(811, 22)
        Me.StatusStrip1.TabIndex = 236
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'frm_channelselection
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(811, 476)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.cmd_GroupChannel)
        Me.Controls.Add(Me.txt_channelsexclude)
        Me.Controls.Add(Me.lbl_channelsexclude)
        Me.Controls.Add(Me.cmd_channelsexclude)
        Me.Controls.Add(Me.lbl_channelsinclude)
        Me.Controls.Add(Me.cmd_findgroup)
        Me.Controls.Add(Me.lbl_channelsexcludesample)
        Me.Controls.Add(Me.lst_fileinfo)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.txt_GroupChannel)
        Me.Controls.Add(Me.pic_warning3)
        Me.Controls.Add(Me.lbl_GroupChannellist)
        Me.Controls.Add(Me.lbl_datafile)
        Me.Controls.Add(Me.lst_groups)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_channelselection"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Channel"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pic_warning3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents OpenFileDialog2 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents OpenFileDialog3 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents cmd_GroupChannel As System.Windows.Forms.Button
    Friend WithEvents txt_channelsexclude As System.Windows.Forms.TextBox
    Friend WithEvents lbl_channelsexclude As System.Windows.Forms.Label
    Friend WithEvents cmd_channelsexclude As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog4 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lbl_channelsinclude As System.Windows.Forms.Label
    Friend WithEvents cmd_findgroup As System.Windows.Forms.Button
    Friend WithEvents lbl_channelsexcludesample As System.Windows.Forms.Label
    Friend WithEvents lst_fileinfo As System.Windows.Forms.ListBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents txt_GroupChannel As System.Windows.Forms.TextBox
    Friend WithEvents colChannels As System.Windows.Forms.ColumnHeader
    Friend WithEvents pic_warning3 As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_GroupChannellist As System.Windows.Forms.Label
    Friend WithEvents colGroup As System.Windows.Forms.ColumnHeader
    Friend WithEvents lbl_datafile As System.Windows.Forms.Label
    Friend WithEvents lst_groups As System.Windows.Forms.ListView
    Friend WithEvents colCount As System.Windows.Forms.ColumnHeader
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip

End Class
