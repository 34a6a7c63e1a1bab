' Stores one conversion project's settings from the form's controls in a section named after the
' project in the INI file dy_sIniFile, and loads them back into the same controls.
' fkt_SaveConversionElement turns each checkbox into an integer string, each option group into a
' code, and each text or list index into text. fkt_ReadConversionElement parses the same keys with
' CBool and CInt and falls back to a default when a key is absent. The two methods use matching
' key names, the weekday offset, the bin-file mode codes and gl_sCryKey for the sheet password, so
' a change on one side needs the same change on the other. Both reset tsb_undo and
' gl_bSettingsChange on success, log any exception with its line label through clsLog, and return
' True on every path.
Option Strict Off
Option Explicit On


Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.Win32
Imports Microsoft.VisualBasic.ApplicationServices


Imports NLog
Imports NLog.Time
Imports NLog.Conditions

Partial Public Class frm_mdic_conversion
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes the project's active flag into the "projects" section first. It then writes a fresh
    ''' lastchangetime and reads it straight back; a mismatch shows the no-rights warning, but the
    ''' remaining writes still run. After the per-project keys it sets savetogglesvc to "1" in
    ''' gl_sIniFile, both under the project and under Settings, and records the project as
    ''' LastSelectedConvertionProject. Any exception jumps to the Catch, so keys after the failing
    ''' write stay unwritten while earlier ones remain saved.
    ''' </summary>
    Private Function fkt_SaveConversionElement(ByVal sProjectName As String) As Boolean

10:     Dim sbError As New System.Text.StringBuilder
        ' Written as a 14-digit, year-first stamp down to the second, so two saves within the same
        ' second produce the same value.
        Dim sLastChangeTime As String
        ' Holds the value read back after the write. Its default "--" can never equal a 14-digit
        ' stamp, so a missing or unwritten key also raises the warning.
        Dim sLastChangeTime_OLD As String

        ' Receives the result of fkt_TrustedLocationAdd, which is called with the target path on
        ' every save, whether or not the path changed.
        Dim iTemp As Integer
        ' Starts at 0 so that, if no bin-file option button is checked, mode 0 (the MOVE code) is
        ' what gets written.
        Dim TmpbinModus As Integer   'Bufferstelle wegen Mischstand in V1.44

20:     sbError.Append("frm_mdic_conversion.fkt_SaveConversionElement").AppendLine()
30:     sbError.Append("ProjectName:>" & sProjectName & "<").AppendLine()

40:
50:     TmpbinModus = 0

60:     Try

            'convert boolean to integer for ini file write
            'To convert a Boolean to an Integer, you write: Int(value).
            'which Conversion.Int() returns the largest integer that is smaller than or equal to value.
            'https://msdn.microsoft.com/en-us/library/27f3t9ig(v=vs.90).aspx
            'Once you have a Boolean in Visual Basic you can convert it to an Integer with: Dim y = Convert.ToInt32(x) or Dim y = CInt(x) or the old Visual Basic way Dim y = If(x, 1, 0).
            'So just use the CInt function. It will convert false -> 0 and true -> -1.

70:         clsFU.INIWrite(dy_sIniFile, "projects", sProjectName, CInt(Int(cbx_ProjectActive.Checked)).ToString)

80:         sLastChangeTime = Now.ToString("yyyyMMddHHmmss")
90:         sLastChangeTime_OLD = ""
100:        clsFU.INIWrite(dy_sIniFile, sProjectName, "lastchangetime", sLastChangeTime)

