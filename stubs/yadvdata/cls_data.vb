' Stand-in for the maker's recorder-file reader library yadvdata, which is not to be had.
' cls_data reads the plain text recorder file of README.md for the six recorder families; each
' c<family>... member reads a file of that family (told by its extension) and returns only what the
' file holds. This part: opening, file information, channels and groups.
Imports System.Globalization
Imports System.Windows.Forms
Imports yadvdata.RecorderFile

Partial Public Class cls_data

    Private Shared ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    Private Shared lastHandle As Integer

    ''' <summary>Kept for the program; the readers do not need it.</summary>
    Public Property PathAllUserApplication As String = ""
    ''' <summary>Kept for the program; the readers do not need it.</summary>
    Public Property EventlogRateBit As String = ""

#Region "open, close, clear"

    ''' <summary>0 and a handle above 0 when the file reads; 1 and handle 0 when it does not.</summary>
    Private Shared Function OpenFile(ByVal sFile As String, ByVal sFamily As String, ByRef lHandle As Integer) As Integer
        If Load(sFile, sFamily).ErrorText.Length > 0 Then
            lHandle = 0
            Return 1
        End If
        lastHandle += 1
        lHandle = lastHandle
        Return 0
    End Function

    Public Function cDllDXOpenReadFile(ByVal sFile As String, ByRef lHandle As Integer) As Integer
        Return OpenFile(sFile, "DX", lHandle)
    End Function

    Public Function cDllDXADVOpenReadFile(ByVal sFile As String, ByRef lHandle As Integer) As Integer
        Return OpenFile(sFile, "DXADV", lHandle)
    End Function

    ''' <summary>lFileType is not used: the file type comes from the file's sFileType.</summary>
    Public Function cDllDXPopenReadFile(ByVal sFile As String, ByVal lFileType As Integer, ByRef lHandle As Integer) As Integer
        Return OpenFile(sFile, "DXP", lHandle)
    End Function

    Public Function cDllMXOpenReadFile(ByVal sFile As String, ByRef lHandle As Integer) As Integer
        Return OpenFile(sFile, "MX", lHandle)
    End Function

    Public Function cDllCXopenReadFile(ByVal sFile As String, ByRef lHandle As Integer) As Integer
        Return OpenFile(sFile, "CX", lHandle)
    End Function

    Public Function cDllGXOpenReadFile(ByVal sFile As String, ByRef lHandle As Integer) As Integer
        Return OpenFile(sFile, "GX", lHandle)
    End Function

    ''' <summary>Nothing stays open between calls; returns 0, the closed handle.</summary>
    Public Function cDllDXcloseReadFile(ByVal lHandle As Integer) As Integer
        Return 0
    End Function

    Public Function cDllDXADVCloseFile(ByVal lHandle As Integer) As Integer
        Return 0
    End Function

    Public Function cDllDXPcloseReadFile(ByVal lHandle As Integer) As Integer
        Return 0
    End Function

    Public Function cDllMXCloseReadFile(ByVal lHandle As Integer) As Integer
        Return 0
    End Function

    Public Function cDllCXcloseReadFile(ByVal lHandle As Integer) As Integer
        Return 0
    End Function

    Public Function cDllGXCloseFile(ByVal lHandle As Integer) As Integer
        Return 0
    End Function

    ''' <summary>Forgets the file read last, so the next call reads it again.</summary>
    Public Sub cDXAClearValues()
        ClearCache()
    End Sub

    Public Sub cDXPClearValues()
        ClearCache()
    End Sub

    Public Sub cCXClearValues()
        ClearCache()
    End Sub

    Public Sub cGXClearValues()
        ClearCache()
    End Sub

#End Region

