Option Strict Off
Option Explicit On

Imports System.Text.RegularExpressions
Imports System.IO
Imports NLog

Partial Module mod_convert

#Region "Variables_HDR"

    ''' <summary>
    ''' sub_ClearValues does not reset this flag, so it keeps the previous file's result until it is
    ''' set again.
    ''' </summary>
    Dim dy_bStatusOK As Boolean               'file OK

    Dim lCRCStatus As Integer

    '==========================================================
    'File Header Block
    Dim sFileType As String                     'file type
    Dim lFileType As Integer                     'file type
    Dim sDeviceType As String                     'Device Type
    Dim sSerialNo As String                 'Serial Number
    Dim sFileMessage As String                     'NewFile Message: Normal oder quickViewer
    Dim lMeasChannelCount As Integer               'number of configured measuring Channels
    Dim lMathChannelCount As Integer               'number of math Channels
    Dim lExtChannelCount As Integer               'number of extern channels
    Dim lValidDataCount As Integer               'number of valid data
    Dim sStartTime As String                     'start time of reccord
    Dim sEndTime As String                     'stop time of reccord
    Dim sSampleRate As String                     'Sample rate of recorder in [s]
    Dim sTimeCorrect As String                     'Time Correction
    Dim sTriggerDateTime As String                     'Trigger Date 
    Dim sTriggerDate As String                     'Trigger Date 
    Dim sTriggerTime As String                     'Trigger Time      
    Dim lTriggerNo As Integer                    'Number of Triggers after Start that occured on the  Recorder
    '=========================================================

    '=========================================================
    'User Information Block
    Dim lUserInfo As Integer              'Number of users that didthis command Line Recorder   :1 -> 255
    Dim sStartUser As String                     'User at first position: The starter
    Dim sStopUser As String                     'User at last position: The last one who makes the file
    Dim sStartedBy As String                     'Rec started by or used first by
    Dim sStoppedBy As String                     'Rec Stopen by or used last by
    '==========================================================

    '==========================================================
    'Startbedin Block
    Dim sStartingCond As String                     ' true : stoped ; false : started
    '==========================================================

    '==========================================================
    'Scan Information Block
    Dim lGroupNum As Integer                'number of groups        
    Dim lChInGrpNum As Integer                'channels in group1
    Dim sGroupName As String                     'Name of Group
    Dim sDividingCond As String                     ' true: dividing on; false : dividing off
    '==========================================================

    '==========================================================
    'Alarm Block
    Dim lAlarmNum As Integer                'number of alarms that occourd
    '==========================================================

    '==========================================================
    'Event Block
    Dim lEventNum As Integer                'number of other pars that occorced during recording = event
    '==========================================================

    '=========================================================
    'Batch Block

    Dim lBlockNum As Integer                'number of batch information in block
    Dim lAlarmON As Integer                'flag for alarm function on = running
    Dim lAlarmLevels As Integer                'number of alarm levels (possible limit levels per Channel
    Dim lOperatinglogNum As Integer                'number of Operating  Logs (500 online - > should better only 4 : saved in Block0
    Dim lBatchFlag As Integer                'number of groups ini this file

    Dim sBatchApplication As String                     'Application Name
    Dim sBatchSupervisor As String                     'Batch company
    Dim sBatchManager As String                     'Manager in formation
    Dim sBatchName As String                     'Batch Name
    Dim lBatchNo As Integer                    'Number of Batchs
    Dim sBatchCommentUser As String                     'User that makes comment
    Dim sBatchCommentTime As String                     'Comnent Time
    Dim sBatchComment1 As String                     'Comment one for batch
    Dim sBatchComment2 As String                     'comment two for batch
    Dim sBatchComment3 As String                     'comment three for batch
    Dim sBatchText1 As String                     'Batch string 1
    Dim sBatchText2 As String                     'Batch string 2
    Dim sBatchText3 As String                     'Batch string 3
    Dim sBatchText4 As String                     'Batch string 4
    Dim sBatchText5 As String                     'Batch string 5  == Meanig now:
    Dim sBatchText6 As String                     'Batch string 6
    Dim sBatchText7 As String                     'Batch string 7
    Dim sBatchText8 As String                     'Batch string 8

    Dim sBatchCMMTusername1 As String                     'Comnents Loginuser name 1
    Dim sBatchCMMTTime1 As String                     'Commentcomment time 1
    Dim sBatchCMMTusername2 As String                     'Comnents Loginuser name 2
    Dim sBatchCMMTTime2 As String                     'Commentcomment time 2
    Dim sBatchCMMTusername3 As String                     'Comnents Loginuser name 3
    Dim sBatchCMMTTime3 As String                     'Commentcomment time 3
    '==========================================================

    '==========================================================
    'Alarm
    Dim lAlarmChannelNo As Integer                'Channel Number
    Dim lAlarmStartNo As Integer                'Start Number in Measdata (where trange shout be started)
    Dim lAlarmEndNo As Integer                'end number in measdata (where trange schould be stopped)
    Dim lAlarmLevel As Integer                'alarm level (HHH; HH; H; M; L; LL; BatchNoLimit)
    Dim sAlarmStartDate As String                     'startdate in textformat
    Dim sAlarmStartTime As String                     'start time in textformat
    Dim sAlarmEndDate As String                     'enddate in texformat
    Dim sAlarmEndTime As String                     'end time in textformat
    Dim sAlarmType As String                     'alarm type Low High Rate Security
    Dim sAlarmTypeShort As String                     'alarmtype Low, High, Rate, Secu
    Dim sAlarmStatus As String                     'alarm status at start and end time
    Dim lAlarmAckNo As Integer                'Ack number (to what marker file number it is asigned to
    Dim sAlarmAckDate As String                     'start date in texformat
    Dim sAlarmAckTime As String                     'start time in textformat
    Dim lAlarmAckUserFlag As Integer                'is user in block vorhanden
    Dim sAlarmAckUser As String                     'username in textformat

    ''' <summary>
    ''' sub_ClearValues does not clear this array. It is Nothing until first dimensioned, so UBound
    ''' on it raises an exception before then.
    ''' </summary>
    Dim dy_dateAlarmStatusarray(,) As String     'alarm status array

    '==========================================================

    '==========================================================
    'Event Text Block
    Dim lEventScanNo As Integer                'Scan Number 
    Dim sEventDate As String                     'Datum
    Dim sEventTime As String                     'Time
    Dim sEventStr As String                     'Eventstring
    Dim sEventUser As String                     'Username that made the event
    Dim sEventDataType As String                     'Ob main add oder remove action
    Dim lEventMessageNo As Integer                'Message number (which meesage in NewEventString
    Dim lEventUserInfo As Integer                'Userinfo
    Dim sEventActDate As String                     'Date of action
    Dim sEventActTime As String                     'time of action changed
    Dim sEventActDataType As String                     'einstellung geändereung
    '==========================================================

    '==========================================================
    'Recorder Comments
    Dim lCommentNumbers As Integer                'Number of comments

    '==========================================================

    '==========================================================
    'Channel Block

    ' Beschreiben der Kanalgruppe 1
    Dim iChannelNo As Short                     'Channel Number of Device
    Dim sChannelName As String                     'Channel Name
    Dim sChannelTag As String                     'Channel Tag
    Dim sChannelUnit As String                     'Channel Unit
    Dim lChannelType As Integer                    'Type of Channel
    Dim lChannelDecPoint As Integer                    'Laufkommastelle
    Dim lChannelColor As Integer                    'ChannelColor
    Dim dChannelMinVal As Double                     'Channel MinVal
    Dim dChannelMaxVal As Double                     'Channel MaxVal
    Dim lChannelyAxis As Integer                    'YAchse messgelikt display Value:1 == linear;2 == difference 3 == Log;
    Dim lChannellinScl As Integer                    'Lienar scale
    Dim lChannellogMin As Integer                    'Logmin value
    Dim lChannellogMax As Integer                    'Logmax value
    Dim lChannelDataType As Integer                    'Daten type long,short, float, etc

    ''' <summary>
    ''' These arrays are not touched by sub_ClearValues. They keep the previous file's length and
    ''' contents until they are re-dimensioned, and they are Nothing until the first ReDim.
    ''' </summary>
    Dim dy_ArrayChNo() As String              'chnnel number in the array
    Dim dy_lWriteDataNegativOffset As Integer       'we have an negativ offset
    Dim dy_ArrayLinearScaleFlag() As Integer        'array per pic lineare scale 
    Dim dy_ArrayChannellogMin() As Integer        'array per pic log min 
    Dim dy_ArrayChannellogMax() As Integer        'array per pic log max
    Dim dy_ArrayDisplayMin() As Double        'array of min 
    Dim dy_ArrayDisplayMax() As Double        'array of max 
    Dim dy_ArrayDisplayLogMin() As Integer        'array of min 
    Dim dy_ArrayDisplayLogMax() As Integer        'array of max 
    '==========================================================

    '==========================================================
    Dim dy_vValue As Object                     'value
    ''' <summary>
    ''' Neither of these is reset by sub_ClearValues. With Option Strict Off the Object value is
    ''' late bound, so a value that cannot be converted raises an InvalidCastException at run time,
    ''' not at compile time.
    ''' </summary>
    Dim dy_bSamplerateSec As Boolean                    'is it sec =true
    Dim dy_vSampleRate As Object                     'sample rate
    ''' <summary>
    ''' This is the only Public field, so code outside this module can set it. sub_ClearValues
    ''' leaves it alone, so it carries over from one file to the next.
    ''' </summary>
    Public dy_sFileExt As String                   'ini file extension
    '==========================================================

    '==========================================================
    ' variables for batch
    Dim sBatchstartAction As String                     'action text in word
    Dim sBatchStartUser As String                     'user in word
    Dim sBatchstopAction As String                     'action text in word
    Dim sBatchStopUser As String                     'user in word
    '==========================================================

    '==========================================================
    Dim sSignUser1 As String                     'user name 1
    Dim sSignSts1 As String                     'status 1
    Dim sSignComment1 As String                     'comment 1
    Dim sSignDate1 As String                     'date 1
    Dim sSignTime1 As String                     'time 1
    Dim sSignHardw1 As String                     'hardware position 1
    Dim dy_signature As String
    '==========================================================

    Dim sStartTimeMsec As String                     'start time in msec
    ''' <summary>
    ''' sStartDate and sStartTimeMsec are not reset by sub_ClearValues. They are Nothing until first
    ''' assigned and afterwards keep the last file's value.
    ''' </summary>
    Dim sStartDate As String                     'start date

    ' ===========================================================================================================
    ' ------------------- Global variables -----------------------------------------------------------------------
    Dim objSW As StreamWriter
    ''' <summary>
    ''' sub_ClearValues does not touch objSW or objFS. A writer or stream that is open stays open
    ''' across a reset.
    ''' </summary>
    Dim objFS As FileStream
    ''' <summary>
    ''' This starts at 0 and sub_ClearValues sets it back to 0, so each file begins with the same
    ''' value as on first load.
    ''' </summary>
    Private lHandle As Integer = 0
#End Region

#Region "sub_clearvalues"
    ''' <summary>
    ''' Module-level fields are shared by every call into mod_convert and keep their values from one
    ''' file to the next, so this runs before each file is converted. Without it, a block that a new
    ''' file lacks would show the previous file's values. It resets only the scalar header, user,
    ''' batch, alarm, event, channel and signature fields, plus dy_lWriteDataNegativOffset and
    ''' lHandle. The arrays, the Object values, the stream fields, dy_bStatusOK, dy_bSamplerateSec,
    ''' dy_sFileExt, sStartDate and sStartTimeMsec keep whatever they held before.
    ''' </summary>
    Private Sub sub_ClearValues()
        lCRCStatus = 0

        ' Strings are reset to "" rather than Nothing, so .Length or .Trim can be called on them
        ' after a reset. Before the first call of sub_ClearValues they are still Nothing.
        sFileType = ""							      'file type
        lFileType = 0							      'file type
        sDeviceType = ""				        'Device Type
        sSerialNo = ""					        'Serial Number
        sFileMessage = ""		                'NewFile Message: Normal oder quickViewer
        lMeasChannelCount = 0				        'number of configured measuring Channels
        lMathChannelCount = 0				        'number of math Channels
        lExtChannelCount = 0				        'number of extern channels
        lValidDataCount = 0			        'number of valid data
        ' Start, end and trigger times are kept as text, so any comparison between them is a
        ' string comparison, not a time comparison.
        sStartTime = ""				            'start time of reccord
        sEndTime = ""				            'stop time of reccord
        sSampleRate = ""				        'Sample rate of recorder in [s]
        sTimeCorrect = ""			            'Time Correction
        sTriggerDateTime = ""			            'Trigger Date 
        sTriggerDate = ""			            'Trigger Date 
        sTriggerTime = ""			            'Trigger Time      
        lTriggerNo = 0				            'Number of Triggers after Start that occured on the  Recorder

        ' After a reset this is 0, below the 1 to 255 range noted on its declaration.
        lUserInfo = 0					        'Number of users that didthis command Line Recorder   :1 -> 255
        sStartUser = ""				            'User at first position: The starter
        sStopUser = ""				            'User at last position: The last one who makes the file
        sStartedBy = ""			                'Rec started by or used first by
        sStoppedBy = ""			                'Rec Stopen by or used last by
        ' This is held as a String, not a Boolean. The "" left by a reset matches neither "true"
        ' nor "false" in a text comparison.
        sStartingCond = ""			            ' true : stoped ; false : started
        ' Same as above: a String whose reset value "" is neither "true" nor "false".
        sDividingCond = ""			            ' true: dividing on; false : dividing off

        lGroupNum = 0						    'number of groups        
        lChInGrpNum = 0					        'channels in group1
        sGroupName = ""				            'Name of Group

        lAlarmNum = 0				            'number of alarms that occourd
        lEventNum = 0				            'number of other pars that occorced during recording = event

        lBlockNum = 0					        'number of batch information in block
        lAlarmON = 0					        'flag for alarm function on = running
        lAlarmLevels = 0				        'number of alarm levels (possible limit levels per Channel
        lOperatinglogNum = 0			                'number of Operating  Logs (500 online - > should better only 4 : saved in Block0
        lBatchFlag = 0					        'number of groups ini this file
        sBatchApplication = ""	                'Application Name
        sBatchSupervisor = ""		                'Batch company
        sBatchManager = ""		                'Manager in formation
        sBatchName = ""				            'Batch Name
        lBatchNo = 0					            'Number of Batchs

        sBatchCommentUser = ""	                'User that makes comment
        sBatchCommentTime = ""	                'Comnent Time
        sBatchComment1 = ""	                    'Comment one for batch
        sBatchComment2 = ""		                'comment two for batch
        sBatchComment3 = ""		                'comment three for batch
        sBatchText1 = ""			            'Batch string 1
        sBatchText2 = ""			            'Batch string 2
        sBatchText3 = ""			            'Batch string 3
        sBatchText4 = ""			            'Batch string 4
        sBatchText5 = ""			            'Batch string 5  == Meanig now:
        sBatchText6 = ""			            'Batch string 6
        sBatchText7 = ""			            'Batch string 7
        sBatchText8 = ""			            'Batch string 8

        sBatchCMMTusername1 = ""	        'Comnents Loginuser name
        sBatchCMMTTime1 = ""		        'Commentcomment time
        sBatchCMMTusername2 = ""	        'Comnents Loginuser name
        sBatchCMMTTime2 = ""		        'Commentcomment time
        sBatchCMMTusername3 = ""	        'Comnents Loginuser name
        sBatchCMMTTime3 = ""		        'Commentcomment time

        lAlarmChannelNo = 0	                'Channel Number
        lAlarmStartNo = 0				    'Start Number in Measdata (where trange shout be started)
        lAlarmEndNo = 0				        'end number in measdata (where trange schould be stopped)
        lAlarmLevel = 0				        'alarm level (HHH; HH; H; M; L; LL; BatchNoLimit)
        sAlarmStartDate = ""		        'startdate in textformat
        sAlarmStartTime = ""		        'start time in textformat
        sAlarmEndDate = ""		            'enddate in texformat
        sAlarmEndTime = ""		            'end time in textformat
        sAlarmType = ""			            'alarm type Low High Rate Security
        sAlarmTypeShort = ""		        'alarmtype Low, High, Rate, Secu
        sAlarmStatus = ""			        'alarm status at start and end time
        lAlarmAckNo = 0				        'Ack number (to what marker file number it is asigned to
        sAlarmAckDate = ""		            'start date in texformat
        sAlarmAckTime = ""		            'start time in textformat
        lAlarmAckUserFlag = 0			    'is user in block vorhanden
        sAlarmAckUser = ""		            'username in textformat

        lEventScanNo = 0				    'Scan Number 
        sEventDate = ""			            'Datum
        sEventTime = ""			            'Time
        sEventStr = ""			            'Eventstring
        sEventUser = ""			            'Username that made the event
        sEventDataType = ""		            'Ob main add oder remove action
        lEventMessageNo = 0			        'Message number (which meesage in NewEventString
        lEventUserInfo = 0			        'Userinfo
        sEventActDate = ""		            'Date of action
        sEventActTime = ""		            'time of action changed
        sEventActDataType = ""	            'einstellung geändereung

        lCommentNumbers = 0			        'Number of comments
        ' iChannelNo is a Short. Under Option Strict Off an Integer can be assigned to it without
        ' a cast, but a value outside -32768 to 32767, for example 40000, raises an
        ' OverflowException at run time.
        iChannelNo = 0				        'Channel Number of Device
        sChannelName = ""			        'Channel Name
        sChannelTag = ""			        'Channel Tag
        sChannelUnit = ""			        'Channel Unit
        lChannelType = 0			        'Type of Channel
        lChannelDecPoint = 0		        'Laufkommastelle
        lChannelColor = 0 			        'ChannelColor
        ' After a reset, min and max are both 0, so any span taken as max - min is 0. Dividing a
        ' Double by 0 gives Infinity or NaN rather than an exception.
        dChannelMinVal = 0		            'Channel MinVal
        dChannelMaxVal = 0		            'Channel MaxVal
        lChannelyAxis = 0			        'YAchse messgelikt display Value:1 == linear;2 == difference 3 == Log;
        lChannellinScl = 0			        'Lienar scale
        lChannellogMin = 0			        'Logmin value
        lChannellogMax = 0		            'Logmax value
        lChannelDataType = 0 		        'Daten type long,short, float, etc

        sBatchstartAction = ""          'action text in word
        sBatchStartUser = ""            'user in word
        sBatchstopAction = ""            'action text in word
        sBatchStopUser = ""            'user in word

        sSignUser1 = ""                      'user name 1
        sSignSts1 = ""                      'status 1
        sSignComment1 = ""                      'comment 1
        sSignDate1 = ""                      'date 1
        sSignTime1 = ""                      'time 1
        sSignHardw1 = ""
        dy_signature = ""

        ' This is the only field of the channel scaling group reset here. The dy_Array fields
        ' declared beside it keep their previous contents.
        dy_lWriteDataNegativOffset = 0          'we have an negativ offset

        ' This is the same 0 as the declared initializer.
        lHandle = 0

    End Sub
#End Region

End Module
