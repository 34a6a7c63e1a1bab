Option Explicit On
Option Infer Off

Imports AdvancedReportV2.cls_Nlog
Imports System.Drawing.Printing
Imports System.Text
Imports System.Windows.Forms

Partial Public Class frm_mdic_conversion
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the print path in a fixed order: fkt_setprintvalues builds the printout, a new shared
    ''' PrintDocument is created, the print dialog runs, and Print is called only on OK.
    ''' </summary>
    Private Sub tsb_print_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsb_print.Click
        ' lngPos marks the step reached, so the catch block can log which step failed as "Error
        ' line".
        Dim lngPos As Integer = 10
        Dim strbMsg As New StringBuilder

        lngPos = 20
        ' The method name starts the log message and is followed by the step number and the
        ' exception text.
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
            ' The dialog is disposed right after it closes, because only its result is needed and
            ' the chosen printer is already on the document.
            pprtDlg.Dispose()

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
                    ' Exception.ToString shows the type, the message and the stack trace to the
                    ' user.
                    MsgBox(exc.ToString)
                    lngPos = 150
                End Try

                lngPos = 160
            End If

            lngPos = 170
        Catch exc As Exception
            strbMsg.Append("Error line: " & lngPos).AppendLine()

            lngPos = 180

            lngPos = 190
            strbMsg.Append(exc.ToString()).AppendLine()

            lngPos = 200
            ' Failures outside printing are logged here, starting with the method name.
            clsLog.Eventlog(strbMsg, EventFunction.Events0Main, EventLogEntryType.Error, True)

            lngPos = 210
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same build order as printing but shows the document in a preview window instead of
    ''' the print dialog.
    ''' </summary>
    Private Sub tsb_printpreview_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsb_printpreview.Click
        ' set values for optimal print
        fkt_setprintvalues()

        ' Set new reportdocument
        mod_PrintModule.PieceOfPaper = New PrintDocument

        Dim myPreview As New PrintPreviewDialog
        ' The window opens at a fixed size of 600 by 1000.
        myPreview.Size = New Size(600, 1000)
        myPreview.Document = mod_PrintModule.PieceOfPaper
        myPreview.ShowDialog()
        ' A modal form is not disposed when it closes, so it is disposed here.
        myPreview.Dispose()
    End Sub

    ''' <summary>
    ''' Queues the printout of the project shown: its settings tab by tab, each with the captions of
    ''' the form, on two pages (folders, file settings and measurement data; printer, other and
    ''' timer). The sheet password is not printed.
    ''' </summary>
    Private Function fkt_setprintvalues() As Integer
10:
        ' The log text starts with the method name and the shown project name, so a logged error
        ' names the project being printed.
        Dim sLog As New System.Text.StringBuilder
20:
        sLog.Append("frm_mdic_conversion.fkt_setprintvalues").AppendLine()
30:
        sLog.Append(lbl_projectname.Text).AppendLine()
40:
        ' ivPos is the current vertical position on the page, and the lambdas below share it with
        ' the direct "+ 20" steps between tab blocks.
        Dim ivPos As Integer
        ' iPage is captured by AddHead, so each call moves on to the next page number.
        Dim iPage As Integer = 0
        ' AddLine prints one line in Tahoma 12 black at the given left offset and the current
        ' ivPos, then moves ivPos down 20.
        Dim AddLine As Action(Of String, Integer, MyFontStyles) =
            Sub(sText As String, iLeft As Integer, eStyle As MyFontStyles)
                xPrintText(sText, iLeft, ivPos, eStyle, "Tahoma", 12, MyColors.Black, 0, False)
                ivPos = ivPos + 20
            End Sub
        ' AddHead prints the date, the program name and the page footer, then the project name in
        ' bold, and leaves ivPos at 120 (80, plus 20 after the name, plus 20 spacing).
        Dim AddHead As Action =
            Sub()
                iPage = iPage + 1
                ' "d" is the short date format of the current culture, placed at the top right
                ' (700, 20).
                xPrintText(Today.ToString("d"), 700, 20, MyFontStyles.Normal, "Tahoma", 12, MyColors.Black, 0, False)
                xPrintText(gl_sPrgName, 300, 20, MyFontStyles.Bold, "Tahoma", 24, MyColors.Black, 0, False)
                ' The page total is fixed at 2, matching the two AddHead calls below, so adding a
                ' page also means changing this text.
                xPrintText(Translate("page", "Page") & " " & iPage.ToString & " / 2", 400, 1040, MyFontStyles.Normal, "Tahoma", 12, MyColors.Black, 0, False)
                ivPos = 80
                AddLine(lbl_projectname.Text, 60, MyFontStyles.Bold)
                ivPos = ivPos + 20
            End Sub
50:
        Try
60:
            ' Printing starts with xPrintInitialize, before any text is placed.
            xPrintInitialize()
70:
            AddHead()
80:
            ' The first tab heading lands at ivPos 120 and each setting below it adds 20, e.g. the
            ' next line prints at 140.
            AddLine(tab_0.Text, 60, MyFontStyles.Bold)
            AddLine(cbx_ProjectActive.Text & ": " & cbx_ProjectActive.Checked.ToString, 100, MyFontStyles.Normal)
            AddLine(lbl_sourcepath.Text & ": " & txt_sourcepath.Text, 100, MyFontStyles.Normal)
            AddLine(lbl_targetpath.Text & ": " & txt_targetpath.Text, 100, MyFontStyles.Normal)
            AddLine(lbl_targetpathsourcefile.Text & ": " & txt_targetpathsourcefile.Text, 100, MyFontStyles.Normal)
            AddLine(cbx_binfilemodusMOVEnoconversion.Text & ": " & cbx_binfilemodusMOVEnoconversion.Checked.ToString, 100, MyFontStyles.Normal)
            ' Only a checked option prints a line, so an option set with none checked adds no
            ' line.
            For Each opt As RadioButton In New RadioButton() {opt_binfilemodusMOVE, opt_binfilemodusINDEX, opt_binfilemodusDEL}
                If opt.Checked Then AddLine(lbl_binfilemodus.Text & ": " & opt.Text, 100, MyFontStyles.Normal)
            Next
            AddLine(lbl_ScanOnlyLastXHour.Text & ": " & txt_ScanOnlyLastXHour.Value.ToString, 100, MyFontStyles.Normal)
90:
            ivPos = ivPos + 20
            AddLine(tab_1.Text, 60, MyFontStyles.Bold)
            ' lbl_formatfile holds the checked format items joined together by
            ' lsv_formatfilelist_ItemChecked, so the label is printed, not the list.
            AddLine(lbl_formatfilelist.Text & ": " & lbl_formatfile.Text, 100, MyFontStyles.Normal)
            AddLine(lbl_targetformat.Text & ": " & cmb_targetformat.Text, 100, MyFontStyles.Normal)
            AddLine(lbl_targetname.Text & ": " & txt_targetname.Text, 100, MyFontStyles.Normal)
            AddLine(lbl_fileextension.Text & ": " & txt_targetfileextension.Text, 100, MyFontStyles.Normal)
            AddLine(lbl_excelsourcefile.Text & ": " & txt_excelsourcefile.Text, 100, MyFontStyles.Normal)
            AddLine(cbx_runexcelMacro.Text & ": " & cbx_runexcelMacro.Checked.ToString, 100, MyFontStyles.Normal)
            AddLine(cbx_protectsheets.Text & ": " & cbx_protectsheets.Checked.ToString, 100, MyFontStyles.Normal)
            AddLine(cbx_EachGroupAFile.Text & ": " & cbx_EachGroupAFile.Checked.ToString, 100, MyFontStyles.Normal)
            ' The checkbox state and its name text share one line, separated by two spaces.
            AddLine(cbx_targetnamebinfile.Text & ": " & cbx_targetnamebinfile.Checked.ToString & "  " & txt_targetnamebinfile.Text, 100, MyFontStyles.Normal)
100:
            ivPos = ivPos + 20
            AddLine(tab_2.Text, 60, MyFontStyles.Bold)
            AddLine(cbx_mesurementdata.Text & ": " & cbx_mesurementdata.Checked.ToString, 100, MyFontStyles.Normal)
            AddLine(lbl_channelcsv.Text & ": " & txt_channelcsv.Text, 100, MyFontStyles.Normal)
            AddLine(cbx_msectimestamp.Text & ": " & cbx_msectimestamp.Checked.ToString, 100, MyFontStyles.Normal)
            AddLine(cbx_timeselection.Text & ": " & cbx_timeselection.Checked.ToString & "  " & lbl_timestart.Text & ": " & txt_timestart.Text & "  " & lbl_timestop.Text & ": " & txt_timestop.Text, 100, MyFontStyles.Normal)
            ' Each of the seven checkboxes prints a line whether or not it is checked, moving
            ' ivPos down 140 in total.
            For Each cbx As CheckBox In New CheckBox() {cbx_alarm, cbx_events, cbx_audittrail, cbx_signature, cbx_controlevents, cbx_controlPV, cbx_ScaleInfoInclusive}
                AddLine(cbx.Text & ": " & cbx.Checked.ToString, 100, MyFontStyles.Normal)
            Next
            AddLine(cbx_ExcelsourcefileAlEvSeparate.Text & ": " & cbx_ExcelsourcefileAlEvSeparate.Checked.ToString & "  " & txt_targetnameAlEv.Text & "  " & txt_excelsourcefileAlEv.Text, 100, MyFontStyles.Normal)
110:
            ' The second page starts here, and AddHead raises iPage to 2 and resets ivPos, so the
            ' footer reads "Page 2 / 2".
            xPrintNewPage()
            AddHead()
120:
            AddLine(tab_3.Text, 60, MyFontStyles.Bold)
            AddLine(cbx_printer1.Text & ": " & cbx_printer1.Checked.ToString & "  " & cmb_printer1.Text, 100, MyFontStyles.Normal)
            AddLine(cbx_printer2.Text & ": " & cbx_printer2.Checked.ToString & "  " & cmb_printer2.Text, 100, MyFontStyles.Normal)
            AddLine(cbx_delreportfile.Text & ": " & cbx_delreportfile.Checked.ToString, 100, MyFontStyles.Normal)
            ' Orientation comes from dy_bPrinterOrientationLand rather than from the option
            ' buttons' Checked state, and only the matching option's caption is printed.
            AddLine(lbl_printerorientation.Text & ": " & If(dy_bPrinterOrientationLand, opt_printerorientationLand.Text, opt_printerorientationPort.Text), 100, MyFontStyles.Normal)
            AddLine(lbl_Printpage.Text & ": " & txt_Printpage.Text, 100, MyFontStyles.Normal)
130:
            ivPos = ivPos + 20
            AddLine(tab_4.Text, 60, MyFontStyles.Bold)
            AddLine(lbl_userdef1.Text & ": " & txt_userdef1.Text, 100, MyFontStyles.Normal)
            AddLine(lbl_userdef2.Text & ": " & txt_userdef2.Text, 100, MyFontStyles.Normal)
            AddLine(lbl_userdef3.Text & ": " & txt_userdef3.Text, 100, MyFontStyles.Normal)
            AddLine(lbl_userdef4.Text & ": " & txt_userdef4.Text, 100, MyFontStyles.Normal)
            ' The checkbox state, the day count and the days label are joined on one line.
            AddLine(cbx_delfilesafterxdays.Text & ": " & cbx_delfilesafterxdays.Checked.ToString & "  " & txt_delfilesafterxdays.Value.ToString & " " & lbl_deldays.Text, 100, MyFontStyles.Normal)
            AddLine(cbx_delfilesafterxdaysinclsubfolder.Text & ": " & cbx_delfilesafterxdaysinclsubfolder.Checked.ToString, 100, MyFontStyles.Normal)
140:
            ivPos = ivPos + 20
            AddLine(tab_5.Text, 60, MyFontStyles.Bold)
            AddLine(lbl_Interval.Text & ": " & cmb_interval.Text, 100, MyFontStyles.Normal)
            AddLine(lbl_weekday.Text & ": " & cmb_weekday.Text, 100, MyFontStyles.Normal)
            AddLine(lbl_hour.Text & ": " & txt_hour.Text & "  " & lbl_minute.Text & ": " & txt_minute.Text, 100, MyFontStyles.Normal)
150:
        Catch ex As System.Exception
160:
            ' The numeric labels in this method run from 10 to 190 in steps of 10, so Err.Erl
            ' names the block that was running.
            sLog.Append("Error line: " & CStr(Err.Erl)).AppendLine()
170:
            sLog.Append(ex.ToString).AppendLine()
180:
            ' After logging, the method still goes on to its Return, so callers get no sign of the
            ' failure.
            clsLog.Eventlog(sLog, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
        End Try
190:
        ' Both callers discard this value.
        Return PScriptLines
    End Function

End Class
