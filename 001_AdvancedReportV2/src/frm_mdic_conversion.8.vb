Option Explicit On
Option Infer Off

Imports AdvancedReportV2.cls_Nlog
Imports System.Drawing.Printing
Imports System.Text
Imports System.Windows.Forms

Partial Public Class frm_mdic_conversion
    Inherits System.Windows.Forms.Form

    Private Sub tsb_print_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsb_print.Click
        Dim lngPos As Integer = 10
        Dim strbMsg As New StringBuilder

        lngPos = 20
        strbMsg.Append("frm_mdic_conversion.tsb_print_Click").AppendLine()

        lngPos = 30
        Try

            lngPos = 40
            ' set values for optimal print
            fkt_setprintvalues()

            ' Set new reportdocument
            lngPos = 50
            ' Each click replaces the shared document, so printer choices from an earlier print
            ' dialog are not carried over.
            mod_PrintModule.PieceOfPaper = New PrintDocument

            lngPos = 60

            lngPos = 70
            Dim dlgResult As DialogResult
            Dim pprtDlg As New PrintDialog

            lngPos = 80
            ' Linking the dialog to the document applies the chosen printer to that document's
            ' printer settings.
            pprtDlg.Document = mod_PrintModule.PieceOfPaper

            lngPos = 90
            dlgResult = pprtDlg.ShowDialog

            lngPos = 100
            If dlgResult = DialogResult.OK Then

                lngPos = 110
                ' Printing failures are shown in a message box and not written to the event log.
                Try
                    lngPos = 120
                    mod_PrintModule.PieceOfPaper.Print()
                    lngPos = 130
                Catch exc As Exception
                    lngPos = 140
                    MsgBox(exc.ToString)
                    lngPos = 150
                End Try

                lngPos = 160
            End If

            lngPos = 170
        Catch exc As Exception
            lngPos = 180

            strbMsg.Append("Error line: " & Err.Erl()).AppendLine()

            lngPos = 190
            strbMsg.Append(exc.ToString()).AppendLine()

            lngPos = 200
            ' Failures outside printing are logged here, starting with the method name.
            clsLog.Eventlog(strbMsg, EventFunction.Events0Main, EventLogEntryType.Error, True)

            lngPos = 210
        End Try
    End Sub

    Private Sub tsb_printpreview_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsb_printpreview.Click
        ' set values for optimal print
        fkt_setprintvalues()

        ' Set new reportdocument
        mod_PrintModule.PieceOfPaper = New PrintDocument

        Dim myPreview As New PrintPreviewDialog
        myPreview.Size = New Size(600, 1000)
        myPreview.Document = mod_PrintModule.PieceOfPaper
        myPreview.ShowDialog()
        ' A modal form is not disposed when it closes, so it is disposed here.
        myPreview.Dispose()
    End Sub


End Class
