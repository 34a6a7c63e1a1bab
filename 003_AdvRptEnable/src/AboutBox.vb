''' <summary>
''' About window: name, version and copyright of this program, the caller's AppMoreInfo text, and
''' with AppDetailsButton a Details button that adds the loaded assemblies and their versions.
''' </summary>
Public Class AboutBox

    Public Property AppMoreInfo As String = ""
    Public Property AppDetailsButton As Boolean = False

    Private Sub AboutBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "About " & My.Application.Info.Title
        lbl_productname.Text = My.Application.Info.ProductName
        lbl_version.Text = "Version " & My.Application.Info.Version.ToString
        lbl_copyright.Text = My.Application.Info.Copyright
        txt_moreinfo.Text = AppMoreInfo
        cmd_details.Visible = AppDetailsButton
    End Sub

    Private Sub cmd_details_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_details.Click
        For Each oAssembly As Reflection.Assembly In AppDomain.CurrentDomain.GetAssemblies()
            txt_moreinfo.AppendText(Environment.NewLine & oAssembly.GetName.Name & " " & oAssembly.GetName.Version.ToString)
        Next
        cmd_details.Enabled = False
    End Sub

End Class
