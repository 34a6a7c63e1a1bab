' Sets up and maintains the conversion settings form. The Load handler fills the format-file list,
' the target format choices, the installed printers, the `$` element list, the interval and
' weekday lists and the hint texts. fkt_loadSettings then refills the project tree and, on its
' first run after Load, reselects the last conversion project stored in the ini file. The other
' handlers react to edits by showing, hiding, enabling or colouring controls and by setting
' gl_bSettingsChange. Load and fkt_loadSettings share dy_bFormload: Load sets it True, and
' fkt_loadSettings restores the project only while it is True and then clears it. The larger
' routines log errors through clsLog.Eventlog instead of rethrowing them.
Imports System.Text
Imports System.IO
Imports System.Text.RegularExpressions
Imports NLog
Imports System.Data.Sql

Partial Public Class frm_mdic_conversion
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' MDIC form load
    ''' </summary>
    ''' <remarks>The next dy_bFormload = true stops the settings change event</remarks>
    Private Sub frm_mdic_convertion_Load(sender As Object, e As EventArgs) Handles MyBase.Load
10:
        ' Collects the routine name first and, on failure, the error line and exception text for
        ' the event log.
        Dim sb As New System.Text.StringBuilder
        Dim pkInstalledPrinters As String
20:
        sb.Append("frm_mdic_conversion.frm_mdic_convertion_Load").AppendLine()
30:
        ' An exception aborts the rest of the setup, but anything already added to the controls
        ' stays in place.
        Try
40:
            'translate all elements static with the language.ini file on this form
            TranslateForm(Me)
50:

            'tab page text
            tab_0.Text = lbl_settingstab0.Text
60:
            ' The captions are read after TranslateForm, so each tab shows whatever text that call
            ' put into its label.
            tab_1.Text = lbl_settingstab1.Text
70:
            tab_2.Text = lbl_settingstab2.Text
80:
            tab_3.Text = lbl_settingstab3.Text
90:
            tab_4.Text = lbl_settingstab4.Text
100:
            tab_5.Text = lbl_settingstab5.Text
110:

            ' Each entry is a wildcard pattern ending in ";".
            lsv_formatfilelist.Items.Add("*.gse;")
120:
            lsv_formatfilelist.Items.Add("*.gsd;")
130:
            lsv_formatfilelist.Items.Add("*.gev;")
140:
            lsv_formatfilelist.Items.Add("*.gds;")
150:
            lsv_formatfilelist.Items.Add("*.dse;")
160:
            lsv_formatfilelist.Items.Add("*.dsd;")
170:
            lsv_formatfilelist.Items.Add("*.dev;")
180:
            lsv_formatfilelist.Items.Add("*.dds;")
190:
            lsv_formatfilelist.Items.Add("*.dad;")
200:
            lsv_formatfilelist.Items.Add("*.dae;")
210:
            lsv_formatfilelist.Items.Add("*.dbd;")
220:
            lsv_formatfilelist.Items.Add("*.dbe;")
230:
            lsv_formatfilelist.Items.Add("*.cds;")
240:
            lsv_formatfilelist.Items.Add("*.cev;")
250:

            lsv_formatfilelist.Items.Add("*.mxd;")
260:
            lsv_formatfilelist.Items.Add("*.mxs;")
270:
            lsv_formatfilelist.Items.Add("*.mxc;")
280:

            ' The order of these four items defines SelectedIndex 0 to 3.
            ' cmb_targetformat_SelectedIndexChanged and cmd_excelsourcefile_Click switch on those
            ' numbers, so inserting or reordering items means updating both Select Case blocks.
            cmb_targetformat.Items.Add("Text")
290:
            cmb_targetformat.Items.Add("Excel")
300:
            cmb_targetformat.Items.Add("Excel Limit (MS Excel not necessary)")
310:
            cmb_targetformat.Items.Add("Excel Classic")
320:
            ' Changing the index from -1 to 0 raises SelectedIndexChanged, which runs the Text
            ' branch and sets gl_bSettingsChange before dy_bFormload is set.
            cmb_targetformat.SelectedIndex = 0
330:

            'look for printer
            Try
340:
                ' Both printer combos get the same names in the same order, so an index means the
                ' same printer in either list.
                For Each pkInstalledPrinters In System.Drawing.Printing.PrinterSettings.InstalledPrinters
