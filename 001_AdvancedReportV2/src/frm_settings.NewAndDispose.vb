' Builds the settings form, keeps its per-instance state in fields, and releases the designer's
' component container before the base form's own cleanup.
Imports yadvdata.globals
Imports AdvancedReportV2.globals

Partial Public Class frm_settings
    Inherits System.Windows.Forms.Form

    'Wird vom Windows Form-Designer benötigt.

    Private gl_bSettingsChange As Boolean = False

#Region "Functions"

    Private dy_bPJTName As Boolean = False
    Private dy_bPrinterOrientationLand As Boolean = True
    Private dy_sElementArr As New List(Of String)
    ''' <summary>
    ''' The upper bound is 47, so this array and the next each hold 48 untyped Object slots, indexed
    ''' 0 through 47.
    ''' </summary>
    Private dy_lbl_ChannelName(47)
    Private dy_cmb_channelcolor(47)
#End Region

#Region "_tabPagesNotShow"
    Private _tabPagesNotShow As List(Of TabPage) = New List(Of TabPage)
#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on explicit disposal, and only when the designer
            ' created the container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Because this sits in Finally, the base cleanup still runs if releasing the
            ' components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
