' Copies persisted INI options and the current values of the form's controls into shared global
' settings and lists, and handles the toolbar buttons. fkt_ReadReportSettings rebuilds field
' texts, test temperatures, recorder files, correction values and comments from parallel control
' arrays. It returns True only when every step finishes; on an exception it logs and returns
' False, and lists already cleared or refilled stay that way. Each settings, furnace and
' correction toolbar handler opens a modal dialog. Afterwards, if the shared
' gl_bChangeSettingsInForm flag is set, it calls fkt_loadSettings and clears the flag.
Partial Public Class frm_mdic_tusmain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Field labels, read in parallel with mtxt_fieldtext and the two infotext checkbox arrays by
    ''' the same index; the read loop starts at 1, so element 0 is never read there.
    ''' </summary>
    Public Shared mlbl_fieldlabel() As Label


    ''' <summary>
    ''' Comment labels, paired by index with mtxt_commenttext; index 0 is skipped when the comment
    ''' list is rebuilt.
    ''' </summary>
    Private mlbl_comment() As Label

    ''' <summary>
    ''' Reads the INI options first, then the form controls, and replaces each global list only
    ''' after clearing it. Loop bounds come from the control arrays or the measurement count, so
    ''' every array indexed in a loop must reach that bound. Recorder rows are read by fixed subitem
    ''' positions 0 to 5, so reordering the list view columns changes which value lands in which
    ''' field.
    ''' </summary>
    Public Function fkt_ReadReportSettings() As Boolean
        Dim blnReturn As Boolean = False

        ' Collects the method name and, on failure, the exception text for a single event log
        ' entry. Periods entered in minutes are also kept in seconds, for example a stability
        ' period of 15 gives 900.
        Dim sbDebug As Text.StringBuilder

10:     sbDebug = New Text.StringBuilder
20:     sbDebug.Append("frm_main.fkt_ReadReportSettings").AppendLine()
30:     Dim i As Integer = 0
40:     Dim i2 As Integer = 0
50:     Try
60:         gl_bFooterDate = CBool(clsFU.INIRead(gl_sIniFileDALSATRO, "settings", "footerdate", "1"))
70:         gl_bFooterFilename = CBool(clsFU.INIRead(gl_sIniFileDALSATRO, "settings", "footerFilename", "1"))

80:         gl_bAdvancedView = CBool(clsFU.INIRead(gl_sIniFileDALSATRO, "settings", "AdvancedView", "0"))

83:         gl_iOverviewDiplay = CInt(clsFU.INIRead(gl_sIniFileDALSATRO, "settings", "OverviewDiplay", "0"))

90:         gl_sTargetname = clsFU.INIRead(gl_sIniFileDALSATRO, "settings", "SaveAsFileName", "$O")

100:        gl_iZoomFactor = CInt(clsFU.INIRead(gl_sIniFileDALSATRO, "settings", "zoomfactor", "30"))
110:        gl_iLineSiceCalc = CInt(clsFU.INIRead(gl_sIniFileDALSATRO, "settings", "linesiceCalc", "1"))
120:        gl_iLineSiceMeasurement = CInt(clsFU.INIRead(gl_sIniFileDALSATRO, "settings", "linesiceMeasurement", "1"))

130:        gl_bNoColor = CBool(clsFU.INIRead(gl_sIniFileDALSATRO, "settings", "noColor", "1"))

140:        gl_iColorMin = CInt(clsFU.INIRead(gl_sIniFileDALSATRO, "settings", "colormin", "-65536"))
150:        gl_iColorMax = CInt(clsFU.INIRead(gl_sIniFileDALSATRO, "settings", "colormax", "-16776961"))
160:        gl_iColorstabilisation = CInt(clsFU.INIRead(gl_sIniFileDALSATRO, "settings", "colorstabilisation", "-65536"))

170:        For i = 0 To 47
180:            gl_ArrayIColor(i) = CInt(clsFU.INIRead(gl_sIniFileDALSATRO, "settings", "colorline" & i.ToString, RandomRGBColor.ToString))
190:
            Next

200:        Dim sTolerance As String = clsFU.INIRead(gl_sIniFileDALSATRO, "settings", "stabilisation", "0.2")
210:        sTolerance = sTolerance.Replace(".", gl_sSeparatorDec)
220:        sTolerance = sTolerance.Replace(",", gl_sSeparatorDec)
230:        gl_dStabilisationTolerance = Convert.ToDouble(sTolerance)
240:        gl_iAnzahlMinimumWerteImToleranzbereich = Convert.ToInt32(clsFU.INIRead(gl_sIniFileDALSATRO, "settings", "MinimumStabilistionCounter", "10"))

250:        gl_ListFieldText.Clear()
260:
270:        For i = 1 To mtxt_fieldtext.Length - 1
280:            Dim tmpFieldText As New FieldText
290:            tmpFieldText.FieldNo = i
300:            tmpFieldText.FieldLabel = mlbl_fieldlabel(i).Text
310:            tmpFieldText.Text = mtxt_fieldtext(i).Text
320:            tmpFieldText.FooterVisible = mcbx_infotextFooterVisible(i).Checked
330:            tmpFieldText.SheetVisible = mcbx_infotextVisible(i).Checked
340:            gl_ListFieldText.Add(tmpFieldText)
350:
            Next
360:        gl_sTemplateFile = txt_template.Text
370:        If clsFU.FileExists(gl_sTemplateFile) = False Then gl_sTemplateFile = ""

380:        gl_sCC1ConfigFile = Me.txt_configfile.Text
390:        gl_bUsecc1 = False
400:        If clsFU.FileExists(gl_sCC1ConfigFile) = True Then gl_bUsecc1 = True
410:        gl_sSourcepath = txt_defaultdir.Text
420:        gl_sTargetpath = txt_defaulttargetdir.Text

430:        gl_iStabilityperiod = Convert.ToInt32(txt_stabilityperiod.Value)
440:        gl_iStabilityperiodinSec = gl_iStabilityperiod * 60
450:        gl_iDataperiod = CInt(cmb_dataperiod.Text)
460:        gl_iDataperiodInSec = gl_iDataperiod * 60
470:        gl_bManuelTimeset = cbx_manualtimeset.Checked
480:        gl_iTestCount = Convert.ToInt32(cmb_measurementcount.Value)

490:        gl_ListTestTemperatur.Clear()
500:
510:        For i = 1 To Convert.ToInt32(cmb_measurementcount.Value)
520:            Dim tmpTestTemperatur As New TestTemperatur
530:            tmpTestTemperatur.TestTemp = CDbl(mtxt_temp(i).Text)
540:            tmpTestTemperatur.Uniformity = CDbl(mtxt_uniformity(i).Text)
550:            tmpTestTemperatur.Contrtemp = CDbl(mtxt_controllersetpoint(i).Text)
560:            tmpTestTemperatur.Recoverytest = mcbx_recoverytest(i).Checked

570:            gl_ListTestTemperatur.Add(tmpTestTemperatur)
580:
            Next
590:        gl_ListRecorderData.Clear()
600:
610:        If lst_datafiles.Items.Count > 0 Then
620:            For i = 0 To lst_datafiles.Items.Count - 1
630:                Dim tmpRecorderData As New RecorderData
640:                tmpRecorderData.FileName = lst_datafiles.Items(i).SubItems(0).Text
650:                tmpRecorderData.RecorderTyp = lst_datafiles.Items(i).SubItems(1).Text
660:                tmpRecorderData.SerialNo = lst_datafiles.Items(i).SubItems(2).Text
670:                tmpRecorderData.TimeStart = lst_datafiles.Items(i).SubItems(3).Text
680:                tmpRecorderData.TimeEnd = lst_datafiles.Items(i).SubItems(4).Text
690:                tmpRecorderData.FileNamePath = lst_datafiles.Items(i).SubItems(5).Text


700:                gl_ListRecorderData.Add(tmpRecorderData)
710:
                Next
720:
            End If

730:        gl_bCorrecteddata = cbx_correcteddata.Checked

            ' The matching entry is edited and written back at the index from FindIndex, so the
            ' change reaches the list whether Find hands back a copy or a reference. If no entry
            ' has the channel number, the write-back fails and the catch block reports it. The
            ' ReDim uses the counts as upper bounds, so with 4 channels and 3 temperatures the
            ' array is 5 by 4 while the loops fill only 0..3 and 0..2.
            Dim tmpCorretionData As CorretionData
750:
760:
770:        ReDim gl_ArrayCorretionData(gl_iChannelCount, gl_iTempCount)

780:        For i = 0 To gl_iChannelCount - 1
790:            For i2 = 0 To gl_iTempCount - 1
                    ' The text goes through ReplaceDec before CDbl, and a cell that still isn't
                    ' numeric throws and aborts the whole read.
                    Dim sNumber As String
800:                sNumber = clsConvertDALSATRO.ReplaceDec(Me.dy_txt_Temp(i, i2).Text, "")
810:                gl_ArrayCorretionData(i, i2) = CDbl(sNumber)
820:
                Next
830:            tmpCorretionData = gl_ListCorretionData.Find(Function(y) y.ChannelCountNo = i)
840:            tmpCorretionData.TCSerialNo = dy_cmb_tcserialno(i).Text
850:            Dim iIndex As Integer = gl_ListCorretionData.FindIndex(Function(y) y.ChannelCountNo = i)
860:            gl_ListCorretionData(iIndex) = tmpCorretionData
870:
            Next

880:        gl_ListCommentText.Clear()
890:
900:        For i = 1 To mlbl_comment.Length - 1
910:            Dim tmpCommentText As New CommentText
920:            tmpCommentText.No = i

930:            tmpCommentText.CommentLable = mlbl_comment(i).Text
940:            tmpCommentText.Text = mtxt_commenttext(i).Text

950:            gl_ListCommentText.Add(tmpCommentText)
960:
            Next

970:        blnReturn = True
        Catch ex As Exception
990:        sbDebug.Append("Error line: " & Err.Erl).AppendLine()
1000:       sbDebug.Append(ex.ToString).AppendLine()
1010:       clsLog.Eventlog(sbDebug, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
1020:       blnReturn = False
        End Try
        ' False means some settings may already have been replaced while others were not.
        Return blnReturn
    End Function

    ''' <summary>
    ''' Shared handler pattern: the flag is checked only after the dialog returns, and it is cleared
    ''' after reloading so a later dialog that changes nothing does not trigger a reload.
    ''' </summary>
    Private Sub tsb_furnacetemplates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsb_furnacertemplates.Click
        ' Called from the click on the UI thread, so ShowDialog blocks until the dialog closes.
        ShowModalForm_frm_furnace()
        If gl_bChangeSettingsInForm = True Then
            fkt_loadSettings()
            gl_bChangeSettingsInForm = False
        End If

    End Sub

    ''' <summary>
    ''' If called from another thread, the call is re-posted to the UI thread and returns at once,
    ''' before the dialog has opened.
    ''' </summary>
    Private Sub ShowModalForm_frm_furnace()
        If InvokeRequired Then
            BeginInvoke(New Action(AddressOf ShowModalForm_frm_furnace))
        Else
            ' Passing Me makes this form the dialog's owner.
            frm_furnace.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Same open, reload and clear sequence as the furnace templates button, for the general
    ''' settings dialog.
    ''' </summary>
    Private Sub tsb_settings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsb_settings.Click
        ShowModalForm_frm_settings()
        If gl_bChangeSettingsInForm = True Then
            fkt_loadSettings()
            gl_bChangeSettingsInForm = False
        End If
    End Sub

    ''' <summary>
    ''' Marshals to the UI thread in the same way as the furnace dialog helper.
    ''' </summary>
    Private Sub ShowModalForm_frm_settings()
        If InvokeRequired Then
            BeginInvoke(New Action(AddressOf ShowModalForm_frm_settings))
        Else
            frm_settings.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Same sequence for the correction factor dialog; a reload here refreshes the values later
    ''' read into gl_ArrayCorretionData.
    ''' </summary>
    Private Sub tsb_correctionfactor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsb_correctionfactor.Click
        ShowModalForm_frm_calibrationfactor()
        If gl_bChangeSettingsInForm = True Then
            fkt_loadSettings()
            gl_bChangeSettingsInForm = False
        End If

    End Sub

    ''' <summary>
    ''' Marshals to the UI thread in the same way as the other dialog helpers.
    ''' </summary>
    Private Sub ShowModalForm_frm_calibrationfactor()
        If InvokeRequired Then
            BeginInvoke(New Action(AddressOf ShowModalForm_frm_calibrationfactor))
        Else
            frm_calibrationfactor.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Saves the current state under the fixed name "lastsettings", so every press overwrites the
    ''' same saved element.
    ''' </summary>
    Private Sub tsb_save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsb_save.Click
        fkt_SaveConversionElement("lastsettings")

    End Sub

    Private Sub tsb_help_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsb_help.Click
        ' The help file name is joined directly to gl_sPathApplication, so that path must already
        ' end with a separator.
        Dim blnOk As Boolean = OpenDocument(gl_sPathApplication & "DALSATRO.pdf", "")
    End Sub
End Class
