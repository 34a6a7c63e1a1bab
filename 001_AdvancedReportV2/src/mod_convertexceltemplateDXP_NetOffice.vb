' Holds module-wide state in private fields that every procedure in this module shares: scalar
' header, batch, alarm, event, channel and signature values, plus arrays declared without bounds,
' a handle and a channel number. sub_ClearValues puts each scalar field back to zero or an empty
' string so that values from an earlier use do not carry into the next one. It must run before the
' fields are filled again for that reset to take effect. It does not touch the arrays, the handle,
' dy_iReturnValue, dy_iChannelno or dy_lWriteDataNegativOffset, so those keep their last values
' across a clear.
Imports System.IO
Imports System.Data.SqlClient
Imports NetOffice
Imports NLog

Imports NetOffice.ExcelApi
Imports System.Runtime.InteropServices.Marshal
Imports ADT

Partial Module mod_convertexceltemplateDXP_NetOffice
#Region "Variable Declaration"
    '''''''''''Variable for DXP File'''''''''''''''

    Private dy_iReturnValue As Integer
    ''' <summary>
    ''' Integer fields hold counts, numbers and flags. sub_ClearValues sets each one to Nothing,
    ''' which for an Integer means 0, so after a clear a real count of zero looks the same as a
    ''' value never filled.
    ''' </summary>
    Private lCRCStatus As Integer
    ''' <summary>
    ''' String fields are cleared to "" rather than Nothing, so code that reads them after a clear
    ''' gets an empty string and can call string members on it without a null check.
    ''' </summary>
    Private sFileType As String
    Private lFileType As Integer
    Private sDeviceType As String
    Private sSerialNo As String
    Private sFileMessage As String
    Private lMeasChannelCount As Integer
    Private lMathChannelCount As Integer
    Private lExtChannelCount As Integer
    Private lValidDataCount As Integer
    Private sStartTime As String
    Private sEndTime As String
    Private sSampleRate As String
    Private sTimeCorrect As String
    Private sTriggerDateTime As String
    Private sTriggerDate As String
    Private sTriggerTime As String
    Private lTriggerNo As Integer
    Private lUserInfo As Integer
    Private sStartUser As String
    Private sStopUser As String
    Private sStartedBy As String
    Private sStoppedBy As String
    Private sStartingCond As String
    Private sDividingCond As String
    Private lGroupNum As Integer
    Private lChInGrpNum As Integer
    Private sGroupName As String
    Private lAlarmNum As Integer
    Private lEventNum As Integer
    Private lBlockNum As Integer
    Private lAlarmON As Integer
    Private lOperatinglogNum As Integer
    Private lAlarmLevels As Integer
    Private lBatchFlag As Integer
    Private sBatchApplication As String
    Private sBatchSupervisor As String
    Private sBatchManager As String
    Private sBatchName As String
    Private lBatchNo As Integer
    Private sBatchCommentUser As String
    Private sBatchCommentTime As String
    Private sBatchComment1 As String
    Private sBatchComment2 As String
    Private sBatchComment3 As String
    Private lCommentNumbers As Integer
    ''' <summary>
    ''' The eight batch texts and the three comment user and time pairs are separate numbered
    ''' fields, not arrays, so each one needs its own reset line in sub_ClearValues. Adding a ninth
    ''' text means adding both a declaration and a clearing line.
    ''' </summary>
    Private sBatchText1 As String
    Private sBatchText2 As String
    Private sBatchText3 As String
    Private sBatchText4 As String
    Private sBatchText5 As String
    Private sBatchText6 As String
    Private sBatchText7 As String
    Private sBatchText8 As String
    Private sBatchCMMTusername1 As String
    Private sBatchCMMTTime1 As String
    Private sBatchCMMTusername2 As String
    Private sBatchCMMTTime2 As String
    Private sBatchCMMTusername3 As String
    Private sBatchCMMTTime3 As String
    Private lAlarmChannelNo As Integer
    Private lAlarmStartNo As Integer
    Private lAlarmEndNo As Integer
    Private lAlarmLevel As Integer
    Private sAlarmStartDate As String
    Private sAlarmStartTime As String
    Private sAlarmEndDate As String
    Private sAlarmEndTime As String
    Private sAlarmType As String
    Private sAlarmTypeShort As String
    Private sAlarmStatus As String
    Private lAlarmAckNo As Integer
    Private sAlarmAckDate As String
    Private sAlarmAckTime As String
    Private lAlarmAckUserFlag As Integer
    Private sAlarmAckUser As String
    Private lEventScanNo As Integer
    Private sEventDate As String
    Private sEventTime As String
    Private sEventStr As String
    Private sEventUser As String
    Private sEventDataType As String
    Private lEventMessageNo As Integer
    Private lEventUserInfo As Integer
    Private sEventActDate As String
    Private sEventActTime As String
    Private sEventActDataType As String
    ''' <summary>
    ''' As a Short, this channel number only holds values from -32768 to 32767.
    ''' </summary>
    Private iChannelNo As Short
    Private sChannelName As String
    Private sChannelTag As String
    Private sChannelUnit As String
    Private lChannelType As Integer
    Private lChannelDecPoint As Integer
    Private lChannelColor As Integer
    ''' <summary>
    ''' Both bounds clear to 0.0, so right after a clear the minimum equals the maximum and the
    ''' range has zero width.
    ''' </summary>
    Private dChannelMinVal As Double
    Private dChannelMaxVal As Double
    Private lChannelyAxis As Integer
    Private lChannellinScl As Integer
    Private lChannellogMin As Integer
    Private lChannellogMax As Integer
    Private lChannelDataType As Integer
    Private sBatchstartAction As String
    Private sBatchStartUser As String
    Private sBatchstopAction As String
    Private sBatchStopUser As String
    Private sSignUser1 As String
    Private sSignSts1 As String
    Private sSignComment1 As String
    Private sSignDate1 As String
    Private sSignTime1 As String
    Private sSignHardw1 As String

    ''' <summary>
    ''' At module level Dim is private, the same as Private. These arrays have no bounds, so they
    ''' stay Nothing until they are sized with ReDim, and indexing one before that throws
    ''' NullReferenceException.
    ''' </summary>
    Dim dy_ArrayChNo() As String
    Private dy_lWriteDataNegativOffset As Integer
    ''' <summary>
    ''' The row, column and sheet arrays are sized separately, and nothing in this module keeps
    ''' their lengths equal. Any code that indexes them together must size them alike.
    ''' </summary>
    Dim dy_ArrayChannelRow() As Integer
    Dim dy_ArrayChannelCol() As Integer
    Dim dy_ArrayChannelSheet() As Integer
    Dim dy_ArrayLinearScaleFlag() As Integer

    Dim dy_ArrayAlrmChannelRow() As Integer
    Dim dy_ArrayAlrmChannelCol() As Integer
    Dim dy_ArrayAlrmChannelSheet() As Integer

    ''' <summary>
    ''' Neither this handle nor dy_iChannelno is reset by sub_ClearValues, so both keep their values
    ''' from one use to the next.
    ''' </summary>
    Dim lHandle As Integer
    Dim dy_iChannelno As Short

