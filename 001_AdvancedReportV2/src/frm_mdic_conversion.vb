' Declares the controls of a Windows Forms form as WithEvents fields, plus one private string.
' Judging by their names, the controls are grouped on tab pages and group boxes for time ranges,
' channel and target settings, printing, Excel output, scheduling and old-file deletion. Event
' handlers bind to these fields through Handles clauses, so the fields, not the control instances,
' carry the event wiring.
Imports yADVData
Imports System.IO
Imports System.Threading
Imports System.Drawing.Printing

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frm_mdic_conversion
    Inherits System.Windows.Forms.Form

    '****************************************************
    '**   File name  : frm_mdic_conversion.vb
    '****************************************************

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these are WithEvents fields, assigning a new control to one moves any Handles-clause
    ''' handlers onto the new instance and detaches them from the old one.
    ''' </summary>
    Friend WithEvents cbx_timeselection As System.Windows.Forms.CheckBox
    Friend WithEvents lbl_timestop As System.Windows.Forms.Label
    Friend WithEvents lbl_timestart As System.Windows.Forms.Label
    Friend WithEvents cmd_channelcsv As System.Windows.Forms.Button
    Friend WithEvents txt_channelcsv As System.Windows.Forms.TextBox
    Friend WithEvents lbl_channelcsv As System.Windows.Forms.Label
    Friend WithEvents lbl_samplechannelselect As System.Windows.Forms.Label
    Friend WithEvents cbx_controlPV As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' A ListView shows its ColumnHeader objects only through its Columns collection, so c1 is a
    ''' header of this list rather than a standalone control.
    ''' </summary>
    Friend WithEvents lsv_formatfilelist As System.Windows.Forms.ListView
    Friend WithEvents c1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents cbx_ProjectActive As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' A System.Windows.Forms.Timer raises Tick on the UI thread, so its handler can read and
    ''' change these controls directly without Invoke.
    ''' </summary>
    Friend WithEvents tm_change As System.Windows.Forms.Timer
    Friend WithEvents lbl_timeformat As System.Windows.Forms.Label
    Friend WithEvents lbl_binfilemodus As System.Windows.Forms.Label
    Friend WithEvents cbx_printer2 As System.Windows.Forms.CheckBox
    Friend WithEvents cbx_printer1 As System.Windows.Forms.CheckBox
    Friend WithEvents tab_4 As System.Windows.Forms.TabPage
    Friend WithEvents txt_userdef4 As System.Windows.Forms.TextBox
    Friend WithEvents lbl_userdef4 As System.Windows.Forms.Label
    Friend WithEvents txt_userdef3 As System.Windows.Forms.TextBox
    Friend WithEvents lbl_userdef3 As System.Windows.Forms.Label
    Friend WithEvents txt_userdef2 As System.Windows.Forms.TextBox
    Friend WithEvents lbl_userdef2 As System.Windows.Forms.Label
    Friend WithEvents txt_userdef1 As System.Windows.Forms.TextBox
    Friend WithEvents lbl_userdef1 As System.Windows.Forms.Label
    Friend WithEvents cmb_targetpathsourcefile As System.Windows.Forms.ComboBox
    Friend WithEvents cmb_targetpath As System.Windows.Forms.ComboBox
    Friend WithEvents cbx_delreportfile As System.Windows.Forms.CheckBox
    Friend WithEvents pnl_printerorientierung As System.Windows.Forms.Panel
    ''' <summary>
    ''' Radio buttons in the same container exclude each other, so placing these two in their own
    ''' panel keeps the orientation choice apart from any other radio buttons on the form.
    ''' </summary>
    Friend WithEvents opt_printerorientationLand As System.Windows.Forms.RadioButton
    Friend WithEvents opt_printerorientationPort As System.Windows.Forms.RadioButton
    Friend WithEvents lbl_printerorientation As System.Windows.Forms.Label
    Friend WithEvents lbl_Printpageexample As System.Windows.Forms.Label
    Friend WithEvents txt_Printpage As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Printpage As System.Windows.Forms.Label
    Friend WithEvents cmd_Printpage As System.Windows.Forms.Button
    Friend WithEvents cmd_excelsourcefileAlEv As System.Windows.Forms.Button
    Friend WithEvents txt_excelsourcefileAlEv As System.Windows.Forms.TextBox
    Friend WithEvents cmb_targetnameAlEv As System.Windows.Forms.ComboBox
    Friend WithEvents txt_targetnameAlEv As System.Windows.Forms.TextBox
    Friend WithEvents cbx_ExcelsourcefileAlEvSeparate As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' A HelpProvider adds help properties to other controls rather than drawing anything itself.
    ''' </summary>
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents cbx_targetnamebinfile As System.Windows.Forms.CheckBox
    Friend WithEvents cmb_targetnamebinfile As System.Windows.Forms.ComboBox
    Friend WithEvents txt_targetnamebinfile As System.Windows.Forms.TextBox
    Friend WithEvents cmb_targetformat As System.Windows.Forms.ComboBox
    Friend WithEvents cmd_lng As System.Windows.Forms.Button
    ''' <summary>
    ''' These two fields use a control type from the program's own namespace instead of a stock text
    ''' box.
    ''' </summary>
    Friend WithEvents txt_timestop As AdvancedReportV2.TextBoxDate
    Friend WithEvents txt_timestart As AdvancedReportV2.TextBoxDate
    Friend WithEvents tab_5 As System.Windows.Forms.TabPage
    Friend WithEvents lbl_minute As System.Windows.Forms.Label
    Friend WithEvents lbl_hour As System.Windows.Forms.Label
    Friend WithEvents lbl_weekday As System.Windows.Forms.Label
    Friend WithEvents lbl_Interval As System.Windows.Forms.Label
    Friend WithEvents cmb_weekday As System.Windows.Forms.ComboBox
    Friend WithEvents cmb_interval As System.Windows.Forms.ComboBox
    Friend WithEvents cmd_setdefaultprinter As System.Windows.Forms.Button
    Friend WithEvents cmd_default2 As System.Windows.Forms.Button
    ''' <summary>
    ''' NumericUpDown.Value is a Decimal kept between Minimum and Maximum, and setting it outside
    ''' that range throws ArgumentOutOfRangeException, so code loading saved hours or minutes must
    ''' stay within the bounds.
    ''' </summary>
    Friend WithEvents txt_minute As System.Windows.Forms.NumericUpDown
    Friend WithEvents txt_hour As System.Windows.Forms.NumericUpDown
    Friend WithEvents lbl_settingstab3 As System.Windows.Forms.Label
    Friend WithEvents lbl_settingstab4 As System.Windows.Forms.Label
    Friend WithEvents lbl_settingstab1 As System.Windows.Forms.Label
    Friend WithEvents lbl_settingstab5 As System.Windows.Forms.Label
    Friend WithEvents lbl_settingstab2 As System.Windows.Forms.Label
    Friend WithEvents lbl_settingstab0 As System.Windows.Forms.Label
    ''' <summary>
    ''' In Details view, each ListView subitem lines up with the column at the same position, so
    ''' rows added here need their subitems in the order of colGroup, colCount and colChannels.
    ''' </summary>
    Friend WithEvents lst_groups As System.Windows.Forms.ListView
    Friend WithEvents colGroup As System.Windows.Forms.ColumnHeader
    Friend WithEvents colCount As System.Windows.Forms.ColumnHeader
    Friend WithEvents colChannels As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmd_findgroup As System.Windows.Forms.Button
    ''' <summary>
    ''' After ShowDialog, FileName holds a usable path only when the result is DialogResult.OK.
    ''' </summary>
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lst_fileinfo As System.Windows.Forms.ListBox
    Friend WithEvents cbx_ScaleInfoInclusive As System.Windows.Forms.CheckBox
    Friend WithEvents gbx_printer As System.Windows.Forms.GroupBox
    Friend WithEvents gbx_fileformat As System.Windows.Forms.GroupBox
    Friend WithEvents cbx_msectimestamp As System.Windows.Forms.CheckBox
    Friend WithEvents gbx_delfiles As System.Windows.Forms.GroupBox
    Friend WithEvents cbx_delfilesafterxdaysinclsubfolder As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' This is also Decimal-valued and clamped by its Minimum and Maximum, so a day count read from
    ''' it needs converting to an integer type.
    ''' </summary>
    Friend WithEvents txt_delfilesafterxdays As System.Windows.Forms.NumericUpDown
    Friend WithEvents lbl_deldays As System.Windows.Forms.Label
    Friend WithEvents cbx_delfilesafterxdays As System.Windows.Forms.CheckBox
    Friend WithEvents lbl_formatfile1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents cbx_allformatfilelist As System.Windows.Forms.CheckBox
    Friend WithEvents cbx_EachGroupAFile As System.Windows.Forms.CheckBox
    Friend WithEvents cbx_protectsheets As System.Windows.Forms.CheckBox
    Friend WithEvents pic_protectsheets As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' ToolStrip items are not Controls, so a search through Me.Controls finds neither this button
    ''' nor the print-preview button or the project-counter label.
    ''' </summary>
    Friend WithEvents tsb_print As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsb_printpreview As System.Windows.Forms.ToolStripButton
    Friend WithEvents txt_protectsheetspassword As System.Windows.Forms.TextBox
    Friend WithEvents lbl_password As System.Windows.Forms.Label
    Friend WithEvents pic_pw As System.Windows.Forms.PictureBox
    Friend WithEvents gbx_MSExcel As System.Windows.Forms.GroupBox
    Friend WithEvents lbl_projectcounter As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cmd_ExcelOpentemplate As System.Windows.Forms.Button
    ''' <summary>
    ''' A TreeView holds its entries as TreeNode objects in Nodes, each with its own child Nodes
    ''' collection.
    ''' </summary>
    Friend WithEvents trv_projects As System.Windows.Forms.TreeView
    Friend WithEvents lbl_ScanOnlyLastXHourDef As System.Windows.Forms.Label
    ''' <summary>
    ''' This is another NumericUpDown with a Decimal Value, clamped by its Minimum and Maximum, so
    ''' an hour count read from it needs converting to an integer type.
    ''' </summary>
    Friend WithEvents txt_ScanOnlyLastXHour As System.Windows.Forms.NumericUpDown
    Friend WithEvents lbl_ScanOnlyLastXHour As System.Windows.Forms.Label

#Region "Global Variable defintion"
    ''' <summary>
    ''' This field is private but is visible to every part of the partial class, and it stays
    ''' Nothing until some code assigns it.
    ''' </summary>
    Private dy_sProjectName As String
#End Region

End Class
