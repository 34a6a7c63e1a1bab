' Builds the list of channel serial numbers recorded in the first data file and narrows it with
' the include and exclude boxes. It also writes the form's whole conversion setup to an INI file
' for each project. fkt_includefunction reads channel info through a yAdvData reader chosen by
' file extension, then filters the list. It stores the result in gl_sArrChannelList and also
' writes it, pipe-joined, back into txt_GroupChannel. fkt_SaveConversionElement saves
' txt_GroupChannel under the key "groups", so the saved text is the filtered list when the include
' step ran first. Both functions log any exception with their own name and return False instead of
' throwing.
Imports System.Management
Imports System.Drawing.Printing
Imports System.Text
Imports Microsoft.Office.Interop
Imports System.ServiceProcess
Imports ADV2CMD.frmCMD

Partial Public Class frm_mdic_tusmain
    Inherits System.Windows.Forms.Form

#Region "private declaration"
#End Region

#Region "Include functions"

    ''' <summary>
    ''' Returns True after filtering. lst_datafiles must have at least one row, or Items(0) throws
    ''' and False is returned. gl_iChannelCount must already hold the channel count to read. When
    ''' the file has channels, the result is never empty: an include box that names no known serial,
    ''' or an exclude box that removes everything, falls back to all channels.
    ''' </summary>
    Public Function fkt_includefunction() As Boolean
        Dim errText As New StringBuilder
        errText.Append("frm_main.fkt_includefunction").AppendLine()
        Dim i As Integer = 0
        Dim x As Integer = 10
        Try
            x = 20
            x = 30
            x = 40
            Dim sChannelUnit As String = ""
            x = 50
            Dim sChannelString As String = ""
            x = 60
            Dim sChannelType As String = ""
            x = 70
            Dim iChannelSerialNo As Integer
            Dim sChannelMUnit As String = ""
            x = 80
            Dim iChannelNumbers As Integer
            Dim iChannelDigits As Integer
            Dim iOutput As Integer
            Dim iOutputType As Short
            Dim dScale As Double
            Dim dOffset As Double
            Dim iStatisticAverage As Integer
            Dim iStatisticStDev As Integer
            Dim iQuantReserve As Integer
            Dim iQuantCounts As Integer
            Dim iQuantUnit As Integer
            Dim iDILCBase As Integer
            Dim iDILCChan As Integer
            x = 90
            Dim iDIHCBase As Integer
            Dim iDIHCChan As Integer
            Dim iDILCType As Integer
            Dim iDIHCType As Integer
            x = 100
            Dim sTMUnit As String = ""
            x = 110
            Dim sTMDescription As String = ""
            x = 120
            Dim sFshUnit As String = ""
            x = 130
            Dim sFshDescription As String = ""
            x = 140
            Dim sFshDeviceMode As String = ""
            x = 150
            Dim iTMNumbers As Integer
            Dim iTMDigits As Integer
            Dim iFshDigits As Integer
            Dim iQuantityStart As Integer
            x = 160
            Dim iFshOutputType As Integer
            Dim iQuantV As Integer
            Dim iFshChannel2 As Integer
            Dim iFshDeviceMode2 As Integer
            Dim iFshDigits2 As Integer
            Dim iFshOutputType2 As Integer
            x = 170
            Dim dFshScale As Double
            Dim dFshOffset As Double
            Dim grp_ErrorCode As Integer = 0
            Dim rtnMsg As New StringBuilder
            Dim dScale2 As Double
            Dim dOffset2 As Double
            Dim DILCType2 As Integer
            Dim DIHCType2 As Integer
            x = 180
            ' Sized to exactly gl_iChannelCount slots. A count of zero gives an empty array, the
            ' loop is skipped, txt_GroupChannel ends up empty and True is still returned.
            ReDim gl_sArrChannelList(gl_iChannelCount - 1)
            x = 190
            ' Column 5 of the list row holds the full file path. Only the first file is read, so
            ' the channel list comes from that file alone.
            dy_sFilename = lst_datafiles.Items(0).SubItems(5).Text
            x = 200
            Dim sFilenameExtension As String = clsFU.GetFileExtension(dy_sFilename)
            x = 210
            ' i is the zero-based channel index passed to the reader. Of all the values handed to
            ' the reader, only iChannelSerialNo is read afterwards; the variables are declared
            ' outside the loop, so they keep their values between iterations.
            For i = 0 To gl_iChannelCount - 1
                x = 220
                ' The extension picks the reader for the file format. An unmatched extension
                ' throws, which is logged and makes the function return False.
                Select Case UCase(sFilenameExtension)
                    Case "DEV", "DDS"
                        yAdvData.cDXGetChDataInfo(grp_ErrorCode, dy_sFilename, i, iChannelSerialNo, sChannelUnit, sChannelString, sChannelType, iChannelNumbers, iChannelDigits, iOutput, dScale, dOffset, iQuantCounts, iQuantReserve, iStatisticAverage, iStatisticStDev)
                        x = 230
                    Case "DSE", "DSD", "DAE", "DAD"
                        yAdvData.cDXADVGetChDataInfo(grp_ErrorCode, dy_sFilename, i, iChannelSerialNo, sChannelUnit, sChannelString, sChannelType, iChannelNumbers, iChannelDigits, iOutput, dScale, dOffset, iQuantCounts, iQuantReserve, iQuantUnit, iDILCBase, iDILCChan, iDIHCBase, iDIHCChan, iDILCType, iDIHCType, dScale2, dOffset2, DILCType2, DIHCType2, sFshDeviceMode, iFshDigits, iFshOutputType, iFshChannel2, iFshDeviceMode2, iFshDigits2, iFshOutputType2, dFshScale, dFshOffset, iQuantV)
                        x = 240
                    Case "DBD", "DBE"
                        yAdvData.cDXPGetChDataInfo(grp_ErrorCode, dy_sFilename, i, iChannelSerialNo, sChannelUnit, sChannelString, sChannelType, iChannelNumbers, iChannelDigits, iOutput, dScale, dOffset, iQuantCounts, iQuantReserve, iStatisticAverage, iStatisticStDev)
                        x = 250
                    Case "MXD", "MXS"
                        yAdvData.cMXGetChDataInfo(grp_ErrorCode, dy_sFilename, i, iChannelSerialNo, sChannelUnit, sChannelString, sChannelType, iChannelNumbers, iChannelDigits, iOutput, dScale, dOffset, iOutputType, sChannelMUnit)
                        x = 260
                    Case "CEV", "CDS"
                        yAdvData.cCXGetChDataInfo(grp_ErrorCode, dy_sFilename, i, iChannelSerialNo, sChannelUnit, sChannelString, sChannelType, iChannelNumbers, iChannelDigits, iOutput, dScale, dOffset, iQuantCounts, iQuantReserve, iQuantUnit, iDILCBase, iDILCChan, iDIHCBase, iDIHCChan, iDILCType, iDIHCType)
                        x = 262
                    Case "GEV", "GDS", "GSE", "GSD"
                        yAdvData.cGXGetChDataInfo(grp_ErrorCode, dy_sFilename, i, iChannelSerialNo, sChannelUnit, sChannelString, sChannelType, iChannelNumbers, iChannelDigits, iOutput, dScale, dOffset, iQuantCounts, iQuantReserve, iQuantUnit, iDILCBase, iDILCChan, iDIHCBase, iDIHCChan, iDILCType, iDIHCType, iTMNumbers, sTMUnit, sTMDescription, sFshUnit, sFshDescription, sFshDeviceMode, iTMDigits, iFshDigits, iQuantityStart, iFshOutputType, dFshScale, dFshOffset)
                        x = 270
                    Case Else
                        x = 280
                        Throw New Exception("Unsupported data file extension: " & sFilenameExtension)
                End Select
                x = 290
                ' The serial number as decimal text is the channel's identity for all matching
                ' below, e.g. 1023 becomes "1023".
                gl_sArrChannelList(i) = iChannelSerialNo.ToString
                x = 300
            Next i
            x = 310
            Dim tListChannel As List(Of String)
            x = 320
            ' A full copy of the file's channels, used for membership tests, so the include list
            ' can only keep serials that exist in the file.
            tListChannel = clsConvert.ConvArray2ListObject(gl_sArrChannelList)
            x = 330
            Dim tListInclChan As New List(Of String)
            x = 340
            tListInclChan.Clear()

            'include channels
            x = 350
            ' Worked case: channels "101","102","103", include box " 102 | 999|102" and exclude
            ' "102". The include step keeps only "102", the exclude step empties the list, and the
            ' guard further down restores all three, giving "101|102|103|".
            If txt_GroupChannel.Text.Length > 0 Then
                x = 360
                ' The trailing "|" written at the end of this function yields an empty last entry.
                ' That entry trims to "" and matches no serial, so the Contains test drops it.
                gl_sArrIncludeChannel = txt_GroupChannel.Text.Split("|"c)
                x = 370
                For i = 0 To gl_sArrIncludeChannel.Length - 1
                    x = 380
                    ' Trimming removes spaces typed around the separators, so "101 | 102" yields
                    ' "101" and "102".
                    gl_sArrIncludeChannel(i) = gl_sArrIncludeChannel(i).Trim
                    x = 390
                Next i
                x = 400
                ' Duplicates are removed after trimming, so " 102" and "102" count once and the
                ' channel is not added twice.
                gl_sArrIncludeChannel = gl_sArrIncludeChannel.Distinct.ToArray
                x = 410
                For i = 0 To gl_sArrIncludeChannel.Length - 1
                    x = 420
                    ' Matching is exact string equality, so "0102" does not match the serial
                    ' "102". The kept serials follow the order of the include entries, not the
                    ' file order.
                    If tListChannel.Contains(gl_sArrIncludeChannel(i)) Then
                        x = 430
                        tListInclChan.Add(gl_sArrIncludeChannel(i))
                        x = 440
                    End If
                    x = 450
                Next i
                x = 460
                ' If no include entry names a serial in the file, the include box is ignored and
                ' every channel is taken.
                If IsNothing(tListInclChan) OrElse tListInclChan.Count = 0 Then
                    x = 470
                    tListInclChan = clsConvert.ConvArray2ListObject(gl_sArrChannelList)
                    x = 480
                End If
                x = 490
            Else
                x = 500
                ' An empty include box means all channels, in file order.
                tListInclChan = clsConvert.ConvArray2ListObject(gl_sArrChannelList)
                x = 510
            End If
            x = 520
            'exclude channels
            If txt_channelsexclude.Text.Length > 0 Then
                x = 530
                gl_sArrExcludeChannel = txt_channelsexclude.Text.Split("|"c)
                x = 540
                For i = 0 To gl_sArrExcludeChannel.Length - 1
                    x = 550
                    gl_sArrExcludeChannel(i) = gl_sArrExcludeChannel(i).Trim
                    x = 560
                Next i
                x = 570
                For i = 0 To gl_sArrExcludeChannel.Length - 1
                    x = 580
                    ' Remove drops only the first matching entry, and exclude entries that are not
                    ' in the list are ignored. For example, list "101","103" with exclude
                    ' "103|555" leaves "101".
                    If tListInclChan.Contains(gl_sArrExcludeChannel(i)) Then
                        x = 590
                        tListInclChan.Remove(gl_sArrExcludeChannel(i))
                        x = 600
                    End If
                    x = 610
                Next i
                x = 620
            End If
            x = 630
            ' Excluding every channel would leave nothing, so the full list is restored. For
            ' example, channels "101","102" with exclude "101|102" end up as both channels again.
            If tListInclChan.Count < 1 Then
                x = 640
                tListInclChan = clsConvert.ConvArray2ListObject(gl_sArrChannelList)
                x = 650
            End If
            x = 660
            ' From here on, gl_sArrChannelList holds the filtered serials, so its length can be
            ' smaller than gl_iChannelCount.
            gl_sArrChannelList = tListInclChan.ToArray
            x = 670
            txt_GroupChannel.Text = ""
            x = 680
            ' Rewrites the box in a fixed form, with each serial followed by "|", e.g. "101|103|".
            ' The next call splits this back into the same serials.
            For i = 0 To gl_sArrChannelList.Length - 1
                x = 690
                txt_GroupChannel.Text += gl_sArrChannelList(i) & "|"
                x = 700
            Next i
            x = 710
            Return True
        Catch ex As Exception
            errText.Append("Error line: " & Err.Erl).AppendLine()
            errText.Append(ex.ToString).AppendLine()
            clsLog.Eventlog(errText, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
            Return False
        End Try
    End Function

#End Region


#Region "SSS_SaveSettings"
    ''' <summary>
    ''' Writes every setting into one section named after the project, in the file
    ''' gl_sPathAllUserApplication &amp; sProjectName &amp; ".ini". The path is plain concatenation,
    ''' so the folder value must end with a directory separator. Returns False and logs the error if
    ''' any write throws.
    ''' </summary>
    Private Function fkt_SaveConversionElement(ByVal sProjectName As String) As Boolean
        Dim errText As New StringBuilder
        errText.Append("frm_main.fkt_SaveConversionElement").AppendLine()
        Dim x As Integer = 10
        x = 20
        Dim i As Integer = 0
        Dim x1 As Integer = 0
        x = 30
        Dim sIniFilepath As String = gl_sPathAllUserApplication & sProjectName & ".ini"
        x = 40
        Try
            x = 50
            ' Deleting first means keys from an earlier, larger save (more data files, channels or
            ' measurements) do not survive. If a later write fails, the file keeps only the keys
            ' written before the failure.
            If clsFU.FileExists(sIniFilepath) Then clsFU.DeleteFile(sIniFilepath, True)
            x = 60
            clsFU.INIWrite(sIniFilepath, sProjectName, "projects", cmb_projects.Text)
            x = 70
            ' These control arrays are used from index 1, and element 0 is never saved.
            For i = 1 To mtxt_fieldtext.Length - 1
                x = 80
                ' A checked box is written as "-1" and an unchecked one as "0", because a VB True
                ' converts to -1.
                clsFU.INIWrite(sIniFilepath, sProjectName, "mcbx_infotextVisible" & i.ToString, CInt(Int(mcbx_infotextVisible(i).Checked)).ToString)
                x = 90
                clsFU.INIWrite(sIniFilepath, sProjectName, "mcbx_infotextFooterVisible" & i.ToString, CInt(Int(mcbx_infotextFooterVisible(i).Checked)).ToString)
                x = 100
                clsFU.INIWrite(sIniFilepath, sProjectName, "mtxt_fieldtext" & i.ToString, mtxt_fieldtext(i).Text)
                x = 110
            Next i
            x = 120
            clsFU.INIWrite(sIniFilepath, sProjectName, "measurementcount", cmb_measurementcount.Value.ToString)
            x = 130
            ' Only entries 1 to measurementcount are saved, e.g. a count of 3 writes the keys
            ' ending in 1, 2 and 3. Each array must reach at least that index.
            For i = 1 To CInt(cmb_measurementcount.Value)
                x = 140
                clsFU.INIWrite(sIniFilepath, sProjectName, "mcbx_recoverytest" & i.ToString, CInt(Int(mcbx_recoverytest(i).Checked)).ToString)
                x = 150
                clsFU.INIWrite(sIniFilepath, sProjectName, "mtxt_controllersetpoint" & i.ToString, mtxt_controllersetpoint(i).Text)
                x = 160
                clsFU.INIWrite(sIniFilepath, sProjectName, "mtxt_uniformity" & i.ToString, mtxt_uniformity(i).Text)
                x = 170
                clsFU.INIWrite(sIniFilepath, sProjectName, "mtxt_temp" & i.ToString, mtxt_temp(i).Text)
                x = 180
            Next i
            x = 190
            clsFU.INIWrite(sIniFilepath, sProjectName, "template", txt_template.Text)
            x = 200

            clsFU.INIWrite(sIniFilepath, sProjectName, "configfile", txt_configfile.Text)
            x = 210

            clsFU.INIWrite(sIniFilepath, sProjectName, "defaultdir", txt_defaultdir.Text)
            x = 220

            clsFU.INIWrite(sIniFilepath, sProjectName, "defaulttargetdir", txt_defaulttargetdir.Text)
            x = 230

            clsFU.INIWrite(sIniFilepath, sProjectName, "stabilityperiod", txt_stabilityperiod.Value.ToString)
            x = 240

            clsFU.INIWrite(sIniFilepath, sProjectName, "dataperiod", cmb_dataperiod.Text)
            x = 250

            clsFU.INIWrite(sIniFilepath, sProjectName, "manualtimeset", CInt(Int(cbx_manualtimeset.Checked)).ToString)
            x = 260

            clsFU.INIWrite(sIniFilepath, sProjectName, "channelsexclude", txt_channelsexclude.Text)
            x = 270

            ' After fkt_includefunction has run, this holds the filtered list in the form
            ' "101|103|".
            clsFU.INIWrite(sIniFilepath, sProjectName, "groups", txt_GroupChannel.Text)
            x = 275

            clsFU.INIWrite(sIniFilepath, sProjectName, "manualtimeset", CInt(cbx_manualtimeset.Checked).ToString)
            x = 277

            ' The serialno keys below are numbered from 0 to channelcount minus 1.
            clsFU.INIWrite(sIniFilepath, sProjectName, "channelcount", gl_iChannelCount.ToString)
            x = 280

            ' datafilecount and the datafile0, datafile1, … keys are written only when the list
            ' has rows. With an empty list, neither key exists in the new file, because the old
            ' file was deleted.
            If lst_datafiles.Items.Count > 0 Then
                x = 290
                Dim sDatafilecount As String = lst_datafiles.Items.Count.ToString
                x = 300
                clsFU.INIWrite(sIniFilepath, sProjectName, "datafilecount", sDatafilecount)
                x = 310
                For i = 0 To lst_datafiles.Items.Count - 1
                    x = 320
                    ' The variable is reused to hold each file's path from column 5.
                    sDatafilecount = lst_datafiles.Items(i).SubItems(5).Text
                    x = 330
                    clsFU.INIWrite(sIniFilepath, sProjectName, "datafile" & i.ToString, sDatafilecount)
                    x = 340
                Next i
                x = 350
            End If
            x = 355
            ' Serial and temperature keys are written only once the dynamic serial-number combo
            ' array exists. Otherwise the file has no serialno keys.
            If Not IsNothing(dy_cmb_tcserialno) Then
                x = 360
                For i = 0 To gl_iChannelCount - 1
                    x = 366
                    clsFU.INIWrite(sIniFilepath, sProjectName, "serialno" & i.ToString, dy_cmb_tcserialno(i).Text)
                    x = 370
                    For x1 = 1 To gl_iTempCount
                        x = 380
                        ' The key's temperature index starts at 1, but the text box column starts
                        ' at 0. For example, i=2 and x1=1 writes serialnoValue_1_2 from
                        ' dy_txt_Temp(2, 0).
                        clsFU.INIWrite(sIniFilepath, sProjectName, "serialnoValue_" & x1.ToString & "_" & i.ToString, dy_txt_Temp(i, x1 - 1).Text)
                        x = 390
                    Next x1
                    x = 400
                Next i
                x = 411
            End If
            x = 410
            clsFU.INIWrite(sIniFilepath, sProjectName, "correcteddata", CInt(Int(cbx_correcteddata.Checked)).ToString)
            x = 420
            For i = 1 To mtxt_commenttext.Length - 1
                x = 430
                clsFU.INIWrite(sIniFilepath, sProjectName, "mtxt_commenttext" & i.ToString, mtxt_commenttext(i).Text)
                x = 440
            Next i
        Catch ex As Exception
            errText.Append("Error line: " & Err.Erl).AppendLine()
            errText.Append(" ProjectName:>" & sProjectName & "<").AppendLine()
            ' i and x1 record which channel and which temperature column were being written when
            ' the failure happened.
            errText.Append(" gl_iChannelCount/i:>" & gl_iChannelCount.ToString & "/" & i.ToString & "<").AppendLine()
            errText.Append(" gl_iTempCount/x:>" & gl_iTempCount.ToString & "/" & x1.ToString & "<").AppendLine()
            errText.Append(ex.ToString).AppendLine()
            clsLog.Eventlog(errText, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
            Return False
        End Try
        x = 500
        ' True is returned only when every write succeeded; a failed save returns False and is
        ' logged.
        Return True
    End Function
#End Region

End Class
