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
	Dim dy_settingschanged As Boolean = False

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