110:        sLastChangeTime_OLD = clsFU.INIRead(dy_sIniFile, sProjectName, "lastchangetime", "--")
120:        If sLastChangeTime_OLD <> sLastChangeTime Then
130:            MessageBox.Show(Translate("NoWriteRights", "No Rights to save data!"), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
140:
            End If
150:        clsFU.INIWrite(dy_sIniFile, sProjectName, "ProjectActive", CInt(Int(cbx_ProjectActive.Checked)).ToString)
160:        clsFU.INIWrite(dy_sIniFile, sProjectName, "sourcepath", txt_sourcepath.Text)
170:        clsFU.INIWrite(dy_sIniFile, sProjectName, "targetpath", txt_targetpath.Text)
180:        clsFU.INIWrite(dy_sIniFile, sProjectName, "targetpathsourcefile", txt_targetpathsourcefile.Text)
190:        iTemp = fkt_TrustedLocationAdd(txt_targetpath.Text, sProjectName)
200:        clsFU.INIWrite(dy_sIniFile, sProjectName, "binfilemodusMOVEnoconversion", CInt(Int(cbx_binfilemodusMOVEnoconversion.Checked)).ToString)
210:        Select Case True
                ' Select Case True runs the first Case whose option button reports Checked, so the
                ' order of these Cases decides the code if more than one is checked.
                Case opt_binfilemodusMOVE.Checked
                    ' Code 0 is the value fkt_ReadConversionElement maps back to
                    ' opt_binfilemodusMOVE.
                    TmpbinModus = 0
220:
                Case opt_binfilemodusINDEX.Checked
                    ' Code 1 pairs with opt_binfilemodusINDEX on reading; for example, an INDEX
                    ' selection is stored as "1" and restored as INDEX.
                    TmpbinModus = 1
230:
                Case opt_binfilemodusDEL.Checked
                    ' Code 2 pairs with opt_binfilemodusDEL on reading.
                    TmpbinModus = 2
240:
            End Select
            ' Written after the Select, so the key always gets a value from 0 to 2, even when all
            ' the buttons are unchecked.
            clsFU.INIWrite(dy_sIniFile, sProjectName, "binfilemodus", TmpbinModus.ToString)

250:        clsFU.INIWrite(dy_sIniFile, sProjectName, "ScanOnlyLastXHour", txt_ScanOnlyLastXHour.Value.ToString.Trim)

260:        clsFU.INIWrite(dy_sIniFile, sProjectName, "formatfile", lbl_formatfile.Text)

270:        clsFU.INIWrite(dy_sIniFile, sProjectName, "targetname", txt_targetname.Text)
280:        clsFU.INIWrite(dy_sIniFile, sProjectName, "targetformat", cmb_targetformat.SelectedIndex.ToString)
290:        clsFU.INIWrite(dy_sIniFile, sProjectName, "targetfileextension", txt_targetfileextension.Text)
300:        clsFU.INIWrite(dy_sIniFile, sProjectName, "excelsourcefile", txt_excelsourcefile.Text)
310:        clsFU.INIWrite(dy_sIniFile, sProjectName, "runexcelMacro", CInt(Int(cbx_runexcelMacro.Checked)).ToString)

320:        clsFU.INIWrite(dy_sIniFile, sProjectName, "protectsheets", CInt(Int(cbx_protectsheets.Checked)).ToString)
330:        Dim KeyMain As New yadvlic.cls_mainLic
            ' Receives the textbox password after it passes through KeyMain.Verlic with
            ' gl_sCryKey; this result, not the typed text, is stored. The read method passes the
            ' stored text through KeyMain.Delic with the same key, so both sides must see the same
            ' gl_sCryKey. Checkbox settings in this method are stored as "-1" when checked and "0"
            ' otherwise, which CBool turns back into True and False. The weekday is stored as
            ' SelectedIndex + 1, so index 2 is written as "3".
            Dim bAT_sa_1 As String
340:        bAT_sa_1 = KeyMain.Verlic(txt_protectsheetspassword.Text, gl_sCryKey)
350:        clsFU.INIWrite(dy_sIniFile, sProjectName, "ProtectSheetsPassword", bAT_sa_1)

360:        clsFU.INIWrite(dy_sIniFile, sProjectName, "EachGroupAFile", CInt(Int(cbx_EachGroupAFile.Checked)).ToString)

370:        clsFU.INIWrite(dy_sIniFile, sProjectName, "targetnamebinfilecbx", CInt(Int(cbx_targetnamebinfile.Checked)).ToString)
380:        clsFU.INIWrite(dy_sIniFile, sProjectName, "targetnamebinfile", txt_targetnamebinfile.Text)

390:        clsFU.INIWrite(dy_sIniFile, sProjectName, "mesurementdata", CInt(Int(cbx_mesurementdata.Checked)).ToString)
400:        clsFU.INIWrite(dy_sIniFile, sProjectName, "channelcsv", txt_channelcsv.Text)
410:        clsFU.INIWrite(dy_sIniFile, sProjectName, "msectimestamp", CInt(Int(cbx_msectimestamp.Checked)).ToString)
420:        clsFU.INIWrite(dy_sIniFile, sProjectName, "timeselection", CInt(Int(cbx_timeselection.Checked)).ToString)
430:        clsFU.INIWrite(dy_sIniFile, sProjectName, "timestart", txt_timestart.Text)
440:        clsFU.INIWrite(dy_sIniFile, sProjectName, "timestop", txt_timestop.Text)

450:        clsFU.INIWrite(dy_sIniFile, sProjectName, "alarm", CInt(Int(cbx_alarm.Checked)).ToString)
460:        clsFU.INIWrite(dy_sIniFile, sProjectName, "events", CInt(Int(cbx_events.Checked)).ToString)
470:        clsFU.INIWrite(dy_sIniFile, sProjectName, "audittrail", CInt(Int(cbx_audittrail.Checked)).ToString)
480:        clsFU.INIWrite(dy_sIniFile, sProjectName, "signature", CInt(Int(cbx_signature.Checked)).ToString)
490:        clsFU.INIWrite(dy_sIniFile, sProjectName, "controlevents", CInt(Int(cbx_controlevents.Checked)).ToString)
500:        clsFU.INIWrite(dy_sIniFile, sProjectName, "controlPV", CInt(Int(cbx_controlPV.Checked)).ToString)
510:        clsFU.INIWrite(dy_sIniFile, sProjectName, "ScaleInfoInclusive", CInt(Int(cbx_ScaleInfoInclusive.Checked)).ToString)
520:        clsFU.INIWrite(dy_sIniFile, sProjectName, "ExcelsourcefileAlEvSeparate", CInt(Int(cbx_ExcelsourcefileAlEvSeparate.Checked)).ToString)
530:        clsFU.INIWrite(dy_sIniFile, sProjectName, "targetnameAlEv", txt_targetnameAlEv.Text)
540:        clsFU.INIWrite(dy_sIniFile, sProjectName, "excelsourcefileAlEv", txt_excelsourcefileAlEv.Text)

550:        clsFU.INIWrite(dy_sIniFile, sProjectName, "enableprinter1", CInt(Int(cbx_printer1.Checked)).ToString)
560:        clsFU.INIWrite(dy_sIniFile, sProjectName, "printer1", cmb_printer1.Text)
570:        clsFU.INIWrite(dy_sIniFile, sProjectName, "enableprinter2", CInt(Int(cbx_printer2.Checked)).ToString)
580:        clsFU.INIWrite(dy_sIniFile, sProjectName, "printer2", cmb_printer2.Text)

590:        clsFU.INIWrite(dy_sIniFile, sProjectName, "delreportfile", CInt(Int(cbx_delreportfile.Checked)).ToString)
600:        clsFU.INIWrite(dy_sIniFile, sProjectName, "PrinterOrientationLand", CInt(Int(dy_bPrinterOrientationLand)).ToString)
610:        clsFU.INIWrite(dy_sIniFile, sProjectName, "printpage", txt_Printpage.Text)

620:        clsFU.INIWrite(dy_sIniFile, sProjectName, "userdef1", txt_userdef1.Text)
630:        clsFU.INIWrite(dy_sIniFile, sProjectName, "userdef2", txt_userdef2.Text)
640:        clsFU.INIWrite(dy_sIniFile, sProjectName, "userdef3", txt_userdef3.Text)
650:        clsFU.INIWrite(dy_sIniFile, sProjectName, "userdef4", txt_userdef4.Text)

660:        clsFU.INIWrite(dy_sIniFile, sProjectName, "delfilesafterxdays", CInt(Int(cbx_delfilesafterxdays.Checked)).ToString)
670:        clsFU.INIWrite(dy_sIniFile, sProjectName, "delfilesafterxdaysinclsubfolder", CInt(Int(cbx_delfilesafterxdaysinclsubfolder.Checked)).ToString)


680:        clsFU.INIWrite(dy_sIniFile, sProjectName, "delfilesafterxdayscounter", txt_delfilesafterxdays.Value.ToString)
690:        clsFU.INIWrite(dy_sIniFile, sProjectName, "intervalindex", cmb_interval.SelectedIndex.ToString)
700:        clsFU.INIWrite(dy_sIniFile, sProjectName, "weekday", (cmb_weekday.SelectedIndex + 1))
710:        clsFU.INIWrite(dy_sIniFile, sProjectName, "hour", txt_hour.Text)
720:        clsFU.INIWrite(dy_sIniFile, sProjectName, "minute", txt_minute.Text)

730:        clsFU.INIWrite(gl_sIniFile, sProjectName, "savetogglesvc", "1")
740:        clsFU.INIWrite(gl_sIniFile, "Settings", "savetogglesvc", "1")

750:        clsFU.INIWrite(dy_sIniFile, "settings", "LastSelectedConvertionProject", sProjectName)

760:        tsb_undo.Enabled = False
770:        gl_bSettingsChange = False
780:

        Catch ex As Exception
790:        sbError.Append("Error line: " & Err.Erl).AppendLine()
800:        sbError.Append(ex.ToString).AppendLine()
810:        clsLog.Eventlog(sbError, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
820:
        End Try


830:    Return True

    End Function

    ''' <summary>
    ''' Loads each key with CInt or CBool under Option Strict Off, so "-1" and "1" both read as True
    ''' and "0" as False. A non-numeric value throws, and the Catch then leaves later controls
    ''' untouched while earlier ones are already set. An index for cmb_targetformat, cmb_interval or
    ''' cmb_weekday outside the list's range throws the same way. The weekday is read back by
    ''' subtracting 1, so a stored "3" selects index 2 and the default "1" selects index 0. The
    ''' stored password, or the default "AdvancedReport", always goes through KeyMain.Delic first.
    ''' </summary>
    Private Function fkt_ReadConversionElement(ByVal sProjectName As String) As Boolean

10:     Dim sbError As New System.Text.StringBuilder
        ' Holds the raw formatfile value, a semicolon-separated list. It is shown unchanged in
        ' lbl_formatfile and lbl_formatfile1 and also drives the check marks in
        ' lsv_formatfilelist.
        Dim s_Filelist As String
        ' Splitting on ";" gives the names to match; for "A;B" the pieces are "A" and "B", and a
        ' trailing semicolon adds an empty piece.
        Dim sTmpFilelist() As String
        ' Each piece is compared with an item's text after appending ";", so item "A;" is checked
        ' by piece "A", while an item shown as "A" never matches.
        Dim sCheckFilelist As String
        ' Found per item through IndexOf; every item is unchecked before the comparison, so items
        ' no longer listed in the INI value lose their check mark.
        Dim idx As Integer
        Dim lvi As ListViewItem
        ' Parsed from "binfilemodus" with default "0"; a value outside 0 to 2 matches no Case and
        ' leaves the option buttons as they were.
        Dim TmpbinModus As Integer   'Bufferstelle wegen Mischstand in V1.44

20:     sbError.Append("frm_mdic_conversion.fkt_ReadConversionElement").AppendLine()
30:     sbError.Append("ProjectName:>" & sProjectName & "<").AppendLine()

40:     TmpbinModus = 0

50:     Try

60:         cbx_ProjectActive.Checked = CBool(clsFU.INIRead(dy_sIniFile, sProjectName, "ProjectActive", "1"))
70:         txt_sourcepath.Text = clsFU.INIRead(dy_sIniFile, sProjectName, "sourcepath", "")
80:         txt_targetpath.Text = clsFU.INIRead(dy_sIniFile, sProjectName, "targetpath", "")
90:         txt_targetpathsourcefile.Text = clsFU.INIRead(dy_sIniFile, sProjectName, "targetpathsourcefile", "")

100:        cbx_binfilemodusMOVEnoconversion.Checked = CBool(clsFU.INIRead(dy_sIniFile, sProjectName, "binfilemodusMOVEnoconversion", "1"))
110:        If cbx_binfilemodusMOVEnoconversion.Checked = True Then
120:            lbl_targetpathsourcefile.Enabled = cbx_binfilemodusMOVEnoconversion.Checked
130:            txt_targetpathsourcefile.Enabled = cbx_binfilemodusMOVEnoconversion.Checked
140:            cmd_targetpathsourcefile.Enabled = cbx_binfilemodusMOVEnoconversion.Checked
150:            cmb_targetpathsourcefile.Enabled = cbx_binfilemodusMOVEnoconversion.Checked
160:
            End If

170:        pnl_binfilemodus.Visible = Not (cbx_binfilemodusMOVEnoconversion.Checked)
180:        lbl_targetpath.Enabled = Not (cbx_binfilemodusMOVEnoconversion.Checked)
190:        txt_targetpath.Enabled = Not (cbx_binfilemodusMOVEnoconversion.Checked)
200:        cmd_targetpath.Enabled = Not (cbx_binfilemodusMOVEnoconversion.Checked)
210:        cmb_targetpath.Enabled = Not (cbx_binfilemodusMOVEnoconversion.Checked)

220:        TmpbinModus = CInt(clsFU.INIRead(dy_sIniFile, sProjectName, "binfilemodus", "0"))
230:        Select Case TmpbinModus
                ' 0 is also the code the save writes when no option button is checked.
                Case 0
                    opt_binfilemodusMOVE.Checked = True
240:
                ' 1 restores the INDEX option that the save stores as "1".
                Case 1
                    opt_binfilemodusINDEX.Checked = True
250:
                ' 2 selects the DEL option, matching the code written for opt_binfilemodusDEL on
                ' save.
                Case 2
                    opt_binfilemodusDEL.Checked = True
260:
            End Select

270:        txt_ScanOnlyLastXHour.Value = CInt(clsFU.INIRead(dy_sIniFile, sProjectName, "ScanOnlyLastXHour", "0"))


280:
290:
300:
310:

            'Temporary rework:
            'Both formatfile label and formatfile checklist used
            'Final rework should use only one, conversion and save is easier to do
320:        s_Filelist = clsFU.INIRead(dy_sIniFile, sProjectName, "formatfile", "")
330:        lbl_formatfile.Text = s_Filelist
340:        lbl_formatfile1.Text = lbl_formatfile.Text


350:        sTmpFilelist = s_Filelist.Split(";"c)
360:        For Each lvi In lsv_formatfilelist.Items
370:            idx = lsv_formatfilelist.Items.IndexOf(lvi)
380:            lsv_formatfilelist.Items(idx).Checked = False
390:            For Each sCheckFilelist In sTmpFilelist
400:                If lvi.Text = sCheckFilelist & ";" Then
410:                    lsv_formatfilelist.Items(idx).Checked = True
420:
                    End If
430:
                Next
440:
            Next

450:        txt_targetname.Text = clsFU.INIRead(dy_sIniFile, sProjectName, "targetname", "$O")
460:        cmb_targetformat.SelectedIndex = CInt(clsFU.INIRead(dy_sIniFile, sProjectName, "targetformat", "0"))
470:        txt_targetfileextension.Text = clsFU.INIRead(dy_sIniFile, sProjectName, "targetfileextension", "CSV")
480:        txt_excelsourcefile.Text = clsFU.INIRead(dy_sIniFile, sProjectName, "excelsourcefile", "")
490:        cbx_runexcelMacro.Checked = CBool(clsFU.INIRead(dy_sIniFile, sProjectName, "runexcelMacro", "0"))
500:        cbx_protectsheets.Checked = CBool(clsFU.INIRead(dy_sIniFile, sProjectName, "protectsheets", "0"))
510:        gl_sProtectSheetsPassword = clsFU.INIRead(dy_sIniFile, sProjectName, "protectsheetspassword", "AdvancedReport")
520:        Dim KeyMain As New yadvlic.cls_mainLic

530:        gl_sProtectSheetsPassword = KeyMain.Delic(gl_sProtectSheetsPassword, gl_sCryKey)
540:        txt_protectsheetspassword.Text = gl_sProtectSheetsPassword

550:        cbx_EachGroupAFile.Checked = CBool(clsFU.INIRead(dy_sIniFile, sProjectName, "EachGroupAFile", "0"))
560:        cbx_targetnamebinfile.Checked = CBool(clsFU.INIRead(dy_sIniFile, sProjectName, "targetnamebinfilecbx", "0"))
570:        txt_targetnamebinfile.Text = clsFU.INIRead(dy_sIniFile, sProjectName, "targetnamebinfile", "$O")

580:        cbx_mesurementdata.Checked = CBool(clsFU.INIRead(dy_sIniFile, sProjectName, "mesurementdata", "0"))
590:        txt_channelcsv.Text = clsFU.INIRead(dy_sIniFile, sProjectName, "channelcsv", "ALL")
600:        cbx_msectimestamp.Checked = CBool(clsFU.INIRead(dy_sIniFile, sProjectName, "msectimestamp", "1"))
610:        cbx_timeselection.Checked = CBool(clsFU.INIRead(dy_sIniFile, sProjectName, "timeselection", "0"))
620:        txt_timestart.Text = clsFU.INIRead(dy_sIniFile, sProjectName, "timestart", "")
630:        txt_timestop.Text = clsFU.INIRead(dy_sIniFile, sProjectName, "timestop", "")

640:        cbx_alarm.Checked = CBool(clsFU.INIRead(dy_sIniFile, sProjectName, "alarm", "0"))
650:        cbx_events.Checked = CBool(clsFU.INIRead(dy_sIniFile, sProjectName, "events", "0"))
660:        cbx_audittrail.Checked = CBool(clsFU.INIRead(dy_sIniFile, sProjectName, "audittrail", "0"))
670:        cbx_signature.Checked = CBool(clsFU.INIRead(dy_sIniFile, sProjectName, "signature", "0"))
680:        cbx_controlevents.Checked = CBool(clsFU.INIRead(dy_sIniFile, sProjectName, "controlevents", "0"))
690:        cbx_controlPV.Checked = CBool(clsFU.INIRead(dy_sIniFile, sProjectName, "controlPV", "0"))
700:        cbx_ScaleInfoInclusive.Checked = CBool(clsFU.INIRead(dy_sIniFile, sProjectName, "ScaleInfoInclusive", "0"))
710:        cbx_ExcelsourcefileAlEvSeparate.Checked = CBool(clsFU.INIRead(dy_sIniFile, sProjectName, "ExcelsourcefileAlEvSeparate", "0"))
720:        txt_targetnameAlEv.Text = clsFU.INIRead(dy_sIniFile, sProjectName, "targetnameAlEv", "$O")
730:        txt_excelsourcefileAlEv.Text = clsFU.INIRead(dy_sIniFile, sProjectName, "excelsourcefileAlEv", "")

740:        cbx_printer1.Checked = CBool(clsFU.INIRead(dy_sIniFile, sProjectName, "enableprinter1", "0"))
750:        cmb_printer1.Text = CStr(clsFU.INIRead(dy_sIniFile, sProjectName, "printer1", "[No Printer]"))
760:        cbx_printer2.Checked = CBool(clsFU.INIRead(dy_sIniFile, sProjectName, "enableprinter2", "0"))
770:        cmb_printer2.Text = CStr(clsFU.INIRead(dy_sIniFile, sProjectName, "printer2", "[No Printer]"))

780:        cbx_delreportfile.Checked = CBool(clsFU.INIRead(dy_sIniFile, sProjectName, "delreportfile", "0"))
790:        cbx_delreportfile.Checked = CBool(clsFU.INIRead(dy_sIniFile, sProjectName, "delreportfile", "0"))

800:        dy_bPrinterOrientationLand = CBool(clsFU.INIRead(dy_sIniFile, sProjectName, "PrinterOrientationLand", "0"))
810:        If dy_bPrinterOrientationLand = True Then
820:            opt_printerorientationLand.Checked = True
830:
            Else
840:            opt_printerorientationPort.Checked = True
850:
            End If
860:        txt_Printpage.Text = clsFU.INIRead(dy_sIniFile, sProjectName, "printpage", "")

870:        txt_userdef1.Text = clsFU.INIRead(dy_sIniFile, sProjectName, "userdef1", "")
880:        txt_userdef2.Text = clsFU.INIRead(dy_sIniFile, sProjectName, "userdef2", "")
890:        txt_userdef3.Text = clsFU.INIRead(dy_sIniFile, sProjectName, "userdef3", "")
900:        txt_userdef4.Text = clsFU.INIRead(dy_sIniFile, sProjectName, "userdef4", "")

910:        cbx_delfilesafterxdays.Checked = CBool(clsFU.INIRead(dy_sIniFile, sProjectName, "delfilesafterxdays", "0"))
920:        cbx_delfilesafterxdaysinclsubfolder.Checked = CBool(clsFU.INIRead(dy_sIniFile, sProjectName, "delfilesafterxdaysinclsubfolder", "0"))


930:        txt_delfilesafterxdays.Value = CInt(clsFU.INIRead(dy_sIniFile, sProjectName, "delfilesafterxdayscounter", "365"))
940:        cmb_interval.SelectedIndex = CInt(clsFU.INIRead(dy_sIniFile, sProjectName, "intervalindex", "0"))
950:        cmb_weekday.SelectedIndex = CInt(clsFU.INIRead(dy_sIniFile, sProjectName, "weekday", "1") - 1)
960:        txt_hour.Text = clsFU.INIRead(dy_sIniFile, sProjectName, "hour", "8")
970:        txt_minute.Text = clsFU.INIRead(dy_sIniFile, sProjectName, "minute", "0")

980:        tsb_undo.Enabled = False
990:        gl_bSettingsChange = False
1000:

        Catch ex As Exception
1010:       sbError.Append("Error line: " & Err.Erl).AppendLine()
1020:       sbError.Append(ex.ToString).AppendLine()
1030:       clsLog.Eventlog(sbError, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
1040:
        End Try


1050:   Return True

    End Function

End Class
