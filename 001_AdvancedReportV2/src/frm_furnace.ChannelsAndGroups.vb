' Manages the channel and group selection on the furnace form, together with its folder fields and
' temperature setpoint fields. cmd_findgroup_Click reads a data file's info into gl_sFileInfo
' through a yAdvData reader chosen by file extension and, when the file reports a group name,
' fills lst_groups with one row per channel. Checking rows in lst_groups builds a "|"-separated
' channel list in lbl_GroupChannellist. fkt_includefunction then filters that list against the
' include and exclude text boxes and writes the result to gl_sArrChannelList and txt_GroupChannel.
' Most edits set dy_bFurnacerSettingsChange so the settings count as modified.
Imports System.Text
Imports yAdvData

Partial Public Class frm_furnace
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Appends a separator and puts the caret after it, so the next channel number can be typed
    ''' straight after the "|".
    ''' </summary>
    Private Sub cmd_channelsexclude_Click(sender As Object, e As EventArgs) Handles cmd_channelsexclude.Click
        txt_channelsexclude.Text &= "|"
        txt_channelsexclude.Focus()
        txt_channelsexclude.Select(txt_channelsexclude.Text.Length, 0)
    End Sub


    ''' <summary>
    ''' Every edit of the exclude text reruns the filter, so txt_GroupChannel and gl_sArrChannelList
    ''' follow the current exclusions at once.
    ''' </summary>
    Private Sub txt_channelsexclude_TextChanged(sender As Object, e As EventArgs) Handles txt_channelsexclude.TextChanged
        dy_bFurnacerSettingsChange = True
        fkt_includefunction()
    End Sub

    Private Sub txt_channelsexclude_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txt_channelsexclude.KeyPress
        ' Lets through digits (48 to 57), backspace (8), space (32) and "|" (124); the empty Case
        ' branches accept the key, and any other key is swallowed by setting Handled.
        Select Case Asc(e.KeyChar)
            Case 48 To 57
            Case 8, 32
            Case 124
            Case Else
                e.Handled = True
        End Select
    End Sub


    ''' <summary>
    ''' Opens one file, shows its details in lst_fileinfo and lists the channels of its group. Any
    ''' exception is logged rather than raised, so a failed read leaves the list partly filled or
    ''' empty.
    ''' </summary>
    Private Sub cmd_findgroup_Click(sender As Object, e As EventArgs) Handles cmd_findgroup.Click
        Dim sbErrorMessage As New StringBuilder
        sbErrorMessage.Append("frm_furnace.cmd_findgroup_Click").AppendLine

        Try

            Dim dy_sFileNameMxd As String = ""
            Dim dy_iErrorLine As Integer
            dy_iErrorLine = 0

            With OpenFileDialog1

                .InitialDirectory = txt_defaultdir.Text
                .AddExtension = True
                .CheckFileExists = True
                .CheckPathExists = True

                ' The first filter entry uses gl_sFormatfile as both its label and its pattern;
                ' the others group the supported data and event extensions.
                .Filter = "Project Files (" & gl_sFormatfile & ")|" & gl_sFormatfile & "|" & _
                          "Files (*.gse;*.gsd;*.gev;*.gds;*.dse;*.dsd;*.dev;*.dds;*.dad;*.dae;*.dbd;*.dbe;*.mxd;*.mxs;*.cev;*.cds)|*.gse;*.gsd;*.gev;*.gds;*.dse;*.dsd;*.dev;*.dds;*.dad;*.dae;*.dbd;*.dbe;*.mxd;*.mxs;*.cev;*.cds|" & _
                          "Display Data File (*.gsd;*.gds;*.dsd;*.dds;*.dad;*.dbd;*.mxd;*.cds)|*.gsd;*.gds;*.dsd;*.dds;*.dad;*.dbd;*.mxd;*.cds|" & _
                          "Display Event (*.gse;*.gev;*.dse;*.dev;*.dae;*.dbe;*.cev)|*.gse;*.gev;*.dse;*.dev;*.dae;*.dbe;*.cev|" & _
                          "Sync. Files (*.mxs)|*.mxs"

                .Multiselect = False
                .FileName = ""

                ' Any result other than Cancel goes on to read the chosen file.
                If .ShowDialog() <> Windows.Forms.DialogResult.Cancel Then

                    dy_sFileNameMxd = OpenFileDialog1.FileName

                    Dim arrChannel() As String = Nothing
                    Dim arrChannelID() As Integer = Nothing
                    Dim arrChannelColor() As String = Nothing

                    If dy_sFileNameMxd.Length > 0 Then

                        lbl_datafile.Text = dy_sFileNameMxd

                        Dim sFileExtension As String
                        sFileExtension = clsFU.GetFileExtension(dy_sFileNameMxd)

                        ' The extension is upper-cased, so matching ignores case; for an extension
                        ' not listed, no reader runs and gl_sFileInfo keeps whatever it held
                        ' before.
                        Select Case UCase(sFileExtension)
                            Case "DEV", "DDS"

                                gl_sFileInfo = yAdvData.cfkt_ReadDXFileInfo(dy_sFileNameMxd, lst_fileinfo)

                            Case "DSE", "DSD", "DAE", "DAD"
                                gl_sFileInfo = yAdvData.cfkt_ReadDXADVFileInfo(dy_sFileNameMxd, lst_fileinfo)

                            Case "DBD", "DBE"
                                gl_sFileInfo = yAdvData.cfkt_ReadDXPFileInfo(dy_sFileNameMxd, lst_fileinfo)

                            Case "MXD", "MXS"

                                gl_sFileInfo = yAdvData.cfkt_ReadMXFileInfo(dy_sFileNameMxd, lst_fileinfo)


                            Case "CEV", "CDS"

                                gl_sFileInfo = yAdvData.cfkt_ReadCXFileInfo(dy_sFileNameMxd, lst_fileinfo)

                            Case "GEV", "GDS", "GSE", "GSD"

                                gl_sFileInfo = yAdvData.cfkt_ReadGXFileInfo(dy_sFileNameMxd, lst_fileinfo)
                            Case Else

                        End Select


                        lst_groups.Items.Clear()

                        ' gl_sFileInfo is read as rows of key and value in columns 0 and 1, so
                        ' Length / 2 is the row count; for example, 10 elements give rows 0 to 4.
                        ' Only the first "sGroupName" row is used, and dy_iErrorLine serves as the
                        ' loop index.
                        dy_sGroups = ""
                        For dy_iErrorLine = 0 To (gl_sFileInfo.Length / 2) - 1
                            If gl_sFileInfo(dy_iErrorLine, 0) = "sGroupName" Then
                                dy_sGroups = gl_sFileInfo(dy_iErrorLine, 1)
                                Exit For
                            End If
                        Next

                        ' Channels are loaded only when the file reports a non-empty group name;
                        ' otherwise lst_groups stays empty after the Clear above.
                        If dy_sGroups.Length > 0 Then

                            ' The same extension dispatch as above, here filling the three channel
                            ' arrays passed ByRef.
                            Select Case UCase(sFileExtension)
                                Case "DEV", "DDS"

                                    yAdvData.cDXGetGroupInfo(0, dy_sFileNameMxd, arrChannel, arrChannelID, arrChannelColor)

                                Case "DSE", "DSD", "DAE", "DAD"

                                    yAdvData.cDXADVGetGroupInfo(0, dy_sFileNameMxd, arrChannel, arrChannelID, arrChannelColor)

                                Case "DBD", "DBE"

                                    yAdvData.cDXPGetGroupInfo(0, dy_sFileNameMxd, arrChannel, arrChannelID, arrChannelColor)

                                Case "MXD", "MXS"

                                    yAdvData.cMXGetGroupInfo(0, dy_sFileNameMxd, arrChannel, arrChannelID, arrChannelColor)


                                Case "CEV", "CDS"

                                    yAdvData.cCXGetGroupInfo(0, dy_sFileNameMxd, arrChannel, arrChannelID, arrChannelColor)

                                Case "GEV", "GDS", "GSE", "GSD"

                                    yAdvData.cGXGetGroupInfo(0, dy_sFileNameMxd, arrChannel, arrChannelID, arrChannelColor)

                                Case Else

                            End Select


                            ' Row i takes entry i from each of the three arrays, so they must have
                            ' equal length; if no reader filled arrChannel, UBound throws on
                            ' Nothing and the Catch logs it.
                            For dy_iErrorLine = 0 To UBound(arrChannel)
                                lst_groups.Items.Add(New ListViewItem(New String() {arrChannel(dy_iErrorLine), arrChannelID(dy_iErrorLine).ToString, arrChannelColor(dy_iErrorLine)}))
                            Next
                        End If

                    End If

                End If

            End With

        Catch ex As Exception
            ' The log entry starts with the method name put into the StringBuilder at entry,
            ' followed by the full exception text.
            sbErrorMessage.Append("Error line: " & Err.Erl).AppendLine()
            sbErrorMessage.Append(ex.ToString).AppendLine()
            clsLog.Eventlog(sbErrorMessage, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)

        End Try
    End Sub

    Private Sub lst_groups_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lst_groups.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Rebuilds the list from every checked row on each check change, so unchecking a row removes
    ''' its channels as well.
    ''' </summary>
    Private Sub lst_groups_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles lst_groups.ItemChecked
        'Nach dem Haken werden die Info über das Fenster in die Textfelder geschrieben
        Dim itmChannelInfo As ListViewItem
        Dim sChannelName As String = ""


        For Each itmChannelInfo In lst_groups.Items

            If itmChannelInfo.Checked = True Then
                ' Reads the third column of each checked row, the one filled from arrChannelColor,
                ' and turns its commas into "|" to match the channel-list separator; the checked
                ' groups are joined with "|" too.
                If sChannelName.Length > 0 Then sChannelName &= "|"
                sChannelName &= itmChannelInfo.SubItems(2).Text.Replace(",", "|")
            End If

        Next


        ' The label must be set before fkt_includefunction runs, because that function reads its
        ' channel list from this label.
        lbl_GroupChannellist.Text = sChannelName

        fkt_includefunction()

        dy_bFurnacerSettingsChange = True


    End Sub

    ''' <summary>
    ''' Returns False only when an exception is caught and logged, otherwise True. The caller's
    ''' result is left in gl_sArrChannelList and in txt_GroupChannel.
    ''' </summary>
    Public Function fkt_includefunction() As Boolean
        Dim sbErrorMessage As New StringBuilder
        sbErrorMessage.Append("frm_furnace.fkt_includefunction").AppendLine()


        Try
            Dim i As Integer
            ' Splitting and trimming gives the full channel list; an empty label yields one empty
            ' entry rather than an empty array.
            gl_sArrChannelList = lbl_GroupChannellist.Text.Split(Convert.ToChar("|"))
            For i = 0 To gl_sArrChannelList.Length - 1 Step 1
                gl_sArrChannelList(i) = gl_sArrChannelList(i).Trim
            Next
            ' lAllChannels is used only for the membership test of include candidates.
            Dim lAllChannels = clsConvertDALSATRO.ConvArray2ListObject(gl_sArrChannelList)
            Dim lIncludeChannel As New List(Of String)

            If txt_GroupChannel.Text.Length > 0 Then
                gl_sArrIncludeChannel = lbl_GroupChannellist.Text.Split(Convert.ToChar("|"))
                For i = 0 To gl_sArrIncludeChannel.Length - 1 Step 1
                    gl_sArrIncludeChannel(i) = gl_sArrIncludeChannel(i).Trim
                Next

                ' Duplicates are dropped. Each remaining name is then kept only if it is in
                ' lAllChannels, and the first-seen order is preserved.
                gl_sArrIncludeChannel = gl_sArrIncludeChannel.Distinct.ToArray


                For i = 0 To gl_sArrIncludeChannel.Length - 1 Step 1
                    If lAllChannels.Contains(gl_sArrIncludeChannel(i)) Then
                        lIncludeChannel.Add(gl_sArrIncludeChannel(i))
                    End If

                Next

                If IsNothing(lIncludeChannel) Then
                    lIncludeChannel = clsConvertDALSATRO.ConvArray2ListObject(gl_sArrChannelList)
                End If
            Else
                ' With no include text, every channel from the label starts out included.
                lIncludeChannel = clsConvertDALSATRO.ConvArray2ListObject(gl_sArrChannelList)
            End If


            ' Each excluded name removes one matching entry. For example, the list "1|2|3" with
            ' the exclude text "2 | 5" becomes "1|3", and 5 is ignored because it is not present.
            If txt_channelsexclude.Text.Length > 0 Then
                gl_sArrExcludeChannel = txt_channelsexclude.Text.Split(Convert.ToChar("|"))
                For i = 0 To gl_sArrExcludeChannel.Length - 1 Step 1
                    gl_sArrExcludeChannel(i) = gl_sArrExcludeChannel(i).Trim
                Next

                For i = 0 To gl_sArrExcludeChannel.Length - 1 Step 1
                    If lIncludeChannel.Contains(gl_sArrExcludeChannel(i)) Then
                        lIncludeChannel.Remove(gl_sArrExcludeChannel(i))
                    End If

                Next

            End If

            ' If the exclusions removed everything, the full label list is used again rather than
            ' leaving no channels.
            If lIncludeChannel.Count < 1 Then
                lIncludeChannel = clsConvertDALSATRO.ConvArray2ListObject(gl_sArrChannelList)
            End If

            ' The global list is replaced by the filtered result, which later code reads.
            gl_sArrChannelList = lIncludeChannel.ToArray

            ' The text box is rebuilt with a "|" after each entry, so "1|3" is shown as "1|3|".
            ' Setting the text fires txt_GroupChannel_TextChanged, which marks the settings as
            ' changed.
            txt_GroupChannel.Text = ""
            For i = 0 To gl_sArrChannelList.Length - 1 Step 1
                txt_GroupChannel.Text &= gl_sArrChannelList(i) & "|"
            Next


        Catch ex As Exception
            sbErrorMessage.Append("Error line: " & Err.Erl).AppendLine()
            sbErrorMessage.Append(ex.ToString).AppendLine()
            clsLog.Eventlog(sbErrorMessage, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Returns False only when the file does not exist. Otherwise it reads the file info by
    ''' extension, as cmd_findgroup_Click does but without loading groups, and returns True even for
    ''' an unlisted extension.
    ''' </summary>
    Public Function ReadDataFileDetails(dy_sFilename As String) As Boolean
        'Bekommt einen Dateinamen mit kompletten Pfad übergeben und öffnet die Datei

        If Not clsFU.FileExists(dy_sFilename) Then
            Return False
        End If

        Dim sFileExtension As String
        sFileExtension = clsFU.GetFileExtension(dy_sFilename)
        Select Case UCase(sFileExtension)
            Case "DEV", "DDS"

                gl_sFileInfo = yAdvData.cfkt_ReadDXFileInfo(dy_sFilename, lst_fileinfo)

            Case "DSE", "DSD", "DAE", "DAD"
                gl_sFileInfo = yAdvData.cfkt_ReadDXADVFileInfo(dy_sFilename, lst_fileinfo)

            Case "DBD", "DBE"
                gl_sFileInfo = yAdvData.cfkt_ReadDXPFileInfo(dy_sFilename, lst_fileinfo)

            Case "MXD", "MXS"

                gl_sFileInfo = yAdvData.cfkt_ReadMXFileInfo(dy_sFilename, lst_fileinfo)


            Case "CEV", "CDS"

                gl_sFileInfo = yAdvData.cfkt_ReadCXFileInfo(dy_sFilename, lst_fileinfo)

            Case "GEV", "GDS", "GSE", "GSD"
                gl_sFileInfo = yAdvData.cfkt_ReadGXFileInfo(dy_sFilename, lst_fileinfo)
            Case Else
        End Select

        Return True

    End Function

    ''' <summary>
    ''' The text box itself is passed as sender to clsFU.FolderExistsMessage, on every change
    ''' including ones made by cmd_defaultdir_Click.
    ''' </summary>
    Private Sub txt_defaultdir_TextChanged(sender As Object, e As EventArgs) Handles txt_defaultdir.TextChanged
        dy_bFurnacerSettingsChange = True

        clsFU.FolderExistsMessage(sender)
    End Sub

    Private Sub cmd_defaultdir_Click(sender As Object, e As EventArgs) Handles cmd_defaultdir.Click
        ' FolderBrowserDialog1 is shared with cmd_defaulttargetdir_Click; only OK changes the
        ' path, and that change fires the TextChanged handler above.
        Dim result As DialogResult = FolderBrowserDialog1.ShowDialog()
        If (result = DialogResult.OK) Then
            txt_defaultdir.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' Same handling as txt_defaultdir_TextChanged, for the target folder.
    ''' </summary>
    Private Sub txt_defaulttargetdir_TextChanged(sender As Object, e As EventArgs) Handles txt_defaulttargetdir.TextChanged
        dy_bFurnacerSettingsChange = True

        clsFU.FolderExistsMessage(sender)
    End Sub


    Private Sub cmd_defaulttargetdir_Click(sender As Object, e As EventArgs) Handles cmd_defaulttargetdir.Click
        Dim result As DialogResult = FolderBrowserDialog1.ShowDialog()
        If (result = DialogResult.OK) Then
            txt_defaulttargetdir.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' Leaving a temperature box copies its text into the controller setpoint box of the same
    ''' number. The same pattern repeats for 1 to 12 and overwrites any text already in that
    ''' setpoint box.
    ''' </summary>
    Private Sub txt_temp1_LostFocus(sender As Object, e As EventArgs) Handles txt_temp1.LostFocus

        txt_controllersetpoint1.Text = txt_temp1.Text
    End Sub

    Private Sub txt_temp2_LostFocus(sender As Object, e As EventArgs) Handles txt_temp2.LostFocus

        txt_controllersetpoint2.Text = txt_temp2.Text
    End Sub

    Private Sub txt_temp3_LostFocus(sender As Object, e As EventArgs) Handles txt_temp3.LostFocus

        txt_controllersetpoint3.Text = txt_temp3.Text
    End Sub

    Private Sub txt_temp4_LostFocus(sender As Object, e As EventArgs) Handles txt_temp4.LostFocus

        txt_controllersetpoint4.Text = txt_temp4.Text
    End Sub

    Private Sub txt_temp5_LostFocus(sender As Object, e As EventArgs) Handles txt_temp5.LostFocus

        txt_controllersetpoint5.Text = txt_temp5.Text
    End Sub

    Private Sub txt_temp6_LostFocus(sender As Object, e As EventArgs) Handles txt_temp6.LostFocus

        txt_controllersetpoint6.Text = txt_temp6.Text
    End Sub

    Private Sub txt_temp7_LostFocus(sender As Object, e As EventArgs) Handles txt_temp7.LostFocus

        txt_controllersetpoint7.Text = txt_temp7.Text
    End Sub

    Private Sub txt_temp8_LostFocus(sender As Object, e As EventArgs) Handles txt_temp8.LostFocus

        txt_controllersetpoint8.Text = txt_temp8.Text
    End Sub

    Private Sub txt_temp9_LostFocus(sender As Object, e As EventArgs) Handles txt_temp9.LostFocus

        txt_controllersetpoint9.Text = txt_temp9.Text
    End Sub

    Private Sub txt_temp10_LostFocus(sender As Object, e As EventArgs) Handles txt_temp10.LostFocus

        txt_controllersetpoint10.Text = txt_temp10.Text
    End Sub

    Private Sub txt_temp11_LostFocus(sender As Object, e As EventArgs) Handles txt_temp11.LostFocus

        txt_controllersetpoint11.Text = txt_temp11.Text
    End Sub

    Private Sub txt_temp12_LostFocus(sender As Object, e As EventArgs) Handles txt_temp12.LostFocus

        txt_controllersetpoint12.Text = txt_temp12.Text
    End Sub

    ''' <summary>
    ''' Only marks the settings as changed and does not rerun fkt_includefunction, so typed include
    ''' text is applied at the next filter run.
    ''' </summary>
    Private Sub txt_GroupChannel_TextChanged(sender As Object, e As EventArgs) Handles txt_GroupChannel.TextChanged

        dy_bFurnacerSettingsChange = True
    End Sub

    ''' <summary>
    ''' Same as cmd_channelsexclude_Click, for the include text box.
    ''' </summary>
    Private Sub cmd_GroupChannel_Click(sender As Object, e As EventArgs) Handles cmd_GroupChannel.Click
        txt_GroupChannel.Text &= "|"
        txt_GroupChannel.Focus()
        txt_GroupChannel.Select(txt_GroupChannel.Text.Length, 0)
    End Sub

    Private Sub lbl_channelsexclude_Click(sender As Object, e As EventArgs) Handles lbl_channelsexclude.Click

    End Sub

    Private Sub lbl_channelsinclude_Click(sender As Object, e As EventArgs) Handles lbl_channelsinclude.Click

    End Sub

    Private Sub lbl_channelsexcludesample_Click(sender As Object, e As EventArgs) Handles lbl_channelsexcludesample.Click

    End Sub

    Private Sub lst_fileinfo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lst_fileinfo.SelectedIndexChanged

    End Sub

    Private Sub lbl_datafile_Click(sender As Object, e As EventArgs) Handles lbl_datafile.Click

    End Sub

    Private Sub lbl_GroupChannellist_Click(sender As Object, e As EventArgs) Handles lbl_GroupChannellist.Click

    End Sub

    Private Sub pic_warning3_Click(sender As Object, e As EventArgs) Handles pic_warning3.Click

    End Sub

    Private Sub tab_other_Click(sender As Object, e As EventArgs) Handles tab_other.Click

    End Sub
End Class
