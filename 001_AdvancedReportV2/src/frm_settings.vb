' Designer-managed part of a settings form, declaring its single controls (declared WithEvents so
' handlers can use Handles), open and save file dialogs, and unsized arrays of checkboxes, labels
' and textboxes.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frm_settings
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    Friend WithEvents cbx_infotextFooterVisible1 As System.Windows.Forms.CheckBox
    Friend WithEvents lbl_infotextVisible As System.Windows.Forms.Label
    Friend WithEvents tsb_export As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsb_import As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog

    ''' <summary>
    ''' Both arrays start as Nothing; they must be sized with ReDim or assigned before any element
    ''' is read.
    ''' </summary>
    Private mcbx_infotextVisible(), mcbx_infotextFooterVisible() As CheckBox
    Private mlbl_fieldlabel() As Label ' Array of labels
    Private mtxt_fieldtext() As TextBox ' Array of textboxes
    ''' <summary>
    ''' These comment arrays also start as Nothing.
    ''' </summary>
    Private mcbx_commentVisible() As CheckBox
    Private mlbl_comment() As Label
    Private mtxt_commenttext() As TextBox
End Class
