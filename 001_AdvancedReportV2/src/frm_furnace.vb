Imports System.Drawing.Printing
Imports System.Resources

Partial Public Class frm_furnace
	Inherits System.Windows.Forms.Form

	'Wird vom Windows Form-Designer benötigt.
	Private components As System.ComponentModel.IContainer

	Private dy_bFurnacerSettingsChange As Boolean = False
	Private dy_bPJTName As Boolean = False
	Private dy_bPrinterOrientationLand As Boolean = True
	Private dy_sElementArr As New List(Of String)
	Private dy_sProjectName As String = ""

	' The form's control arrays (index = the number in the control's name, 0 unused) and the group
	' name of the data file chosen in the group finder.
	Private mlbl_fieldlabel() As Label
	Private mtxt_fieldtext() As TextBox
	Private mlbl_temp() As Label
	Private mtxt_temp() As TextBox
	Private mtxt_uniformity() As TextBox
	Private mtxt_controllersetpoint() As TextBox
	Private mcbx_recoverytest() As CheckBox
	Private dy_sGroups As String = ""

	Public Sub New()
		InitializeComponent()
	End Sub

	'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		Try
			' Components are released only on explicit disposal, and only when the container
			' exists.
			If disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			' In Finally so the base form is disposed even if releasing the components throws.
			MyBase.Dispose(disposing)
		End Try
	End Sub

End Class