#Region "file information"

    ' The outputs carry the header keys of README.md under the same names; counts come from the
    ' tables. A file that cannot be read gives lCRCStatus 1 and the reason in sFileMessage.

    Public Sub cDXGetInfo(ByVal lHandle As Integer, ByVal sFile As String, ByRef lCRCStatus As Integer, ByRef sFileType As String, ByRef sDeviceType As String, ByRef sSerialNo As String, ByRef sFileMessage As String,
                          ByRef lMeasChannelCount As Integer, ByRef lMathChannelCount As Integer, ByRef lExtChannelCount As Integer, ByRef lValidDataCount As Integer,
                          ByRef sStartTime As String, ByRef sEndTime As String, ByRef sSampleRate As String, ByRef sTimeCorrect As String, ByRef sTriggerDateTime As String, ByRef sTriggerDate As String, ByRef sTriggerTime As String,
                          ByRef lTriggerNo As Integer, ByRef lUserInfo As Integer, ByRef sStartUser As String, ByRef sStopUser As String, ByRef sStartedBy As String, ByRef sStoppedBy As String, ByRef sStartingCond As String, ByRef sDividingCond As String,
                          ByRef lGroupNum As Integer, ByRef lChInGrpNum As Integer, ByRef sGroupName As String, ByRef lAlarmNum As Integer, ByRef lEventNum As Integer, ByRef lBlockNum As Integer, ByRef lAlarmON As Integer, ByRef lAlarmLevels As Integer,
                          ByRef lBatchFlag As Integer, ByRef sBatchApplication As String, ByRef sBatchSupervisor As String, ByRef sBatchManager As String, ByRef sBatchName As String, ByRef lBatchNo As Integer,
                          ByRef sBatchCommentUser As String, ByRef sBatchCommentTime As String, ByRef sBatchComment1 As String, ByRef sBatchComment2 As String, ByRef sBatchComment3 As String)
        Dim f As RecorderFile = Load(sFile, "DX")
        CommonInfo(f, lCRCStatus, sFileType, sDeviceType, sSerialNo, sFileMessage, lMeasChannelCount, lMathChannelCount, lValidDataCount, sStartTime, sEndTime, sSampleRate, sTimeCorrect,
                   sTriggerDateTime, sTriggerDate, sTriggerTime, lTriggerNo, lUserInfo, sStartUser, sStopUser, sStartingCond, sDividingCond, lGroupNum, lChInGrpNum, sGroupName, lAlarmNum, lEventNum, lBlockNum, lAlarmON, lAlarmLevels)
        lExtChannelCount = f.Number("lExtChannelCount") : sStartedBy = f.Value("sStartedBy") : sStoppedBy = f.Value("sStoppedBy")
        lBatchFlag = f.Number("lBatchFlag") : sBatchApplication = f.Value("sBatchApplication") : sBatchSupervisor = f.Value("sBatchSupervisor")
        sBatchManager = f.Value("sBatchManager") : sBatchName = f.Value("sBatchName") : lBatchNo = f.Number("lBatchNo")
        sBatchCommentUser = CommentUser(f, 0) : sBatchCommentTime = CommentTime(f, 0)
        sBatchComment1 = Comment(f, 0) : sBatchComment2 = Comment(f, 1) : sBatchComment3 = Comment(f, 2)
    End Sub

    Public Sub cDXADVGetInfo(ByVal lHandle As Integer, ByVal sFile As String, ByRef lCRCStatus As Integer, ByRef sFileType As String, ByRef sDeviceType As String, ByRef sSerialNo As String, ByRef sFileMessage As String,
                             ByRef lMeasChannelCount As Integer, ByRef lMathChannelCount As Integer, ByRef lExtChannelCount As Integer, ByRef lValidDataCount As Integer,
                             ByRef sStartTime As String, ByRef sEndTime As String, ByRef sSampleRate As String, ByRef sTimeCorrect As String, ByRef sTriggerDateTime As String, ByRef sTriggerDate As String, ByRef sTriggerTime As String,
                             ByRef lTriggerNo As Integer, ByRef lUserInfo As Integer, ByRef sStartUser As String, ByRef sStopUser As String, ByRef sStartedBy As String, ByRef sStoppedBy As String, ByRef sStartingCond As String, ByRef sDividingCond As String,
                             ByRef lGroupNum As Integer, ByRef lChInGrpNum As Integer, ByRef sGroupName As String, ByRef lAlarmNum As Integer, ByRef lEventNum As Integer, ByRef lBlockNum As Integer, ByRef lAlarmON As Integer, ByRef lAlarmLevels As Integer,
                             ByRef sStartDate As String, ByRef sStartTimeMsec As String,
                             Optional ByRef sStartTimeEasy As String = "", Optional ByRef sEndTimeEasy As String = "", Optional ByRef lLogNum As Integer = 0, Optional ByRef lSignatureNum As Integer = 0)
        Dim f As RecorderFile = Load(sFile, "DXADV")
        CommonInfo(f, lCRCStatus, sFileType, sDeviceType, sSerialNo, sFileMessage, lMeasChannelCount, lMathChannelCount, lValidDataCount, sStartTime, sEndTime, sSampleRate, sTimeCorrect,
                   sTriggerDateTime, sTriggerDate, sTriggerTime, lTriggerNo, lUserInfo, sStartUser, sStopUser, sStartingCond, sDividingCond, lGroupNum, lChInGrpNum, sGroupName, lAlarmNum, lEventNum, lBlockNum, lAlarmON, lAlarmLevels)
        lExtChannelCount = f.Number("lExtChannelCount") : sStartedBy = f.Value("sStartedBy") : sStoppedBy = f.Value("sStoppedBy")
        sStartDate = f.Value("sStartDate") : sStartTimeMsec = f.Value("sStartTimeMsec")
        sStartTimeEasy = f.Value("sStartTimeEasy") : sEndTimeEasy = f.Value("sEndTimeEasy") : lLogNum = f.Number("lLogNum") : lSignatureNum = f.Number("lSignatureNum")
    End Sub

    Public Sub cDXPGetInfo(ByVal lHandle As Integer, ByVal sFile As String, ByRef lCRCStatus As Integer, ByRef sFileType As String, ByRef sDeviceType As String, ByRef sSerialNo As String, ByRef sFileMessage As String,
                           ByRef lMeasChannelCount As Integer, ByRef lMathChannelCount As Integer, ByRef lValidDataCount As Integer,
                           ByRef sStartTime As String, ByRef sEndTime As String, ByRef sSampleRate As String, ByRef sTimeCorrect As String, ByRef sTriggerDateTime As String, ByRef sTriggerDate As String, ByRef sTriggerTime As String,
                           ByRef lTriggerNo As Integer, ByRef lUserInfo As Integer, ByRef sStartUser As String, ByRef sStopUser As String, ByRef sStartedBy As String, ByRef sStoppedBy As String, ByRef sStartingCond As String, ByRef sDividingCond As String,
                           ByRef lGroupNum As Integer, ByRef lChInGrpNum As Integer, ByRef sGroupName As String, ByRef lAlarmNum As Integer, ByRef lEventNum As Integer, ByRef lBlockNum As Integer, ByRef lAlarmON As Integer, ByRef lAlarmLevels As Integer,
                           ByRef lOperatinglogNum As Integer)
        Dim f As RecorderFile = Load(sFile, "DXP")
        CommonInfo(f, lCRCStatus, sFileType, sDeviceType, sSerialNo, sFileMessage, lMeasChannelCount, lMathChannelCount, lValidDataCount, sStartTime, sEndTime, sSampleRate, sTimeCorrect,
                   sTriggerDateTime, sTriggerDate, sTriggerTime, lTriggerNo, lUserInfo, sStartUser, sStopUser, sStartingCond, sDividingCond, lGroupNum, lChInGrpNum, sGroupName, lAlarmNum, lEventNum, lBlockNum, lAlarmON, lAlarmLevels)
        sStartedBy = f.Value("sStartedBy") : sStoppedBy = f.Value("sStoppedBy") : lOperatinglogNum = f.Number("lOperatinglogNum")
    End Sub

    ''' <summary>
    ''' The MX reader knows one channel count: lMeasChannelCount counts every channel. Some callers
    ''' pass five more arguments (extra); the format has nothing for them and leaves them as passed.
    ''' </summary>
    Public Sub cMXGetInfo(ByVal lHandle As Integer, ByVal sFile As String, ByRef lCRCStatus As Integer, ByRef sFileType As String, ByRef sDeviceType As String, ByRef sSerialNo As String,
                          ByRef sFileStatus As String, ByRef sPost As String, ByRef sFileMessage As String, ByRef lMeasChannelCount As Integer, ByRef lValidDataCount As Integer, ByRef sValidDataCount As String,
                          ByRef sStartDate As String, ByRef sEndDate As String, ByRef sSampleRate As String, ByRef sStartReason As String, ByRef sStopReason As String, ByRef sCreator As String,
                          ByRef lGroupNum As Integer, ByRef lChInGrpNum As Integer, ByRef sGroupName As String, ByRef lAlarmNum As Integer, ByRef lEventNum As Integer, ByRef lUserFlag As Integer, ByRef lUnitNum As Integer,
                          ByRef sStartTimeMsec As String, ByRef sEndTimeMsec As String, ByVal ParamArray extra() As Object)
        Dim f As RecorderFile = Load(sFile, "MX")
        lCRCStatus = f.Number("lCRCStatus") : sFileType = f.Value("sFileType") : sDeviceType = f.Value("sDeviceType") : sSerialNo = f.Value("sSerialNo")
        sFileStatus = f.Value("sFileStatus") : sPost = f.Value("sPost") : sFileMessage = f.Value("sFileMessage") : lMeasChannelCount = f.Channels.Count
        lValidDataCount = f.Number("lValidDataCount") : sValidDataCount = f.Value("sValidDataCount") : sStartDate = f.Value("sStartDate") : sEndDate = f.Value("sEndDate")
        sSampleRate = f.Value("sSampleRate") : sStartReason = f.Value("sStartReason") : sStopReason = f.Value("sStopReason") : sCreator = f.Value("sCreator")
        lGroupNum = f.Number("lGroupNum") : lChInGrpNum = f.Number("lChInGrpNum") : sGroupName = f.Value("sGroupName") : lAlarmNum = f.Number("lAlarmNum")
        lEventNum = f.Number("lEventNum") : lUserFlag = f.Number("lUserFlag") : lUnitNum = f.Number("lUnitNum")
        sStartTimeMsec = f.Value("sStartTimeMsec") : sEndTimeMsec = f.Value("sEndTimeMsec")
    End Sub

    Public Sub cCXGetInfo(ByVal lHandle As Integer, ByVal sFile As String, ByRef lCRCStatus As Integer, ByRef sFileType As String, ByRef sDeviceType As String, ByRef sSerialNo As String, ByRef sFileMessage As String,
                          ByRef lMeasChannelCount As Integer, ByRef lMathChannelCount As Integer, ByRef lExtChannelCount As Integer, ByRef lCtrlChannelCount As Integer, ByRef lValidDataCount As Integer,
                          ByRef sStartTime As String, ByRef sEndTime As String, ByRef sSampleRate As String, ByRef sTimeCorrect As String, ByRef sTriggerDateTime As String, ByRef sTriggerDate As String, ByRef sTriggerTime As String,
                          ByRef lTriggerNo As Integer, ByRef lUserInfo As Integer, ByRef sStartUser As String, ByRef sStopUser As String, ByRef sStartingCond As String, ByRef sDividingCond As String,
                          ByRef lGroupNum As Integer, ByRef lChInGrpNum As Integer, ByRef sGroupName As String, ByRef lAlarmNum As Integer, ByRef lEventNum As Integer, ByRef lBlockNum As Integer, ByRef lAlarmON As Integer, ByRef lAlarmLevels As Integer,
                          ByRef lCtrlEventNum As Integer, ByRef lPVEventNum As Integer)
        Dim f As RecorderFile = Load(sFile, "CX")
        CommonInfo(f, lCRCStatus, sFileType, sDeviceType, sSerialNo, sFileMessage, lMeasChannelCount, lMathChannelCount, lValidDataCount, sStartTime, sEndTime, sSampleRate, sTimeCorrect,
                   sTriggerDateTime, sTriggerDate, sTriggerTime, lTriggerNo, lUserInfo, sStartUser, sStopUser, sStartingCond, sDividingCond, lGroupNum, lChInGrpNum, sGroupName, lAlarmNum, lEventNum, lBlockNum, lAlarmON, lAlarmLevels)
        lExtChannelCount = f.Number("lExtChannelCount") : lCtrlChannelCount = f.Number("lCtrlChannelCount")
        lCtrlEventNum = f.Number("lCtrlEventNum") : lPVEventNum = f.Number("lPVEventNum")
    End Sub

    Public Sub cGXGetInfo(ByVal lHandle As Integer, ByVal sFile As String, ByRef lCRCStatus As Integer, ByRef sFileType As String, ByRef sDeviceType As String, ByRef sSerialNo As String, ByRef sFileMessage As String,
                          ByRef lMeasChannelCount As Integer, ByRef lMathChannelCount As Integer, ByRef lExtChannelCount As Integer, ByRef lValidDataCount As Integer,
                          ByRef sStartTime As String, ByRef sEndTime As String, ByRef sSampleRate As String, ByRef sTimeCorrect As String, ByRef sTriggerDateTime As String, ByRef sTriggerDate As String, ByRef sTriggerTime As String,
                          ByRef lTriggerNo As Integer, ByRef lUserInfo As Integer, ByRef sStartUser As String, ByRef sStopUser As String, ByRef sStartedBy As String, ByRef sStoppedBy As String, ByRef sStartingCond As String, ByRef sDividingCond As String,
                          ByRef lGroupNum As Integer, ByRef lChInGrpNum As Integer, ByRef sGroupName As String, ByRef lAlarmNum As Integer, ByRef lEventNum As Integer, ByRef lBlockNum As Integer, ByRef lAlarmON As Integer, ByRef lAlarmLevels As Integer,
                          ByRef sStartDate As String, ByRef sStartTimeMsec As String, ByRef sMeasureTime As String, ByRef sSampleTime As String, ByRef sTime As String, ByRef sEndTimeMsec As String,
                          ByRef lStartSerial As Integer, ByRef lEndSerial As Integer, ByRef lZoneAbbreviations As Integer, ByRef lLogDigit As Integer, ByRef lImageNum As Integer, ByRef lAddInfo As Integer)
        Dim f As RecorderFile = Load(sFile, "GX")
        CommonInfo(f, lCRCStatus, sFileType, sDeviceType, sSerialNo, sFileMessage, lMeasChannelCount, lMathChannelCount, lValidDataCount, sStartTime, sEndTime, sSampleRate, sTimeCorrect,
                   sTriggerDateTime, sTriggerDate, sTriggerTime, lTriggerNo, lUserInfo, sStartUser, sStopUser, sStartingCond, sDividingCond, lGroupNum, lChInGrpNum, sGroupName, lAlarmNum, lEventNum, lBlockNum, lAlarmON, lAlarmLevels)
        lExtChannelCount = f.Number("lExtChannelCount") : sStartedBy = f.Value("sStartedBy") : sStoppedBy = f.Value("sStoppedBy")
        sStartDate = f.Value("sStartDate") : sStartTimeMsec = f.Value("sStartTimeMsec") : sMeasureTime = f.Value("sMeasureTime") : sSampleTime = f.Value("sSampleTime")
        sTime = f.Value("sTime") : sEndTimeMsec = f.Value("sEndTimeMsec") : lStartSerial = f.Number("lStartSerial") : lEndSerial = f.Number("lEndSerial")
        lZoneAbbreviations = f.Number("lZoneAbbreviations") : lLogDigit = f.Number("lLogDigit") : lImageNum = f.Number("lImageNum") : lAddInfo = f.Number("lAddInfo")
    End Sub

    ''' <summary>The outputs that the DX, DXADV, DXP, CX and GX readers share.</summary>
    Private Shared Sub CommonInfo(ByVal f As RecorderFile, ByRef lCRCStatus As Integer, ByRef sFileType As String, ByRef sDeviceType As String, ByRef sSerialNo As String, ByRef sFileMessage As String,
                                  ByRef lMeasChannelCount As Integer, ByRef lMathChannelCount As Integer, ByRef lValidDataCount As Integer,
                                  ByRef sStartTime As String, ByRef sEndTime As String, ByRef sSampleRate As String, ByRef sTimeCorrect As String, ByRef sTriggerDateTime As String, ByRef sTriggerDate As String, ByRef sTriggerTime As String,
                                  ByRef lTriggerNo As Integer, ByRef lUserInfo As Integer, ByRef sStartUser As String, ByRef sStopUser As String, ByRef sStartingCond As String, ByRef sDividingCond As String,
                                  ByRef lGroupNum As Integer, ByRef lChInGrpNum As Integer, ByRef sGroupName As String, ByRef lAlarmNum As Integer, ByRef lEventNum As Integer, ByRef lBlockNum As Integer, ByRef lAlarmON As Integer, ByRef lAlarmLevels As Integer)
        lCRCStatus = f.Number("lCRCStatus") : sFileType = f.Value("sFileType") : sDeviceType = f.Value("sDeviceType") : sSerialNo = f.Value("sSerialNo") : sFileMessage = f.Value("sFileMessage")
        lMeasChannelCount = f.Number("lMeasChannelCount") : lMathChannelCount = f.Number("lMathChannelCount") : lValidDataCount = f.Number("lValidDataCount")
        sStartTime = f.Value("sStartTime") : sEndTime = f.Value("sEndTime") : sSampleRate = f.Value("sSampleRate") : sTimeCorrect = f.Value("sTimeCorrect")
        sTriggerDateTime = f.Value("sTriggerDateTime") : sTriggerDate = f.Value("sTriggerDate") : sTriggerTime = f.Value("sTriggerTime")
        lTriggerNo = f.Number("lTriggerNo") : lUserInfo = f.Number("lUserInfo") : sStartUser = f.Value("sStartUser") : sStopUser = f.Value("sStopUser")
        sStartingCond = f.Value("sStartingCond") : sDividingCond = f.Value("sDividingCond")
        lGroupNum = f.Number("lGroupNum") : lChInGrpNum = f.Number("lChInGrpNum") : sGroupName = f.Value("sGroupName")
        lAlarmNum = f.Number("lAlarmNum") : lEventNum = f.Number("lEventNum") : lBlockNum = f.Number("lBlockNum") : lAlarmON = f.Number("lAlarmON") : lAlarmLevels = f.Number("lAlarmLevels")
    End Sub

    ''' <summary>The header values, then the counts and the derived values that the header lacks.</summary>
    Private Shared ReadOnly InfoKeys As String() = {"lCRCStatus", "sFileMessage", "lMeasChannelCount", "lMathChannelCount", "lExtChannelCount", "lCtrlChannelCount",
        "lValidDataCount", "sStartTime", "sEndTime", "lGroupNum", "lChInGrpNum", "sGroupName", "lAlarmNum", "lEventNum"}

    ''' <summary>
    ''' Rows of (key, value) for the file information, also shown in lstInfo as "key: value". A file
    ''' that cannot be read gives the rows lCRCStatus 1 and sFileMessage with the reason.
    ''' </summary>
    Private Shared Function ReadFileInfo(ByVal sFile As String, ByVal sFamily As String, ByVal lstInfo As ListBox) As String(,)
        Dim f As RecorderFile = Load(sFile, sFamily)
        Dim keys As New List(Of String)
        If f.ErrorText.Length > 0 Then
            keys.AddRange({"lCRCStatus", "sFileMessage"})
        Else
            keys.AddRange(f.HeaderKeys)
            For Each k As String In InfoKeys
                If Not keys.Exists(Function(x) x.Equals(k, StringComparison.OrdinalIgnoreCase)) Then keys.Add(k)
            Next
        End If
        Dim rows(keys.Count - 1, 1) As String
        If lstInfo IsNot Nothing Then lstInfo.Items.Clear()
        For i As Integer = 0 To keys.Count - 1
            rows(i, 0) = keys(i)
            rows(i, 1) = f.Value(keys(i))
            If lstInfo IsNot Nothing Then lstInfo.Items.Add(keys(i) & ": " & rows(i, 1))
        Next
        Return rows
    End Function

    Public Function cfkt_ReadDXFileInfo(ByVal sFile As String, ByVal lstInfo As ListBox) As String(,)
        Return ReadFileInfo(sFile, "DX", lstInfo)
    End Function

    Public Function cfkt_ReadDXADVFileInfo(ByVal sFile As String, ByVal lstInfo As ListBox) As String(,)
        Return ReadFileInfo(sFile, "DXADV", lstInfo)
    End Function

    Public Function cfkt_ReadDXPFileInfo(ByVal sFile As String, ByVal lstInfo As ListBox) As String(,)
        Return ReadFileInfo(sFile, "DXP", lstInfo)
    End Function

    Public Function cfkt_ReadMXFileInfo(ByVal sFile As String, ByVal lstInfo As ListBox) As String(,)
        Return ReadFileInfo(sFile, "MX", lstInfo)
    End Function

    Public Function cfkt_ReadCXFileInfo(ByVal sFile As String, ByVal lstInfo As ListBox) As String(,)
        Return ReadFileInfo(sFile, "CX", lstInfo)
    End Function

    Public Function cfkt_ReadGXFileInfo(ByVal sFile As String, ByVal lstInfo As ListBox) As String(,)
        Return ReadFileInfo(sFile, "GX", lstInfo)
    End Function

    ''' <summary>
    ''' The (tag, value) rows that the program puts into target names: ti_B batch name, ti_S serial
    ''' number, ti_L batch number (ti_LL, ti_LLL, ti_LLLL the same with 2, 3, 4 digits), ti_C1..ti_C3
    ''' batch comments, ti_YYYY ti_YY ti_MM ti_DD ti_HH ti__mm ti_SS the start time, ti_1..ti_36
    ''' group names, ti_R the recorder (sDeviceType). No rows when the file cannot be read. iLCID is
    ''' not used: the parts are digits.
    ''' </summary>
    Private Shared Function FileElements(ByVal sFile As String, ByVal sFamily As String) As String(,)
        Dim f As RecorderFile = Load(sFile, sFamily)
        If f.ErrorText.Length > 0 Then Return New String(-1, 1) {}
        Dim tags As New List(Of String())
        tags.Add({"ti_B", f.Value("sBatchName")}) : tags.Add({"ti_S", f.Value("sSerialNo")}) : tags.Add({"ti_R", f.Value("sDeviceType")})
        Dim lot As Integer = f.Number("lBatchNo")
        tags.Add({"ti_L", lot.ToString(Inv)}) : tags.Add({"ti_LL", lot.ToString("00", Inv)})
        tags.Add({"ti_LLL", lot.ToString("000", Inv)}) : tags.Add({"ti_LLLL", lot.ToString("0000", Inv)})
        For i As Integer = 0 To 2
            tags.Add({"ti_C" & (i + 1).ToString(Inv), Comment(f, i)})
        Next
        Dim start As DateTime
        If DateTime.TryParseExact(f.Value("sStartTime"), {"yyyy/MM/dd HH:mm:ss", "yyyy/M/d H:mm:ss"}, Inv, DateTimeStyles.None, start) OrElse
           DateTime.TryParse(f.Value("sStartTime"), Inv, DateTimeStyles.None, start) Then
            Dim parts As String(,) = {{"ti_YYYY", "yyyy"}, {"ti_YY", "yy"}, {"ti_MM", "MM"}, {"ti_DD", "dd"}, {"ti_HH", "HH"}, {"ti__mm", "mm"}, {"ti_SS", "ss"}}
            For i As Integer = 0 To parts.GetUpperBound(0)
                tags.Add({parts(i, 0), start.ToString(parts(i, 1), Inv)})
            Next
        End If
        Dim groups As List(Of Dictionary(Of String, String)) = f.Rows("Groups")
        For i As Integer = 0 To Math.Min(groups.Count, 36) - 1
            tags.Add({"ti_" & (i + 1).ToString(Inv), CellText(groups(i), "Name")})
        Next
        Dim rows(tags.Count - 1, 1) As String
        For i As Integer = 0 To tags.Count - 1
            rows(i, 0) = tags(i)(0)
            rows(i, 1) = tags(i)(1)
        Next
        Return rows
    End Function

    Public Function cDXGetFileElements(ByVal iLCID As Integer, ByVal sFile As String) As String(,)
        Return FileElements(sFile, "DX")
    End Function

    Public Function cDXADVGetFileElements(ByVal iLCID As Integer, ByVal sFile As String) As String(,)
        Return FileElements(sFile, "DXADV")
    End Function

    Public Function cDXPGetFileElements(ByVal iLCID As Integer, ByVal sFile As String) As String(,)
        Return FileElements(sFile, "DXP")
    End Function

    Public Function cMXGetFileElements(ByVal iLCID As Integer, ByVal sFile As String) As String(,)
        Return FileElements(sFile, "MX")
    End Function

    Public Function cCXGetFileElements(ByVal iLCID As Integer, ByVal sFile As String) As String(,)
        Return FileElements(sFile, "CX")
    End Function

    Public Function cGXGetFileElements(ByVal iLCID As Integer, ByVal sFile As String) As String(,)
        Return FileElements(sFile, "GX")
    End Function

#End Region

#Region "channels and groups"

    ' iIndex counts the [Channels] rows from 0; past the end the outputs read "" and 0.

    Public Sub cDXGetChDataInfo(ByVal lHandle As Integer, ByVal sFile As String, ByVal iIndex As Integer, ByRef iChannelNo As Integer, ByRef sChannelName As String, ByRef sChannelTag As String, ByRef sChannelUnit As String,
                                ByRef lChannelType As Integer, ByRef lChannelDecPoint As Integer, ByRef lChannelColor As Integer, ByRef dChannelMinVal As Double, ByRef dChannelMaxVal As Double,
                                ByRef lChannelyAxis As Integer, ByRef lChannellinScl As Integer, ByRef lChannellogMin As Integer, ByRef lChannellogMax As Integer)
        ChannelInfo(Load(sFile, "DX"), iIndex, iChannelNo, sChannelName, sChannelTag, sChannelUnit, lChannelType, lChannelDecPoint, lChannelColor, dChannelMinVal, dChannelMaxVal, lChannelyAxis, lChannellinScl, lChannellogMin, lChannellogMax)
    End Sub

    Public Sub cDXPGetChDataInfo(ByVal lHandle As Integer, ByVal sFile As String, ByVal iIndex As Integer, ByRef iChannelNo As Integer, ByRef sChannelName As String, ByRef sChannelTag As String, ByRef sChannelUnit As String,
                                 ByRef lChannelType As Integer, ByRef lChannelDecPoint As Integer, ByRef lChannelColor As Integer, ByRef dChannelMinVal As Double, ByRef dChannelMaxVal As Double,
                                 ByRef lChannelyAxis As Integer, ByRef lChannellinScl As Integer, ByRef lChannellogMin As Integer, ByRef lChannellogMax As Integer)
        ChannelInfo(Load(sFile, "DXP"), iIndex, iChannelNo, sChannelName, sChannelTag, sChannelUnit, lChannelType, lChannelDecPoint, lChannelColor, dChannelMinVal, dChannelMaxVal, lChannelyAxis, lChannellinScl, lChannellogMin, lChannellogMax)
    End Sub

    ''' <summary>Arguments after lChannelDataType (one caller passes 4 more) are accepted and left as passed.</summary>
    Public Sub cCXGetChDataInfo(ByVal lHandle As Integer, ByVal sFile As String, ByVal iIndex As Integer, ByRef iChannelNo As Integer, ByRef sChannelName As String, ByRef sChannelTag As String, ByRef sChannelUnit As String,
                                ByRef lChannelType As Integer, ByRef lChannelDecPoint As Integer, ByRef lChannelColor As Integer, ByRef dChannelMinVal As Double, ByRef dChannelMaxVal As Double,
                                ByRef lChannelyAxis As Integer, ByRef lChannellinScl As Integer, ByRef lChannellogMin As Integer, ByRef lChannellogMax As Integer, ByRef lChannelDataType As Integer, ByVal ParamArray extra() As Object)
        Dim f As RecorderFile = Load(sFile, "CX")
        ChannelInfo(f, iIndex, iChannelNo, sChannelName, sChannelTag, sChannelUnit, lChannelType, lChannelDecPoint, lChannelColor, dChannelMinVal, dChannelMaxVal, lChannelyAxis, lChannellinScl, lChannellogMin, lChannellogMax)
        lChannelDataType = CellInt(f.Row("Channels", iIndex), "DataType")
    End Sub

    ''' <summary>Arguments after lChannelDataType (one caller passes 18 more) are accepted and left as passed.</summary>
    Public Sub cDXADVGetChDataInfo(ByVal lHandle As Integer, ByVal sFile As String, ByVal iIndex As Integer, ByRef iChannelNo As Integer, ByRef sChannelName As String, ByRef sChannelTag As String, ByRef sChannelUnit As String,
                                   ByRef lChannelType As Integer, ByRef lChannelDecPoint As Integer, ByRef lChannelColor As Integer, ByRef dChannelMinVal As Double, ByRef dChannelMaxVal As Double,
                                   ByRef lChannelyAxis As Integer, ByRef lChannellinScl As Integer, ByRef lChannellogMin As Integer, ByRef lChannellogMax As Integer, ByRef lChannelDataType As Integer, ByVal ParamArray extra() As Object)
        Dim f As RecorderFile = Load(sFile, "DXADV")
        ChannelInfo(f, iIndex, iChannelNo, sChannelName, sChannelTag, sChannelUnit, lChannelType, lChannelDecPoint, lChannelColor, dChannelMinVal, dChannelMaxVal, lChannelyAxis, lChannellinScl, lChannellogMin, lChannellogMax)
        lChannelDataType = CellInt(f.Row("Channels", iIndex), "DataType")
    End Sub

    ''' <summary>Arguments after lChannelDataType (callers pass 2 or 16 more) are accepted and left as passed.</summary>
    Public Sub cGXGetChDataInfo(ByVal lHandle As Integer, ByVal sFile As String, ByVal iIndex As Integer, ByRef iChannelNo As Integer, ByRef sChannelName As String, ByRef sChannelTag As String, ByRef sChannelUnit As String,
                                ByRef lChannelType As Integer, ByRef lChannelDecPoint As Integer, ByRef lChannelColor As Integer, ByRef dChannelMinVal As Double, ByRef dChannelMaxVal As Double,
                                ByRef lChannelyAxis As Integer, ByRef lChannellinScl As Integer, ByRef lChannellogMin As Integer, ByRef lChannellogMax As Integer, ByRef lChannelDataType As Integer, ByVal ParamArray extra() As Object)
        Dim f As RecorderFile = Load(sFile, "GX")
        ChannelInfo(f, iIndex, iChannelNo, sChannelName, sChannelTag, sChannelUnit, lChannelType, lChannelDecPoint, lChannelColor, dChannelMinVal, dChannelMaxVal, lChannelyAxis, lChannellinScl, lChannellogMin, lChannellogMax)
        lChannelDataType = CellInt(f.Row("Channels", iIndex), "DataType")
    End Sub

    ''' <summary>
    ''' MX channels have origin and range limits instead of the axis and log settings. These four
    ''' are Object because one caller hands a Short and a String in their places.
    ''' </summary>
    Public Sub cMXGetChDataInfo(ByVal lHandle As Integer, ByVal sFile As String, ByVal iIndex As Integer, ByRef iChannelNo As Integer, ByRef sChannelName As String, ByRef sChannelTag As String, ByRef sChannelUnit As String,
                                ByRef lChannelType As Integer, ByRef lChannelDecPoint As Integer, ByRef lChannelColor As Integer, ByRef dChannelMinVal As Double, ByRef dChannelMaxVal As Double,
                                Optional ByRef dChannelOriginMin As Object = Nothing, Optional ByRef dChannelOriginMax As Object = Nothing,
                                Optional ByRef dChannelRangeMin As Object = Nothing, Optional ByRef dChannelRangeMax As Object = Nothing)
        Dim f As RecorderFile = Load(sFile, "MX")
        Dim unused As Integer
        ChannelInfo(f, iIndex, iChannelNo, sChannelName, sChannelTag, sChannelUnit, lChannelType, lChannelDecPoint, lChannelColor, dChannelMinVal, dChannelMaxVal, unused, unused, unused, unused)
        Dim r As Dictionary(Of String, String) = f.Row("Channels", iIndex)
        dChannelOriginMin = CellDbl(r, "OriginMin") : dChannelOriginMax = CellDbl(r, "OriginMax")
        dChannelRangeMin = CellDbl(r, "RangeMin") : dChannelRangeMax = CellDbl(r, "RangeMax")
    End Sub

    Private Shared Sub ChannelInfo(ByVal f As RecorderFile, ByVal iIndex As Integer, ByRef iChannelNo As Integer, ByRef sChannelName As String, ByRef sChannelTag As String, ByRef sChannelUnit As String,
                                   ByRef lChannelType As Integer, ByRef lChannelDecPoint As Integer, ByRef lChannelColor As Integer, ByRef dChannelMinVal As Double, ByRef dChannelMaxVal As Double,
                                   ByRef lChannelyAxis As Integer, ByRef lChannellinScl As Integer, ByRef lChannellogMin As Integer, ByRef lChannellogMax As Integer)
        Dim r As Dictionary(Of String, String) = f.Row("Channels", iIndex)
        iChannelNo = CellInt(r, "No") : sChannelName = CellText(r, "Name") : sChannelTag = CellText(r, "Tag") : sChannelUnit = CellText(r, "Unit")
        lChannelType = CellInt(r, "Type") : lChannelDecPoint = CellInt(r, "DecPoint") : lChannelColor = CellInt(r, "Color")
        dChannelMinVal = CellDbl(r, "Min") : dChannelMaxVal = CellDbl(r, "Max")
        lChannelyAxis = CellInt(r, "yAxis") : lChannellinScl = CellInt(r, "LinScale") : lChannellogMin = CellInt(r, "LogMin") : lChannellogMax = CellInt(r, "LogMax")
    End Sub

    ''' <summary>Every channel of the file in [Channels] order; empty when the file cannot be read.</summary>
    Private Shared Function ChannelList(ByVal f As RecorderFile) As List(Of cls_ListChannelInfo)
        Return f.Channels.ConvertAll(Function(r) New cls_ListChannelInfo With {
            .iChannelNo = CellInt(r, "No"), .sChannelTag = CellText(r, "Tag"), .sChannelUnit = CellText(r, "Unit"), .iChannelColor = CellInt(r, "Color"),
            .iChannellinScl = CellInt(r, "LinScale"), .dChannelMin = CellDbl(r, "Min"), .dChannelMax = CellDbl(r, "Max")})
    End Function

    Public Function cDXGetChDataInfoEx(ByVal lHandle As Integer, ByVal sFile As String) As List(Of cls_ListChannelInfo)
        Return ChannelList(Load(sFile, "DX"))
    End Function

    Public Function cDXADVGetChDataInfoEx(ByVal lHandle As Integer, ByVal sFile As String) As List(Of cls_ListChannelInfo)
        Return ChannelList(Load(sFile, "DXADV"))
    End Function

    Public Function cGXGetChDataInfoEx(ByVal lHandle As Integer, ByVal sFile As String) As List(Of cls_ListChannelInfo)
        Return ChannelList(Load(sFile, "GX"))
    End Function

    ''' <summary>Per [Groups] row: its name, its channel count and its channel numbers joined with ",".</summary>
    Private Shared Sub GroupInfo(ByVal f As RecorderFile, ByRef aGroupNames As String(), ByRef aChannelCounts As Integer(), ByRef aChannelLists As String())
        Dim groups As List(Of Dictionary(Of String, String)) = f.Rows("Groups")
        aGroupNames = groups.ConvertAll(Function(g) CellText(g, "Name")).ToArray()
        aChannelCounts = groups.ConvertAll(Function(g) GroupChannels(g).Length).ToArray()
        aChannelLists = groups.ConvertAll(Function(g) String.Join(",", GroupChannels(g))).ToArray()
    End Sub

    Public Sub cDXGetGroupInfo(ByVal lHandle As Integer, ByVal sFile As String, ByRef aGroupNames As String(), ByRef aChannelCounts As Integer(), ByRef aChannelLists As String())
        GroupInfo(Load(sFile, "DX"), aGroupNames, aChannelCounts, aChannelLists)
    End Sub

    Public Sub cDXADVGetGroupInfo(ByVal lHandle As Integer, ByVal sFile As String, ByRef aGroupNames As String(), ByRef aChannelCounts As Integer(), ByRef aChannelLists As String())
        GroupInfo(Load(sFile, "DXADV"), aGroupNames, aChannelCounts, aChannelLists)
    End Sub

    Public Sub cDXPGetGroupInfo(ByVal lHandle As Integer, ByVal sFile As String, ByRef aGroupNames As String(), ByRef aChannelCounts As Integer(), ByRef aChannelLists As String())
        GroupInfo(Load(sFile, "DXP"), aGroupNames, aChannelCounts, aChannelLists)
    End Sub

    Public Sub cMXGetGroupInfo(ByVal lHandle As Integer, ByVal sFile As String, ByRef aGroupNames As String(), ByRef aChannelCounts As Integer(), ByRef aChannelLists As String())
        GroupInfo(Load(sFile, "MX"), aGroupNames, aChannelCounts, aChannelLists)
    End Sub

    Public Sub cCXGetGroupInfo(ByVal lHandle As Integer, ByVal sFile As String, ByRef aGroupNames As String(), ByRef aChannelCounts As Integer(), ByRef aChannelLists As String())
        GroupInfo(Load(sFile, "CX"), aGroupNames, aChannelCounts, aChannelLists)
    End Sub

    Public Sub cGXGetGroupInfo(ByVal lHandle As Integer, ByVal sFile As String, ByRef aGroupNames As String(), ByRef aChannelCounts As Integer(), ByRef aChannelLists As String())
        GroupInfo(Load(sFile, "GX"), aGroupNames, aChannelCounts, aChannelLists)
    End Sub

    Public Function cGXGetGroupInfoEx(ByVal lHandle As Integer, ByVal sFile As String) As List(Of cls_ListGroups)
        Return Load(sFile, "GX").Rows("Groups").ConvertAll(Function(g) New cls_ListGroups With {.sGroupName = CellText(g, "Name"), .sGroupChannelList = String.Join(",", GroupChannels(g))})
    End Function

