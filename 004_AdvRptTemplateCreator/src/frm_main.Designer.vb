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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_main))
        Me.btn_startExcel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btn_startExcel
        '
        Me.btn_startExcel.Location = New System.Drawing.Point(3, 2)
        Me.btn_startExcel.Name = "btn_startExcel"
        Me.btn_startExcel.Size = New System.Drawing.Size(102, 19)
        Me.btn_startExcel.TabIndex = 0
        Me.btn_startExcel.Text = "Start Excel..."
        Me.btn_startExcel.UseVisualStyleBackColor = True
        '
        'frm_main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(176, 24)
        Me.Controls.Add(Me.btn_startExcel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frm_main"
        Me.Text = "AdvancedReport Excel Creator"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btn_startExcel As System.Windows.Forms.Button

End Class