#End Region

#Region "Sub Clear Values"
    ''' <summary>
    ''' Assigns each scalar field in turn and never reads any field, so the order of the lines does
    ''' not matter. Because the sub is Private, only code in this module can call it.
    ''' </summary>
    Private Sub sub_ClearValues()
        lCRCStatus = Nothing
        sFileType = ""
        lFileType = Nothing
        sDeviceType = ""
        sSerialNo = ""
        sFileMessage = ""
        lMeasChannelCount = Nothing
        lMathChannelCount = Nothing
        lExtChannelCount = Nothing
        lValidDataCount = Nothing
        sStartTime = ""
        sEndTime = ""
        sSampleRate = ""
        sTimeCorrect = ""
        sTriggerDateTime = ""
        sTriggerDate = ""
        sTriggerTime = ""
        lTriggerNo = Nothing
        lUserInfo = Nothing
        sStartUser = ""
        sStopUser = ""
        sStartedBy = ""
        sStoppedBy = ""
        sStartingCond = ""
        sDividingCond = ""
        lGroupNum = Nothing
        lChInGrpNum = Nothing
        sGroupName = ""
        lAlarmNum = Nothing
        lEventNum = Nothing
        lBlockNum = Nothing
        lAlarmON = Nothing
        lOperatinglogNum = Nothing
        lAlarmLevels = Nothing
        lBatchFlag = Nothing
        sBatchApplication = ""
        sBatchSupervisor = ""
        sBatchManager = ""
        sBatchName = ""
        lBatchNo = Nothing
        sBatchCommentUser = ""
        sBatchCommentTime = ""
        sBatchComment1 = ""
        sBatchComment2 = ""
        sBatchComment3 = ""
        lCommentNumbers = Nothing
        sBatchText1 = ""
        sBatchText2 = ""
        sBatchText3 = ""
        sBatchText4 = ""
        sBatchText5 = ""
        sBatchText6 = ""
        sBatchText7 = ""
        sBatchText8 = ""
        sBatchCMMTusername1 = ""
        sBatchCMMTTime1 = ""
        sBatchCMMTusername2 = ""
        sBatchCMMTTime2 = ""
        sBatchCMMTusername3 = ""
        sBatchCMMTTime3 = ""
        lAlarmChannelNo = Nothing
        lAlarmStartNo = Nothing
        lAlarmEndNo = Nothing
        lAlarmLevel = Nothing
        sAlarmStartDate = ""
        sAlarmStartTime = ""
        sAlarmEndDate = ""
        sAlarmEndTime = ""
        sAlarmType = ""
        sAlarmTypeShort = ""
        sAlarmStatus = ""
        lAlarmAckNo = Nothing
        sAlarmAckDate = ""
        sAlarmAckTime = ""
        lAlarmAckUserFlag = Nothing
        sAlarmAckUser = ""
        lEventScanNo = Nothing
        sEventDate = ""
        sEventTime = ""
        sEventStr = ""
        sEventUser = ""
        sEventDataType = ""
        lEventMessageNo = Nothing
        lEventUserInfo = Nothing
        sEventActDate = ""
        sEventActTime = ""
        sEventActDataType = ""
        ' The parentheses around Nothing change nothing; converting Nothing to Short gives 0.
        iChannelNo = (Nothing)
        sChannelName = ""
        sChannelTag = ""
        sChannelUnit = ""
        lChannelType = Nothing
        lChannelDecPoint = Nothing
        lChannelColor = Nothing
        ' Converting Nothing to Double gives 0.0 for both bounds.
        dChannelMinVal = Nothing
        dChannelMaxVal = Nothing
        lChannelyAxis = Nothing
        lChannellinScl = Nothing
        lChannellogMin = Nothing
        lChannellogMax = Nothing
        lChannelDataType = Nothing
        sBatchstartAction = ""
        sBatchStartUser = ""
        sBatchstopAction = ""
        sBatchStopUser = ""
        sSignUser1 = ""
        sSignSts1 = ""
        sSignComment1 = ""
        sSignDate1 = ""
        sSignTime1 = ""
        sSignHardw1 = ""

    End Sub
#End Region


End Module
