' Holds the form's disposal logic, its constructor and the starting values of its fields, which
' are set before the constructor calls InitializeComponent.
Imports System.Drawing.Printing
Imports System.Resources
Imports System.ComponentModel
Imports NLog

Partial Public Class frm_mdic_conversion
    Inherits System.Windows.Forms.Form

    'Dieses Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sits in Finally so the base form still releases its resources even if disposing the
            ' components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.


#Region " globale Variables"
    Private gl_bSettingsChange As Boolean = False   'Marks if Element has changed
#End Region


#Region " Variables "

    Private dy_bPJTName As Boolean = False

    ''' <summary>
    ''' Built from two values defined outside this class when the form is created, so both must
    ''' already be set by then.
    ''' </summary>
    Private dy_sIniFile As String = gl_sPathAllUserApplication & gl_sPrgName & ".ini"
    Private dy_bPrinterOrientationLand As Boolean = True
    Private dy_sElementArr As List(Of String) = New List(Of String)
    Dim dy_bFormload As Boolean = False
#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
