Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' Reads the program paths and settings before frm_main loads.
        ''' </summary>
        Private Sub MyApplication_Startup(sender As Object, e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            fkt_MainRead()
        End Sub
    End Class
End Namespace
