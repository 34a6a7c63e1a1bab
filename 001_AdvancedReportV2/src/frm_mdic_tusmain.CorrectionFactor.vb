' Builds and fills the correction-factor grid of the main form: one row per selected channel,
' holding the channel's tag name, a serial-number combo box and one text box per temperature
' column. fkt_correctionfactor reads channel info from the first data file with the reader that
' matches its extension. It keeps only the channels found in gl_sArrChannelList, records them in
' gl_ListCorretionData and lists the stored projects in cmb_correctionfactor. Choosing an entry
' there loads serial-number templates from an INI file into gl_ListCorretionDataTemplates and the
' row combo boxes. The save button writes the current grid under a new project section in the same
' key layout, and both handlers index dy_cmb_tcserialno, so the grid must be built first.
Imports System.IO
Imports System.Text
Imports yadvdata.ClsDataAccess
Partial Public Class frm_mdic_tusmain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Row labels showing each selected channel's tag name, one per grid row, placed at Left 1 with
    ''' right-aligned text.
    ''' </summary>
    Private dy_lbl_ChannelName() As Label
    ''' <summary>
    ''' Column header labels above the temperature text boxes; each text is the matching mtxt_temp
    ''' entry (offset by one) followed by gl_sTempUnit.
    ''' </summary>
    Private dy_lbl_Temp() As Label
    ''' <summary>
    ''' One serial-number combo box per row; its Tag holds the row index, and it is filled from the
    ''' loaded templates when a correction-factor entry is chosen.
    ''' </summary>
    Private dy_cmb_tcserialno() As ComboBox
    ''' <summary>
    ''' Temperature value boxes indexed (row, column), where row follows gl_sArrChannelListTagName
    ''' and column starts at 0; each box sits at Left 260 + 50 * column and Top 50 + 25 * row, so
    ''' row 2, column 3 lands at Left 410, Top 100.
    ''' </summary>
    Private dy_txt_Temp(,) As TextBox
    Private dy_txt_Temp1() As TextBox
    Private dy_txt_Temp2() As TextBox
    Private dy_txt_Temp3() As TextBox
    Private dy_txt_Temp4() As TextBox
    Private dy_txt_Temp5() As TextBox
    Private dy_txt_Temp6() As TextBox
    Private dy_txt_Temp7() As TextBox
    Private dy_txt_Temp8() As TextBox
    Private dy_txt_Temp9() As TextBox
    Private dy_txt_Temp10() As TextBox
    Private dy_txt_Temp11() As TextBox
    Private dy_txt_Temp12() As TextBox

    ''' <summary>
    ''' Template being built in the loader loop; each one is added to gl_ListCorretionDataTemplates,
    ''' so after loading this field refers to the last template read.
    ''' </summary>
    Private dy_lstCorretionDataTemplates As CorretionDataTemplates

#Region "corection factor"
    'this function add the correction text boxes correspond to the corection factor 
    Private Function fkt_correctionfactor() As Boolean
        ' Rebuilds the selected channel list and tag names from the first data file and reloads
        ' the project list. It then either keeps the existing grid, when dy_cmb_tcserialno already
        ' has one combo box per tag name, or clears panmain and recreates every control. Any
        ' exception is logged with Err.Erl, which reports the last numeric line label reached, and
        ' the function still returns True.
        Dim j, objCount01 As Integer
10:     Dim sBuilder As New StringBuilder
20:     sBuilder.Append("frm_main.fkt_correctionfactor").AppendLine()
        ' intTempCount sets the temperature columns of the dy_txt_Temp grid.
        Dim intTempCount As Integer
30:
40:     intTempCount = gl_iTempCount

60:     Dim objTop, objLeft, separatorInt As Integer
70:     objTop = 25
80:     objLeft = 50
90:     Dim iReturnCode As Integer
100:    Dim iChannelID As Int16
110:    Dim sChannelName As String = ""
120:    Dim sSensorID As String = ""
130:    Dim sDeviceType As String = ""
140:    Dim iReserved0, iReserved1, iReserved2 As Int32
150:    Dim dblInputLowRange, dblInputHighRange As Double
160:    Dim iValue01, iValue02, iValue03, iValue04 As Int32
170:    Dim dblValue01, dblValue02, dblValue03, dblValue04 As Double

        ' The count is reset to the original value because the end of this function overwrites it
        ' with the number of selected channels; without the reset, the loop below would only visit
        ' that smaller number of raw channels.
        Try
260:        gl_iChannelCount = gl_iChannelCountOriginal

270:        fkt_includefunction()

280:
            'generate list of channels
            lbl_channellist.Text = clsConvert.ArrayToString(gl_sArrChannelList, "|")

290:        ReDim gl_sArrChannelListTagName(gl_sArrChannelList.Length - 1)
            'get file extension of first file for the read of the tag names
300:        dy_sFilename = lst_datafiles.Items(0).SubItems(5).Text

310:        Dim strUCaseExtension As String = clsFU.GetFileExtension(dy_sFilename)
320:        Dim channelcountno As Integer = -1

330:
            'get tag names
340:        gl_ListCorretionData.Clear()
350:        Dim objCorectionFacotr As CorretionData
            ' Every raw channel is visited: objCount01 is its position in the file and becomes
            ' ChannelIndex, while channelcountno counts only selected channels. If file positions
            ' 1 and 4 carry listed channel IDs, their entries get ChannelIndex 1 and 4 but
            ' ChannelCountNo 0 and 1.
            For objCount01 = 0 To gl_iChannelCount - 1
360:            Select Case UCase(strUCaseExtension)
                    ' Each extension group has its own channel-info reader in yAdvData, and all
                    ' fill the same output variables; the tag name below prefers sSensorID over
                    ' sChannelName whenever the sensor ID is not empty.
                    Case "DEV", "DDS"
                        yAdvData.cDXGetChDataInfo(iReturnCode, dy_sFilename, objCount01, iChannelID, sChannelName, sSensorID, _
                                    sDeviceType, iReserved0, iReserved1, iReserved2, dblInputLowRange, _
                                    dblInputHighRange, iValue01, iValue02, iValue03, iValue04)
370:
                    Case "DSE", "DSD", "DAE", "DAD"
                        yAdvData.cDXADVGetChDataInfo(iReturnCode, dy_sFilename, objCount01, iChannelID, sChannelName, sSensorID, _
                                        sDeviceType, iReserved0, iReserved1, iReserved2, dblInputLowRange, _
                                        dblInputHighRange, iValue01, iValue02, iValue03, iValue04 _
                                        , separatorInt)
380:
                    Case "DBD", "DBE"
                        yAdvData.cDXPGetChDataInfo(iReturnCode, dy_sFilename, objCount01, iChannelID, sChannelName, sSensorID, _
                                    sDeviceType, iReserved0, iReserved1, iReserved2, dblInputLowRange, _
                                    dblInputHighRange, iValue01, iValue02, iValue03, iValue04)
390:
                    ' This reader returns its four extra values as Double into dblValue01 to
                    ' dblValue04 instead of the Int32 variables used by the others.
                    Case "MXD", "MXS"
                        yAdvData.cMXGetChDataInfo(iReturnCode, dy_sFilename, objCount01, iChannelID, sChannelName, sSensorID, _
                                    sDeviceType, iReserved0, iReserved1, iReserved2, dblInputLowRange, _
                                    dblInputHighRange, dblValue01, dblValue02, dblValue03, dblValue04)
400:
                    Case "CEV", "CDS"
                        yAdvData.cCXGetChDataInfo(iReturnCode, dy_sFilename, objCount01, iChannelID, sChannelName, sSensorID, _
                                                                    sDeviceType, iReserved0, iReserved1, iReserved2, dblInputLowRange, _
                                                                    dblInputHighRange, iValue01, iValue02, iValue03, iValue04 _
                                                                    , separatorInt)
410:
                    Case "GEV", "GDS", "GSE", "GSD"
                        yAdvData.cGXGetChDataInfo(iReturnCode, dy_sFilename, objCount01, iChannelID, sChannelName, sSensorID, _
                                                                                            sDeviceType, iReserved0, iReserved1, iReserved2, dblInputLowRange, _
                                                                                            dblInputHighRange, iValue01, iValue02, iValue03, iValue04 _
                                                                                            , separatorInt, 0, "")
420:
                    ' No channel info is read for any other extension.
                    Case Else
430:

                End Select
440:            If gl_sArrChannelList.Contains(iChannelID.ToString) Then
450:                channelcountno += 1
460:                ReDim Preserve gl_sArrChannelListTagName(channelcountno)
470:                gl_sArrChannelListTagName(channelcountno) = IIf(sSensorID.Length = 0, sChannelName, sSensorID)
480:                objCorectionFacotr = New CorretionData
490:                objCorectionFacotr.ChannelName = gl_sArrChannelListTagName(channelcountno)
500:                objCorectionFacotr.ChannelNo = iChannelID
510:                objCorectionFacotr.ChannelIndex = objCount01
520:                objCorectionFacotr.ChannelCountNo = channelcountno
530:                gl_ListCorretionData.Add(objCorectionFacotr)
540:
                End If
550:
            Next
560:        cmb_correctionfactor.Items.Clear()
570:        cmb_correctionfactor.Items.Add(Translate("lastdata", ""))
580:        Dim lstProjectname As New List(Of String)
600:        If clsFU.FileExists(gl_sIniFileDALSATROCorrectionFactor) Then lstProjectname = clsFU.INIReadAllSection(gl_sIniFileDALSATROCorrectionFactor, "Projects")

610:        Dim tempstring() As String
            ' Each entry of the Projects section is split at the € character, and only the first
            ' part is listed. These entries follow the translated lastdata entry at index 0, which
            ' the selection handler treats specially.
            Dim projectname As String

620:
            'get tag names
630:        For Each item In lstProjectname
640:            tempstring = item.Split("€"c)
650:            projectname = tempstring(0)
660:            cmb_correctionfactor.Items.Add(projectname)
670:
            Next

680:        If Not IsNothing(dy_cmb_tcserialno) Then '2nd time running
690:
                'change only when channel is identical
                If dy_cmb_tcserialno.Length = gl_sArrChannelListTagName.Length Then
700:                gl_iChannelCount = gl_sArrChannelListTagName.Length
710:                Return True
                End If
730:
            End If '2nd time running

740:        gl_iChannelCount = gl_sArrChannelListTagName.Length
50:         ReDim dy_txt_Temp(gl_iChannelCount, intTempCount)
750:        With panmain
760:            .SuspendLayout()
770:            .Controls.Clear()
780:
            End With

790:        For objCount01 = 0 To gl_sArrChannelListTagName.Length - 1
800:            ReDim Preserve dy_lbl_ChannelName(objCount01)
810:            ReDim Preserve dy_cmb_tcserialno(objCount01)
820:            ReDim Preserve dy_txt_Temp1(objCount01)
830:            ReDim Preserve dy_txt_Temp2(objCount01)
840:            ReDim Preserve dy_txt_Temp3(objCount01)
850:            ReDim Preserve dy_txt_Temp4(objCount01)
860:            ReDim Preserve dy_txt_Temp5(objCount01)
870:            ReDim Preserve dy_txt_Temp6(objCount01)
880:            ReDim Preserve dy_txt_Temp7(objCount01)
890:            ReDim Preserve dy_txt_Temp8(objCount01)
900:            ReDim Preserve dy_txt_Temp9(objCount01)
910:            ReDim Preserve dy_txt_Temp10(objCount01)
920:            ReDim Preserve dy_txt_Temp11(objCount01)
930:            ReDim Preserve dy_txt_Temp12(objCount01)

940:            dy_lbl_ChannelName(objCount01) = New Label
950:            dy_lbl_ChannelName(objCount01).Name = "lbl_tcserialno" & objCount01.ToString
960:            dy_lbl_ChannelName(objCount01).Text = gl_sArrChannelListTagName(objCount01)
970:            dy_lbl_ChannelName(objCount01).Left = 1
980:            dy_lbl_ChannelName(objCount01).Width = 90
990:            dy_lbl_ChannelName(objCount01).Top = 50 + objTop * objCount01
1000:           dy_lbl_ChannelName(objCount01).TextAlign = ContentAlignment.TopRight
1010:           Me.panmain.Controls.Add(dy_lbl_ChannelName(objCount01))

1020:           dy_cmb_tcserialno(objCount01) = New ComboBox
1030:           dy_cmb_tcserialno(objCount01).Name = "cmb_tcserialno" & objCount01.ToString
1040:           dy_cmb_tcserialno(objCount01).Tag = objCount01
1050:           dy_cmb_tcserialno(objCount01).Text = " "
1060:           dy_cmb_tcserialno(objCount01).Left = 95
1070:           dy_cmb_tcserialno(objCount01).Width = 160
1080:           dy_cmb_tcserialno(objCount01).Top = 50 + objTop * objCount01
1090:           Me.panmain.Controls.Add(dy_cmb_tcserialno(objCount01))
1100:           AddHandler dy_cmb_tcserialno(objCount01).SelectedIndexChanged, AddressOf dy_cmb_tcserialno_SelectedIndexChanged

1110:           For j = 0 To intTempCount - 1
1120:               dy_txt_Temp(objCount01, j) = New System.Windows.Forms.TextBox
1130:               dy_txt_Temp(objCount01, j).Text = "0"

1140:               dy_txt_Temp(objCount01, j).Left = 260 + objLeft * j
1150:               dy_txt_Temp(objCount01, j).Width = 40

1160:               dy_txt_Temp(objCount01, j).Top = 50 + objTop * objCount01
1170:               dy_txt_Temp(objCount01, j).TextAlign = HorizontalAlignment.Center
1180:               Me.panmain.Controls.Add(dy_txt_Temp(objCount01, j))
1190:               AddHandler dy_txt_Temp(objCount01, j).KeyPress, AddressOf dy_txt_Temp_KeyPress
1200:
                Next
1210:
            Next

1220:       For j = 0 To intTempCount - 1
1230:           ReDim dy_lbl_Temp(j)
1240:           dy_lbl_Temp(j) = New System.Windows.Forms.Label
1250:           dy_lbl_Temp(j).Text = mtxt_temp(j + 1).Text & gl_sTempUnit
1260:           dy_lbl_Temp(j).Left = 260 + objLeft * j
1270:           dy_lbl_Temp(j).Width = 50
1280:           dy_lbl_Temp(j).Top = 30
1290:           Me.panmain.Controls.Add(dy_lbl_Temp(j))
1300:
            Next
1310:
        Catch ex As Exception
1320:       sBuilder.Append("Error line: " & Err.Erl).AppendLine()
1330:       sBuilder.Append(ex.ToString()).AppendLine()
1340:       clsLog.Eventlog(sBuilder, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
1350:
        Finally
1360:       Me.panmain.ResumeLayout()
1370:
        End Try
1380:   Return True
    End Function

    ''' <summary>
    ''' Loads the chosen correction-factor entry into the templates and row combo boxes. Index 0
    ''' prefers lastsettings.ini in the all-user application folder, under section lastsettings; any
    ''' other index uses the entry text as a section of the project INI.
    ''' </summary>
    Private Sub cmb_correctionfactor_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_correctionfactor.SelectedIndexChanged
        Dim objCount01 As Integer = 0
        ' Marks the settings as changed before anything is read, so even a selection that exits
        ' early counts as a change.
        dy_settingschanged = True
        Dim i As Integer
        Dim lstSerialNubercount As New List(Of String)
        Dim IniPath As String = ""
        Dim projectname As String = ""

        ' Value keys have the form serialnoValue_<column>_<row>, with column starting at 1 and row
        ' at 0, matching what cmd_savecorrectionfactor_Click writes.
        Dim strserialnoValue_Count As String = "serialnoValue_"
        If cmb_correctionfactor.SelectedIndex = 0 Then
            IniPath = gl_sPathAllUserApplication & "lastsettings.ini"
            If clsFU.FileExists(IniPath) = False Then
                ' Without the last-settings file, the translated lastdata text itself becomes the
                ' section name looked up in the project INI.
                IniPath = gl_sIniFileDALSATROCorrectionFactor
                projectname = cmb_correctionfactor.Text
            Else
                projectname = "lastsettings"
                ' The stored value defaults to "1", so a missing key leaves the checkbox checked.
                cbx_correcteddata.Checked = clsFU.INIRead(IniPath, projectname, "correcteddata", "1")
            End If
        Else
            IniPath = gl_sIniFileDALSATROCorrectionFactor
            projectname = cmb_correctionfactor.Text
        End If
        'read in from ini file

        If projectname.Length < 2 Then Exit Sub
        ' Section names shorter than two characters have already stopped the load. serialnocount
        ' defaults to 1, so a missing section still yields one template, with its serial number
        ' defaulting to a space and its values to 0.
        Dim objServalNumberCount As Integer = clsFU.INIRead(IniPath, projectname, "serialnocount", "1")

        ' The template list is replaced rather than appended to, so it mirrors only the last
        ' loaded section.
        gl_ListCorretionDataTemplates.Clear()
        For i = 0 To objServalNumberCount - 1
            dy_lstCorretionDataTemplates = New CorretionDataTemplates
            ' lstSerialNubercount collects the serial numbers in read order, and that order
            ' becomes the item order of every row combo box.
            dy_lstCorretionDataTemplates.TCSerialNo = clsFU.INIRead(IniPath, projectname, "serialno" & i.ToString, " ")
            lstSerialNubercount.Add(dy_lstCorretionDataTemplates.TCSerialNo)

            ' Only value columns 1 to 12 are read per serial number, independent of gl_iTempCount.
            dy_lstCorretionDataTemplates.TCValue1 = clsFU.INIRead(IniPath, projectname, strserialnoValue_Count & "1_" & i.ToString, "0")
            dy_lstCorretionDataTemplates.TCValue2 = clsFU.INIRead(IniPath, projectname, strserialnoValue_Count & "2_" & i.ToString, "0")
            dy_lstCorretionDataTemplates.TCValue3 = clsFU.INIRead(IniPath, projectname, strserialnoValue_Count & "3_" & i.ToString, "0")
            dy_lstCorretionDataTemplates.TCValue4 = clsFU.INIRead(IniPath, projectname, strserialnoValue_Count & "4_" & i.ToString, "0")
            dy_lstCorretionDataTemplates.TCValue5 = clsFU.INIRead(IniPath, projectname, strserialnoValue_Count & "5_" & i.ToString, "0")
            dy_lstCorretionDataTemplates.TCValue6 = clsFU.INIRead(IniPath, projectname, strserialnoValue_Count & "6_" & i.ToString, "0")
            dy_lstCorretionDataTemplates.TCValue7 = clsFU.INIRead(IniPath, projectname, strserialnoValue_Count & "7_" & i.ToString, "0")
            dy_lstCorretionDataTemplates.TCValue8 = clsFU.INIRead(IniPath, projectname, strserialnoValue_Count & "8_" & i.ToString, "0")
            dy_lstCorretionDataTemplates.TCValue9 = clsFU.INIRead(IniPath, projectname, strserialnoValue_Count & "9_" & i.ToString, "0")
            dy_lstCorretionDataTemplates.TCValue10 = clsFU.INIRead(IniPath, projectname, strserialnoValue_Count & "10_" & i.ToString, "0")
            dy_lstCorretionDataTemplates.TCValue11 = clsFU.INIRead(IniPath, projectname, strserialnoValue_Count & "11_" & i.ToString, "0")
            dy_lstCorretionDataTemplates.TCValue12 = clsFU.INIRead(IniPath, projectname, strserialnoValue_Count & "12_" & i.ToString, "0")

            gl_ListCorretionDataTemplates.Add(dy_lstCorretionDataTemplates)
        Next
        ' Every row combo box gets the full serial-number list; this requires fkt_correctionfactor
        ' to have built at least one combo box per tag name.
        For objCount01 = 0 To gl_sArrChannelListTagName.Length - 1
            dy_cmb_tcserialno(objCount01).Items.Clear()
            dy_cmb_tcserialno(objCount01) = clsConvert.ConvListOfString2ListObject(dy_cmb_tcserialno(objCount01), lstSerialNubercount)
            ' Row n selects the n-th serial number when it exists, otherwise the last one: with
            ' three serial numbers and five rows, rows 3 and 4 both select index 2. A count of 0
            ' gives index -1, leaving nothing selected.
            dy_cmb_tcserialno(objCount01).SelectedIndex = IIf(lstSerialNubercount.Count - 1 >= objCount01, objCount01, lstSerialNubercount.Count - 1)
        Next
    End Sub
    ''' <summary>
    ''' Asks for a project name and writes the grid under that name as its own section; cancelling
    ''' the dialog writes nothing.
    ''' </summary>
    Private Sub cmd_savecorrectionfactor_Click(sender As Object, e As EventArgs) Handles cmd_savecorrectionfactor.Click
        Dim strfieldvalue As String
        Dim fm_add As New frm_addproject
        If fm_add.ShowDialog = Windows.Forms.DialogResult.OK Then
            fm_add.Dispose()
            strfieldvalue = fm_add.txt_projectname.Text
        Else
            fm_add.Dispose()
            Exit Sub
        End If

        ' The name is registered as a key in the projects section, which fkt_correctionfactor
        ' reads to fill the project list.
        clsFU.INIWrite(gl_sIniFileDALSATROCorrectionFactor, "projects", strfieldvalue, "1")
        ' serialnocount is the current channel count, so loading this section later yields one
        ' template per saved row.
        clsFU.INIWrite(gl_sIniFileDALSATROCorrectionFactor, strfieldvalue, "serialnocount", gl_iChannelCount.ToString)

        ' Without a built grid, only the project entry and the count are written.
        If Not IsNothing(dy_cmb_tcserialno) Then
            For i = 0 To gl_iChannelCount - 1
                clsFU.INIWrite(gl_sIniFileDALSATROCorrectionFactor, strfieldvalue, "serialno" & i.ToString, dy_cmb_tcserialno(i).Text)
                ' For example, row 0 with three temperature columns writes serialno0 plus
                ' serialnoValue_1_0 to serialnoValue_3_0, taken from dy_txt_Temp(0, 0) to
                ' dy_txt_Temp(0, 2).
                For j = 1 To gl_iTempCount
                    clsFU.INIWrite(gl_sIniFileDALSATROCorrectionFactor, strfieldvalue, "serialnoValue_" & j.ToString & "_" & i.ToString, dy_txt_Temp(i, j - 1).Text)
                Next
            Next
        End If
    End Sub

#End Region


End Class