350:
                    cmb_printer1.Items.Add(pkInstalledPrinters)
360:
                    cmb_printer2.Items.Add(pkInstalledPrinters)
370:
                Next
380:
            Catch ex As Exception
390:
                ' If enumeration throws, a "[No Printer]" entry is appended to both lists.
                ' Printers added before the exception remain.
                cmb_printer1.Items.Add("[No Printer]")
400:
                cmb_printer2.Items.Add("[No Printer]")
410:
            End Try

420:

            ' Cleared first so a repeated load rebuilds the list instead of appending to it. Entry
            ' 0 is a bracketed heading with no `$` token.
            dy_sElementArr.Clear()
430:
            dy_sElementArr.Add("[" & Translate("Elements", "Elements") & "]")
440:
            ' $YYYY and $YY share the Year text. $MM (month) and $mm (minute) differ only in
            ' letter case.
            dy_sElementArr.Add("$YYYY " & "[" & Translate("Year", "Year") & "]")
450:
            dy_sElementArr.Add("$YY " & "[" & Translate("Year", "Year") & "]")
460:
            dy_sElementArr.Add("$MM " & "[" & Translate("Month", "Month") & "]")
470:
            dy_sElementArr.Add("$DD " & "[" & Translate("Day", "Day") & "]")
480:
            dy_sElementArr.Add("$HH " & "[" & Translate("Hour", "Hour") & "]")
490:
            dy_sElementArr.Add("$mm " & "[" & Translate("Minute", "Minute") & "]")
500:
            ' From this entry on, the token is separated from its description by a tab instead of
            ' a space.
            dy_sElementArr.Add("$O" & vbTab & "[" & Translate("Originalfilename", "Original file name") & "]")
510:
            dy_sElementArr.Add("$B" & vbTab & "[" & Translate("Batchname", "Batch name") & "]")
520:
            dy_sElementArr.Add("$S" & vbTab & "[" & Translate("Serialnumber", "Serial number") & "]")
530:
            dy_sElementArr.Add("$L" & vbTab & "[" & Translate("LosNumber", "Los number (batch)") & "]")
540:
            dy_sElementArr.Add("$C" & vbTab & "[" & Translate("serialnumber_yearofthefile", "serial-number/year of the file") & "]")
550:
            ' All four group entries use one translation key. The number 1 to 4 is written inside
            ' the brackets in front of it.
            dy_sElementArr.Add("$1" & vbTab & "[1." & Translate("Groupname", "Group name") & "]")
560:
            dy_sElementArr.Add("$2" & vbTab & "[2." & Translate("Groupname", "Group name") & "]")
570:
            dy_sElementArr.Add("$3" & vbTab & "[3." & Translate("Groupname", "Group name") & "]")
580:
            dy_sElementArr.Add("$4" & vbTab & "[4." & Translate("Groupname", "Group name") & "]")
590:
            dy_sElementArr.Add("$C1" & vbTab & "[1." & Translate("Batchcomment", "Batch comment") & "]")
600:
            dy_sElementArr.Add("$C2" & vbTab & "[2." & Translate("Batchcomment", "Batch comment") & "]")
610:
            dy_sElementArr.Add("$C3" & vbTab & "[3." & Translate("Batchcomment", "Batch comment") & "]")
620:
            ' The user-defined entries take the label text as it stands after TranslateForm, not a
            ' Translate call.
            dy_sElementArr.Add("$U1" & vbTab & "[" & lbl_userdef1.Text & "]")
630:
            dy_sElementArr.Add("$U2" & vbTab & "[" & lbl_userdef2.Text & "]")
640:
            dy_sElementArr.Add("$U3" & vbTab & "[" & lbl_userdef3.Text & "]")
650:
            dy_sElementArr.Add("$U4" & vbTab & "[" & lbl_userdef4.Text & "]")
660:
            dy_sElementArr.Add("$R" & vbTab & "[" & Translate("RecorderTyp", "Recorder Typ") & "]")
670:

            '-inteval time
            cmb_interval.Items.Clear()
680:
            ' The list is cleared and refilled so the four interval names appear once, in this
            ' order.
            cmb_interval.Items.Add(Translate("Weekly", "Weekly"))
690:
            cmb_interval.Items.Add(Translate("Daily", "Daily"))
