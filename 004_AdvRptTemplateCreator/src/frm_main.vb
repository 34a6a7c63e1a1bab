''' <summary>
''' Opens the Excel add-in that matches Excel's bitness through the shell, then closes the form; the
''' load handler and the button click run the same steps. A nonzero result from fkt_IstExcel64Bit
''' selects the 64-bit file, and both file names are appended directly to gl_sPathApplication, which
''' fkt_ReadRegistrySettings reads from the ini file.
''' </summary>
Public Class frm_main

    Private Sub frm_main_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim dy_sPrg As String = gl_sPathApplication + "AdvRptExcelFkt-AddIn-packed.xll"
        Dim dy_sPrg64 As String = gl_sPathApplication + "AdvRptExcelFkt-AddIn64-packed.xll"
        Dim dy_iExcel64bit As Integer
        dy_iExcel64bit = fkt_IstExcel64Bit()
        If dy_iExcel64bit Then
            dy_sPrg = dy_sPrg64
        End If

        Dim gl_sDefaultviewer = "Excel"

        OpenDocument(dy_sPrg)

        Me.Close()
    End Sub

    Private Sub btn_startExcel_Click(sender As System.Object, e As System.EventArgs) Handles btn_startExcel.Click
        Dim dy_sPrg As String = gl_sPathApplication + "AdvRptExcelFkt-AddIn-packed.xll"
        Dim dy_sPrg64 As String = gl_sPathApplication + "AdvRptExcelFkt-AddIn64-packed.xll"
        Dim dy_iExcel64bit As Integer
        dy_iExcel64bit = fkt_IstExcel64Bit()
        If dy_iExcel64bit Then
            dy_sPrg = dy_sPrg64
        End If

        Dim gl_sDefaultviewer = "Excel"

        OpenDocument(dy_sPrg)
        Me.Close()
    End Sub
End Class
