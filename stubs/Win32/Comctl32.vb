' Stand-in for the TaskDialog function of the Windows comctl32 library, which Mono does not have.
' The parts call it in place of their Declare line. It shows its message in a plain message box
' (title, instruction and content; OK or Yes/No; the error or information icon) and returns the
' pushed button with the ids TaskDialog uses.
Imports System.Windows.Forms

Public Module Comctl32

    ' TaskDialog's common buttons (flags) and the ids it returns for them
    Private Const TDCBF_YES As Integer = 2, TDCBF_NO As Integer = 4
    Private Const IDOK As Integer = 1, IDYES As Integer = 6, IDNO As Integer = 7

    Public Function TaskDialog(ByVal hWndParent As IntPtr, ByVal hInstance As IntPtr, ByRef WindowTitle As String,
                               ByRef Instruction As String, ByRef MessageContent As String, ByVal CommonButtons As Integer,
                               ByVal Icon As Integer, ByRef PushedButton As Integer) As Integer
        Dim sText As String = Instruction
        If Not String.IsNullOrEmpty(MessageContent) Then sText = sText & vbNewLine & vbNewLine & MessageContent

        Dim vButtons As MessageBoxButtons = MessageBoxButtons.OK
        If (CommonButtons And (TDCBF_YES Or TDCBF_NO)) = (TDCBF_YES Or TDCBF_NO) Then vButtons = MessageBoxButtons.YesNo

        ' TD_ERROR_ICON and the red shield, TD_INFORMATION_ICON
        Dim vIcon As MessageBoxIcon = MessageBoxIcon.None
        Select Case Icon
            Case 65534, 65529 : vIcon = MessageBoxIcon.Error
            Case 65533 : vIcon = MessageBoxIcon.Information
        End Select

        Select Case MessageBox.Show(sText, WindowTitle, vButtons, vIcon)
            Case DialogResult.Yes : PushedButton = IDYES
            Case DialogResult.No : PushedButton = IDNO
            Case Else : PushedButton = IDOK
        End Select
        Return 0
    End Function

End Module