700:
            cmb_interval.Items.Add(Translate("Hourly", "Hourly"))
710:
            cmb_interval.Items.Add(Translate("Interval", "Interval"))
720:

            '-weekday
            cmb_weekday.Items.Clear()
730:
            ' With FirstDayOfWeek.System, the number is relative to the system's first weekday. On
            ' a Sunday-first system, 2..7 then 1 lists Monday to Saturday, then Sunday. On a
            ' Monday-first system, the list starts with Tuesday and ends with Monday.
            cmb_weekday.Items.Add(WeekdayName(2, False, FirstDayOfWeek.System))
740:
            cmb_weekday.Items.Add(WeekdayName(3, False, FirstDayOfWeek.System))
750:
            cmb_weekday.Items.Add(WeekdayName(4, False, FirstDayOfWeek.System))
760:
            cmb_weekday.Items.Add(WeekdayName(5, False, FirstDayOfWeek.System))
770:
            cmb_weekday.Items.Add(WeekdayName(6, False, FirstDayOfWeek.System))
780:
            cmb_weekday.Items.Add(WeekdayName(7, False, FirstDayOfWeek.System))
790:
            cmb_weekday.Items.Add(WeekdayName(1, False, FirstDayOfWeek.System))
800:

            'target filename with symbols
            cmb_targetnameMenu.Items.Clear()
810:
            cmb_targetpath.Items.Clear()
820:
            cmb_targetpathsourcefile.Items.Clear()
830:
            cmb_targetnameAlEv.Items.Clear()
840:
            cmb_targetnamebinfile.Items.Clear()
850:
            ' The five name and path combos get identical items in identical order, so index N in
            ' any of them is dy_sElementArr(N).
            For ix As Integer = 0 To dy_sElementArr.Count - 1
860:
                cmb_targetnameMenu.Items.Add(dy_sElementArr(ix))
870:
                cmb_targetpath.Items.Add(dy_sElementArr(ix))
880:
                cmb_targetpathsourcefile.Items.Add(dy_sElementArr(ix))
890:
                cmb_targetnameAlEv.Items.Add(dy_sElementArr(ix))
900:
                cmb_targetnamebinfile.Items.Add(dy_sElementArr(ix))
910:
            Next
920:

            ' Set only after all lists are filled. fkt_loadSettings restores the last project only
            ' while this is True.
            dy_bFormload = True
930:

            'show format time depended on the language
            lbl_timeformat.Text = txt_timestart.TimeFormatShort
940:

            'watermarktext
            SetHintText(txt_timestart, txt_timestart.TimeFormatShort)
950:
            ' Time fields show the short time pattern as their hint. Path and user fields show
            ' their label text.
            SetHintText(txt_timestop, txt_timestop.TimeFormatShort)
960:
            SetHintText(txt_userdef1, lbl_userdef1.Text)
970:
            SetHintText(txt_userdef2, lbl_userdef2.Text)
980:
            SetHintText(txt_userdef3, lbl_userdef3.Text)
990:
            SetHintText(txt_userdef4, lbl_userdef4.Text)
1000:
            SetHintText(txt_sourcepath, lbl_sourcepath.Text)
1010:
            SetHintText(txt_targetpath, lbl_targetpath.Text)
1020:
            SetHintText(txt_targetpathsourcefile, lbl_targetpathsourcefile.Text)
1030:
            ' The page hint joins the label and its example label with a single space.
            SetHintText(txt_Printpage, lbl_Printpage.Text & " " & lbl_Printpageexample.Text)
1040:
            SetHintText(txt_excelsourcefile, Translate("ExcelTemplateNecessary", "Excel Template necessary"))
1050:

        Catch oEx As Exception
1060:
            ' Err.Erl works here because the body carries numeric line labels.
            sb.Append("Error line: " & CStr(Err.Erl)).AppendLine()
1070:
            sb.Append(oEx.ToString).AppendLine()
