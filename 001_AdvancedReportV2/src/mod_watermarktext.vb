' Shows grey hint text in empty input fields by sending EM_SETCUEBANNER. A ComboBox receives the
' message through its child Edit window, and other control types are ignored.
Imports System.Runtime.InteropServices

Module mod_watermarktext

    Private Const EM_SETCUEBANNER As Int32 = &H1501

    ' Set "hint text" (watermark) in a text field.
    Public Sub SetHintText(control As Control, text As String)

        If TypeOf (control) Is ComboBox Then
            ' The editable part of a ComboBox is a separate child window of class Edit. A combo
            ' without one, such as a drop-down list, gets no hint.
            Dim comboTextBox As IntPtr = FindWindowEx(control.Handle, IntPtr.Zero, "Edit", Nothing)
            If (comboTextBox <> IntPtr.Zero) Then
                SendMessage(comboTextBox, EM_SETCUEBANNER, 0, text)
            End If
        ElseIf TypeOf (control) Is TextBox Then
            SendMessage(control.Handle, EM_SETCUEBANNER, 0, text)
        End If

    End Sub

    <DllImport("user32.dll", CharSet:=CharSet.Auto)>
    Private Function SendMessage(hWnd As IntPtr, msg As Integer, wParam As Integer, <MarshalAs(UnmanagedType.LPWStr)> lParam As String) As Integer
    End Function

    Private Declare Function FindWindowEx Lib "user32" Alias "FindWindowExA" (ByVal hWnd1 As IntPtr, ByVal hWnd2 As IntPtr, ByVal lpsz1 As String, ByVal lpsz2 As String) As IntPtr

End Module
