Option Strict Off
Option Explicit On

''' <summary>
''' Builds report rows from MX measurement files read through yAdvData: file and device block,
''' alarms, messages, channel header and timestamped values.
''' </summary>
Module mod_convert_MX
    '------------------------------------------------------------------------------
    'global Values
    'MX
    Private dy_bStatusOK As Boolean
    'Date
    Private lCRCStatus As Integer
    ''' <summary>
    ''' cMXGetInfo fills this field. Later it is trimmed and upper-cased to pick the branch that
    ''' writes the channel table. "DATA" writes headers and values, "2" writes a one-line notice,
    ''' and any other text writes nothing more before the file is closed.
    ''' </summary>
    Private sFileType As String
    ''' <summary>
    ''' Shown on the Device row. Also copied into slot 0 of dy_messdatearray just before
    ''' cMXGetMeasData receives that array.
    ''' </summary>
    Private sDeviceType As String
    Private sSerialNo As String
    ''' <summary>
    ''' Holds the message text from cMXGetInfo. It is written in the value column of the File
    ''' Message row.
    ''' </summary>
    Private sFileMessage As String
    Private sFileStatus As String
    'Channelcount
    Private lMeasChannelCount As Integer
    ''' <summary>
    ''' Added to lMeasChannelCount to give the channel total N. N sizes every per-channel array and
    ''' bounds every channel loop. sub_ClearValues resets it to 0 at the start of each conversion.
    ''' </summary>
    Private lMathChannelCount As Integer
    ''' <summary>
    ''' Number of records. It sizes the time and value arrays allocated per conversion and is the
    ''' upper bound of the record loop. With 0 no record row is written, only the header rows.
    ''' </summary>
    Private lValidDataCount As Integer
    ''' <summary>
    ''' Text form of the record count. It is written as the Number of Data row, while the numeric
    ''' lValidDataCount drives the arrays and the record loop.
    ''' </summary>
    Private sValidDataCount As String
    'Datetime
    Private sStartDate As String
    Private sEndDate As String
    Private sStartTime As String
    Private sEndTime As String
    ''' <summary>
    ''' Joined after a single blank to sStartDate to form the Start Time cell. sEndTimeMsec is
    ''' joined to sEndDate the same way for End Time.
    ''' </summary>
    Private sStartTimeMsec As String
    Private sEndTimeMsec As String
    ''' <summary>
    ''' Written on the Sample Rate row. It is also placed in slot 0 of dy_messtimearraymsec before
    ''' cMXGetMeasData is called.
    ''' </summary>
    Private sSampleRate As String
    Private sTimeCorrect As String
    Private sTriggerDateTime As String
    Private sTriggerDate As String
    Private sTriggerTime As String
    Private lTriggerNo As Integer
    'User_Info
    Private lUserInfo As Integer
    Private sStartUser As String
    Private sStopUser As String
    Private sStartedBy As String
    Private sStoppedBy As String
    'Cond
    Private sStartingCond As String
    Private sDividingCond As String
    'Group
    Private lGroupNum As Integer
    ''' <summary>
    ''' Filled by cMXGetInfo together with the group count and group name. Only sGroupName reaches
    ''' the report, on the Group Name row.
    ''' </summary>
    Private lChInGrpNum As Integer
    Private sGroupName As String
    'Info
    Private lAlarmNum As Integer
    'Message
    Private lEventNum As Integer
    'User
    Private lUserFlag As Integer
    'Unit
    Private lUnitNum As Integer
    'MX Channel
    Private sAlarmType As String
    ''' <summary>
    ''' The alarm fields are filled once per alarm by cMXGetAlarmInfo. They are written straight
    ''' into that alarm's row, so each pass overwrites the previous alarm's values.
    ''' </summary>
    Private sAlarmTypeShort As String
    Private sAlarmStatus As String
    ''' <summary>
    ''' Alarm channel number from cMXGetAlarmInfo. It is used as an index into dy_ArrayChNo, so the
    ''' Channel cell shows the text stored in that slot.
    ''' </summary>
    Private lAlarmChannelNo As Integer
    Private lAlarmLevel As Integer
    Private dAlarmOnValue As Double
    Private dAlarmOffValue As Double
    ''' <summary>
    ''' The mark fields carry one message at a time. cMXGetMarkInfo supplies colour, data type,
    ''' group and message text for the index being read.
    ''' </summary>
    Private lMarkColor As Integer
    Private sMarkDataType As String
    Private iMarkGroup As Short
    Private sMarkMessage As String
    Private iMarkType As Short
    Private sMarkString As String
    Private sMarkDate As String
    Private sMarkTime As String
    Private lMarkNo As Integer
    ''' <summary>
    ''' Per-channel scratch values. cMXGetChDataInfo fills them for one channel, and the channel
    ''' loop copies them into that channel's slot of the local header arrays before the next call
    ''' replaces them.
    ''' </summary>
    Private iChannelNo As Short
    Private sChannelComment As String
    Private sChannelTag As String
    Private sChannelUnit As String
    Private lChannelType As Integer
    Private lChannelDecPoint As Integer
    Private lChannelColor As Integer
    Private dChannelMinVal As Double
    Private dChannelMaxVal As Double
    Private lChannellogMin As Integer
    Private lChannellogMax As Integer
    Private lChannelDataType As Integer
    Private dChannelOriginMin As Double
    Private dChannelOriginMax As Double
    Private dChannelRangeMin As Double
    Private dChannelRangeMax As Double
    ''' <summary>
    ''' Read handle from cDllMXOpenReadFile. Zero means no file is open, and each close path tests
    ''' it before calling cDllMXCloseReadFile. sub_ClearValues sets it back to 0 at the start of
    ''' every conversion.
    ''' </summary>
    Private lHandle As Integer
    Private i As Integer
    Private j As Integer
    '------------------------------------------------------------------------------
    '
    'MXDEV,CSV,XLS
    '
    Private iFileType As Short
    Private iFileStatus As Short
    '
    Private lDst As Integer
    Private lPost As Integer
    '
    Private sStartReason As String
    Private sCreator As String
    ''' <summary>
    ''' sStartReason, sStopReason, sCreator and sPost come from cMXGetInfo. They fill the Starting
    ''' Cond., Dividing Cond., Creator and Post rows in that order of writing.
    ''' </summary>
    Private sStopReason As String
    Private sPost As String
    '
    Private lAlarmPerCh As Integer
    Private lTimeChg As Integer
    Private lChannelNum As Integer
    Private lDispChNumPerGroup As Integer
    Private lMarkNum As Integer
    Private lRefFileNum As Integer
    Private lChannelNo As Integer
    '
    Private min As Double
    Private max As Double
    Private tripAShow As Integer
    Private minPos As Integer
    Private maxPos As Integer
    Private tripBShow As Integer
    Private tripA As Double
    Private tripB As Double
    Private sessionNo As Integer
    Private unitType As Integer
    Private fifoNum As Integer
    Private FIFOType As Integer
    Private FIFOstatus As Integer
    Private lInterval As Integer
    Private FIFOstartmsec As Integer
    Private dataNum As Integer
    Private recordStep As Integer
    Private FIFOstartTime As Integer
    Private FIFOendTime As Integer
    Private FIFOendmsec As Integer
    Private FIFOchannelNum As Integer
    Private lChIndex As Integer
    Private lChType As Integer
    Private sTagNo As String
    Private sTagComment As String
    Private sUnit As String
    Private fifoChNo As Integer
    Private unitNo As Integer
    Private fifoNo As Integer
    Private decimalPoint As Integer
    Private dRangeMin As Double
    Private dOriginMin As Double
    Private dOriginMax As Double
    Private dRangeMax As Double
    Private alarmtype As Integer
    Private dOnValue As Double
    Private dOffValue As Double
    Private sTimeDate As String
    Private sTimeTime As String
    ''' <summary>
    ''' Slot 0 holds the caption "Channel No" and slots 1 to N hold channel numbers as text. The
    ''' same array is passed to cMXGetMeasData and is compared through Val to place and stop every
    ''' header and value row.
    ''' </summary>
    Private dy_ArrayChNo() As String
    Private dy_lWriteDataNegativOffset As Integer
    ''' <summary>
    ''' Allocated per conversion as (records + 2) by (N + 3) slots. It is passed to cMXGetMeasData
    ''' as its alarm status argument.
    ''' </summary>
    Private dy_dateAlarmStatusarray(,) As String
    '---------------------------------------------------------------------------------
    Private dy_iChannelno As Short
    '---------------------------------------------------------------------------------
    Public dy_sFileExt As String
    '---------------------------------------------------------------------------------
    Private Sub sub_ClearValues()
        'Date
        lCRCStatus = 0
        ' Only the fields listed here are reset. Others, such as sPost, sStartReason and the mark
        ' fields, keep the previous file's values until a later call in the conversion assigns
        ' them.
        sFileType = ""
        sDeviceType = ""
        sSerialNo = ""
        sFileMessage = ""
        'Channelcount
        lMeasChannelCount = 0
        lMathChannelCount = 0
        lValidDataCount = 0
        'Datetime
        sStartDate = ""
        sEndDate = ""
        sStartTime = ""
        sEndTime = ""
        sStartTimeMsec = ""
        sEndTimeMsec = ""
        sSampleRate = ""
        sTimeCorrect = ""
        'Group
        lGroupNum = 0
        sGroupName = ""
        'Info
        lAlarmNum = 0
        'Message
        lEventNum = 0
        'Alarm
        lAlarmLevel = 0
        sAlarmType = ""
        sAlarmTypeShort = ""
        sAlarmStatus = ""
        dAlarmOnValue = 0
        dAlarmOffValue = 0
        'Channel
        iChannelNo = 0
        sChannelComment = ""
        sChannelTag = ""
        sChannelUnit = ""
        lChannelType = 0
        lChannelDecPoint = 0
        lChannelColor = 0
        dChannelMinVal = 0
        dChannelMaxVal = 0
        lChannellogMin = 0
        lChannellogMax = 0
        lChannelDataType = 0
        'Handle
        lHandle = 0
    End Sub
    '---------------------------------------------------------------------------------
    Public Function fkt_MXconvertCSVXLS(ByRef sSourceFile As String, ByRef sTargetFile As String, Optional ByRef bManuel As Boolean = False) As Short
        ' Results are 0 when the run reaches the end label and 1 after a CRC error or any runtime
        ' error. The handler label closes the read handle before returning.
        On Error GoTo err_fkt_MXconvertCSVXLS
        ' The fields are module-level and keep their values between files, so they are reset
        ' before each conversion.
        Call sub_ClearValues()
        ' dy_errorstrfkt is updated at each stage below, so it always names the last step reached.
        mod_convert_main.dy_strfkt = "fkt_MXconvertCSVXLS(" & sSourceFile & " " & sTargetFile & ")"
        mod_convert_main.dy_errorstrfkt = mod_convert_main.dy_strfkt
        ' Format code shared by every fkt_convertsetvalue call: 0 is CSV and 1 is XLSX. It also
        ' chooses the CSV-only buffer setup and printing.
        mod_convert_main.dy_format = mod_globalvariable.gl_iTargetformat
        '--------------------------------------------------------------------------------------------------------------------
        Select Case mod_convert_main.dy_format
            Case 0 'CSV
                ' CSV output is collected in gl_sbCSVFileData and written to the target name plus
                ' ".tmp". The buffer is cleared so text from a previous conversion is not carried
                ' over.
                gl_sDyTargetFile = sTargetFile & ".tmp"
                gl_sbCSVFileData.Clear()
            ' XLSX and other formats need no buffer setup in this function. Their cells go through
            ' fkt_convertsetvalue with the same format code.
            Case 1 'XLSX
            Case Else
        End Select
        mod_convert_main.dy_errorstrfkt = mod_convert_main.dy_strfkt & " - Datei erstellen abgeschlossen/Daten werden jetzt convertiert..."
        '--------------------------------------------------------------------------------------------------------------------
        Dim sFileTypeValue As String
        ' Per-channel header arrays. Slot 0 holds the row caption and slots 1 to N hold channel
        ' data in the order cMXGetChDataInfo returns it.
        Dim sCHANNELNAME As String()
        Dim sCHANNELCOMMENT1 As String()
        Dim sCHANNELUNITS As String()
        Dim sCHANNELMIN As String()
        Dim sCHANNELMAX As String()
        Dim sCHANNELORIGINMIN As String()
        Dim sCHANNELORIGINMAX As String()
        Dim sCHANNELRANGEMIN As String() 'Measuring range minimum value
        Dim sCHANNELRANGEMAX As String() 'Measuring range maximum value
        Dim sChannelColor As String()
        Dim sChannelLogMin As Integer()
        Dim sCHANNELDECIMALPOINT As Integer()
        ' Filled with each channel's data type in the header loop. It is passed to cMXGetMeasData
        ' together with the decimal points.
        Dim dataType As Integer()
        Dim sChannelLogMax As Integer()
        ' Reused in turn as the loop index for channels, alarms, messages and header rows. Each
        ' loop assigns it from its own start value.
        Dim lofCHvar As Integer
        '--------------------------------------------------------------------------------
        dy_lineno = 0
        ' Every later row is placed at dy_row + dy_userdefrow + dy_lineno. dy_lineno must be
        ' incremented before each new line, or rows overwrite one another.
        dy_row = gl_iStartRow
        ' Labels go in dy_col and values in dy_col + 1 for the file block, so every block row is a
        ' two-cell pair.
        dy_col = gl_iStartCol
        '----------------------------------------------------------------
        dy_pos = InStrRev(sSourceFile, "\")
        '
        Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_lineno, "Filename", False)
        ' The file name shown combines gl_sTargetnamebinfile with the source extension, not the
        ' path in sSourceFile.
        Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_lineno, clsFU.GetFileNameOnly(gl_sTargetnamebinfile & "." & gl_sSourceFileExt, True), True)
        '---------------------------------------------------------------------
        'User definied Values
        dy_userdefrow = 0
        ' Each user-defined text has a fixed row from dy_row + 1 to dy_row + 4. dy_userdefrow
        ' keeps the highest filled slot, so an empty earlier slot leaves a blank row. For example,
        ' with only Userdef2 set, dy_userdefrow is 2 and Software lands on dy_row + 3.
        If Len(gl_sUserdef1) > 0 Then
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + 1, gl_sUserdef1, False)
            dy_userdefrow = 1
        End If
        If Len(gl_sUserdef2) > 0 Then
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + 2, gl_sUserdef2, False)
            dy_userdefrow = 2
        End If
        If Len(gl_sUserdef3) > 0 Then
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + 3, gl_sUserdef3, False)
            dy_userdefrow = 3
        End If
        If Len(gl_sUserdef4) > 0 Then
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + 4, gl_sUserdef4, False)
            dy_userdefrow = 4
        End If
        '---------------------------------------------------------------------
        'MXDEV
        '---------------------------------------------------------------------
        'Software
        dy_lineno = dy_lineno + 1
        ' With no user-defined text, dy_userdefrow stays 0 and Software lands directly below
        ' Filename at dy_row + 1. With all four texts set it lands at dy_row + 5.
        Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Software", False)
        ' The label call passes False and the value call passes True, so each pair of calls forms
        ' and closes one row.
        Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, gl_sExeName & " " & gl_sExeVersion, True)
        ' The handle set here is passed with sSourceFile to every later yAdvData read in this
        ' function. It is released with cDllMXCloseReadFile on the CRC, normal and error exits.
        yAdvData.cDllMXOpenReadFile(sSourceFile, lHandle)
        ' These two locals are passed as the last two arguments of cMXGetInfo. Later they are
        ' copied into slot 0 of dy_messtimearray and dy_messtimearrayeasy before cMXGetMeasData is
        ' called.
        Dim dummydate As String = ""
        Dim dummytime As String = ""
        ' One call returns most of the file block at once: CRC status, file type, device, serial
        ' number, message, channel and record counts, start and end stamps, reasons, creator,
        ' group data, and alarm and event counts.
        yAdvData.cMXGetInfo(lHandle, sSourceFile, lCRCStatus, sFileType, sDeviceType, sSerialNo, sFileStatus, sPost, sFileMessage, lMeasChannelCount, lValidDataCount, sValidDataCount, sStartDate, sEndDate, sSampleRate, sStartReason, sStopReason, sCreator, lGroupNum, lChInGrpNum, sGroupName, lAlarmNum, lEventNum, lUserFlag, lUnitNum, sStartTimeMsec, sEndTimeMsec, 0, "", "", dummydate, dummytime)
        ' A CRC error stops the conversion after the damage notice is written. CSV callers receive
        ' 1, and the buffered text is never written to the target.
        If lCRCStatus > 0 Then
            ' No row advance precedes this call, so the notice goes to the row of the Software
            ' label, in the label column, and ends that line.
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "File damaged [CRC Error]", True)
            If lHandle <> 0 Then
                yAdvData.cDllMXCloseReadFile(lHandle)
                lHandle = 0
            End If
            ' A format other than 0 or 1 falls through to Exit Function. That leaves the Short
            ' result at its default of 0.
            Select Case mod_convert_main.dy_format
                Case 0 'CSV
                    Return 1
                Case 1 'XLSX
                    Return 1
            End Select
            Exit Function
        End If
        'Device type
        dy_lineno = dy_lineno + 1
        Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Device", False)
        Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sDeviceType, True)
        'Serial No.
        dy_lineno = dy_lineno + 1
        Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Serial No.", False)
        Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sSerialNo, True)
        'File Message
        dy_lineno = dy_lineno + 1
        Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "File Message", False)
        If lCRCStatus > 0 Then
            sFileMessage = sFileMessage & " <File damaged [CRC Error]>"
        End If
        Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sFileMessage, True)
        'Start Time
        sStartTime = sStartDate & " " & sStartTimeMsec
        dy_lineno = dy_lineno + 1
        Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Start Time", False)
        Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sStartTime, True)
        'End Time
        sEndTime = sEndDate & " " & sEndTimeMsec
        dy_lineno = dy_lineno + 1
        Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "End Time", False)
        Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sEndTime, True)
        'Starting Cond.
        dy_lineno = dy_lineno + 1
        Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Starting Cond.", False)
        Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sStartReason, True)
        'Dividing Cond.
        dy_lineno = dy_lineno + 1
        Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Dividing Cond.", False)
        Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sStopReason, True)
        'Creator
        dy_lineno = dy_lineno + 1
        Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Creator", False)
        Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sCreator, True)
        'Post
        dy_lineno = dy_lineno + 1
        Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Post", False)
        Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sPost, True)
        'Number of Measure Channel
        dy_lineno = dy_lineno + 1
        Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Number of Mess-Channels", False)
        ' The channel count is passed as a number here, while the record count on the next row is
        ' passed in its text form.
        Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lMeasChannelCount, True)
        'Number of Values
        dy_lineno = dy_lineno + 1
        Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Number of Data", False)
        Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sValidDataCount, True)
        'Sample Rate
        dy_lineno = dy_lineno + 1
        Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Sample Rate", False)
        Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sSampleRate, True)
        'Groupname
        dy_lineno = dy_lineno + 1
        Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Group Name", False)
        Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sGroupName, True)
        '
        sFileTypeValue = sFileType
        '------------------------------------------------------------------------------------------------
        'file
        dy_lineno = dy_lineno + 1
        Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "File", False)
        ' The cell shows the same file type text that later selects the data branch, but not
        ' trimmed or upper-cased.
        Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sFileTypeValue, True)
        '------------------------------------------------------------------------------------------------
        ' Value(s)
        '------------------------------------------------------------------------------------------------
        ReDim dy_ArrayChNo(lMathChannelCount + lMeasChannelCount + 1)
        ReDim sCHANNELNAME(lMathChannelCount + lMeasChannelCount + 1)
        ReDim sCHANNELCOMMENT1(lMathChannelCount + lMeasChannelCount + 1)
        ReDim sCHANNELUNITS(lMathChannelCount + lMeasChannelCount + 1)
        ReDim sCHANNELMIN(lMathChannelCount + lMeasChannelCount + 1)
        ReDim sCHANNELMAX(lMathChannelCount + lMeasChannelCount + 1)
        ReDim sCHANNELORIGINMIN(lMathChannelCount + lMeasChannelCount + 1)
        ReDim sCHANNELORIGINMAX(lMathChannelCount + lMeasChannelCount + 1)
        ReDim sCHANNELRANGEMIN(lMathChannelCount + lMeasChannelCount + 1)
        ReDim sCHANNELRANGEMAX(lMathChannelCount + lMeasChannelCount + 1)
        ReDim sChannelColor(lMathChannelCount + lMeasChannelCount + 1)
        ReDim sChannelLogMin(lMathChannelCount + lMeasChannelCount + 1)
        ReDim sCHANNELDECIMALPOINT(lMathChannelCount + lMeasChannelCount + 1)
        ReDim dataType(lMathChannelCount + lMeasChannelCount + 1)
        ReDim sChannelLogMax(lMathChannelCount + lMeasChannelCount + 1)
        '
        dy_datapos = 0
        dy_readpos = gl_startposchanneldata
        ' Slot 0 of each array is the caption written in the first column of its header row.
        dy_ArrayChNo(0) = "Channel No"
        sCHANNELNAME(0) = "Name"
        sCHANNELCOMMENT1(0) = "Comment"
        sCHANNELUNITS(0) = "Unit"
        sCHANNELMIN(0) = "Scale min"
        sCHANNELMAX(0) = "Scale max"
        sCHANNELORIGINMIN(0) = "Origin min"
        sCHANNELORIGINMAX(0) = "Origin max"
        sCHANNELRANGEMIN(0) = "Range min"
        sCHANNELRANGEMAX(0) = "Range max"
        sChannelColor(0) = "Color"
        ' cMXGetChDataInfo takes a zero-based channel index while the arrays are filled from 1.
        ' Slot k therefore holds the channel the file reports at index k - 1; for example, slot 1
        ' holds index 0.
        For lofCHvar = 1 To (lMathChannelCount + lMeasChannelCount)
            mod_convert_main.dy_errorstrfkt = mod_convert_main.dy_strfkt & " - Daten werden jetzt convertiert...(Kanalheader definieren)"
            'Methode MXGetChDataInfo
            yAdvData.cMXGetChDataInfo(lHandle, sSourceFile, lofCHvar - 1, iChannelNo, sChannelComment, sChannelTag, sChannelUnit, lChannelDataType, lChannelDecPoint, lChannelColor, dChannelMinVal, dChannelMaxVal, dChannelOriginMin, dChannelOriginMax, dChannelRangeMin, dChannelRangeMax)
            '
            sCHANNELDECIMALPOINT(lofCHvar) = lChannelDecPoint
            sChannelColor(lofCHvar) = CStr(lChannelColor)
            sCHANNELMIN(lofCHvar) = CStr(dChannelMinVal)
            sCHANNELMAX(lofCHvar) = CStr(dChannelMaxVal)
            sCHANNELORIGINMIN(lofCHvar) = CStr(dChannelOriginMin)
            sCHANNELORIGINMAX(lofCHvar) = CStr(dChannelOriginMax)
            sCHANNELRANGEMIN(lofCHvar) = CStr(dChannelRangeMin)
            sCHANNELRANGEMAX(lofCHvar) = CStr(dChannelRangeMax)
            ' The channel number is stored as text. The loops below compare it through Val, so a
            ' non-numeric entry counts as channel 0.
            dy_ArrayChNo(lofCHvar) = iChannelNo
            sCHANNELUNITS(lofCHvar) = sChannelUnit
            dataType(lofCHvar) = lChannelDataType
            '
            sCHANNELNAME(lofCHvar) = CStr(IIf(Len(sChannelTag) > 0, sChannelTag, sChannelComment))
            sCHANNELCOMMENT1(lofCHvar) = (sChannelComment)
            Debug.Print(sCHANNELNAME(lofCHvar))
        Next lofCHvar
        '------------------------------------------------------------------------------------------------
        ' Alarms
        '------------------------------------------------------------------------------------------------
        'Number of Alarms
        dy_lineno = dy_lineno + 1
        ' The Alarms count row is written even when the table is suppressed or the count is 0.
        Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Alarms", False)
        Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lAlarmNum, True)
        '
        If lAlarmNum > 0 And gl_bInsertAlarm = True Then
            mod_convert_main.dy_errorstrfkt = mod_convert_main.dy_strfkt & " - Daten werden jetzt convertiert...(Alarme)"
            'Line 0
            dy_lineno = dy_lineno + 1
            ' A single blank cell that ends its line acts as a spacer row above the alarm caption.
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, " ", True)
            '-----------------------------------------------------------------------------------------
            'Caption
            dy_lineno = dy_lineno + 1
            ' Six caption cells. The last one passes True, so every alarm row below also spans
            ' dy_col to dy_col + 5 and ends on the Off Value cell.
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Channel", False)
            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, "Level", False)
            Call fkt_convertsetvalue(dy_format, dy_col + 2, dy_row + dy_userdefrow + dy_lineno, "Typ", False)
            Call fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, "Typ short", False)
            Call fkt_convertsetvalue(dy_format, dy_col + 4, dy_row + dy_userdefrow + dy_lineno, "On Value", False)
            Call fkt_convertsetvalue(dy_format, dy_col + 5, dy_row + dy_userdefrow + dy_lineno, "Off Value", True)
            'CH-Number,Text,Time,Value
            dy_readpos = 320 + gl_noofchannels * 64
            ' Alarm indices passed to cMXGetAlarmInfo are zero-based.
            For lofCHvar = 0 To lAlarmNum - 1
                '----------------------------------
                yAdvData.cMXGetAlarmInfo(lHandle, sSourceFile, lofCHvar, lAlarmChannelNo, sAlarmType, sAlarmTypeShort, dAlarmOnValue, dAlarmOffValue)
                '----------------------------------
                dy_lineno = dy_lineno + 1
                ' The alarm's channel number is used directly as an index into dy_ArrayChNo. A
                ' value outside 0 to N + 1 raises an error and jumps to the error handler.
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, dy_ArrayChNo(lAlarmChannelNo), False)
                Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lAlarmLevel, False)
                Call fkt_convertsetvalue(dy_format, dy_col + 2, dy_row + dy_userdefrow + dy_lineno, sAlarmType, False)
                Call fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, sAlarmTypeShort, False)
                ' On and off values are passed as doubles. Their text form is left to
                ' fkt_convertsetvalue.
                Call fkt_convertsetvalue(dy_format, dy_col + 4, dy_row + dy_userdefrow + dy_lineno, dAlarmOnValue, False)
                Call fkt_convertsetvalue(dy_format, dy_col + 5, dy_row + dy_userdefrow + dy_lineno, dAlarmOffValue, True)
            Next lofCHvar
            'Line 1
            dy_lineno = dy_lineno + 1
            ' Trailing spacer row, so the Messages count row that follows is separated from the
            ' last alarm row.
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, " ", True)
        End If
        '------------------------------------------------------------------------------------------------
        ' Messages
        '------------------------------------------------------------------------------------------------
        dy_lineno = dy_lineno + 1
        Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Messages", False)
        ' The message count row sits directly after the Alarms row, or after the alarm table's
        ' trailing spacer when that table was written.
        Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, lEventNum, True)
        ' The message count row is always written. The message table follows only when messages
        ' exist and gl_bInsertEvents is set.
        If lEventNum > 0 And gl_bInsertEvents = True Then
            mod_convert_main.dy_errorstrfkt = mod_convert_main.dy_strfkt & " - Daten werden jetzt convertiert...(Meldungen)"
            'Line 1
            dy_lineno = dy_lineno + 1
            ' An empty cell at dy_col + 3 with True ends the line and leaves a blank row before
            ' the message caption.
            Call fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, "", True)
            'Line 0
            dy_lineno = dy_lineno + 1
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "Serial no.", False)
            Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, "Date", False)
            Call fkt_convertsetvalue(dy_format, dy_col + 2, dy_row + dy_userdefrow + dy_lineno, "Time", False)
            Call fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, "Message No", False)
            Call fkt_convertsetvalue(dy_format, dy_col + 4, dy_row + dy_userdefrow + dy_lineno, "Message", False)
            Call fkt_convertsetvalue(dy_format, dy_col + 5, dy_row + dy_userdefrow + dy_lineno, "Group", False)
            Call fkt_convertsetvalue(dy_format, dy_col + 6, dy_row + dy_userdefrow + dy_lineno, "Color", True)
            dy_readpos = 320 + gl_noofchannels * 64 + dy_alarmcounter * 28
            'Line 1-..
            For lofCHvar = 0 To lEventNum - 1
                dy_lineno = dy_lineno + 1
                '----------------------------------
                '############################################################################
                ' cMXGetMarkInfo
                ' lHandle, sSourcefile, Index, markColor , markDataType, markGroup, markMessage
                '############################################################################
                yAdvData.cMXGetMarkInfo(lHandle, sSourceFile, lofCHvar, lMarkColor, sMarkDataType, iMarkGroup, sMarkMessage)
                '----------------------------------
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, lofCHvar + 1, False)
                Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, sMarkDate, False)
                Call fkt_convertsetvalue(dy_format, dy_col + 2, dy_row + dy_userdefrow + dy_lineno, sMarkTime, False)
                Call fkt_convertsetvalue(dy_format, dy_col + 3, dy_row + dy_userdefrow + dy_lineno, lMarkNo, False)
                Call fkt_convertsetvalue(dy_format, dy_col + 4, dy_row + dy_userdefrow + dy_lineno, sMarkMessage, False)
                Call fkt_convertsetvalue(dy_format, dy_col + 5, dy_row + dy_userdefrow + dy_lineno, iMarkGroup, False)
                ' The colour is passed as a number, and this cell ends the seven-cell message row.
                Call fkt_convertsetvalue(dy_format, dy_col + 6, dy_row + dy_userdefrow + dy_lineno, lMarkColor, True)
            Next
            'Line 1
            dy_lineno = dy_lineno + 1
            Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, " ", True)
        End If
        '------------------------------------------------------------------------------------------------
        mod_convert_main.dy_errorstrfkt = mod_convert_main.dy_strfkt & " - Daten werden jetzt convertiert...(Messzeitpunkt aus dem Triggerpunkt bestimmen)"
        ' RecordCount walks the records and FileReader walks the channel slots within one record.
        Dim RecordCount As Integer
        Dim FileReader As Integer
        ' The time arrays span 0 to lValidDataCount and the value arrays span 0 to lValidDataCount
        ' + 1 by 0 to N + 2. Slots 0 and 1 of the timestamps are seeded with the trigger date and
        ' time.
        mod_globalvariable.dy_messdatetimearray = New String(lValidDataCount) {}
        mod_globalvariable.dy_messdatearray = New String(lValidDataCount) {}
        mod_globalvariable.dy_messtimearray = New String(lValidDataCount) {}
        mod_globalvariable.dy_messtimearrayeasy = New String(lValidDataCount) {}
        mod_globalvariable.dy_messtimearraymsec = New String(lValidDataCount) {}
        ' Row index is the record number and column index is the channel slot. The record loop
        ' reads this array at (RecordCount, FileReader). It is allocated anew for every
        ' conversion.
        mod_globalvariable.dy_messdataarrayChannelmin = New Double(lValidDataCount + 1, lMathChannelCount + lMeasChannelCount + 2) {}
        mod_globalvariable.dy_messdataarrayChannelmax = New Double(lValidDataCount + 1, lMathChannelCount + lMeasChannelCount + 2) {}
        dy_dateAlarmStatusarray = New String(lValidDataCount + 1, lMathChannelCount + lMeasChannelCount + 2) {}
        ' dy_TriggerDate and dy_TriggerTime are joined with one blank. Slot 1 then copies slot 0,
        ' so both start with the same stamp.
        mod_globalvariable.dy_messdatetimearray(0) = dy_TriggerDate & " " & dy_TriggerTime
        mod_globalvariable.dy_messdatetimearray(1) = mod_globalvariable.dy_messdatetimearray(0)
        ' These slices assume a 10-character date, one blank, then an 8-character time. A
        ' different date or time length would cut the fields wrongly.
        mod_globalvariable.dy_messdatearray(1) = Left(mod_globalvariable.dy_messdatetimearray(1), 10)
        mod_globalvariable.dy_messtimearray(1) = Right(mod_globalvariable.dy_messdatetimearray(1), 8)
        ' A trigger point of 0 is raised to 1, so the smallest value this module leaves in
        ' gl_triggerpoint is 1.
        If gl_triggerpoint = 0 Then
            gl_triggerpoint = 1
        End If
        ' dy_maxChannel becomes the highest channel number requested in gl_sArrayChannelcsv. Each
        ' row loop below stops after writing that channel's column. The 600 fallback is applied
        ' inside the loop, so a first entry of 0 or non-numeric sets 600, and later entries
        ' replace it only if they are larger than 600.
        dy_maxChannel = 0
        For K = 0 To UBound(gl_sArrayChannelcsv)
            ' Worked example: entries "0" and "5". At K = 0, Val gives 0, which is not greater
            ' than 0, and the fallback sets 600. At K = 1, 5 is not greater than 600, so
            ' dy_maxChannel stays 600. With "3" and "7" the result is 7.
            If Val(gl_sArrayChannelcsv(K)) > dy_maxChannel Then dy_maxChannel = Val(gl_sArrayChannelcsv(K))
            If dy_maxChannel = 0 Then
                dy_maxChannel = 600
            End If
        Next K
        '
        Const dy_str100501 As String = "insertvalue"
        Dim sTranslatedText1 As String
        sTranslatedText1 = mod_translate.Translate(dy_str100501, "")
        '
        Select Case UCase(Trim(sFileType))
            Case "DATA"
                mod_convert_main.dy_errorstrfkt = mod_convert_main.dy_strfkt & " - Daten werden jetzt convertiert...(KanalKopfDaten schreiben *.dae,*.dse)"
                'Write Channalnumber
                '---------------------------------------------------------------------------------------
                dy_bool = False
                dy_lineno = dy_lineno + 1
                ' The Channel No caption opens the row with False, so the cells of the shown
                ' channels follow on the same line.
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, dy_ArrayChNo(0), dy_bool)
                For lofCHvar = 0 To (lMathChannelCount + lMeasChannelCount)
                    ' The last argument of fkt_convertsetvalue ends the line when True. The cell
                    ' for the channel equal to dy_maxChannel therefore closes the row, and the
                    ' loop exits right after it.
                    If Val(dy_ArrayChNo(lofCHvar)) = dy_maxChannel Then
                        dy_bool = True
                    End If
                    If lofCHvar = 0 Then
                        ' Slot 0 has Val 0, so the caption is written again at dy_col plus twice
                        ' what fkt_colpos returns for channel 0 and slot 0. This happens before
                        ' the fkt_showchannel test, so it does not depend on channel 0 being
                        ' shown.
                        Call fkt_convertsetvalue(dy_format, dy_col + fkt_colpos((Val(dy_ArrayChNo(lofCHvar))), lofCHvar) * 2, dy_row + dy_userdefrow + dy_lineno, dy_ArrayChNo(lofCHvar), dy_bool)
                    End If
                    If fkt_showchannel(Val(dy_ArrayChNo(lofCHvar))) Then
                        ' Channel cells use dy_col + fkt_colpos(channel, slot) + 1. Every header
                        ' row and every value row uses the same formula, which keeps a channel's
                        ' header cells and its values in one column.
                        Call fkt_convertsetvalue(dy_format, dy_col + fkt_colpos((Val(dy_ArrayChNo(lofCHvar))), lofCHvar) + 1, dy_row + dy_userdefrow + dy_lineno, dy_ArrayChNo(lofCHvar), dy_bool)
                    End If
                    If dy_bool = True Then
                        Exit For
                    End If
                Next
                ' No requested channel has been found
                If dy_bool = False Then
                    ' An empty value at column 0, row 0 with True closes the still-open line, so
                    ' the next header row starts on a line of its own.
                    Call fkt_convertsetvalue(dy_format, 0, 0, "", True)
                End If
                'Write MIN
                If gl_bScaleInfoInclusive = True Then
                    ' The Scale min and Scale max rows are written only when
                    ' gl_bScaleInfoInclusive is set. Otherwise the Name row follows the Channel No
                    ' row directly.
                    dy_bool = False
                    dy_lineno = dy_lineno + 1
                    ' The row caption comes from slot 0 of sCHANNELMIN, which is "Scale min". The
                    ' loop then fills the per-channel values from the same array.
                    Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, sCHANNELMIN(0), dy_bool)
                    For lofCHvar = 0 To (lMathChannelCount + lMeasChannelCount)
                        If Val(dy_ArrayChNo(lofCHvar)) = dy_maxChannel Then
                            dy_bool = True
                        End If
                        If lofCHvar = 0 Then
                            Call fkt_convertsetvalue(dy_format, dy_col + fkt_colpos((Val(dy_ArrayChNo(lofCHvar))), lofCHvar) * 2, dy_row + dy_userdefrow + dy_lineno, sCHANNELMIN(lofCHvar), dy_bool)
                        End If
                        If fkt_showchannel(Val(dy_ArrayChNo(lofCHvar))) Then
                            Call fkt_convertsetvalue(dy_format, dy_col + fkt_colpos((Val(dy_ArrayChNo(lofCHvar))), lofCHvar) + 1, dy_row + dy_userdefrow + dy_lineno, sCHANNELMIN(lofCHvar), dy_bool)
                        End If
                        If dy_bool = True Then
                            Exit For
                        End If
                    Next
                    ' No requested channel has been found
                    If dy_bool = False Then
                        Call fkt_convertsetvalue(dy_format, 0, 0, "", True)
                    End If
                    'Write MAX
                    dy_bool = False
                    dy_lineno = dy_lineno + 1
                    ' Same pattern as the min row, using the "Scale max" caption and the channel
                    ' maxima.
                    Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, sCHANNELMAX(0), dy_bool)
                    For lofCHvar = 0 To (lMathChannelCount + lMeasChannelCount)
                        If Val(dy_ArrayChNo(lofCHvar)) = dy_maxChannel Then
                            dy_bool = True
                        End If
                        If lofCHvar = 0 Then
                            Call fkt_convertsetvalue(dy_format, dy_col + fkt_colpos((Val(dy_ArrayChNo(lofCHvar))), lofCHvar) * 2, dy_row + dy_userdefrow + dy_lineno, sCHANNELMAX(lofCHvar), dy_bool)
                        End If
                        If fkt_showchannel(Val(dy_ArrayChNo(lofCHvar))) Then
                            Call fkt_convertsetvalue(dy_format, dy_col + fkt_colpos((Val(dy_ArrayChNo(lofCHvar))), lofCHvar) + 1, dy_row + dy_userdefrow + dy_lineno, sCHANNELMAX(lofCHvar), dy_bool)
                        End If
                        If dy_bool = True Then
                            Exit For
                        End If
                    Next
                    ' No requested channel has been found
                    If dy_bool = False Then
                        Call fkt_convertsetvalue(dy_format, 0, 0, "", True)
                    End If
                End If
                'Write CHANNELNAME
                dy_bool = False
                dy_lineno = dy_lineno + 1
                ' Unlike the Channel No and scale rows, this row has no extra write for slot 0.
                ' Only shown channels get a cell after the caption.
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, sCHANNELNAME(0), dy_bool)
                For lofCHvar = 0 To (lMathChannelCount + lMeasChannelCount)
                    If Val(dy_ArrayChNo(lofCHvar)) = dy_maxChannel Then
                        dy_bool = True
                    End If
                    ' fkt_showchannel decides whether a channel gets a column. Hidden channels are
                    ' skipped but can still end the loop when they equal dy_maxChannel.
                    If fkt_showchannel(Val(dy_ArrayChNo(lofCHvar))) Then
                        Call fkt_convertsetvalue(dy_format, dy_col + fkt_colpos((Val(dy_ArrayChNo(lofCHvar))), lofCHvar) + 1, dy_row + dy_userdefrow + dy_lineno, sCHANNELNAME(lofCHvar), dy_bool)
                    End If
                    If dy_bool = True Then
                        Exit For
                    End If
                Next
                ' No requested channel has been found
                If dy_bool = False Then
                    Call fkt_convertsetvalue(dy_format, 0, 0, "", True)
                End If
                'Write CHANNELCOMMENT
                dy_bool = False
                dy_lineno = dy_lineno + 1
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, sCHANNELCOMMENT1(0), dy_bool)
                For lofCHvar = 0 To (lMathChannelCount + lMeasChannelCount)
                    If Val(dy_ArrayChNo(lofCHvar)) = dy_maxChannel Then
                        dy_bool = True
                    End If
                    If fkt_showchannel(Val(dy_ArrayChNo(lofCHvar))) Then
                        Call fkt_convertsetvalue(dy_format, dy_col + fkt_colpos((Val(dy_ArrayChNo(lofCHvar))), lofCHvar) + 1, dy_row + dy_userdefrow + dy_lineno, sCHANNELCOMMENT1(lofCHvar), dy_bool)
                    End If
                    If dy_bool = True Then
                        Exit For
                    End If
                Next
                ' No requested channel has been found
                If dy_bool = False Then
                    Call fkt_convertsetvalue(dy_format, 0, 0, "", True)
                End If
                'Write CHANNELUNIT
                dy_bool = False
                dy_lineno = dy_lineno + 1
                ' The unit row is the last per-channel header row before the date, time and value
                ' captions.
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, sCHANNELUNITS(0), dy_bool)
                For lofCHvar = 0 To (lMathChannelCount + lMeasChannelCount)
                    If Val(dy_ArrayChNo(lofCHvar)) = dy_maxChannel Then
                        dy_bool = True
                    End If
                    If fkt_showchannel(Val(dy_ArrayChNo(lofCHvar))) Then
                        Call fkt_convertsetvalue(dy_format, dy_col + fkt_colpos((Val(dy_ArrayChNo(lofCHvar))), lofCHvar) + 1, dy_row + dy_userdefrow + dy_lineno, sCHANNELUNITS(lofCHvar), dy_bool)
                    End If
                    If dy_bool = True Then
                        Exit For
                    End If
                Next
                ' No requested channel has been found
                If dy_bool = False Then
                    Call fkt_convertsetvalue(dy_format, 0, 0, "", True)
                End If
                '---------------------------------------------------------------------------------------
                'Date + Time
                dy_bool = False
                dy_lineno = dy_lineno + 1
                ' The date and time captions take the first two cells. Each shown channel then
                ' gets a "value" caption in its own column.
                Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, "date", False)
                Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, "time", False)
                For lofCHvar = 0 To (lMathChannelCount + lMeasChannelCount)
                    If Val(dy_ArrayChNo(lofCHvar)) = dy_maxChannel Then
                        dy_bool = True
                    End If
                    If fkt_showchannel(Val(dy_ArrayChNo(lofCHvar))) Then
                        Call fkt_convertsetvalue(dy_format, dy_col + fkt_colpos((Val(dy_ArrayChNo(lofCHvar))), lofCHvar) + 1, dy_row + dy_userdefrow + dy_lineno, "value", dy_bool)
                    End If
                    If dy_bool = True Then
                        Exit For
                    End If
                Next
                If dy_bool = False Then
                    Call fkt_convertsetvalue(dy_format, 0, 0, "", True)
                End If
                'Write MESSDATEN *.DEV
                mod_convert_main.dy_errorstrfkt = mod_convert_main.dy_strfkt & " - Daten werden jetzt convertiert...(Messwerte lesen/schreiben *.dev)"
                '
                mod_globalvariable.dy_messdatearray(0) = sDeviceType
                '
                mod_globalvariable.dy_messtimearray(0) = dummydate
                mod_globalvariable.dy_messtimearrayeasy(0) = dummytime
                mod_globalvariable.dy_messtimearraymsec(0) = sSampleRate
                '
                yAdvData.cMXGetMeasData(lHandle, sSourceFile, dy_ArrayChNo, lValidDataCount, sCHANNELDECIMALPOINT, mod_globalvariable.dy_messdatearray, mod_globalvariable.dy_messtimearray, mod_globalvariable.dy_messtimearrayeasy, mod_globalvariable.dy_messtimearraymsec, mod_globalvariable.dy_messdataarrayChannelmin, dataType, dy_dateAlarmStatusarray, True)
                '
                For RecordCount = 1 To lValidDataCount
                    mod_convert_main.dy_errorstrfkt = mod_convert_main.dy_strfkt & " - Daten werden jetzt convertiert...(Messwerte)"
                    ' Per-record state is reset here. dy_bool especially must start False, or the
                    ' first channel cell would end the line.
                    FileReader = 0
                    dy_datamin = ""
                    dy_datamax = ""
                    dy_bool = False
                    ' Only the first 8 characters of the time take part in the window check, so
                    ' milliseconds are ignored. bWriteData decides whether the record is written
                    ' at all.
                    If gl_btimeselection = True Then
                        ' For example, a stored time "12:30:45.250" is compared as "12:30:45"
                        ' against gl_sTimestart and gl_sTimestop.
                        Call mod_PrgFunction.sub_CompStartStopTime(Left(mod_globalvariable.dy_messtimearray(RecordCount - 1), 8), gl_sTimestart, gl_sTimestop, bWriteData)
                    Else
                        ' Without time selection every record from 1 to lValidDataCount gets a
                        ' row.
                        bWriteData = True
                    End If
                    If bWriteData = True Then
                        'Write DATE + TIME
                        dy_lineno = dy_lineno + 1
                        ' The date and time arrays are read at RecordCount - 1, while the value
                        ' array below is read at RecordCount. The two offsets must stay paired
                        ' when this loop changes.
                        Call fkt_convertsetvalue(dy_format, dy_col, dy_row + dy_userdefrow + dy_lineno, mod_globalvariable.dy_messdatearray(RecordCount - 1), False)
                        ' The time cell is written in full, milliseconds included, even though the
                        ' window check used only its first 8 characters.
                        Call fkt_convertsetvalue(dy_format, dy_col + 1, dy_row + dy_userdefrow + dy_lineno, mod_globalvariable.dy_messtimearray(RecordCount - 1), False)
                        ' The value loop starts at 1 because index 0 of the channel arrays is the
                        ' caption, not a channel.
                        For FileReader = 1 To (lMathChannelCount + lMeasChannelCount)
                            If Val(dy_ArrayChNo(FileReader)) = dy_maxChannel Then
                                dy_bool = True
                            End If
                            If fkt_showchannel(Val(dy_ArrayChNo(FileReader))) Then
                                '
                                If mod_main.AppStatus.bDemoVersion And (Right(Str(RecordCount), 1) = "0" Or Right(Str(RecordCount), 1) = "5") Then
                                    Call fkt_convertsetvalue(dy_format, dy_col + (fkt_colpos((Val(dy_ArrayChNo(FileReader))), FileReader) + 1), dy_row + dy_userdefrow + dy_lineno, "DEMO", dy_bool)
                                Else
                                    ' The value comes from row RecordCount and column FileReader
                                    ' of the array filled by cMXGetMeasData, so the channel slot
                                    ' and the column stay linked.
                                    Call fkt_convertsetvalue(dy_format, dy_col + (fkt_colpos((Val(dy_ArrayChNo(FileReader))), FileReader) + 1), dy_row + dy_userdefrow + dy_lineno, mod_globalvariable.dy_messdataarrayChannelmin(RecordCount, FileReader), dy_bool)
                                End If
                            End If
                            If dy_bool = True Then
                                Exit For
                            End If
                        Next
                    End If
                    ' This runs only for written records whose row was not yet ended, because
                    ' dy_bool is set only inside the written branch. Records skipped by the time
                    ' window produce no line-ending call.
                    If dy_bool = False And bWriteData = True Then
                        Call fkt_convertsetvalue(dy_format, 0, 0, "", True)
                    End If
                Next RecordCount
            Case "2" 'TLOG
                dy_lineno = dy_lineno + 1
                ' This file type writes a fixed notice line instead of channel headers and values.
                Call fkt_convertsetvalue(dy_format, dy_col + lofCHvar, dy_row + dy_userdefrow + dy_lineno, "TLOG-Files are not jet implemented", dy_bool)
            Case Else
        End Select
        'Close Info-File
        '
        If lHandle <> 0 Then
            yAdvData.cDllMXCloseReadFile(lHandle)
            lHandle = 0
        End If
        'Move to target
        mod_convert.fkt_convertwritefile(gl_sDyTargetFile, mod_globalvariable.gl_sbCSVFileData)
        '--------------------------------------------------------------------------------------------------------------------
        If gl_bPrinter1 = True Then
            '----------------------------------------------------------------------------------------------------------------------------
            Select Case mod_convert_main.dy_format
                ' Only CSV output is printed, and it is printed from the ".tmp" file just written.
                Case 0 'CSV
                    'Filename as TXT
                    dy_bStatusOK = clsPrinter.PrintTextFile(sTargetFile & ".tmp", gl_bPrinterorientationLand, gl_sPrinter1, "Arial", 10)
            End Select
            '----------------------------------------------------------------------------------------------------------------------------
        End If
        ' The second printer is checked independently of the first, so both may print the same
        ' file.
        If gl_bPrinter2 = True Then
            '----------------------------------------------------------------------------------------------------------------------------
            Select Case mod_convert_main.dy_format
                ' Font and size are fixed at Arial 10. Orientation comes from
                ' gl_bPrinterorientationLand, which both printers share.
                Case 0 'CSV
                    'Filename as TXT
                    dy_bStatusOK = clsPrinter.PrintTextFile(sTargetFile & ".tmp", gl_bPrinterorientationLand, gl_sPrinter2, "Arial", 10)
            End Select
            '----------------------------------------------------------------------------------------------------------------------------
        End If
        '----------------------------------------------------------------------------------------------------------------------------
        GoTo end_fkt_MXconvertCSVXLS
' On any runtime error the read handle is closed before leaving. The CSV buffer is not written to
' the target and nothing is printed.
err_fkt_MXconvertCSVXLS:
        ' An error raised after the file was opened arrives here with lHandle nonzero, so the file
        ' is closed. An error before opening finds 0 and skips the close.
        If lHandle <> 0 Then
            yAdvData.cDllMXCloseReadFile(lHandle)
        End If
        '
        Select Case mod_convert_main.dy_format
            ' Every format, CSV or otherwise, ends at the same exit label. The error result is
            ' therefore 1 whatever the format.
            Case 0 'CSV
                GoTo end_fkt_MXconvertCSVXLS_exit
            Case 1 'XLSX
            Case Else
        End Select
        '
        GoTo end_fkt_MXconvertCSVXLS_exit
end_fkt_MXconvertCSVXLS_exit:
        ' The error handler is switched off before the result is set, so nothing after this point
        ' jumps back into the handler.
        On Error GoTo 0
        fkt_MXconvertCSVXLS = 1
        Exit Function
end_fkt_MXconvertCSVXLS:
        ' Reached only by the GoTo after the output has been written and any printing is done.
        ' This is the only path that returns 0.
        Return 0
    End Function
    '---------------------------------------------------------------------------------
End Module