1080:
            ' The error is logged, not rethrown, so the form still opens with whatever was filled
            ' before the failure.
            clsLog.Eventlog(sb, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
1090:
        End Try


    End Sub

    ''' <summary>
    ''' load the settings and select the last conversion project
    ''' </summary>
    ''' <remarks></remarks>
    Public Function fkt_loadSettings() As Boolean
10:
        Dim sb As New System.Text.StringBuilder
20:
        sb.Append("frm_mdic_conversion.fkt_loadSettings").AppendLine()
40:
        Try
90:
            ' Without the ini file, neither the tree nor the last selection is loaded.
            If clsFU.FileExists(dy_sIniFile) Then

                ' The tree is refilled before it is searched, so the search sees the projects
                ' currently in the ini file.
                fkt_treeviewFill()

                'load from ini the last selected ConvertionProject
180:

                'set the last selected item
                If (dy_bFormload) Then
190:
                    ' Reads LastSelectedConvertionProject from the settings section, with "" as
                    ' the default when the key is missing.
                    Dim sLastSelectedConvertionProject As String = clsFU.INIRead(dy_sIniFile, "settings", "LastSelectedConvertionProject", "")

200:
                    ' Nodes.Find matches the node Name (its key), not its displayed text, and with
                    ' True it searches all child levels.
                    Dim aSearchNode As TreeNode() = trv_projects.Nodes.Find(sLastSelectedConvertionProject, True)
210:
                    ' If several nodes share the name, the first match is selected.
                    If aSearchNode.Length > 0 Then
220:
                        ' Reset before the selection changes, and again below, so the form is left
                        ' marked unmodified after the restore.
                        gl_bSettingsChange = False
230:
                        trv_projects.SelectedNode = aSearchNode(0)
240:
                        trv_projects.Focus()
250:
                    Else
270:
                    End If
280:
                    ' Cleared whether or not a node was found. Later calls only refill the tree
                    ' and do not reselect.
                    dy_bFormload = False
290:
                    ' Also discards the flag set earlier, for example by the SelectedIndex
                    ' assignment during Load.
                    gl_bSettingsChange = False
300:
                End If
310:
            End If
320:

        Catch oEx As Exception
330:
            sb.Append("Error line: " & CStr(Err.Erl)).AppendLine()
340:
            sb.Append(oEx.ToString).AppendLine()
350:
            clsLog.Eventlog(sb, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
360:
        End Try


    End Function


    ''' <summary>
    ''' target file extension depends of the Excel/Text file or upgrade
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmb_targetformat_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmb_targetformat.SelectedIndexChanged
10:
        Dim sb As New System.Text.StringBuilder
20:
        sb.Append("frm_mdic_conversion.cmb_targetformat_SelectedIndexChanged").AppendLine()
30:
        Try
40:
            ' Each case sets the full state of the format-dependent controls, because a switch can
            ' come from any other format.
            Select Case cmb_targetformat.SelectedIndex
                Case 0 'Text
50:
                    lbl_fileextension.Visible = True
60:
                    txt_targetfileextension.Visible = True
70:
                    lbl_excelsourcefile.Visible = False
80:
                    txt_excelsourcefile.Visible = False
90:
                    cmd_excelsourcefile.Visible = False
100:
                    gbx_MSExcel.Visible = False
110:
                    txt_channelcsv.Enabled = True
120:
                    cmd_channelcsv.Enabled = True
130:
                    lbl_channelcsv.Enabled = True
140:
                    cbx_msectimestamp.Enabled = True
150:
                    pnl_printerorientierung.Visible = True
160:
                    cbx_ExcelsourcefileAlEvSeparate.Checked = False
170:
                    ' The separate alarm/event option is forced off and locked for Text output.
                    cbx_ExcelsourcefileAlEvSeparate.Enabled = False
180:
                    cbx_printer1.Enabled = True
190:
                    cbx_printer2.Enabled = True
220:

                    ' FindString returns -1 when no item starts with the text. The Excel cases add
                    ' the entry to both lists together, so checking printer1 decides for both.
                    If Not (cmb_printer1.FindString("EXCEL-PDF-FILE") < 0) Then

230:
                        If cmb_printer1.Text = "EXCEL-PDF-FILE" Then
240:
                            ' Moves the selection off the pseudo-printer before it is removed. For
                            ' example, going from Excel Limit back to Text selects index 0, which
                            ' is the first installed printer or "[No Printer]".
                            cmb_printer1.SelectedIndex = 0
250:
                        End If

260:
                        cmb_printer1.Items.Remove("EXCEL-PDF-FILE")
270:
                        If cmb_printer2.Text = "EXCEL-PDF-FILE" Then
280:
                            cmb_printer2.SelectedIndex = 0
290:
                        End If

300:
                        cmb_printer2.Items.Remove("EXCEL-PDF-FILE")
310:

                    End If

320:

                ' Excel makes the pseudo-printer available in both combos but does not select it.
                Case 1 'Excel
330:
                    lbl_fileextension.Visible = False
340:
                    txt_targetfileextension.Visible = False
350:
                    lbl_excelsourcefile.Visible = True
360:
                    txt_excelsourcefile.Visible = True
370:
                    cmd_excelsourcefile.Visible = True
380:
                    gbx_MSExcel.Visible = True
390:
                    cbx_runexcelMacro.Enabled = True
400:
                    txt_channelcsv.Enabled = False
410:
                    cmd_channelcsv.Enabled = False
420:
                    lbl_channelcsv.Enabled = False
430:
                    cbx_EachGroupAFile.Visible = False
440:
                    cbx_msectimestamp.Enabled = False
450:
                    pnl_printerorientierung.Visible = False
460:
                    cbx_ExcelsourcefileAlEvSeparate.Enabled = True
470:
                    clsFU.FileExistsMessage(txt_excelsourcefile, False)
480:
                    cbx_printer1.Enabled = True
490:
                    cbx_printer2.Enabled = True
520:

                    If cmb_printer1.FindString("EXCEL-PDF-FILE") < 0 Then
530:
                        cmb_printer1.Items.Add("EXCEL-PDF-FILE")
540:
                        cmb_printer2.Items.Add("EXCEL-PDF-FILE")
550:
                    End If

560:

                ' Excel Limit locks both printer checkboxes, requires an .xlsx template and
                ' selects the pseudo-printer.
                Case 2 'Excel Limit
570:
                    lbl_fileextension.Visible = False
580:
                    txt_targetfileextension.Visible = False
590:
                    lbl_excelsourcefile.Visible = True
600:
                    txt_excelsourcefile.Visible = True
610:
                    cmd_excelsourcefile.Visible = True
620:
                    gbx_MSExcel.Visible = False
630:
                    txt_channelcsv.Enabled = False
640:
                    cmd_channelcsv.Enabled = False
650:
                    lbl_channelcsv.Enabled = False
660:
                    cbx_EachGroupAFile.Visible = False
670:
                    cbx_msectimestamp.Enabled = False
680:
                    pnl_printerorientierung.Visible = False
690:
                    cbx_ExcelsourcefileAlEvSeparate.Enabled = True
700:

                    If clsFU.FileExistsMessage(txt_excelsourcefile, False) Then
710:
                        ' The extension is compared in upper case, so "a.xlsx" and "A.XLSX" pass
                        ' and "a.xlsm" turns the field LightCoral. The check runs only after the
                        ' existence check passes.
                        If clsFU.GetFileExtension(txt_excelsourcefile.Text).ToUpper <> "XLSX" Then
720:
                            txt_excelsourcefile.BackColor = Color.LightCoral
730:
                        End If
740:
                    End If
750:
                    cbx_printer1.Enabled = False
760:
                    cbx_printer2.Enabled = False
810:
                    ' The combos are switched to EXCEL-PDF-FILE only when the entry is newly
                    ' added. If it is already there, for example after switching from Excel, the
                    ' current selections stay as they are.
                    If cmb_printer1.FindString("EXCEL-PDF-FILE") < 0 Then
820:
                        cmb_printer1.Items.Add("EXCEL-PDF-FILE")
830:
                        cmb_printer1.Text = "EXCEL-PDF-FILE"
840:
                        cmb_printer2.Items.Add("EXCEL-PDF-FILE")
850:
                        cmb_printer2.Text = "EXCEL-PDF-FILE"
860:
                    End If
870:

                ' Excel Classic sets the same control states as case 1.
                Case 3 'Excel Classic
880:
                    lbl_fileextension.Visible = False
890:
                    txt_targetfileextension.Visible = False
900:
                    lbl_excelsourcefile.Visible = True
910:
                    txt_excelsourcefile.Visible = True
920:
                    cmd_excelsourcefile.Visible = True
930:
                    gbx_MSExcel.Visible = True
940:
                    cbx_runexcelMacro.Enabled = True
950:
                    txt_channelcsv.Enabled = False
960:
                    cmd_channelcsv.Enabled = False
970:
                    lbl_channelcsv.Enabled = False
980:
                    cbx_EachGroupAFile.Visible = False
990:
                    cbx_msectimestamp.Enabled = False
1000:
                    pnl_printerorientierung.Visible = False
1010:
                    cbx_ExcelsourcefileAlEvSeparate.Enabled = True
1020:
                    clsFU.FileExistsMessage(txt_excelsourcefile, False)
1030:
                    cbx_printer1.Enabled = True
1040:
                    cbx_printer2.Enabled = True
1050:

                    If cmb_printer1.FindString("EXCEL-PDF-FILE") < 0 Then
1060:
                        cmb_printer1.Items.Add("EXCEL-PDF-FILE")
1070:
                        cmb_printer2.Items.Add("EXCEL-PDF-FILE")
1080:
                    End If
1110:

            End Select

1120:
            ' Any format change, including the one made during Load, marks the settings as
            ' changed.
            gl_bSettingsChange = True
1130:

        Catch oEx As Exception
1140:
            sb.Append("Error line: " & CStr(Err.Erl)).AppendLine()
1150:
            sb.Append(oEx.ToString).AppendLine()
1160:
            clsLog.Eventlog(sb, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
1170:
        End Try

    End Sub

    Private Sub cmd_excelsourcefile_Click(sender As Object, e As EventArgs) Handles cmd_excelsourcefile.Click
10:
        Dim sb As New System.Text.StringBuilder
20:
        sb.Append("frm_mdic_conversion.cmd_excelsourcefile_Click").AppendLine()
30:
        Try
40:
            Dim OpenFileDialog1 As New OpenFileDialog
50:

            ' A filter is set only for Excel and Excel Limit. For Excel Classic the dialog gets no
            ' filter.
            Select Case cmb_targetformat.SelectedIndex
                Case 1 'Excel
60:
                    OpenFileDialog1.Filter = "Excel File (*.xlt*,*.xls*)|*.xlt*;*.xls*"
70:
                Case 2 'Excel Limit
80:
                    OpenFileDialog1.Filter = "Excel File (*.xlsx)|*.xlsx"
90:
            End Select
100:

            If txt_excelsourcefile.Text.Length > 0 Then
110:
                ' The dialog starts in the template's folder only if that folder exists. Otherwise
                ' it uses its own default.
                Dim sPath As String = clsFU.GetPathOnly(txt_excelsourcefile.Text, True)

120:
                If clsFU.FolderExists(sPath) Then
130:
                    OpenFileDialog1.InitialDirectory = sPath
140:
                End If
150:
            End If

160:
            OpenFileDialog1.FilterIndex = 2
170:
            ' RestoreDirectory puts the process's current directory back after the dialog closes.
            OpenFileDialog1.RestoreDirectory = True
180:

            OpenFileDialog1.CheckFileExists = True
190:

            OpenFileDialog1.Multiselect = False 'one file
200:

            ' Cancelling leaves the text unchanged. Accepting sets Text, which raises
            ' txt_excelsourcefile_TextChanged and its checks.
            If OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
210:
                txt_excelsourcefile.Text = OpenFileDialog1.FileName
220:
            End If
230:

        Catch oEx As Exception
240:
            sb.Append("Error line: " & CStr(Err.Erl)).AppendLine()
250:
            sb.Append(oEx.ToString).AppendLine()
260:
            clsLog.Eventlog(sb, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
270:
        End Try

    End Sub

    ''' <summary>
    ''' Opens the template in Excel together with the report add-in. There is no Try block, so this
    ''' routine does not log its own errors.
    ''' </summary>
    Private Sub cmd_ExcelOpentemplate_Click(sender As Object, e As EventArgs) Handles cmd_ExcelOpentemplate.Click
        ' gl_sPathApplication is joined directly to the file name, so it must already end with a
        ' path separator.
        Dim xll As String = gl_sPathApplication & "AdvRptExcelFkt-AddIn-packed.xll"
        Dim xll64 As String = gl_sPathApplication & "AdvRptExcelFkt-AddIn64-packed.xll"
        ' Any nonzero result from fkt_IstExcel64Bit switches to the 64-bit add-in file.
        If fkt_IstExcel64Bit() <> 0 Then
            xll = xll64
        End If
        Dim FilePath As String = txt_excelsourcefile.Text
        ' Both paths are quoted so spaces survive, giving `"<app>AdvRpt...xll" "<template path>"`.
        Dim commandString As String = ControlChars.Quote & xll & ControlChars.Quote & " " & ControlChars.Quote & FilePath & ControlChars.Quote
        Dim executeApp As String = "Excel"
        ' Advreportfunktionen in Addin laden und Excel öffnen (/xxx falsch interpretiert --> NICHT aktivieren)
        OpenDocument(commandString, executeApp)
    End Sub

    Private Sub txt_excelsourcefile_TextChanged(sender As Object, e As System.EventArgs) Handles txt_excelsourcefile.TextChanged
10:
        Dim sb As New System.Text.StringBuilder
20:
        sb.Append("frm_mdic_conversion.txt_excelsourcefile_TextChanged").AppendLine()
30:
        Try
40:

            ' Set on every change, including changes made in code such as the file dialog result.
            gl_bSettingsChange = True
50:

            ' An empty path skips all checks, so an empty field keeps its current colour.
            If txt_excelsourcefile.Text.Length > 0 Then
60:
                clsFU.FileExistsMessage(txt_excelsourcefile, True)
70:

                ' Only Excel Limit needs .xlsx. Unlike the format-change handler, this extension
                ' check does not depend on the result of FileExistsMessage.
                Select Case cmb_targetformat.SelectedIndex
                    Case 2 'Excel Limit
80:
                        If clsFU.GetFileExtension(txt_excelsourcefile.Text).ToUpper <> "XLSX" Then
90:
                            ' Applied after FileExistsMessage, so the LightCoral replaces whatever
                            ' colour that call set.
                            txt_excelsourcefile.BackColor = Color.LightCoral
100:
                        End If
110:
                    Case Else
120:
                End Select
160:
            End If

170:

        Catch oEx As Exception
180:
            sb.Append("Error line: " & CStr(Err.Erl)).AppendLine()
190:
            sb.Append(oEx.ToString).AppendLine()
200:
            clsLog.Eventlog(sb, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
210:
        End Try

    End Sub

    Private Sub lbl_excelsourcefile_Click(sender As Object, e As EventArgs) Handles lbl_excelsourcefile.Click

        ' The template opens in its associated program only if the file exists. Otherwise the
        ' click does nothing.
        If clsFU.FileExists(txt_excelsourcefile.Text) Then
            clsFU.OpenDocument(txt_excelsourcefile.Text, "")
        End If
    End Sub


    ''' <summary>
    ''' Any edit of the target file extension marks the settings as changed.
    ''' </summary>
    Private Sub txt_fileextension_TextChanged(sender As Object, e As EventArgs) Handles txt_targetfileextension.TextChanged
        gl_bSettingsChange = True
    End Sub

    Private Sub cbx_binfilemodusMOVEnoconversion_CheckedChanged(sender As Object, e As EventArgs) Handles cbx_binfilemodusMOVEnoconversion.CheckedChanged

        ' Checking forces the MOVE option and enables the source-file target path controls.
        ' Unchecking does not disable them again.
        If cbx_binfilemodusMOVEnoconversion.Checked Then
            opt_binfilemodusMOVE.Checked = True

            lbl_targetpathsourcefile.Enabled = cbx_binfilemodusMOVEnoconversion.Checked
            txt_targetpathsourcefile.Enabled = cbx_binfilemodusMOVEnoconversion.Checked
            cmd_targetpathsourcefile.Enabled = cbx_binfilemodusMOVEnoconversion.Checked
            cmb_targetpathsourcefile.Enabled = cbx_binfilemodusMOVEnoconversion.Checked
        End If

        ' While checked, the conversion target path and the format, measurement, alarm and printer
        ' groups are disabled and the bin-file mode panel is hidden.
        pnl_binfilemodus.Visible = Not cbx_binfilemodusMOVEnoconversion.Checked
        lbl_targetpath.Enabled = Not cbx_binfilemodusMOVEnoconversion.Checked
        txt_targetpath.Enabled = Not cbx_binfilemodusMOVEnoconversion.Checked
        cmd_targetpath.Enabled = Not cbx_binfilemodusMOVEnoconversion.Checked
        cmb_targetpath.Enabled = Not cbx_binfilemodusMOVEnoconversion.Checked

        gbx_fileformat.Enabled = Not cbx_binfilemodusMOVEnoconversion.Checked
        gbx_MeasurementData.Enabled = Not cbx_binfilemodusMOVEnoconversion.Checked
        gbx_alarm.Enabled = Not cbx_binfilemodusMOVEnoconversion.Checked
        gbx_printer.Enabled = Not cbx_binfilemodusMOVEnoconversion.Checked

        gl_bSettingsChange = True
    End Sub

    ''' <summary>
    ''' Printer changes only mark the settings as changed.
    ''' </summary>
    Private Sub cmb_printer2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_printer2.SelectedIndexChanged
        gl_bSettingsChange = True
    End Sub

    Private Sub cmb_printer1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_printer1.SelectedIndexChanged
        gl_bSettingsChange = True
    End Sub


    ''' <summary>
    ''' Each edit marks the settings as changed and runs the folder check on the sending text box.
    ''' </summary>
    Private Sub txt_sourcepath_TextChanged(sender As Object, e As System.EventArgs) Handles txt_sourcepath.TextChanged
        gl_bSettingsChange = True
        clsFU.FolderExistsMessage(sender)
    End Sub

    Private Sub cmd_sourcepath_Click(sender As Object, e As System.EventArgs) Handles cmd_sourcepath.Click
        ' The browser starts at the current text. Cancelling keeps the path, but the overlap check
        ' below still runs.
        FolderBrowserDialog1.SelectedPath = txt_sourcepath.Text
        Dim ergebnis As DialogResult
        ergebnis = FolderBrowserDialog1.ShowDialog
        If ergebnis = (Windows.Forms.DialogResult.OK) Then
            txt_sourcepath.Text = FolderBrowserDialog1.SelectedPath
        End If

        ' Both paths get trailing slashes trimmed and one separator appended, then each is
        ' searched inside the other. Source C:\Data with target C:\Data\Out colours both fields,
        ' because "C:\Data\Out\" contains "C:\Data\". Target C:\Data2 does not, because
        ' "C:\Data2\" lacks "C:\Data\". The test runs only from this button, not when either text
        ' is edited.
        If txt_targetpath.Text.Length > 0 And (InStr(txt_targetpath.Text.TrimEnd("\"c, "/"c) & IO.Path.DirectorySeparatorChar, txt_sourcepath.Text.TrimEnd("\"c, "/"c) & IO.Path.DirectorySeparatorChar) > 0 Or InStr(txt_sourcepath.Text.TrimEnd("\"c, "/"c) & IO.Path.DirectorySeparatorChar, txt_targetpath.Text.TrimEnd("\"c, "/"c) & IO.Path.DirectorySeparatorChar) > 0) Then
            txt_sourcepath.BackColor = Color.LightCoral
            txt_targetpath.BackColor = Color.LightCoral
        Else
            txt_sourcepath.BackColor = Color.White
            txt_targetpath.BackColor = Color.White
        End If
    End Sub

    Private Sub txt_targetpath_TextChanged(sender As Object, e As System.EventArgs) Handles txt_targetpath.TextChanged
        gl_bSettingsChange = True
        ' Text containing "$" holds element tokens from dy_sElementArr, so the folder check is
        ' skipped for it.
        If txt_targetpath.Text.Contains("$") = False Then clsFU.FolderExistsMessage(sender)
    End Sub

    Private Sub cmd_targetpath_Click(sender As Object, e As System.EventArgs) Handles cmd_targetpath.Click
        ' Unlike the source-path button, this one runs no overlap check.
        FolderBrowserDialog1.SelectedPath = txt_targetpath.Text
        Dim ergebnis As DialogResult
        ergebnis = FolderBrowserDialog1.ShowDialog
        If ergebnis = (Windows.Forms.DialogResult.OK) Then
            txt_targetpath.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    Private Sub txt_targetpathsourcefile_TextChanged(sender As Object, e As System.EventArgs) Handles txt_targetpathsourcefile.TextChanged
        gl_bSettingsChange = True
        ' The same "$" rule as the target path applies to the source-file target path.
        If txt_targetpathsourcefile.Text.Contains("$") = False Then clsFU.FolderExistsMessage(sender)
    End Sub


End Class
