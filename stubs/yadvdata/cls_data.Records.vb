' Stand-in for the maker's recorder-file reader library yadvdata, which is not to be had.
' This part of cls_data: batch information, alarms, events (MX marks, CX control and PV events),
' the audit trail (operation log) and signatures, from the tables of README.md. iIndex counts the
' table rows from 0; past the end the outputs read "" and 0. The demo flag of the ...Ex readers is
' accepted and not used: the program marks demo rows itself when it writes them.
Imports yadvdata.RecorderFile

Partial Public Class cls_data

#Region "batch"

    ''' <summary>The comment of [BatchComments] row iIndex.</summary>
    Private Shared Function Comment(ByVal f As RecorderFile, ByVal iIndex As Integer) As String
        Return CellText(f.Row("BatchComments", iIndex), "Comment")
    End Function

    Private Shared Function CommentUser(ByVal f As RecorderFile, ByVal iIndex As Integer) As String
        Return CellText(f.Row("BatchComments", iIndex), "User")
    End Function

    Private Shared Function CommentTime(ByVal f As RecorderFile, ByVal iIndex As Integer) As String
        Dim r As Dictionary(Of String, String) = f.Row("BatchComments", iIndex)
        Return (CellText(r, "Date") & " " & CellText(r, "Time")).Trim()
    End Function

    Private Shared Function BatchText(ByVal f As RecorderFile, ByVal iIndex As Integer, Optional ByVal sColumn As String = "Text") As String
        Return CellText(f.Row("BatchTexts", iIndex), sColumn)
    End Function

    ''' <summary>The batch comments, then the batch texts.</summary>
    Private Shared Function BatchList(ByVal f As RecorderFile) As List(Of cls_ListBatchData)
        Dim list As List(Of cls_ListBatchData) = f.Rows("BatchComments").ConvertAll(Function(r) New cls_ListBatchData With {
            .lBatchCommentNo = CellInt(r, "No"), .sbatchCoomentUser = CellText(r, "User"), .sBatchCommentDate = CellText(r, "Date"),
            .sBatchCommentTime = CellText(r, "Time"), .sBatchComment = CellText(r, "Comment")})
        list.AddRange(f.Rows("BatchTexts").ConvertAll(Function(r) New cls_ListBatchData With {
            .lBatchTextNo = CellInt(r, "No"), .sBatchTextTitel = CellText(r, "Title"), .sbatchText = CellText(r, "Text")}))
        Return list
    End Function

    Public Sub cCXGetBatchInfo(ByVal lHandle As Integer, ByVal sFile As String, ByRef lBatchFlag As Integer, ByRef sBatchName As String, ByRef lBatchNo As Integer, ByRef sBatchApplication As String,
                               ByRef sStartedBy As String, ByRef sBatchStartUser As String, ByRef sStoppedBy As String, ByRef sBatchStopUser As String,
                               ByRef sBatchComment1 As String, ByRef sBatchComment2 As String, ByRef sBatchComment3 As String, ByRef lBatchCommentCount As Integer)
        Dim f As RecorderFile = Load(sFile, "CX")
        lBatchFlag = f.Number("lBatchFlag") : sBatchName = f.Value("sBatchName") : lBatchNo = f.Number("lBatchNo") : sBatchApplication = f.Value("sBatchApplication")
        sStartedBy = f.Value("sStartedBy") : sBatchStartUser = f.Value("sBatchStartUser") : sStoppedBy = f.Value("sStoppedBy") : sBatchStopUser = f.Value("sBatchStopUser")
        sBatchComment1 = Comment(f, 0) : sBatchComment2 = Comment(f, 1) : sBatchComment3 = Comment(f, 2) : lBatchCommentCount = f.Number("lBatchCommentCount")
    End Sub

    Public Sub cDXPGetBatchInfo(ByVal lHandle As Integer, ByVal sFile As String, ByRef lBatchFlag As Integer, ByRef sBatchName As String, ByRef lBatchNo As Integer, ByRef sBatchApplication As String,
                                ByRef sBatchSupervisor As String, ByRef sBatchManager As String, ByRef sBatchComment1 As String, ByRef sBatchComment2 As String, ByRef sBatchComment3 As String,
                                ByRef sBatchCMMTusername1 As String, ByRef sBatchCMMTTime1 As String, ByRef sBatchCMMTusername2 As String, ByRef sBatchCMMTTime2 As String,
                                ByRef sBatchCMMTusername3 As String, ByRef sBatchCMMTTime3 As String, ByRef lCommentNumbers As Integer)
        Dim f As RecorderFile = Load(sFile, "DXP")
        lBatchFlag = f.Number("lBatchFlag") : sBatchName = f.Value("sBatchName") : lBatchNo = f.Number("lBatchNo") : sBatchApplication = f.Value("sBatchApplication")
        sBatchSupervisor = f.Value("sBatchSupervisor") : sBatchManager = f.Value("sBatchManager")
        sBatchComment1 = Comment(f, 0) : sBatchComment2 = Comment(f, 1) : sBatchComment3 = Comment(f, 2)
        sBatchCMMTusername1 = CommentUser(f, 0) : sBatchCMMTTime1 = CommentTime(f, 0) : sBatchCMMTusername2 = CommentUser(f, 1) : sBatchCMMTTime2 = CommentTime(f, 1)
        sBatchCMMTusername3 = CommentUser(f, 2) : sBatchCMMTTime3 = CommentTime(f, 2) : lCommentNumbers = f.Number("lCommentNumbers")
    End Sub

    Public Function cDXADVGetBatchInfo(ByVal lHandle As Integer, ByVal sFile As String, ByRef lBatchFlag As Integer, ByRef sBatchName As String, ByRef lBatchNo As Integer, ByRef sBatchApplication As String,
                                       ByRef sBatchComment1 As String, ByRef sBatchComment2 As String, ByRef sBatchComment3 As String,
                                       ByRef sBatchstartAction As String, ByRef sBatchStartUser As String, ByRef sBatchstopAction As String, ByRef sBatchStopUser As String,
                                       ByRef sBatchText1 As String, ByRef sBatchText2 As String, ByRef sBatchText3 As String, ByRef sBatchText4 As String,
                                       ByRef sBatchText5 As String, ByRef sBatchText6 As String, ByRef sBatchText7 As String, ByRef sBatchText8 As String,
                                       ByRef sBatchCMMTusername1 As String, ByRef sBatchCMMTTime1 As String, ByRef sBatchCMMTusername2 As String, ByRef sBatchCMMTTime2 As String,
                                       ByRef sBatchCMMTusername3 As String, ByRef sBatchCMMTTime3 As String) As List(Of cls_ListBatchData)
        Dim f As RecorderFile = Load(sFile, "DXADV")
        lBatchFlag = f.Number("lBatchFlag") : sBatchName = f.Value("sBatchName") : lBatchNo = f.Number("lBatchNo") : sBatchApplication = f.Value("sBatchApplication")
        sBatchComment1 = Comment(f, 0) : sBatchComment2 = Comment(f, 1) : sBatchComment3 = Comment(f, 2)
        sBatchstartAction = f.Value("sBatchstartAction") : sBatchStartUser = f.Value("sBatchStartUser") : sBatchstopAction = f.Value("sBatchstopAction") : sBatchStopUser = f.Value("sBatchStopUser")
        sBatchText1 = BatchText(f, 0) : sBatchText2 = BatchText(f, 1) : sBatchText3 = BatchText(f, 2) : sBatchText4 = BatchText(f, 3)
        sBatchText5 = BatchText(f, 4) : sBatchText6 = BatchText(f, 5) : sBatchText7 = BatchText(f, 6) : sBatchText8 = BatchText(f, 7)
        sBatchCMMTusername1 = CommentUser(f, 0) : sBatchCMMTTime1 = CommentTime(f, 0) : sBatchCMMTusername2 = CommentUser(f, 1) : sBatchCMMTTime2 = CommentTime(f, 1)
        sBatchCMMTusername3 = CommentUser(f, 2) : sBatchCMMTTime3 = CommentTime(f, 2)
        Return BatchList(f)
    End Function

    Public Function cGXGetBatchInfo(ByVal lHandle As Integer, ByVal sFile As String, ByRef lBatchFlag As Integer, ByRef sBatchName As String, ByRef lBatchNo As Integer, ByRef sBatchApplication As String,
                                    ByRef sBatchComment1 As String, ByRef sBatchComment2 As String, ByRef sBatchComment3 As String,
                                    ByRef sBatchstartAction As String, ByRef sBatchStartUser As String, ByRef sBatchstopAction As String, ByRef sBatchStopUser As String,
                                    ByRef sBatchTextTitel1 As String, ByRef sBatchText1 As String, ByRef sBatchTextTitel2 As String, ByRef sBatchText2 As String,
                                    ByRef sBatchTextTitel3 As String, ByRef sBatchText3 As String, ByRef sBatchTextTitel4 As String, ByRef sBatchText4 As String,
                                    ByRef sBatchTextTitel5 As String, ByRef sBatchText5 As String, ByRef sBatchTextTitel6 As String, ByRef sBatchText6 As String,
                                    ByRef sBatchInfo1 As String, ByRef sBatchInfo2 As String) As List(Of cls_ListBatchData)
        Dim f As RecorderFile = Load(sFile, "GX")
        lBatchFlag = f.Number("lBatchFlag") : sBatchName = f.Value("sBatchName") : lBatchNo = f.Number("lBatchNo") : sBatchApplication = f.Value("sBatchApplication")
        sBatchComment1 = Comment(f, 0) : sBatchComment2 = Comment(f, 1) : sBatchComment3 = Comment(f, 2)
        sBatchstartAction = f.Value("sBatchstartAction") : sBatchStartUser = f.Value("sBatchStartUser") : sBatchstopAction = f.Value("sBatchstopAction") : sBatchStopUser = f.Value("sBatchStopUser")
        sBatchTextTitel1 = BatchText(f, 0, "Title") : sBatchText1 = BatchText(f, 0) : sBatchTextTitel2 = BatchText(f, 1, "Title") : sBatchText2 = BatchText(f, 1)
        sBatchTextTitel3 = BatchText(f, 2, "Title") : sBatchText3 = BatchText(f, 2) : sBatchTextTitel4 = BatchText(f, 3, "Title") : sBatchText4 = BatchText(f, 3)
        sBatchTextTitel5 = BatchText(f, 4, "Title") : sBatchText5 = BatchText(f, 4) : sBatchTextTitel6 = BatchText(f, 5, "Title") : sBatchText6 = BatchText(f, 5)
        sBatchInfo1 = f.Value("sBatchInfo1") : sBatchInfo2 = f.Value("sBatchInfo2")
        Return BatchList(f)
    End Function