#End Region

#Region "helpers the program calls"

    ''' <summary>The characters of sText that are in sChars (bKeep True) or not in them (bKeep False).</summary>
    Public Function cfkt_StrFilter(ByVal sText As String, ByVal sChars As String, ByVal bKeep As Boolean) As String
        Dim sb As New System.Text.StringBuilder
        For Each ch As Char In If(sText, "")
            If (sChars.IndexOf(ch) >= 0) = bKeep Then sb.Append(ch)
        Next
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Milliseconds since 1970-01-01 of a date and time such as "2024/03/01 10:00:00.250", read with
    ''' sFormat when given; "" when the text is no date and time.
    ''' </summary>
    Public Function cfkt_DateTimeToMsec(ByVal sDateTime As String, ByVal sFormat As String) As String
        Dim stamp As DateTime
        Dim formats As String() = If(String.IsNullOrEmpty(sFormat), {"yyyy/MM/dd HH:mm:ss.fff", "yyyy/MM/dd HH:mm:ss"}, {sFormat})
        If Not DateTime.TryParseExact(If(sDateTime, "").Trim(), formats, Inv, DateTimeStyles.None, stamp) Then Return ""
        Return CLng((stamp - New DateTime(1970, 1, 1)).TotalMilliseconds).ToString(Inv)
    End Function

    ''' <summary>
    ''' The value of a logarithmic channel (LinScale 3): dValue, a position within the scale
    ''' dScaleMin..dScaleMax, mapped onto the decades 10^lLogMin..10^lLogMax.
    ''' </summary>
    Public Function cfkt_logvalue(ByVal dValue As Double, ByVal lLogMax As Integer, ByVal lLogMin As Integer, ByVal dScaleMin As Double, ByVal dScaleMax As Double) As Double
        If dScaleMax = dScaleMin Then Return Math.Pow(10, lLogMin)
        Return Math.Pow(10, lLogMin + (dValue - dScaleMin) / (dScaleMax - dScaleMin) * (lLogMax - lLogMin))
    End Function

#End Region

End Class
