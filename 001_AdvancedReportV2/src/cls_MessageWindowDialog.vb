' Shows a message window through the TaskDialog call and turns its numeric outcome into a
' MessageWindowResult. The seven-argument Show packs its arguments into a MessageWindowData and
' passes that to the two-argument Show. That overload sends the buttons and icon as integers and
' maps the returned code through GetResult. When a delay is given, the _tmrAnimation timer runs
' with OnTimer attached only while the dialog call is in progress.
Imports System.Windows.Forms

Public Class cls_MessageWindowDialog
    Protected _tmrAnimation As New Timer

#Region "TaskDialog"
    Public Enum MessageWindowIcon
        WithoutIcon = 0
        Information = 65533
        Warning = 65535
        [Error] = 65534
        Question = 32514
        SecurityShieldWarning = 65530
        SecurityShieldError = 65529
        SecurityShieldSuccess = 65528
        SecurityShield = 65532
        SecurityShieldBlue = 65531
        SecurityShieldGrey = 65527
    End Enum

    ''' <summary>
    ''' Buttons combine bitwise, so OK Or Cancel gives 1 + 8 = 9, which is passed to the dialog as
    ''' one integer.
    ''' </summary>
    <Flags()> Public Enum MessageWindowButton
        OK = 1
        Cancel = 8
        Yes = 2
        No = 4
        Retry = 16
        Close = 32
    End Enum

    Public Enum MessageWindowResult
        None = 0
        OK = 1
        Cancel = 2
        Yes = 6
        No = 7
        Retry = 4
        Close = 8
    End Enum

    Public Structure MessageWindowData
        Dim WindowTitle As String
        Dim Instruction As String
        Dim MessageContent As String
        Dim Icon As MessageWindowIcon
        Dim Buttons As MessageWindowButton
    End Structure

    Public Function Show(ByVal Owner As IntPtr, ByVal WindowsTitle As String, ByVal Instruction As String, ByVal Content As String, ByVal Buttons As MessageWindowButton, ByVal Icon As MessageWindowIcon, ByVal iPopupdelaytime As Integer) As MessageWindowResult
        Dim _vData As New MessageWindowData

        _vData.Buttons = Buttons
        _vData.Icon = Icon
        _vData.Instruction = Instruction
        _vData.MessageContent = Content
        _vData.WindowTitle = WindowsTitle

        If iPopupdelaytime > 0 Then
            ' The delay is given in seconds, so a value of 3 sets a 3000 ms interval.
            _tmrAnimation.Interval = iPopupdelaytime * 1000 'ms
            _tmrAnimation.Enabled = True
            AddHandler _tmrAnimation.Tick, AddressOf OnTimer
        End If

        Dim _vResult As MessageWindowResult = Me.Show(Owner, _vData)
        ' These lines run after the dialog returns, whatever the delay was. Removing a handler
        ' that was never added does nothing, so the zero-delay path needs no separate branch.
        _tmrAnimation.Enabled = False
        RemoveHandler _tmrAnimation.Tick, AddressOf OnTimer
        Return _vResult

    End Function

    Public Function Show(ByVal Owner As IntPtr, ByVal Data As MessageWindowData) As MessageWindowResult
        ' Result stays 0 if the call does not set it, and GetResult maps 0 to None.
        Dim Result As Int32

        TaskDialog(Owner, System.IntPtr.Zero, Data.WindowTitle, Data.Instruction, Data.MessageContent, CInt(Data.Buttons), CInt(Data.Icon), Result)
        Return GetResult(Result)
    End Function

    ''' <summary>
    ''' Codes 1, 2, 4, 6, 7 and 8 map to the member with the same value, and any other code, such as
    ''' 3 or 5, gives None.
    ''' </summary>
    Private Function GetResult(ByVal a As Int32) As MessageWindowResult
        Select Case a
            Case 1
                Return MessageWindowResult.OK
            Case 2
                Return MessageWindowResult.Cancel
            Case 4
                Return MessageWindowResult.Retry
            Case 6
                Return MessageWindowResult.Yes
            Case 7
                Return MessageWindowResult.No
            Case 8
                Return MessageWindowResult.Close
            Case Else
                Return MessageWindowResult.None
        End Select
    End Function

    '*****************
    '* TIMER
    '*****************
    Protected Sub OnTimer(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub


#End Region

End Class