#End Region

#Region "alarms"

    Public Sub cDXGetAlarmInfo(ByVal lHandle As Integer, ByVal sFile As String, ByVal iIndex As Integer, ByRef lAlarmChannelNo As Integer, ByRef lAlarmStartNo As Integer, ByRef sAlarmStartDate As String, ByRef sAlarmStartTime As String,
                               ByRef lAlarmEndNo As Integer, ByRef sAlarmEndDate As String, ByRef sAlarmEndTime As String, ByRef sAlarmType As String, ByRef lAlarmLevel As Integer)
        Dim r As Dictionary(Of String, String) = Load(sFile, "DX").Row("Alarms", iIndex)
        lAlarmChannelNo = CellInt(r, "Channel") : lAlarmStartNo = CellInt(r, "StartNo") : sAlarmStartDate = CellText(r, "StartDate") : sAlarmStartTime = CellText(r, "StartTime")
        lAlarmEndNo = CellInt(r, "EndNo") : sAlarmEndDate = CellText(r, "EndDate") : sAlarmEndTime = CellText(r, "EndTime") : sAlarmType = CellText(r, "Type") : lAlarmLevel = CellInt(r, "Level")
    End Sub

    Public Sub cDXPGetAlarmInfo(ByVal lHandle As Integer, ByVal sFile As String, ByVal iIndex As Integer, ByRef lAlarmChannelNo As Integer, ByRef lAlarmStartNo As Integer, ByRef sAlarmStartDate As String, ByRef sAlarmStartTime As String,
                                ByRef lAlarmEndNo As Integer, ByRef sAlarmEndDate As String, ByRef sAlarmEndTime As String, ByRef sAlarmType As String, ByRef sAlarmTypeShort As String, ByRef lAlarmLevel As Integer,
                                ByRef lAlarmAckNo As Integer, ByRef sAlarmAckDate As String, ByRef sAlarmAckTime As String, ByRef lAlarmAckUserFlag As Integer, ByRef sAlarmAckUser As String)
        Dim r As Dictionary(Of String, String) = Load(sFile, "DXP").Row("Alarms", iIndex)
        lAlarmChannelNo = CellInt(r, "Channel") : lAlarmStartNo = CellInt(r, "StartNo") : sAlarmStartDate = CellText(r, "StartDate") : sAlarmStartTime = CellText(r, "StartTime")
        lAlarmEndNo = CellInt(r, "EndNo") : sAlarmEndDate = CellText(r, "EndDate") : sAlarmEndTime = CellText(r, "EndTime")
        sAlarmType = CellText(r, "Type") : sAlarmTypeShort = CellText(r, "TypeShort") : lAlarmLevel = CellInt(r, "Level")
        lAlarmAckNo = CellInt(r, "AckNo") : sAlarmAckDate = CellText(r, "AckDate") : sAlarmAckTime = CellText(r, "AckTime") : lAlarmAckUserFlag = CellInt(r, "AckUserFlag") : sAlarmAckUser = CellText(r, "AckUser")
    End Sub

    Public Sub cCXGetAlarmInfo(ByVal lHandle As Integer, ByVal sFile As String, ByVal iIndex As Integer, ByRef lAlarmChannelNo As Integer, ByRef lAlarmStartNo As Integer, ByRef sAlarmStartDate As String, ByRef sAlarmStartTime As String,
                               ByRef sAlarmType As String, ByRef sAlarmTypeShort As String, ByRef lAlarmLevel As Integer, ByRef sAlarmAction As String,
                               ByRef lAlarmEndNo As Integer, ByRef sAlarmEndDate As String, ByRef sAlarmEndTime As String,
                               ByRef lAlarmAckNo As Integer, ByRef sAlarmAckDate As String, ByRef sAlarmAckTime As String, ByRef sAlarmAckAction As String, ByRef sAlarmAckUserFlag As String)
        Dim r As Dictionary(Of String, String) = Load(sFile, "CX").Row("Alarms", iIndex)
        lAlarmChannelNo = CellInt(r, "Channel") : lAlarmStartNo = CellInt(r, "StartNo") : sAlarmStartDate = CellText(r, "StartDate") : sAlarmStartTime = CellText(r, "StartTime")
        sAlarmType = CellText(r, "Type") : sAlarmTypeShort = CellText(r, "TypeShort") : lAlarmLevel = CellInt(r, "Level") : sAlarmAction = CellText(r, "Action")
        lAlarmEndNo = CellInt(r, "EndNo") : sAlarmEndDate = CellText(r, "EndDate") : sAlarmEndTime = CellText(r, "EndTime")
        lAlarmAckNo = CellInt(r, "AckNo") : sAlarmAckDate = CellText(r, "AckDate") : sAlarmAckTime = CellText(r, "AckTime")
        sAlarmAckAction = CellText(r, "AckAction") : sAlarmAckUserFlag = CellText(r, "AckUserFlag")
    End Sub

    ''' <summary>sAlarmStatus is the alarm's Action cell.</summary>
    Public Sub cDXADVGetAlarmInfo(ByVal lHandle As Integer, ByVal sFile As String, ByVal iIndex As Integer, ByRef lAlarmChannelNo As Integer, ByRef lAlarmStartNo As Integer, ByRef sAlarmStartDate As String, ByRef sAlarmStartTime As String,
                                  ByRef sAlarmType As String, ByRef sAlarmTypeShort As String, ByRef lAlarmLevel As Integer, ByRef sAlarmStatus As String)
        ShortAlarm(Load(sFile, "DXADV").Row("Alarms", iIndex), lAlarmChannelNo, lAlarmStartNo, sAlarmStartDate, sAlarmStartTime, sAlarmType, sAlarmTypeShort, lAlarmLevel, sAlarmStatus)
    End Sub

    Public Sub cGXGetAlarmInfo(ByVal lHandle As Integer, ByVal sFile As String, ByVal iIndex As Integer, ByRef lAlarmChannelNo As Integer, ByRef lAlarmStartNo As Integer, ByRef sAlarmStartDate As String, ByRef sAlarmStartTime As String,
                               ByRef sAlarmType As String, ByRef sAlarmTypeShort As String, ByRef lAlarmLevel As Integer, ByRef sAlarmAction As String)
        ShortAlarm(Load(sFile, "GX").Row("Alarms", iIndex), lAlarmChannelNo, lAlarmStartNo, sAlarmStartDate, sAlarmStartTime, sAlarmType, sAlarmTypeShort, lAlarmLevel, sAlarmAction)
    End Sub

    Private Shared Sub ShortAlarm(ByVal r As Dictionary(Of String, String), ByRef lAlarmChannelNo As Integer, ByRef lAlarmStartNo As Integer, ByRef sAlarmStartDate As String, ByRef sAlarmStartTime As String,
                                  ByRef sAlarmType As String, ByRef sAlarmTypeShort As String, ByRef lAlarmLevel As Integer, ByRef sAlarmAction As String)
        lAlarmChannelNo = CellInt(r, "Channel") : lAlarmStartNo = CellInt(r, "StartNo") : sAlarmStartDate = CellText(r, "StartDate") : sAlarmStartTime = CellText(r, "StartTime")
        sAlarmType = CellText(r, "Type") : sAlarmTypeShort = CellText(r, "TypeShort") : lAlarmLevel = CellInt(r, "Level") : sAlarmAction = CellText(r, "Action")
    End Sub

    ''' <summary>MX alarms carry the values at which they went on and off.</summary>
    Public Sub cMXGetAlarmInfo(ByVal lHandle As Integer, ByVal sFile As String, ByVal iIndex As Integer, ByRef lAlarmChannelNo As Integer, ByRef sAlarmType As String, ByRef sAlarmTypeShort As String,
                               ByRef dAlarmOnValue As Double, ByRef dAlarmOffValue As Double)
        Dim r As Dictionary(Of String, String) = Load(sFile, "MX").Row("Alarms", iIndex)
        lAlarmChannelNo = CellInt(r, "Channel") : sAlarmType = CellText(r, "Type") : sAlarmTypeShort = CellText(r, "TypeShort")
        dAlarmOnValue = CellDbl(r, "OnValue") : dAlarmOffValue = CellDbl(r, "OffValue")
    End Sub

    ''' <summary>Every alarm; sAlarmChannelName is the Tag of the alarm's channel.</summary>
    Private Shared Function AlarmList(ByVal f As RecorderFile) As List(Of cls_ListAlarmValues)
        Return f.Rows("Alarms").ConvertAll(Function(r) New cls_ListAlarmValues With {
            .lAlarmChannelNo = CellInt(r, "Channel"), .sAlarmChannelName = CellText(f.Channel(CellInt(r, "Channel")), "Tag"), .lAlarmLevel = CellInt(r, "Level"),
            .sAlarmType = CellText(r, "Type"), .sAlarmTypeShort = CellText(r, "TypeShort"), .sAlarmAction = CellText(r, "Action"),
            .lAlarmStartNo = CellInt(r, "StartNo"), .sAlarmStartDate = CellText(r, "StartDate"), .sAlarmStartTime = CellText(r, "StartTime"),
            .lAlarmEndNo = CellInt(r, "EndNo"), .sAlarmEndDate = CellText(r, "EndDate"), .sAlarmEndTime = CellText(r, "EndTime")})
    End Function

    Public Function cDXGetAlarmInfoEx(ByVal lHandle As Integer, ByVal sFile As String, ByVal bDemoVersion As Boolean) As List(Of cls_ListAlarmValues)
        Return AlarmList(Load(sFile, "DX"))
    End Function

    Public Function cDXADVGetAlarmInfoEx(ByVal lHandle As Integer, ByVal sFile As String, ByVal bDemoVersion As Boolean) As List(Of cls_ListAlarmValues)
        Return AlarmList(Load(sFile, "DXADV"))
    End Function

#End Region

#Region "events"

    ' ActDate, ActTime, ActMsec and ActDataType fall back to Date, Time, Msec and DataType.

    Private Shared Function EventCell(ByVal r As Dictionary(Of String, String), ByVal sColumn As String) As String
        Dim value As String = CellText(r, "Act" & sColumn)
        Return If(value.Length > 0, value, CellText(r, sColumn))
    End Function

    Public Sub cDXGetEventInfo(ByVal lHandle As Integer, ByVal sFile As String, ByVal iIndex As Integer, ByRef lEventScanNo As Integer, ByRef sEventDate As String, ByRef sEventTime As String, ByRef sEventDataType As String,
                               ByRef lEventMessageNo As Integer, ByRef lEventUserInfo As Integer, ByRef sEventStr As String, ByRef sEventUser As String)
        EventInfo(Load(sFile, "DX").Row("Events", iIndex), lEventScanNo, sEventDate, sEventTime, sEventDataType, lEventMessageNo, lEventUserInfo, sEventStr, sEventUser)
    End Sub

    Public Sub cDXPGetEventInfo(ByVal lHandle As Integer, ByVal sFile As String, ByVal iIndex As Integer, ByRef lEventScanNo As Integer, ByRef sEventDate As String, ByRef sEventTime As String, ByRef sEventDataType As String,
                                ByRef lEventMessageNo As Integer, ByRef lEventUserInfo As Integer, ByRef sEventStr As String, ByRef sEventUser As String)
        EventInfo(Load(sFile, "DXP").Row("Events", iIndex), lEventScanNo, sEventDate, sEventTime, sEventDataType, lEventMessageNo, lEventUserInfo, sEventStr, sEventUser)
    End Sub

    Public Sub cDXADVGetEventInfo(ByVal lHandle As Integer, ByVal sFile As String, ByVal iIndex As Integer, ByRef lEventScanNo As Integer, ByRef sEventDate As String, ByRef sEventTime As String, ByRef sEventDataType As String,
                                  ByRef lEventMessageNo As Integer, ByRef lEventUserInfo As Integer, ByRef sEventStr As String, ByRef sEventUser As String,
                                  ByRef sEventActDate As String, ByRef sEventActTime As String, ByRef sEventActDataType As String)
        Dim r As Dictionary(Of String, String) = Load(sFile, "DXADV").Row("Events", iIndex)
        EventInfo(r, lEventScanNo, sEventDate, sEventTime, sEventDataType, lEventMessageNo, lEventUserInfo, sEventStr, sEventUser)
        sEventActDate = EventCell(r, "Date") : sEventActTime = EventCell(r, "Time") : sEventActDataType = EventCell(r, "DataType")
    End Sub

    Public Sub cGXGetEventInfo(ByVal lHandle As Integer, ByVal sFile As String, ByVal iIndex As Integer, ByRef lEventScanNo As Integer, ByRef sEventDate As String, ByRef sEventTime As String, ByRef sEventDataType As String,
                               ByRef lEventMessageNo As Integer, ByRef lEventInfo As Integer, ByRef sEventStr As String, ByRef sEventUser As String,
                               ByRef sEventActDate As String, ByRef sEventActTime As String, ByRef sEventActDataType As String)
        Dim r As Dictionary(Of String, String) = Load(sFile, "GX").Row("Events", iIndex)
        EventInfo(r, lEventScanNo, sEventDate, sEventTime, sEventDataType, lEventMessageNo, lEventInfo, sEventStr, sEventUser)
        sEventActDate = EventCell(r, "Date") : sEventActTime = EventCell(r, "Time") : sEventActDataType = EventCell(r, "DataType")
    End Sub

    Public Sub cCXGetEventInfo(ByVal lHandle As Integer, ByVal sFile As String, ByVal iIndex As Integer, ByRef lEventScanNo As Integer, ByRef sEventDate As String, ByRef sEventTime As String, ByRef sEventDataType As String,
                               ByRef lEventMessageNo As Integer, ByRef sEventStr As String, ByRef sEventUser As String, ByRef lEventGroupNo As Integer)
        Dim r As Dictionary(Of String, String) = Load(sFile, "CX").Row("Events", iIndex)
        Dim unused As Integer
        EventInfo(r, lEventScanNo, sEventDate, sEventTime, sEventDataType, lEventMessageNo, unused, sEventStr, sEventUser)
        lEventGroupNo = CellInt(r, "Group")
    End Sub

    Private Shared Sub EventInfo(ByVal r As Dictionary(Of String, String), ByRef lEventScanNo As Integer, ByRef sEventDate As String, ByRef sEventTime As String, ByRef sEventDataType As String,
                                 ByRef lEventMessageNo As Integer, ByRef lEventUserInfo As Integer, ByRef sEventStr As String, ByRef sEventUser As String)
        lEventScanNo = CellInt(r, "ScanNo") : sEventDate = CellText(r, "Date") : sEventTime = CellText(r, "Time") : sEventDataType = CellText(r, "DataType")
        lEventMessageNo = CellInt(r, "MessageNo") : lEventUserInfo = CellInt(r, "UserInfo") : sEventStr = CellText(r, "Message") : sEventUser = CellText(r, "User")
    End Sub

    Public Function cDXADVGetEventInfoEx(ByVal lHandle As Integer, ByVal sFile As String, ByVal bDemoVersion As Boolean) As List(Of cls_ListEvents)
        Return Load(sFile, "DXADV").Rows("Events").ConvertAll(Function(r) New cls_ListEvents With {
            .lEventScanNo = CellInt(r, "ScanNo"), .lEventMessageNo = CellInt(r, "MessageNo"), .sEventStr = CellText(r, "Message"), .sEventUser = CellText(r, "User"),
            .sEventActDate = EventCell(r, "Date"), .sEventActTime = EventCell(r, "Time"), .sEventActDataType = EventCell(r, "DataType"),
            .sEventActTimeWithMsec = EventCell(r, "Time") & "." & CInt(Val(EventCell(r, "Msec"))).ToString("000")})
    End Function

    ''' <summary>The MX marks are the [Events] rows.</summary>
    Public Sub cMXGetMarkInfo(ByVal lHandle As Integer, ByVal sFile As String, ByVal iIndex As Integer, ByRef lMarkColor As Integer, ByRef sMarkDataType As String, ByRef iMarkGroup As Integer, ByRef sMarkMessage As String)
        Dim r As Dictionary(Of String, String) = Load(sFile, "MX").Row("Events", iIndex)
        lMarkColor = CellInt(r, "Color") : sMarkDataType = CellText(r, "DataType") : iMarkGroup = CellInt(r, "Group") : sMarkMessage = CellText(r, "Message")
    End Sub

    ''' <summary>CX control-mode events, the [CtrlEvents] rows.</summary>
    Public Sub cCXGetCtrlModeInfo(ByVal lHandle As Integer, ByVal sFile As String, ByVal iIndex As Integer, ByRef lCtrlModeDataNo As Integer, ByRef sCtrlModeDate As String, ByRef sCtrlModeTime As String,
                                  ByRef sCtrlModeProgRun As String, ByRef sCtrlModeHold As String, ByRef sCtrlModeWait As String, ByRef sCtrlModeAdv As String, ByRef sCtrlModeProgExsit As String,
                                  ByRef lCtrlModeLoopNo As Integer, ByRef sCtrlModeRun As String, ByRef sCtrlModeChangeMode As String, ByRef sCtrlModeStatus As String,
                                  ByRef sCtrlModeTag As String, ByRef sCtrModeComment As String, ByRef sCtrlModeRemote As String)
        Dim r As Dictionary(Of String, String) = Load(sFile, "CX").Row("CtrlEvents", iIndex)
        lCtrlModeDataNo = CellInt(r, "DataNo") : sCtrlModeDate = CellText(r, "Date") : sCtrlModeTime = CellText(r, "Time")
        sCtrlModeProgRun = CellText(r, "ProgRun") : sCtrlModeHold = CellText(r, "Hold") : sCtrlModeWait = CellText(r, "Wait") : sCtrlModeAdv = CellText(r, "Adv") : sCtrlModeProgExsit = CellText(r, "ProgExist")
        lCtrlModeLoopNo = CellInt(r, "LoopNo") : sCtrlModeRun = CellText(r, "Run") : sCtrlModeChangeMode = CellText(r, "ChangeMode") : sCtrlModeStatus = CellText(r, "Status")
        sCtrlModeTag = CellText(r, "Tag") : sCtrModeComment = CellText(r, "Comment") : sCtrlModeRemote = CellText(r, "Remote")
    End Sub

    ''' <summary>CX PV events, the [PVEvents] rows.</summary>
    Public Sub cCXGetTPVEventInfo(ByVal lHandle As Integer, ByVal sFile As String, ByVal iIndex As Integer, ByRef lEventOnDataNo As Integer, ByRef sEventOnDate As String, ByRef sEventOnTime As String,
                                  ByRef lEventOffDataNo As Integer, ByRef sEventOffDate As String, ByRef sEventOffTime As String, ByRef sEventType As String,
                                  ByRef lEventLevel As Integer, ByRef lEventLoopNo As Integer, ByRef sEventKind As String)
        Dim r As Dictionary(Of String, String) = Load(sFile, "CX").Row("PVEvents", iIndex)
        lEventOnDataNo = CellInt(r, "OnNo") : sEventOnDate = CellText(r, "OnDate") : sEventOnTime = CellText(r, "OnTime")
        lEventOffDataNo = CellInt(r, "OffNo") : sEventOffDate = CellText(r, "OffDate") : sEventOffTime = CellText(r, "OffTime")
        sEventType = CellText(r, "Type") : lEventLevel = CellInt(r, "Level") : lEventLoopNo = CellInt(r, "LoopNo") : sEventKind = CellText(r, "Kind")
    End Sub

