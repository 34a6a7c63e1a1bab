<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_stabilisation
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_stabilisation))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.gbx_time = New System.Windows.Forms.GroupBox()
        Me.lbl_pfeil = New System.Windows.Forms.Label()
        Me.lbl_message2 = New System.Windows.Forms.Label()
        Me.gbx_files = New System.Windows.Forms.GroupBox()
        Me.cmd_openfilename = New System.Windows.Forms.Button()
        Me.lst_datafiles = New System.Windows.Forms.ListView()
        Me.col_Name = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.col_Recorder = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.col_Notes = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.col_Start = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.col_End = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.col_PathFile = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.col_Samplerate = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lbl_filename = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.lbl_message1 = New System.Windows.Forms.Label()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.lbl_timeto = New AdvancedReportV2.TextBoxDate()
        Me.lbl_dateto = New AdvancedReportV2.TextBoxDate()
        Me.lbl_timefrom = New AdvancedReportV2.TextBoxDate()
        Me.lbl_datefrom = New AdvancedReportV2.TextBoxDate()
        Me.txt_time = New AdvancedReportV2.TextBoxDate()
        Me.txt_date = New AdvancedReportV2.TextBoxDate()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.gbx_time.SuspendLayout()
        Me.gbx_files.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(493, 322)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(210, 41)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Image = Global.AdvancedReportV2.My.Resources.Resources.ok
        Me.OK_Button.Location = New System.Drawing.Point(19, 4)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 32)
        Me.OK_Button.TabIndex = 0
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Image = Global.AdvancedReportV2.My.Resources.Resources.adept_purge
        Me.Cancel_Button.Location = New System.Drawing.Point(124, 4)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 32)
        Me.Cancel_Button.TabIndex = 1
        '
        'gbx_time
        '
        Me.gbx_time.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbx_time.Controls.Add(Me.lbl_pfeil)
        Me.gbx_time.Controls.Add(Me.lbl_timeto)
        Me.gbx_time.Controls.Add(Me.lbl_dateto)
        Me.gbx_time.Controls.Add(Me.lbl_message2)
        Me.gbx_time.Controls.Add(Me.lbl_timefrom)
        Me.gbx_time.Controls.Add(Me.lbl_datefrom)
        Me.gbx_time.Controls.Add(Me.txt_time)
        Me.gbx_time.Controls.Add(Me.txt_date)
        Me.gbx_time.Location = New System.Drawing.Point(12, 242)
        Me.gbx_time.Name = "gbx_time"
        Me.gbx_time.Size = New System.Drawing.Size(690, 77)
        Me.gbx_time.TabIndex = 87
        Me.gbx_time.TabStop = False
        '
        'lbl_pfeil
        '
        Me.lbl_pfeil.AutoSize = True
        Me.lbl_pfeil.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_pfeil.Location = New System.Drawing.Point(303, 18)
        Me.lbl_pfeil.Name = "lbl_pfeil"
        Me.lbl_pfeil.Size = New System.Drawing.Size(36, 24)
        Me.lbl_pfeil.TabIndex = 96
        Me.lbl_pfeil.Text = "-->"
        '
        'lbl_message2
        '
        Me.lbl_message2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_message2.BackColor = System.Drawing.SystemColors.Control
        Me.lbl_message2.Font = New System.Drawing.Font("Arial Rounded MT Bold", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_message2.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lbl_message2.Location = New System.Drawing.Point(8, -4)
        Me.lbl_message2.Name = "lbl_message2"
        Me.lbl_message2.Size = New System.Drawing.Size(639, 20)
        Me.lbl_message2.TabIndex = 89
        Me.lbl_message2.Text = "Set Stabilisation time"
        Me.lbl_message2.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'gbx_files
        '
        Me.gbx_files.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbx_files.Controls.Add(Me.cmd_openfilename)
        Me.gbx_files.Controls.Add(Me.lst_datafiles)
        Me.gbx_files.Controls.Add(Me.lbl_filename)
        Me.gbx_files.Location = New System.Drawing.Point(12, 98)
        Me.gbx_files.Name = "gbx_files"
        Me.gbx_files.Size = New System.Drawing.Size(690, 134)
        Me.gbx_files.TabIndex = 88
        Me.gbx_files.TabStop = False
        '
        'cmd_openfilename
        '
        Me.cmd_openfilename.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmd_openfilename.BackgroundImage = Global.AdvancedReportV2.My.Resources.Resources._078464_blue_jelly_icon_business_clipboard2_sc1
        Me.cmd_openfilename.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.cmd_openfilename.Location = New System.Drawing.Point(653, 51)
        Me.cmd_openfilename.Name = "cmd_openfilename"
        Me.cmd_openfilename.Size = New System.Drawing.Size(31, 33)
        Me.cmd_openfilename.TabIndex = 169
        Me.cmd_openfilename.UseVisualStyleBackColor = True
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
        Me.lst_datafiles.Location = New System.Drawing.Point(9, 19)
        Me.lst_datafiles.MultiSelect = False
        Me.lst_datafiles.Name = "lst_datafiles"
        Me.lst_datafiles.Size = New System.Drawing.Size(638, 109)
        Me.lst_datafiles.TabIndex = 89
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
        '
        'col_Start
        '
        Me.col_Start.Text = "Start"
        Me.col_Start.Width = 155
        '
        'col_End
        '
        Me.col_End.Text = "End"
        Me.col_End.Width = 158
        '
        'col_PathFile
        '
        Me.col_PathFile.Text = "Fullpath"
        Me.col_PathFile.Width = 255
        '
        'col_Samplerate
        '
        Me.col_Samplerate.Text = "..."
        '
        'lbl_filename
        '
        Me.lbl_filename.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_filename.Location = New System.Drawing.Point(6, 0)
        Me.lbl_filename.Name = "lbl_filename"
        Me.lbl_filename.Size = New System.Drawing.Size(275, 16)
        Me.lbl_filename.TabIndex = 87
        Me.lbl_filename.Text = "Filename"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox1.Image = Global.AdvancedReportV2.My.Resources.Resources.Welbetor
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(139, 32)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 91
        Me.PictureBox1.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.BackgroundImage = CType(resources.GetObject("PictureBox2.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.PictureBox2.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(715, 50)
        Me.PictureBox2.TabIndex = 90
        Me.PictureBox2.TabStop = False
        '
        'lbl_message1
        '
        Me.lbl_message1.BackColor = System.Drawing.Color.Transparent
        Me.lbl_message1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_message1.Location = New System.Drawing.Point(54, 59)
        Me.lbl_message1.Name = "lbl_message1"
        Me.lbl_message1.Size = New System.Drawing.Size(605, 32)
        Me.lbl_message1.TabIndex = 92
        Me.lbl_message1.Text = "Set Stabilisation time"
        Me.lbl_message1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureBox3
        '
        Me.PictureBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureBox3.Image = Global.AdvancedReportV2.My.Resources.Resources._078464_blue_jelly_icon_business_clipboard2_sc1
        Me.PictureBox3.Location = New System.Drawing.Point(12, 325)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(60, 51)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox3.TabIndex = 93
        Me.PictureBox3.TabStop = False
        '
        'lbl_timeto
        '
        Me.lbl_timeto.BackColorFocus = System.Drawing.Color.PaleTurquoise
        Me.lbl_timeto.DateOrTimeFormat = AdvancedReportV2.DateOrTimeFormat.TimeFormatShort
        Me.lbl_timeto.Enabled = False
        Me.lbl_timeto.FormatErrorMsg = "ungültiges Eingabe"
        Me.lbl_timeto.FormatErrorShow = True
        Me.lbl_timeto.InsertErrorMsg = "Wert kann nicht eingefügt werden"
        Me.lbl_timeto.InsertErrorShow = True
        Me.lbl_timeto.InsertFromClipBoard = True
        Me.lbl_timeto.LeaveOnEnter = True
        Me.lbl_timeto.Location = New System.Drawing.Point(481, 23)
        Me.lbl_timeto.MaxLength = 5
        Me.lbl_timeto.Name = "lbl_timeto"
        Me.lbl_timeto.Size = New System.Drawing.Size(105, 20)
        Me.lbl_timeto.TabIndex = 95
        '
        'lbl_dateto
        '
        Me.lbl_dateto.BackColorFocus = System.Drawing.Color.PaleTurquoise
        Me.lbl_dateto.DateOrTimeFormat = AdvancedReportV2.DateOrTimeFormat.DateFormat
        Me.lbl_dateto.Enabled = False
        Me.lbl_dateto.FormatErrorMsg = "ungültiges Eingabe"
        Me.lbl_dateto.FormatErrorShow = True
        Me.lbl_dateto.InsertErrorMsg = "Wert kann nicht eingefügt werden"
        Me.lbl_dateto.InsertErrorShow = True
        Me.lbl_dateto.InsertFromClipBoard = True
        Me.lbl_dateto.LeaveOnEnter = True
        Me.lbl_dateto.Location = New System.Drawing.Point(358, 23)
        Me.lbl_dateto.MaxLength = 10
        Me.lbl_dateto.Name = "lbl_dateto"
        Me.lbl_dateto.Size = New System.Drawing.Size(105, 20)
        Me.lbl_dateto.TabIndex = 94
        '
        'lbl_timefrom
        '
        Me.lbl_timefrom.BackColorFocus = System.Drawing.Color.PaleTurquoise
        Me.lbl_timefrom.DateOrTimeFormat = AdvancedReportV2.DateOrTimeFormat.TimeFormatShort
        Me.lbl_timefrom.Enabled = False
        Me.lbl_timefrom.FormatErrorMsg = "ungültiges Eingabe"
        Me.lbl_timefrom.FormatErrorShow = True
        Me.lbl_timefrom.InsertErrorMsg = "Wert kann nicht eingefügt werden"
        Me.lbl_timefrom.InsertErrorShow = True
        Me.lbl_timefrom.InsertFromClipBoard = True
        Me.lbl_timefrom.LeaveOnEnter = True
        Me.lbl_timefrom.Location = New System.Drawing.Point(165, 23)
        Me.lbl_timefrom.MaxLength = 5
        Me.lbl_timefrom.Name = "lbl_timefrom"
        Me.lbl_timefrom.Size = New System.Drawing.Size(105, 20)
        Me.lbl_timefrom.TabIndex = 93
        '
        'lbl_datefrom
        '
        Me.lbl_datefrom.BackColorFocus = System.Drawing.Color.PaleTurquoise
        Me.lbl_datefrom.DateOrTimeFormat = AdvancedReportV2.DateOrTimeFormat.DateFormat
        Me.lbl_datefrom.Enabled = False
        Me.lbl_datefrom.FormatErrorMsg = "ungültiges Eingabe"
        Me.lbl_datefrom.FormatErrorShow = True
        Me.lbl_datefrom.InsertErrorMsg = "Wert kann nicht eingefügt werden"
        Me.lbl_datefrom.InsertErrorShow = True
        Me.lbl_datefrom.InsertFromClipBoard = True
        Me.lbl_datefrom.LeaveOnEnter = True
        Me.lbl_datefrom.Location = New System.Drawing.Point(42, 23)
        Me.lbl_datefrom.MaxLength = 10
        Me.lbl_datefrom.Name = "lbl_datefrom"
        Me.lbl_datefrom.Size = New System.Drawing.Size(105, 20)
        Me.lbl_datefrom.TabIndex = 92
        '
        'txt_time
        '
        Me.txt_time.BackColorFocus = System.Drawing.Color.PaleTurquoise
        Me.txt_time.DateOrTimeFormat = AdvancedReportV2.DateOrTimeFormat.TimeFormatLong
        Me.txt_time.FormatErrorMsg = "ungültiges Eingabe"
        Me.txt_time.FormatErrorShow = True
        Me.txt_time.InsertErrorMsg = "Wert kann nicht eingefügt werden"
        Me.txt_time.InsertErrorShow = True
        Me.txt_time.InsertFromClipBoard = True
        Me.txt_time.LeaveOnEnter = True
        Me.txt_time.Location = New System.Drawing.Point(323, 49)
        Me.txt_time.MaxLength = 8
        Me.txt_time.Name = "txt_time"
        Me.txt_time.Size = New System.Drawing.Size(105, 20)
        Me.txt_time.TabIndex = 91
        '
        'txt_date
        '
        Me.txt_date.BackColorFocus = System.Drawing.Color.PaleTurquoise
        Me.txt_date.DateOrTimeFormat = AdvancedReportV2.DateOrTimeFormat.DateFormat
        Me.txt_date.FormatErrorMsg = "ungültiges Eingabe"
        Me.txt_date.FormatErrorShow = True
        Me.txt_date.InsertErrorMsg = "Wert kann nicht eingefügt werden"
        Me.txt_date.InsertErrorShow = True
        Me.txt_date.InsertFromClipBoard = True
        Me.txt_date.LeaveOnEnter = True
        Me.txt_date.Location = New System.Drawing.Point(200, 49)
        Me.txt_date.MaxLength = 10
        Me.txt_date.Name = "txt_date"
        Me.txt_date.Size = New System.Drawing.Size(105, 20)
        Me.txt_date.TabIndex = 90
        '
        'frm_stabilisation
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(715, 375)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.lbl_message1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.gbx_files)
        Me.Controls.Add(Me.gbx_time)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_stabilisation"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.gbx_time.ResumeLayout(False)
        Me.gbx_time.PerformLayout()
        Me.gbx_files.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents gbx_time As System.Windows.Forms.GroupBox
    Friend WithEvents txt_time As AdvancedReportV2.TextBoxDate
    Friend WithEvents txt_date As AdvancedReportV2.TextBoxDate
    Friend WithEvents gbx_files As System.Windows.Forms.GroupBox
    Friend WithEvents lst_datafiles As System.Windows.Forms.ListView
    Friend WithEvents col_Name As System.Windows.Forms.ColumnHeader
    Friend WithEvents col_Recorder As System.Windows.Forms.ColumnHeader
    Friend WithEvents col_Notes As System.Windows.Forms.ColumnHeader
    Friend WithEvents col_Start As System.Windows.Forms.ColumnHeader
    Friend WithEvents col_End As System.Windows.Forms.ColumnHeader
    Friend WithEvents col_PathFile As System.Windows.Forms.ColumnHeader
    Friend WithEvents col_Samplerate As System.Windows.Forms.ColumnHeader
    Friend WithEvents lbl_filename As System.Windows.Forms.Label
    Friend WithEvents lbl_pfeil As System.Windows.Forms.Label
    Friend WithEvents lbl_timeto As AdvancedReportV2.TextBoxDate
    Friend WithEvents lbl_dateto As AdvancedReportV2.TextBoxDate
    Friend WithEvents lbl_timefrom As AdvancedReportV2.TextBoxDate
    Friend WithEvents lbl_datefrom As AdvancedReportV2.TextBoxDate
    Friend WithEvents lbl_message2 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents lbl_message1 As System.Windows.Forms.Label
    Friend WithEvents cmd_openfilename As System.Windows.Forms.Button
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox

End Class
