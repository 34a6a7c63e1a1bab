' A dialog for entering a date and time, which must fall between the start and end shown in the
' labels. It also lists the recorder data files from gl_ListRecorderData. Load fills the list. OK
' validates the entry through fkt_checktime before closing, and asks the user when validation
' fails. A button or a double-click on the list opens the selected file in a viewer, chosen by its
' extension.
Partial Public Class frm_stabilisation

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If fkt_checktime() = True Then
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            ' An out-of-range or unparsable entry is shown with the heading text: OK still closes
            ' the dialog with OK, Cancel marks both boxes and keeps the dialog open.
            If MessageBox.Show(lbl_message2.Text & " " & txt_date.Text & " " & txt_time.Text, "", MessageBoxButtons.OKCancel) = Windows.Forms.DialogResult.OK Then
                DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            Else
                txt_date.BackColor = Color.LightCoral
                txt_time.BackColor = Color.LightCoral
            End If
        End If


    End Sub

    Private Function fkt_checktime() As Boolean
        Dim dStart As Date
        Dim dEnde As Date
        Dim dStabi As Date

        Try
            ' Startdate, EndDate
            dStart = Convert.ToDateTime(lbl_datefrom.Text & " " & lbl_timefrom.Text)
            ' Each label pair and the date/time boxes are joined with a space and parsed by
            ' Convert.ToDateTime under the current culture.
            dEnde = Convert.ToDateTime(lbl_dateto.Text & " " & lbl_timeto.Text)

            dStabi = Convert.ToDateTime(txt_date.Text & " " & txt_time.Text)

            ' prall in time, return true
            If clsConvertDALSATRO.DateDiffEx(dStart, dStabi, cls_DALSATRO_convert.TimeSpanTotalValues.TotalSeconds) >= 0 And clsConvertDALSATRO.DateDiffEx(dStabi, dEnde, cls_DALSATRO_convert.TimeSpanTotalValues.TotalMinutes) >= 0 Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            ' Any failure, including unparsable text, is treated like an out-of-range entry, so
            ' OK_Button_Click shows its prompt.
            Return False
        End Try

    End Function


    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Dialog1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TranslateForm(Me)


        Dim icount As Integer = 0
        ' The column order matters: OpenDatafile reads sub-item 5 as the full path of the file.
        For icount = 0 To gl_ListRecorderData.Count - 1
            lst_datafiles.Items.Add(New ListViewItem(New String() {gl_ListRecorderData.Item(icount).FileName, _
            gl_ListRecorderData.Item(icount).RecorderTyp, _
            gl_ListRecorderData.Item(icount).SerialNo, _
            gl_ListRecorderData.Item(icount).TimeStart, _
            gl_ListRecorderData.Item(icount).TimeEnd, _
            gl_ListRecorderData.Item(icount).FileNamePath}))

        Next



    End Sub

    Private Sub cmd_openfilename_Click(sender As Object, e As EventArgs) Handles cmd_openfilename.Click

        OpenDatafile()
    End Sub

    Private Sub lst_datafiles_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles lst_datafiles.MouseDoubleClick
        OpenDatafile()
    End Sub

    Private Sub OpenDatafile()


        ' With an empty list nothing is opened.
        If lst_datafiles.Items.Count > 0 Then
            Dim sFile As String
            If IsNothing(lst_datafiles.FocusedItem) Then
                ' When no row has focus, the top visible row is opened instead.
                sFile = lst_datafiles.TopItem.SubItems(5).Text
            Else
                sFile = lst_datafiles.FocusedItem.SubItems(5).Text
            End If

            ' Clearing TopMost lets the viewer window come up in front of this dialog.
            Me.TopMost = False
            Dim FSxml As String
            FSxml = gl_sDefaultviewer


            Dim sExt As String = clsFU.GetFileExtension(sFile)
            ' Upper-casing makes the extension match case-insensitive. Only MXD and MXS choose
            ' gl_sDefaultviewerMW; every other extension, listed or not, keeps the default viewer.
            Select Case UCase(sExt)
                Case "DEV", "DDS"
                    FSxml = gl_sDefaultviewer
                Case "DSE", "DSD", "DAE", "DAD"
                    FSxml = gl_sDefaultviewer
                Case "DBD", "DBE"
                    FSxml = gl_sDefaultviewer
                Case "MXD", "MXS"
                    FSxml = gl_sDefaultviewerMW
                Case "CEV", "CDS"
                    FSxml = gl_sDefaultviewer
                Case "GEV", "GDS", "GSE", "GSD"
                    FSxml = gl_sDefaultviewer
                Case Else
            End Select

            OpenDocument(sFile, FSxml)


        End If

    End Sub

    Private Sub txt_date_FormatError(ByVal sender As Object, ByVal e As TextBoxDate.ErrorEventArgs) Handles txt_date.FormatError, txt_time.FormatError
        ' Both boxes share this handler, and sender is late-bound to whichever box raised the
        ' error.
        sender.BackColor = Color.LightCoral
    End Sub

    Private Sub txt_date_Invalidated(ByVal sender As Object, ByVal e As System.Windows.Forms.InvalidateEventArgs) Handles txt_time.Invalidated, txt_date.Invalidated
        ' Invalidating either box resets it to white, which clears the coral marking set on a
        ' failed OK or a format error.
        sender.BackColor = Color.White
    End Sub

End Class
