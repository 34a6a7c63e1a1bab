' Manages the form's list of recorder data files. Each file added is sent by its extension to the
' yAdvData reader for its recorder family, and the returned key/value rows fill shared state (file
' info, recorder type, channel counts, sample rate) and a new list row. Clicking a row re-reads
' that file's details into lst_fileinfo. A double-click or the view button opens the file with the
' default viewer, and the delete button removes the focused row. The view and delete buttons are
' shown when a row is added and hidden once the list is empty, and each row keeps its full path in
' subitem 5 for the click and open handlers.
Partial Public Class frm_mdic_tusmain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Working values for the file being added; AddFileToListbox overwrites them on each call and
    ''' copies them into the new row's columns.
    ''' </summary>
    Private dy_sFilename As String
    Private dy_sFileExt As String
    Private dy_sFilenameOnly As String
    Private dy_sSerialno As String
    Private dy_sDateStart As String
    Private dy_sDateEnd As String
    Private dy_sNotes As String

    ''' <summary>
    ''' Adds a path only when it is non-empty and ListviewFindEx returns 0 or less for it in
    ''' lst_datafiles, so a path already listed is skipped. Besides the row, it leaves gl_sFileInfo,
    ''' gl_iRecorderType, the channel counts and gl_iSampleRate describing this file, replacing
    ''' whatever the previous file set. Any exception is logged together with the file name, and one
    ''' thrown before Items.Add leaves the file unlisted.
    ''' </summary>
    Private Function AddFileToListbox(ByVal sFileName As String) As Boolean

10:     Dim sb As New System.Text.StringBuilder
20:     sb.Append("frm_main.AddFileToListbox").AppendLine()
30:     sb.Append(sFileName).AppendLine()
40:
        ' The StringBuilder is filled before the Try, so the log entry names the method and the
        ' file whatever step fails.
        Try
50:         If sFileName.Length > 0 And clsFU.ListviewFindEx(Me.lst_datafiles, sFileName) <= 0 Then

60:             dy_sFilename = sFileName

70:             If dy_sFilename.Length > 0 Then

80:                 dy_sFileExt = clsFU.GetFileExtension(dy_sFilename)

90:                 Select Case UCase(dy_sFileExt)
                        ' Each Case maps a set of extensions, compared upper-cased so "dev"
                        ' matches "DEV", to the reader for one recorder family; the reader fills
                        ' lst_fileinfo and returns rows read below as key and value.
                        Case "DEV", "DDS"
                            gl_sFileInfo = yAdvData.cfkt_ReadDXFileInfo(dy_sFilename, Me.lst_fileinfo)

100:                        gl_iRecorderType = eu_RecorderType.DX
110:
                        Case "DSE", "DSD", "DAE", "DAD"
                            gl_sFileInfo = yAdvData.cfkt_ReadDXADVFileInfo(dy_sFilename, Me.lst_fileinfo)

120:                        gl_iRecorderType = eu_RecorderType.DXAdv
130:
                        Case "DBD", "DBE"
                            gl_sFileInfo = yAdvData.cfkt_ReadDXPFileInfo(dy_sFilename, Me.lst_fileinfo)

140:                        gl_iRecorderType = eu_RecorderType.DXPro
150:
                        Case "MXD", "MXS"
                            gl_sFileInfo = yAdvData.cfkt_ReadMXFileInfo(dy_sFilename, Me.lst_fileinfo)

160:                        gl_iRecorderType = eu_RecorderType.MX
170:

                        Case "CEV", "CDS"
                            gl_sFileInfo = yAdvData.cfkt_ReadCXFileInfo(dy_sFilename, Me.lst_fileinfo)

180:                        gl_iRecorderType = eu_RecorderType.CX
190:

                        Case "GEV", "GDS", "GSE", "GSD"
                            gl_sFileInfo = yAdvData.cfkt_ReadGXFileInfo(dy_sFilename, Me.lst_fileinfo)

200:                        gl_iRecorderType = eu_RecorderType.GX
210:

                        ' Unknown extensions get an empty gl_sFileInfo and leave gl_iRecorderType as
                        ' it was, so the loop below reads no rows.
                        Case Else
                            ReDim gl_sFileInfo(-1, 1)
220:

                    End Select

230:                dy_sSerialno = ""
240:                dy_sDateStart = ""
250:                dy_sDateEnd = ""
260:                dy_sNotes = ""

270:                gl_iChannelCountMeas = 0
280:                gl_iChannelCountMath = 0
290:                gl_iChannelCountExt = 0
300:                gl_iChannelCount = 0
310:                gl_iChannelCountOriginal = 0
320:

330:                Dim i As Integer
340:                For i = 0 To gl_sFileInfo.Length / 2 - 1

350:                    Select Case gl_sFileInfo(i, 0)
                            ' Column 0 holds the key and column 1 the value, and keys not matched
                            ' here are ignored. The loop bound gl_sFileInfo.Length / 2 - 1 is the
                            ' last row index because each row has two cells, e.g. 12 cells give
                            ' rows 0 to 5.
                            Case "sSerialNo"
                                dy_sSerialno = gl_sFileInfo(i, 1)

360:

                            ' The start and end strings are reset to empty before the loop, so &=
                            ' yields just this file's value when the key appears once.
                            Case "sStartTime"
                                dy_sDateStart &= gl_sFileInfo(i, 1)

370:

                            Case "sEndTime"
                                dy_sDateEnd &= gl_sFileInfo(i, 1)

380:

                            Case "sDeviceType"
                                dy_sNotes = gl_sFileInfo(i, 1)

390:

                            ' Counts arrive as strings and are converted on assignment, and a
                            ' value that will not convert throws into the Catch. After the loop
                            ' the three are summed, e.g. 6 measured + 2 math + 0 external sets
                            ' gl_iChannelCountOriginal and gl_iChannelCount to 8; a missing key
                            ' keeps the 0 set before the loop.
                            Case "lMeasChannelCount"
                                gl_iChannelCountMeas = gl_sFileInfo(i, 1)

400:

                            Case "lMathChannelCount"
                                gl_iChannelCountMath = gl_sFileInfo(i, 1)

410:

                            Case "lExtChannelCount"
                                gl_iChannelCountExt = gl_sFileInfo(i, 1)

420:

                            Case "sSampleRate"
                                ' sample-rate will be stored as String with definitions like the Framerate
                                ' short form for label								: "5"
                                ' mid-sized form for preview in label				: "5/s"
                                ' long form for HexML								: "0.2s"
                                ' so store always short form eg "5" internal value
                                Dim sFilter As String = fkt_StrFilter(gl_sFileInfo(i, 1), "0123456789-+.,", True)
                                ' Convert.ToDecimal parses with the invariant culture, so "."
                                ' counts as the decimal separator on every machine. A value that
                                ' does not parse throws; the Catch logs it
                                ' and the file is not added to the list.
                                gl_iSampleRate = Convert.ToDecimal(sFilter, System.Globalization.CultureInfo.InvariantCulture)

430:

                        End Select

440:

                    Next

450:                gl_iChannelCountOriginal = gl_iChannelCountMeas + gl_iChannelCountMath + gl_iChannelCountExt

460:                gl_iChannelCount = gl_iChannelCountOriginal

470:                dy_sFilenameOnly = clsFU.GetFileNameOnly(sFileName, True)

480:                Me.lst_datafiles.Items.Add(New ListViewItem({dy_sFilenameOnly, dy_sNotes, dy_sSerialno, dy_sDateStart, dy_sDateEnd, sFileName}))

490:                Me.cmd_datafilesDelete.Visible = True
500:                Me.cmd_datafilesView.Visible = True

510:                Me.clsLFS.ReInitSorter()
520:

                End If

530:
            End If

540:
        Catch ex As Exception
550:        sb.Append("Error line: " & Err.Erl).AppendLine()
560:        sb.Append(ex.ToString()).AppendLine()
570:        clsLog.Eventlog(sb, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
580:
        End Try

    End Function

    ''' <summary>
    ''' Only file drops get the Copy effect; other data leaves Effect unchanged, so the list offers
    ''' no drop for it.
    ''' </summary>
    Private Sub lst_datafiles_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles lst_datafiles.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then e.Effect = DragDropEffects.Copy
    End Sub

    ''' <summary>
    ''' Repeats the DragEnter check on each move, so Copy stays set while file data is over the
    ''' list.
    ''' </summary>
    Private Sub lst_datafiles_DragOver(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles lst_datafiles.DragOver
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then e.Effect = DragDropEffects.Copy
    End Sub

    Private Sub lst_datafiles_MouseDoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lst_datafiles.MouseDoubleClick
        opendatafile()
    End Sub

    ''' <summary>
    ''' Hides the details list that a row click shows, so it is visible only while the file list has
    ''' focus.
    ''' </summary>
    Private Sub lst_datafiles_Leave(sender As Object, e As System.EventArgs) Handles lst_datafiles.Leave
        Me.lst_fileinfo.Visible = False
    End Sub

    Private Sub lst_datafiles_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lst_datafiles.MouseClick
        Dim sFilename As String

        ' The path is read from subitem 5, where AddFileToListbox stores it; ReadDataFileDetails
        ' loads that file into lst_fileinfo before the list is shown.
        If Me.lst_datafiles.Items.Count > 0 And Me.lst_datafiles.FocusedItem.SubItems(5).Text <> Nothing Then
            sFilename = Me.lst_datafiles.FocusedItem.SubItems(5).Text
            ReadDataFileDetails(sFilename)
            Me.lst_datafiles.Height() = Me.lst_datafiles.Height()
            Me.lst_fileinfo.Visible = True
        End If

    End Sub

    Private Sub cmd_datafilesView_Click(sender As System.Object, e As System.EventArgs) Handles cmd_datafilesView.Click
        opendatafile()
    End Sub

    ''' <summary>
    ''' Opens the focused row's file, or the top visible row's file when no row is focused. With an
    ''' empty list it hides the view and delete buttons and leaves sFilename empty. OpenDocument
    ''' runs with gl_sDefaultviewer only when clsFU.FileExists accepts the path.
    ''' </summary>
    Private Sub opendatafile()
        Dim sFilename As String = ""

        If IsNothing(Me.lst_datafiles.FocusedItem) = True Then
            If Me.lst_datafiles.Items.Count > 0 Then
                sFilename = Me.lst_datafiles.TopItem.SubItems(5).Text
            Else
                Me.cmd_datafilesDelete.Visible = False
                Me.cmd_datafilesView.Visible = False
            End If
        Else
            sFilename = Me.lst_datafiles.FocusedItem.SubItems(5).Text
        End If

        If clsFU.FileExists(sFilename) Then
            OpenDocument(sFilename, gl_sDefaultviewer)
        End If

    End Sub

    ''' <summary>
    ''' Removes the focused row and hides both buttons once no row remains, undoing what
    ''' AddFileToListbox shows.
    ''' </summary>
    Private Sub cmd_datafilesDelete_Click(sender As System.Object, e As System.EventArgs) Handles cmd_datafilesDelete.Click
        If Me.lst_datafiles.Items.Count > 0 Then
            Me.lst_datafiles.Items.Remove(Me.lst_datafiles.FocusedItem)
        End If

        If Me.lst_datafiles.Items.Count = 0 Then
            Me.cmd_datafilesDelete.Visible = False
            Me.cmd_datafilesView.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Refreshes only gl_sFileInfo and lst_fileinfo, using the same extension table as
    ''' AddFileToListbox, but it neither sets gl_iRecorderType nor parses the rows. The parameter
    ''' shares the field's name, so the field dy_sFilename is not changed. Returns False only when
    ''' the file is not found.
    ''' </summary>
    Public Function ReadDataFileDetails(ByVal dy_sFilename As String) As Boolean

        Dim sExt As String

        If clsFU.FileExists(dy_sFilename) = False Then
            Return False
        End If

        sExt = clsFU.GetFileExtension(dy_sFilename)

        Select Case UCase(sExt)
            Case "DEV", "DDS"
                gl_sFileInfo = yAdvData.cfkt_ReadDXFileInfo(dy_sFilename, Me.lst_fileinfo)
            Case "DSE", "DSD", "DAE", "DAD"
                gl_sFileInfo = yAdvData.cfkt_ReadDXADVFileInfo(dy_sFilename, Me.lst_fileinfo)
            Case "DBD", "DBE"
                gl_sFileInfo = yAdvData.cfkt_ReadDXPFileInfo(dy_sFilename, Me.lst_fileinfo)
            Case "MXD", "MXS"
                gl_sFileInfo = yAdvData.cfkt_ReadMXFileInfo(dy_sFilename, Me.lst_fileinfo)

            Case "CEV", "CDS"
                gl_sFileInfo = yAdvData.cfkt_ReadCXFileInfo(dy_sFilename, Me.lst_fileinfo)

            Case "GEV", "GDS", "GSE", "GSD"
                gl_sFileInfo = yAdvData.cfkt_ReadGXFileInfo(dy_sFilename, Me.lst_fileinfo)

            ' An unknown extension leaves gl_sFileInfo as it was, and the method still returns
            ' True.
            Case Else

        End Select

        Return True

    End Function

    ''' <summary>
    ''' The correction panel, its label, the factor combo and the save button are shown or hidden
    ''' together, following the checkbox.
    ''' </summary>
    Private Sub cbx_correcteddata_CheckedChanged(sender As Object, e As EventArgs) Handles cbx_correcteddata.CheckedChanged
        panmain.Visible = cbx_correcteddata.Checked
        tsl_correctionfactor.Visible = cbx_correcteddata.Checked
        cmb_correctionfactor.Visible = cbx_correcteddata.Checked
        cmd_savecorrectionfactor.Visible = cbx_correcteddata.Checked
    End Sub

End Class
