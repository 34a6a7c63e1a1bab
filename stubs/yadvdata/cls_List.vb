' Stand-in for the maker's recorder-file reader library yadvdata, which is not to be had: the
' record classes that its list readers (c...Ex, c...GetBatchInfo, c...GetCC1Data) return, with the
' members that the program reads. Filled by cls_data from the plain text file of README.md.

''' <summary>One value of one channel at one [Data] row.</summary>
Public Class cls_ListMeasurementValues
    ''' <summary>The channel number.</summary>
    Public Property Channel As Integer
    ''' <summary>The channel's place in [Channels], from 0.</summary>
    Public Property ChannelIndex As Integer
    Public Property sChannelName As String = ""
    Public Property DecPoint As Integer
    ''' <summary>The row's number in [Data], from 1.</summary>
    Public Property MeasurementIndex As Integer
    Public Property sDate As String = ""
    ''' <summary>Time with milliseconds, HH:mm:ss.fff.</summary>
    Public Property sTime As String = ""
    ''' <summary>Time without milliseconds.</summary>
    Public Property sTimeEasy As String = ""
    ''' <summary>The milliseconds alone, three digits.</summary>
    Public Property sTimeMsec As String = ""
    ''' <summary>Date and time without milliseconds.</summary>
    Public Property sDateTime As String = ""
    ''' <summary>Seconds since 1970-01-01 00:00:00 of the row's date and time.</summary>
    Public Property lTimeInSec As Long
    Public Property ValueMin As Double
    Public Property ValueMax As Double
    Public Property AlarmStatus As Integer

    Friend Function Copy() As cls_ListMeasurementValues
        Return DirectCast(MemberwiseClone(), cls_ListMeasurementValues)
    End Function
End Class

Public Class cls_ListChannelInfo
    Public Property iChannelNo As Integer
    Public Property sChannelTag As String = ""
    Public Property sChannelUnit As String = ""
    Public Property iChannelColor As Integer
    Public Property iChannellinScl As Integer
    Public Property dChannelMin As Double
    Public Property dChannelMax As Double
End Class

Public Class cls_ListGroups
    Public Property sGroupName As String = ""
    ''' <summary>The group's channel numbers, joined with ",".</summary>
    Public Property sGroupChannelList As String = ""
End Class

Public Class cls_ListAlarmValues
    Public Property lAlarmChannelNo As Integer
    Public Property sAlarmChannelName As String = ""
    Public Property lAlarmLevel As Integer
    Public Property sAlarmType As String = ""
    Public Property sAlarmTypeShort As String = ""
    Public Property sAlarmAction As String = ""
    Public Property lAlarmStartNo As Integer
    Public Property sAlarmStartDate As String = ""
    Public Property sAlarmStartTime As String = ""
    Public Property lAlarmEndNo As Integer
    Public Property sAlarmEndDate As String = ""
    Public Property sAlarmEndTime As String = ""
End Class

Public Class cls_ListEvents
    Public Property lEventScanNo As Integer
    Public Property lEventMessageNo As Integer
    Public Property sEventStr As String = ""
    Public Property sEventUser As String = ""
    Public Property sEventActDate As String = ""
    Public Property sEventActTime As String = ""
    Public Property sEventActTimeWithMsec As String = ""
    Public Property sEventActDataType As String = ""
End Class

''' <summary>One audit-trail (operation log) entry.</summary>
Public Class cls_ListLog
    Public Property LogNo As Integer
    Public Property logSerial As Integer
    Public Property sLogDate As String = ""
    Public Property sLogTime As String = ""
    Public Property sLogTimeWithMsec As String = ""
    Public Property sLogUser As String = ""
    Public Property sLogAction As String = ""
    Public Property sLogFactor As String = ""
    Public Property sLogStr As String = ""
    Public Property sLogStrSub As String = ""
End Class

Public Class cls_ListSign
    Public Property SignNo As Integer
    Public Property sSignUser As String = ""
    Public Property sSignStatus As String = ""
    Public Property sSignComment As String = ""
    Public Property sSignDate As String = ""
    Public Property sSignTime As String = ""
End Class

''' <summary>A batch comment (lBatchCommentNo above 0) or a batch text (lBatchTextNo above 0).</summary>
Public Class cls_ListBatchData
    Public Property lBatchCommentNo As Integer
    Public Property sbatchCoomentUser As String = ""
    Public Property sBatchCommentDate As String = ""
    Public Property sBatchCommentTime As String = ""
    Public Property sBatchComment As String = ""
    Public Property lBatchTextNo As Integer
    Public Property sBatchTextTitel As String = ""
    Public Property sbatchText As String = ""
End Class

''' <summary>One CC1 calibration point of a channel.</summary>
Public Class cls_ListCC1Data
    Public Property ChannelNo As Integer
    Public Property SETCount As Integer
    Public Property MeasuredValue As Double
    Public Property TrueValue As Double
End Class
