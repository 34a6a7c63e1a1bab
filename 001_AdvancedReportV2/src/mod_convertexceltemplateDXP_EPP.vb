' Keeps one module-wide set of private scalar fields and arrays, and provides sub_ClearValues to
' set the scalar fields back to their defaults. Visual Basic module fields are shared, so each
' value has one copy for the whole application and carries over from one use to the next. The
' reset is therefore what separates one use from the next. sub_ClearValues assigns every field
' from lCRCStatus through sSignHardw1, in declaration order, but leaves the dy_-prefixed fields
' and lHandle alone. Code that needs a clean state must call it before filling the fields again.
Partial Module mod_convertexceltemplateDXP_EPP
    ''' <summary>
    ''' sub_ClearValues does not assign this field, so the value it last held survives a reset.
    ''' </summary>
    Private dy_iReturnValue As Integer
    ''' <summary>
    ''' This is the first field sub_ClearValues resets. Every field from here down to sSignHardw1
    ''' has a matching assignment there.
    ''' </summary>
    Private lCRCStatus As Integer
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
    ''' This is the only Short among the numeric fields, so it holds just -32768 to 32767, while the
    ''' other counters are 32-bit Integers. The constant 0 assigned in the reset fits, so no
    ''' conversion error arises.
    ''' </summary>
    Private iChannelNo As Short
    Private sChannelName As String
    Private sChannelTag As String
    Private sChannelUnit As String
    Private lChannelType As Integer
    Private lChannelDecPoint As Integer
    Private lChannelColor As Integer
    ''' <summary>
    ''' These are the only Double fields here, and the reset gives both 0.0. A range read right
    ''' after a reset is therefore 0.0 to 0.0 until new values are stored.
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
    ''' <summary>
    ''' This is the last field that sub_ClearValues resets. Fields declared below it keep their
    ''' values across a call.
    ''' </summary>
    Private sSignHardw1 As String
    ''' <summary>
    ''' sub_ClearValues neither reassigns nor erases any of the eight arrays declared here. Once
    ''' assigned, their sizes and contents persist through resets. Until then, each is Nothing, and
    ''' indexing it throws.
    ''' </summary>
    Private dy_ArrayChNo As String()
    ''' <summary>
    ''' sub_ClearValues does not reset this offset, so a value set earlier still applies after the
    ''' reset.
    ''' </summary>
    Private dy_lWriteDataNegativOffset As Integer
    Private dy_ArrayChannelRow As Integer()
    Private dy_ArrayChannelCol As Integer()
    Private dy_ArrayChannelSheet As Integer()
    Private dy_ArrayLinearScaleFlag As Integer()
    Private dy_ArrayAlrmChannelRow As Integer()
    Private dy_ArrayAlrmChannelCol As Integer()
    Private dy_ArrayAlrmChannelSheet As Integer()
    ''' <summary>
    ''' sub_ClearValues does not clear this field, so a value stored earlier is still present after
    ''' the scalar fields are reset.
    ''' </summary>
    Private lHandle As Integer
    ''' <summary>
    ''' This Short is separate from iChannelNo, and only iChannelNo is zeroed by sub_ClearValues.
    ''' </summary>
    Private dy_iChannelno As Short

    ''' <summary>
    ''' Resets the fields by direct assignment, with no branching. Each String gets "" rather than
    ''' Nothing, and each numeric field gets zero. After a call, member calls such as .Length or
    ''' .Trim on any of these strings return results instead of throwing. A second call in a row
    ''' changes nothing.
    ''' </summary>
    Private Sub sub_ClearValues()
        lCRCStatus = 0
        ' After this line, sFileType.Length returns 0. If the field held Nothing instead, the same
        ' call would raise a NullReferenceException.
        sFileType = ""
        lFileType = 0
        sDeviceType = ""
        sSerialNo = ""
        sFileMessage = ""
        lMeasChannelCount = 0
        lMathChannelCount = 0
        lExtChannelCount = 0
        lValidDataCount = 0
        sStartTime = ""
        sEndTime = ""
        sSampleRate = ""
        sTimeCorrect = ""
        sTriggerDateTime = ""
        sTriggerDate = ""
        sTriggerTime = ""
        lTriggerNo = 0
        lUserInfo = 0
        sStartUser = ""
        sStopUser = ""
        sStartedBy = ""
        sStoppedBy = ""
        sStartingCond = ""
        sDividingCond = ""
        lGroupNum = 0
        lChInGrpNum = 0
        sGroupName = ""
        lAlarmNum = 0
        lEventNum = 0
        lBlockNum = 0
        lAlarmON = 0
        lOperatinglogNum = 0
        lAlarmLevels = 0
        lBatchFlag = 0
        sBatchApplication = ""
        sBatchSupervisor = ""
        sBatchManager = ""
        sBatchName = ""
        lBatchNo = 0
        sBatchCommentUser = ""
        sBatchCommentTime = ""
        sBatchComment1 = ""
        sBatchComment2 = ""
        sBatchComment3 = ""
        lCommentNumbers = 0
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
        lAlarmChannelNo = 0
        lAlarmStartNo = 0
        lAlarmEndNo = 0
        lAlarmLevel = 0
        sAlarmStartDate = ""
        sAlarmStartTime = ""
        sAlarmEndDate = ""
        sAlarmEndTime = ""
        sAlarmType = ""
        sAlarmTypeShort = ""
        sAlarmStatus = ""
        lAlarmAckNo = 0
        sAlarmAckDate = ""
        sAlarmAckTime = ""
        lAlarmAckUserFlag = 0
        sAlarmAckUser = ""
        lEventScanNo = 0
        sEventDate = ""
        sEventTime = ""
        sEventStr = ""
        sEventUser = ""
        sEventDataType = ""
        lEventMessageNo = 0
        lEventUserInfo = 0
        sEventActDate = ""
        sEventActTime = ""
        sEventActDataType = ""
        ' The field is a Short, and the constant 0 is in range for Short.
        iChannelNo = 0
        sChannelName = ""
        sChannelTag = ""
        sChannelUnit = ""
        lChannelType = 0
        lChannelDecPoint = 0
        lChannelColor = 0
        ' Both limits are reset to the same 0.0, so code that computes a span from them gets zero
        ' until real values are stored.
        dChannelMinVal = 0.0
        dChannelMaxVal = 0.0
        lChannelyAxis = 0
        lChannellinScl = 0
        lChannellogMin = 0
        lChannellogMax = 0
        lChannelDataType = 0
        sBatchstartAction = ""
        sBatchStartUser = ""
        sBatchstopAction = ""
        sBatchStopUser = ""
        sSignUser1 = ""
        sSignSts1 = ""
        sSignComment1 = ""
        sSignDate1 = ""
        sSignTime1 = ""
        ' This list follows the declaration order exactly. A field added between lCRCStatus and
        ' sSignHardw1 needs its own line here, or it keeps the previous use's value after a reset.
        sSignHardw1 = ""
    End Sub
End Module
