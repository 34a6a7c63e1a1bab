' Lets the user open a data file, list its channel groups and build a pipe-separated channel list
' from the checked groups minus the typed exclusions. Opening a file picks a reader by extension,
' which fills the shared gl_sFileInfo table and the lst_fileinfo list. A matching group reader
' then fills lst_groups. Checking a group writes its channels into lbl_GroupChannellist, and both
' that and editing the exclusion box run fkt_includefunction. That function rewrites
' txt_GroupChannel and the shared gl_sArrChannelList, and both paths set gl_bSettingsChange so the
' new selection counts as a settings change.
Imports System.IO
Imports System.Text
Imports System.Windows.Forms
Public Class frm_channelselection
    ''' <summary>
    ''' Holds the value of the "sGroupName" row from gl_sFileInfo; when it stays empty the file is
    ''' treated as having no groups and group reading is skipped.
    ''' </summary>
    Dim dy_sGroups As String
    Dim dy_arGroups() As String
    Dim dy_arGroupsSub() As String
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frm_channelselection_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call TranslateForm(Me)
    End Sub
    Private Sub cmd_channelsexclude_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_channelsexclude.Click
        ' The added "|" changes the text, which raises TextChanged and reruns the filter. Putting
        ' the caret at the end lets the next channel number be typed straight after the separator.
        txt_channelsexclude.Text &= "|"
        txt_channelsexclude.Focus()
        txt_channelsexclude.Select(txt_channelsexclude.Text.Length, 0)
    End Sub
    Private Sub txt_channelsexclude_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_channelsexclude.TextChanged
        gl_bSettingsChange = True
        fkt_includefunction()
    End Sub
    Private Sub txt_channelsexclude_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_channelsexclude.KeyPress
        Dim ch As Integer
        ch = Asc(e.KeyChar)
        ' Only digits, backspace, space and "|" get through, matching the "|"-separated numeric
        ' channel format fkt_includefunction splits; for example "a" is swallowed by setting
        ' Handled.
        If ch >= 48 And ch <= 57 Then Exit Sub

        'Backspace key is OK
        If ch = 8 Then Exit Sub
        If ch = 32 Then Exit Sub
        If ch = Asc("|") Then Exit Sub

        'Warning
        e.Handled = True
    End Sub

    Private Sub cmd_findgroup_Click(sender As Object, e As EventArgs) Handles cmd_findgroup.Click
        Dim sbLog As New StringBuilder  'for eventlog
        sbLog.Append("frm_furnace.cmd_findgroup_Click").AppendLine()
        Try
            Dim strFileName As String = ""
            Dim sFileExtension As String
            Dim i As Integer = 0
            'File Open Dialog 
            With OpenFileDialog1
                .InitialDirectory = gl_sSourcepath
                .AddExtension = True
                .CheckFileExists = True
                .CheckPathExists = True
                .Filter = "Project Files (" & gl_sFormatfile & ")|" & gl_sFormatfile & "|Files (*.gse;*.gsd;*.gev;*.gds;*.dse;*.dsd;*.dev;*.dds;*.dad;*.dae;*.dbd;*.dbe;*.mxd;*.mxs;*.cev;*.cds)|*.gse;*.gsd;*.gev;*.gds;*.dse;*.dsd;*.dev;*.dds;*.dad;*.dae;*.dbd;*.dbe;*.mxd;*.mxs;*.cev;*.cds|Display Data File (*.gsd;*.gds;*.dsd;*.dds;*.dad;*.dbd;*.mxd;*.cds)|*.gsd;*.gds;*.dsd;*.dds;*.dad;*.dbd;*.mxd;*.cds|Display Event (*.gse;*.gev;*.dse;*.dev;*.dae;*.dbe;*.cev)|*.gse;*.gev;*.dse;*.dev;*.dae;*.dbe;*.cev|Sync. Files (*.mxs)|*.mxs"
                .Multiselect = False ' this does not allow a multiselection for the filedialog
                .FileName = ""
                If (.ShowDialog() = System.Windows.Forms.DialogResult.Cancel) Then ' break execution of the reader
                    Exit Sub
                Else
                    strFileName = .FileName() ' OpenFileDialog.FileName is equal to the strFileName variable
                End If
            End With


            Dim arFieldName() As String = Nothing
            Dim arGroupPointer() As Integer = Nothing
            Dim arChannels() As String = Nothing
            If strFileName.Length > 0 Then
                lbl_datafile.Text = strFileName
                ' The extension chooses both the file-info reader here and the group reader below,
                ' so each family of extensions must appear in both Select blocks. An unlisted
                ' extension leaves gl_sFileInfo as it was from the previous file.
                sFileExtension = clsFU.GetFileExtension(strFileName)
                Select Case UCase(sFileExtension)
                    Case "DEV", "DDS"
                        gl_sFileInfo = yAdvData.cfkt_ReadDXFileInfo(strFileName, lst_fileinfo)
                    Case "DSE", "DSD", "DAE", "DAD"
                        gl_sFileInfo = yAdvData.cfkt_ReadDXADVFileInfo(strFileName, lst_fileinfo)
                    Case "DBD", "DBE"
                        gl_sFileInfo = yAdvData.cfkt_ReadDXPFileInfo(strFileName, lst_fileinfo)
                    Case "MXD", "MXS"
                        gl_sFileInfo = yAdvData.cfkt_ReadMXFileInfo(strFileName, lst_fileinfo)
                    Case "CEV", "CDS"
                        gl_sFileInfo = yAdvData.cfkt_ReadCXFileInfo(strFileName, lst_fileinfo)
                    Case "GEV", "GDS", "GSE", "GSD"
                        gl_sFileInfo = yAdvData.cfkt_ReadGXFileInfo(strFileName, lst_fileinfo)
                    Case Else
                        '--
                End Select
                'do groups
                lst_groups.Items.Clear()
                Dim ifor As Integer
                dy_sGroups = ""
                ' gl_sFileInfo is a two-column table of name/value pairs, so its total Length
                ' divided by 2 is the row count; for example, 10 elements give rows 0 to 4.
                For ifor = 0 To (gl_sFileInfo.Length() / 2 - 1)
                    If gl_sFileInfo(ifor, 0) = "sGroupName" Then
                        dy_sGroups = gl_sFileInfo(ifor, 1)
                        Exit For
                    End If
                Next
                ' The group reader is only called when the file reports a group name; otherwise
                ' the list stays cleared.
                If dy_sGroups.Length() > 0 Then
                    Select Case UCase(sFileExtension)
                        Case "DEV", "DDS"
                            ' Each group reader fills three parallel arrays indexed by group:
                            ' name, pointer and a comma-separated channel string. These become the
                            ' three columns of lst_groups.
                            Call yAdvData.cDXGetGroupInfo(CLng(0), strFileName, arFieldName, arGroupPointer, arChannels)
                        Case "DSE", "DSD", "DAE", "DAD"
                            Call yAdvData.cDXADVGetGroupInfo(CLng(0), strFileName, arFieldName, arGroupPointer, arChannels)
                        Case "DBD", "DBE"
                            Call yAdvData.cDXPGetGroupInfo(CLng(0), strFileName, arFieldName, arGroupPointer, arChannels)
                        Case "MXD", "MXS"
                            Call yAdvData.cMXGetGroupInfo(CLng(0), strFileName, arFieldName, arGroupPointer, arChannels)
                        Case "CEV", "CDS"
                            Call yAdvData.cCXGetGroupInfo(CLng(0), strFileName, arFieldName, arGroupPointer, arChannels)
                        Case "GEV", "GDS", "GSE", "GSD"
                            Call yAdvData.cGXGetGroupInfo(CLng(0), strFileName, arFieldName, arGroupPointer, arChannels)
                        Case Else
                            '--
                    End Select
                    ' Column index 2 of each row holds the channel string that
                    ' lst_groups_ItemChecked reads back.
                    For ifor = 0 To UBound(arFieldName)
                        lst_groups.Items.Add(New ListViewItem(New String() {arFieldName(ifor), arGroupPointer(ifor).ToString(), arChannels(ifor)}))
                    Next
                End If
            End If
        Catch ex As Exception
            ' Failures are written to the event log rather than shown, so the dialog stays open
            ' with whatever was filled before the error.
            sbLog.Append("Error line: " & Err.Erl).AppendLine()
            sbLog.Append(ex.ToString()).AppendLine()
            clsLog.Eventlog(sbLog, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
        End Try
    End Sub

    Private Sub lst_groups_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lst_groups.SelectedIndexChanged

    End Sub

    Private Sub lst_groups_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles lst_groups.ItemChecked
        Dim sChannel As String = ""
        With lst_groups
            For Each lvItems As ListViewItem In .Items
                If lvItems.Checked Then
                    ' Commas become "|" so each group's channels use the separator
                    ' fkt_includefunction splits on; the checked groups are joined with "|" too.
                    If sChannel.Length > 0 Then sChannel &= "|"
                    sChannel &= lvItems.SubItems(2).Text.Replace(",", "|")
                End If
            Next
        End With
        ' Example: checked groups with channels "1,2" and "5" give "1|2|5" here, which
        ' fkt_includefunction then reads as its base list.
        lbl_GroupChannellist.Text = sChannel

        fkt_includefunction()
        gl_bSettingsChange = True
    End Sub

    ''' <summary>
    ''' Builds the final channel list from lbl_GroupChannellist and txt_channelsexclude, stores it
    ''' in gl_sArrChannelList and shows it in txt_GroupChannel. Returns False only after logging an
    ''' exception.
    ''' </summary>
    Function fkt_includefunction() As Boolean
        Dim sbLog As New StringBuilder  'for eventlog
        sbLog.Append("frm_furnace.fkt_includefunction").AppendLine()
        Try
            'convert the textstring into a data array - its then easier to work with arrays
            gl_sArrChannelList = lbl_GroupChannellist.Text.Split(Convert.ToChar("|"))
            'delete the space dahead and tail of the string > important 
            Dim ifor As Integer
            For ifor = 0 To gl_sArrChannelList.Length - 1
                gl_sArrChannelList(ifor) = gl_sArrChannelList(ifor).Trim()
            Next
            'convert the array data into a list(object)
            Dim dy_lstNew As List(Of String) = clsConvertDALSATRO.ConvArray2ListObject(gl_sArrChannelList)
            ' Create new list.
            Dim lstResult As New List(Of String)

            'Execute !!! Use the "Contains" function once from the List-object
            If txt_GroupChannel.Text.Length > 0 Then
                ' This branch is taken once txt_GroupChannel holds text, which is true after any
                ' earlier call because the end of this function always writes to it. Only channels
                ' that are also in the base list are kept.
                gl_sArrIncludeChannel = lbl_GroupChannellist.Text.Split(Convert.ToChar("|")) 'convert the textstring into a data array - its then easier to work with arrays
                For ifor = 0 To gl_sArrIncludeChannel.Length - 1
                    gl_sArrIncludeChannel(ifor) = gl_sArrIncludeChannel(ifor).Trim()
                Next ' delete the space of the beginning and the end of the string > important 
                ' Distinct drops repeated channels from overlapping groups, so "1|2|2" becomes 1
                ' and 2.
                gl_sArrIncludeChannel = gl_sArrIncludeChannel.Distinct().ToArray
                For ifor = 0 To gl_sArrIncludeChannel.Length - 1
                    If dy_lstNew.Contains(gl_sArrIncludeChannel(ifor)) Then
                        lstResult.Add(gl_sArrIncludeChannel(ifor))
                    End If
                Next
                If IsNothing(lstResult) Then
                    lstResult = clsConvertDALSATRO.ConvArray2ListObject(gl_sArrChannelList)
                End If
            Else
                ' On the first run txt_GroupChannel is empty, so the trimmed base list is used
                ' unchanged, duplicates included.
                lstResult = clsConvertDALSATRO.ConvArray2ListObject(gl_sArrChannelList)
            End If
            'convert the textstring into a data array - its then easier to work with arrays
            If txt_channelsexclude.Text.Length > 0 Then
                ' Exclusions are trimmed the same way as the base list, so " 2 " matches channel
                ' "2".
                gl_sArrExcludeChannel = txt_channelsexclude.Text.Split(Convert.ToChar("|"))
                For ifor = 0 To gl_sArrExcludeChannel.Length - 1
                    gl_sArrExcludeChannel(ifor) = gl_sArrExcludeChannel(ifor).Trim()
                Next ' delete the space of the beginning and the end of the string > important 
                For ifor = 0 To gl_sArrExcludeChannel.Length - 1
                    If lstResult.Contains(gl_sArrExcludeChannel(ifor)) Then
                        ' List.Remove takes out only the first matching entry, so a channel still
                        ' listed twice keeps one copy.
                        lstResult.Remove(gl_sArrExcludeChannel(ifor))
                    End If
                Next
            End If
            ' If the exclusions removed everything, the full base list is restored; for example,
            ' base "1|2" with exclusions "1|2" still yields 1 and 2.
            If lstResult.Count() < 1 Then   'no channels found?
                lstResult = clsConvertDALSATRO.ConvArray2ListObject(gl_sArrChannelList)
            End If
            gl_sArrChannelList = lstResult.ToArray
            txt_GroupChannel.Text = ""
            ' Each channel is followed by "|", so "1|3" is shown as "1|3|"; setting this text is
            ' what makes later calls take the Distinct branch.
            For ifor = 0 To gl_sArrChannelList.Length - 1
                txt_GroupChannel.Text &= gl_sArrChannelList(ifor) & "|"
            Next
            fkt_includefunction = True
        Catch ex As Exception
            sbLog.Append("Error line: " & Err.Erl).AppendLine()
            sbLog.Append(ex.ToString()).AppendLine()
            clsLog.Eventlog(sbLog, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
            fkt_includefunction = False
        End Try

    End Function

    ''' <summary>
    ''' Loads the file-info table for a given file without opening the dialog or touching the group
    ''' list, using the same extension mapping as cmd_findgroup_Click.
    ''' </summary>
    Function ReadDataFileDetails(dy_sFilename As String) As Boolean
        ' A missing file is the only case that returns False and leaves gl_sFileInfo unchanged.
        If clsFU.FileExists(dy_sFilename) = False Then Return False
        Dim sFileExtension As String = clsFU.GetFileExtension(dy_sFilename)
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
                '--
        End Select
        ' True is returned even for an unlisted extension, where no reader ran and gl_sFileInfo
        ' keeps its earlier value.
        Return True
    End Function
End Class