#End Region

#Region "audit trail and signatures"

    Private Shared Function LogList(ByVal f As RecorderFile) As List(Of cls_ListLog)
        Return f.Rows("Log").ConvertAll(Function(r) New cls_ListLog With {
            .LogNo = CellInt(r, "No"), .logSerial = CellInt(r, "Serial"), .sLogDate = CellText(r, "Date"), .sLogTime = CellText(r, "Time"),
            .sLogTimeWithMsec = CellText(r, "Time") & "." & CellInt(r, "Msec").ToString("000"), .sLogUser = CellText(r, "User"),
            .sLogAction = CellText(r, "Action"), .sLogFactor = CellText(r, "Factor"), .sLogStr = CellText(r, "Text"), .sLogStrSub = CellText(r, "SubText")})
    End Function

    Public Function cDXADVGetLogInfoEx(ByVal lHandle As Integer, ByVal sFile As String, ByVal bDemoVersion As Boolean) As List(Of cls_ListLog)
        Return LogList(Load(sFile, "DXADV"))
    End Function

    Public Function cGXGetLogInfoEx(ByVal lHandle As Integer, ByVal sFile As String, ByVal bDemoVersion As Boolean) As List(Of cls_ListLog)
        Return LogList(Load(sFile, "GX"))
    End Function

    ''' <summary>
    ''' The first lCount [Log] rows into the caller's arrays, one column each: date, time, No,
    ''' Serial, ConfigSerial, DataNo, Factor (input type), Action, ActionShort, User. An array too
    ''' short for the rows is lengthened.
    ''' </summary>
    Public Sub cDXPGetOperatingLogInf(ByVal lHandle As Integer, ByVal sFile As String, ByVal lCount As Integer, ByRef sDate As String(), ByRef sTime As String(),
                                      ByRef lLogNo As Integer(), ByRef lSerial As Integer(), ByRef lConfigSerial As Integer(), ByRef lDataNo As Integer(),
                                      ByRef sInputType As String(), ByRef sAction As String(), ByRef sActionShort As String(), ByRef sUser As String())
        Dim rows As List(Of Dictionary(Of String, String)) = Load(sFile, "DXP").Rows("Log")
        Dim n As Integer = Math.Min(Math.Max(lCount, 0), rows.Count)
        Fit(sDate, n) : Fit(sTime, n) : Fit(lLogNo, n) : Fit(lSerial, n) : Fit(lConfigSerial, n) : Fit(lDataNo, n)
        Fit(sInputType, n) : Fit(sAction, n) : Fit(sActionShort, n) : Fit(sUser, n)
        For i As Integer = 0 To n - 1
            Dim r As Dictionary(Of String, String) = rows(i)
            sDate(i) = CellText(r, "Date") : sTime(i) = CellText(r, "Time") : lLogNo(i) = CellInt(r, "No") : lSerial(i) = CellInt(r, "Serial")
            lConfigSerial(i) = CellInt(r, "ConfigSerial") : lDataNo(i) = CellInt(r, "DataNo") : sInputType(i) = CellText(r, "Factor")
            sAction(i) = CellText(r, "Action") : sActionShort(i) = CellText(r, "ActionShort") : sUser(i) = CellText(r, "User")
        Next
    End Sub

    Private Shared Sub Fit(Of T)(ByRef a As T(), ByVal n As Integer)
        If a Is Nothing OrElse a.Length < n Then ReDim Preserve a(n - 1)
    End Sub

    Private Shared Function SignList(ByVal f As RecorderFile) As List(Of cls_ListSign)
        Return f.Rows("Signatures").ConvertAll(Function(r) New cls_ListSign With {
            .SignNo = CellInt(r, "No"), .sSignUser = CellText(r, "User"), .sSignStatus = CellText(r, "Status"),
            .sSignComment = CellText(r, "Comment"), .sSignDate = CellText(r, "Date"), .sSignTime = CellText(r, "Time")})
    End Function

    Public Function cDXADVFAGetSignEx(ByVal lHandle As Integer, ByVal sFile As String, ByVal bDemoVersion As Boolean) As List(Of cls_ListSign)
        Return SignList(Load(sFile, "DXADV"))
    End Function

    Public Function cGXGetSignEx(ByVal lHandle As Integer, ByVal sFile As String, ByVal bDemoVersion As Boolean) As List(Of cls_ListSign)
        Return SignList(Load(sFile, "GX"))
    End Function

    Public Sub cDXPGetSignData(ByVal lHandle As Integer, ByVal sFile As String, ByVal iIndex As Integer, ByRef sSignUser As String, ByRef sSignStatus As String, ByRef sSignComment As String,
                               ByRef sSignDate As String, ByRef sSignTime As String, ByRef sSignHardware As String)
        Dim r As Dictionary(Of String, String) = Load(sFile, "DXP").Row("Signatures", iIndex)
        sSignUser = CellText(r, "User") : sSignStatus = CellText(r, "Status") : sSignComment = CellText(r, "Comment")
        sSignDate = CellText(r, "Date") : sSignTime = CellText(r, "Time") : sSignHardware = CellText(r, "Hardware")
    End Sub

#End Region

End Class
