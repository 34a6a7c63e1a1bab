' Stand-in for the TaskDialog function of the Windows comctl32 library, which Mono does not have.
' The parts call it in place of their Declare line. It shows its message in a plain message box
' (title, instruction and content, the buttons asked for and a fitting icon) and returns the
' pushed button with the ids TaskDialog uses.
Imports System.Windows.Forms

Public Module Comctl32

    ' TaskDialog's common buttons (flags) and the ids it returns for them
    Private Const TDCBF_OK As Integer = 1, TDCBF_YES As Integer = 2, TDCBF_NO As Integer = 4
    Private Const TDCBF_CANCEL As Integer = 8, TDCBF_RETRY As Integer = 16, TDCBF_CLOSE As Integer = 32
    Private Const IDOK As Integer = 1, IDCANCEL As Integer = 2, IDRETRY As Integer = 4
    Private Const IDYES As Integer = 6, IDNO As Integer = 7, IDCLOSE As Integer = 8

    Public Function TaskDialog(ByVal hWndParent As IntPtr, ByVal hInstance As IntPtr, ByRef WindowTitle As String,
                               ByRef Instruction As String, ByRef MessageContent As String, ByVal CommonButtons As Integer,
                               ByVal Icon As Integer, ByRef PushedButton As Integer) As Integer
        Dim sText As String = Instruction
        If Not String.IsNullOrEmpty(MessageContent) Then sText = sText & vbNewLine & vbNewLine & MessageContent

        Dim vButtons As MessageBoxButtons = MessageBoxButtons.OK
        Select Case True
            Case (CommonButtons And (TDCBF_YES Or TDCBF_NO Or TDCBF_CANCEL)) = (TDCBF_YES Or TDCBF_NO Or TDCBF_CANCEL)
                vButtons = MessageBoxButtons.YesNoCancel
            Case (CommonButtons And (TDCBF_YES Or TDCBF_NO)) = (TDCBF_YES Or TDCBF_NO)
                vButtons = MessageBoxButtons.YesNo
            Case (CommonButtons And (TDCBF_RETRY Or TDCBF_CANCEL)) = (TDCBF_RETRY Or TDCBF_CANCEL)
                vButtons = MessageBoxButtons.RetryCancel
            Case (CommonButtons And (TDCBF_OK Or TDCBF_CANCEL)) = (TDCBF_OK Or TDCBF_CANCEL)
                vButtons = MessageBoxButtons.OKCancel
        End Select

        ' TD_WARNING_ICON, TD_ERROR_ICON, TD_INFORMATION_ICON and the shields; 32514 is IDI_QUESTION
        Dim vIcon As MessageBoxIcon = MessageBoxIcon.None
        Select Case Icon
            Case 65535, 65530 : vIcon = MessageBoxIcon.Warning
            Case 65534, 65529 : vIcon = MessageBoxIcon.Error
            Case 65533 : vIcon = MessageBoxIcon.Information
            Case 32514 : vIcon = MessageBoxIcon.Question
        End Select

        Select Case MessageBox.Show(sText, WindowTitle, vButtons, vIcon)
            Case DialogResult.Yes : PushedButton = IDYES
            Case DialogResult.No : PushedButton = IDNO
            Case DialogResult.Retry : PushedButton = IDRETRY
            Case DialogResult.Cancel : PushedButton = IDCANCEL
            Case Else
                ' A dialog with only the Close button reports IDCLOSE for its one button.
                PushedButton = If(CommonButtons = TDCBF_CLOSE, IDCLOSE, IDOK)
        End Select
        Return 0
    End Function

End Module
