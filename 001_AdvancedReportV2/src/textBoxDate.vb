' A TextBox that accepts only a date or a time in the current culture's short date, long time or
' short time pattern, chosen through DateOrTimeFormat. OnKeyPress filters typing, and CanInsert
' checks pastes from the keyboard and the right-click path. On leaving, OnValidating parses the
' text through IsDateOk or IsTimeOk into m_Date and cancels the move when parsing fails.
' OnValidated then rewrites the text from m_Date in the pattern, so partial input is normalised.
' OnEnter and OnLeave swap the background colour and keep the text that Escape restores.
Imports System.ComponentModel
Imports System.Globalization
Imports System.Runtime.InteropServices

Public Class TextBoxDate
    Inherits TextBox

#Region "Declares"

    Private m_DateOrTimeFormat As DateOrTimeFormat
    Private m_BackColorFocus As System.Drawing.Color
    Private m_BackColor As System.Drawing.Color
    ''' <summary>
    ''' Last value parsed by IsDateOk or IsTimeOk during validation; OnValidated reads it back to
    ''' rewrite the text.
    ''' </summary>
    Private m_Date As Date
    Private m_LeaveOnEnter As Boolean
    Private m_InsertFromClipBoard As Boolean
    Private m_FormatErrorShow As Boolean
    ''' <summary>
    ''' Set when validation rejects the text and cleared on Validating and on Leave; while it is
    ''' set, OnEnter keeps the earlier Escape snapshot.
    ''' </summary>
    Private m_FormatErrorShown As Boolean
    Private m_FormatErrorMsg As String
    Private m_InsertErrorMsg As String
    Private m_InsertErrorShow As Boolean
#End Region

#Region "Declares api HintText"
    Private Const EM_SETCUEBANNER As Integer = &H1501
    Private Declare Function FindWindowEx Lib "user32" Alias "FindWindowExA" (ByVal hWnd1 As IntPtr,
                                                      ByVal hWnd2 As IntPtr,
                                                      ByVal lpsz1 As String,
                                                      ByVal lpsz2 As String) As IntPtr
    Private Declare Function SendMessage Lib "user32.dll" Alias "SendMessageW" (
                            ByVal hWnd As IntPtr,
                            ByVal msg As Integer,
                            ByVal wParam As Integer,
                            <MarshalAs(UnmanagedType.LPWStr)> ByVal lParam As String) As Integer


    ''' <summary>
    ''' For a ComboBox the cue banner goes to its child window of class Edit, found with
    ''' FindWindowEx, and nothing is sent if there is none. Controls that are neither ComboBox nor
    ''' TextBox are ignored.
    ''' </summary>
    Public Sub SetHintText(ByVal control As Control,
                                  ByVal text As String)
        If TypeOf control Is ComboBox Then
            Dim hEdit = FindWindowEx(control.Handle, IntPtr.Zero, "Edit", vbNullString)
            If Not hEdit = IntPtr.Zero Then
                SendMessage(hEdit, EM_SETCUEBANNER, 0, text)
            End If
        ElseIf TypeOf control Is TextBox Then
            SendMessage(control.Handle, EM_SETCUEBANNER, 0, text)
        End If
    End Sub
#End Region

#Region "Properties"
    Public Event FormatError As EventHandler(Of ErrorEventArgs)
    Public Event InsertError As EventHandler(Of ErrorEventArgs)
    Public Property DateOrTimeFormat As DateOrTimeFormat
        Get
            Return m_DateOrTimeFormat
        End Get
        Set(ByVal value As DateOrTimeFormat)
            m_DateOrTimeFormat = value
            ' MaxLength follows the length of the culture pattern string (for dates, of a date with
            ' two-digit day and month written in it), e.g. "dd.MM.yyyy" gives 10.
            If value = DateOrTimeFormat.DateFormat Then
                Me.MaxLength = New Date(2000, 12, 31).ToString(Me.DateFormat).Length
            ElseIf value = DateOrTimeFormat.TimeFormatLong Then
                Me.MaxLength = Me.TimeFormatLong.Length
            ElseIf value = DateOrTimeFormat.TimeFormatShort Then
                Me.MaxLength = Me.TimeFormatShort.Length
            End If
        End Set
    End Property

    Public Property InsertFromClipBoard As Boolean
        Get
            Return m_InsertFromClipBoard
        End Get
        Set(ByVal value As Boolean)
            m_InsertFromClipBoard = value
        End Set
    End Property

    Public Property FormatErrorShow As Boolean
        Get
            Return m_FormatErrorShow
        End Get
        Set(ByVal value As Boolean)
            m_FormatErrorShow = value
        End Set
    End Property

    Public Property InsertErrorShow As Boolean
        Get
            Return m_InsertErrorShow
        End Get
        Set(ByVal value As Boolean)
            m_InsertErrorShow = value
        End Set
    End Property

    Public Property FormatErrorMsg As String
        Get
            Return m_FormatErrorMsg
        End Get
        Set(ByVal value As String)
            m_FormatErrorMsg = value
        End Set
    End Property

    Public Property InsertErrorMsg As String
        Get
            Return m_InsertErrorMsg
        End Get
        Set(ByVal value As String)
            m_InsertErrorMsg = value
        End Set
    End Property


    Public ReadOnly Property DateSeparator As Char
        Get
            ' Convert.ToChar needs the culture's separator string to be exactly one character and
            ' throws otherwise; the same holds for TimeSeparator.
            Return Convert.ToChar(CultureInfo.CurrentCulture _
               .DateTimeFormat.DateSeparator)
        End Get
    End Property
    Public ReadOnly Property TimeSeparator As Char
        Get
            Return Convert.ToChar(CultureInfo.CurrentCulture _
              .DateTimeFormat.TimeSeparator)
        End Get
    End Property
    Public ReadOnly Property DateFormat As String
        Get
            Return CultureInfo.CurrentCulture _
                 .DateTimeFormat.ShortDatePattern
        End Get
    End Property
    Public ReadOnly Property TimeFormatLong As String
        Get
            Return CultureInfo.CurrentCulture _
              .DateTimeFormat.LongTimePattern
        End Get
    End Property
    Public ReadOnly Property TimeFormatShort As String
        Get
            Return CultureInfo.CurrentCulture _
              .DateTimeFormat.ShortTimePattern
        End Get
    End Property
    Public Property BackColorFocus As System.Drawing.Color
        Get
            Return m_BackColorFocus
        End Get
        Set(value As System.Drawing.Color)
            m_BackColorFocus = value
        End Set
    End Property
#End Region

#Region "NewSection"

    Public Sub New()
        MyBase.New()

        m_BackColorFocus = Color.PaleTurquoise
        m_LeaveOnEnter = True
        m_InsertFromClipBoard = True
        m_FormatErrorShow = True
        m_FormatErrorShown = False
        m_FormatErrorMsg = "ungültiges Eingabe"
        m_InsertErrorMsg = "Wert kann nicht eingefügt werden"
        m_InsertErrorShow = True
        m_MouseDownRight = False

        ' Assigning through the property rather than the field runs the setter, so MaxLength is
        ' set from the culture pattern from the start.
        DateOrTimeFormat = DateOrTimeFormat.DateFormat

    End Sub
#End Region

#Region "Overridable's"
    ''' <summary>
    ''' Set the private m_LeaveOnEnter value and gets the m_LeaveOnEnter value
    ''' </summary>
    ''' <value>True/False</value>
    ''' <returns>True/False</returns>
    ''' <remarks>if set to true , then the next control gets the focus when [Enter] is pressed</remarks>
    Public Property LeaveOnEnter() As Boolean
        Get
            Return m_LeaveOnEnter
        End Get
        Set(value As Boolean)
            m_LeaveOnEnter = value
        End Set
    End Property

    Protected Overrides Sub OnEnter(e As EventArgs)
        m_BackColor = BackColor
        BackColor = BackColorFocus
        ' This snapshot is what Escape restores in OnKeyPress. It is not retaken after a rejected
        ' validation, so Escape still returns to the text from before the faulty edit.
        If Not m_FormatErrorShown Then m_Text = Text
        ' Selecting everything on entry makes the first keystroke or paste replace the whole
        ' value.
        SelectionStart = 0
        SelectionLength = Text.Length
        MyBase.OnEnter(e)
    End Sub

    Protected Overrides Sub OnLeave(e As EventArgs)
        ' Clearing the flag lets the next OnEnter take a fresh snapshot for Escape.
        m_FormatErrorShown = False
        BackColor = m_BackColor
        MyBase.OnLeave(e)
    End Sub


    Private m_MouseDownRight As Boolean
    Private m_LastText As String

    Private m_Text As String

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        ' A right-button press arms the check in OnTextChanged and remembers the text to roll back
        ' to; OnMouseUp disarms it again.
        m_MouseDownRight = (e.Button = MouseButtons.Right)
        m_LastText = Text
        MyBase.OnMouseDown(e)
    End Sub

    Protected Overrides Sub OnMouseUp(mevent As MouseEventArgs)
        m_MouseDownRight = False
        MyBase.OnMouseUp(mevent)
    End Sub

    Protected Overrides Sub OnTextChanged(e As EventArgs)
        If m_MouseDownRight Then
            ' The flag is cleared before Text is reset, so the change caused by the rollback
            ' re-enters this method and goes straight to the base handler.
            m_MouseDownRight = False
            ' The change is undone when the new text is not a valid value for the mode or pasting
            ' is turned off. The rejected change itself never reaches the base handler.
            If Not CanInsert(Text) Or Not InsertFromClipBoard Then
                Text = m_LastText
                Refresh()
                Dim s1 As String = "Werte können nicht eingefügt werden"
                Dim strCaption As String = "einfügen über Clipboard"
                ' InsertError is raised only when InsertErrorShow is False; when it is True this
                ' branch does nothing further, and the same holds in OnKeyDown and OnKeyPress.
                If InsertErrorShow Then
                Else
                    RaiseEvent InsertError(Me, New ErrorEventArgs(s1))
                End If
                Return
            End If
        End If

        MyBase.OnTextChanged(e)
    End Sub

    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        ' Shift+Insert is checked before the control pastes. The resulting text replaces the
        ' selection with the clipboard text at the caret: 12.03.2024 with the first two characters
        ' selected and 15 on the clipboard gives 15.03.2024.
        If e.Shift AndAlso e.KeyCode = Keys.Insert Then
            If Not InsertFromClipBoard Then
                e.Handled = True
                Return
            End If

            Dim s As String =
                Text.Remove(SelectionStart, SelectionLength).Insert(SelectionStart, Clipboard.GetText())
            If SelectionLength = Text.Length Then
                s = Clipboard.GetText()
            End If

            If Not CanInsert(s) Then

                Dim s1 As String = "Werte können nicht eingefügt werden"
                Dim strCaption As String = "einfügen über Clipboard"
                e.Handled = True
                If InsertErrorShow Then
                Else
                    RaiseEvent InsertError(Me, New ErrorEventArgs(s1))
                End If
                Return
            End If
        End If

        MyBase.OnKeyDown(e)
    End Sub

    Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)

        ' Characters 3 and 22 are what Ctrl+C and Ctrl+V produce in KeyPress; these two cases
        ' return without calling the base OnKeyPress.
        Select Case Convert.ToInt32(e.KeyChar)
            Case 3
                '^c'
            Case 22
                '^v'
                If Not InsertFromClipBoard Then
                    e.Handled = True
                Else

                    ' This builds the result the same way as OnKeyDown and checks it with
                    ' CanInsert before the paste is let through.
                    Dim s As String = Text.Remove(SelectionStart, SelectionLength).Insert(SelectionStart, Clipboard.GetText())
                    If SelectionLength = Text.Length Then
                        s = Clipboard.GetText()
                    End If

                    If Not CanInsert(s) Then
                        e.Handled = True
                        Dim s1 As String = "Werte können nicht eingefügt werden"
                        Dim strCaption As String = "einfügen über Clipboard"
                        e.Handled = True
                        If InsertErrorShow Then
                        Else
                            RaiseEvent InsertError(Me, New ErrorEventArgs(s1))
                        End If
                    End If
                End If
            Case Else
                Select Case e.KeyChar

                    ' Digits fall through unchanged to the base call below.
                    Case "0"c To "9"c

                    ' Any of these four characters becomes the culture's separator for the current
                    ' mode, so typing 5,3 in a culture using a dot gives 5.3.
                    Case ","c, "."c, "/"c, ":"c
                        If Me.DateOrTimeFormat = DateOrTimeFormat.DateFormat Then
                            e.KeyChar = DateSeparator
                        Else
                            e.KeyChar = TimeSeparator
                        End If

                    ' Character 8 is Backspace, which passes through so deleting still works.
                    Case Convert.ToChar(8)

                    Case Convert.ToChar(Keys.Enter)
                        e.Handled = True
                        ' SendKeys sends Tab so focus moves on, which in turn triggers the usual
                        ' validation on leaving.
                        If LeaveOnEnter Then Call SendKeys.Send("{Tab}")
                    ' Escape restores the snapshot taken in OnEnter and selects it all.
                    Case Convert.ToChar(27)
                        e.Handled = True
                        Text = m_Text
                        SelectionStart = 0
                        SelectionLength = Text.Length
                    ' Every other character, letters included, is swallowed.
                    Case Else
                        e.Handled = True

                End Select
                MyBase.OnKeyPress(e)
        End Select
    End Sub

    Protected Overrides Sub OnValidating(e As CancelEventArgs)
        ' The base call raises Validating for outside handlers first; the format check runs
        ' afterwards and can still cancel.
        MyBase.OnValidating(e)

        m_FormatErrorShown = False

        If Me.DateOrTimeFormat = DateOrTimeFormat.DateFormat Then
            If Not IsDateOk() Then
                ' Cancelling keeps focus in the box, and m_FormatErrorShown stops the next OnEnter
                ' from overwriting the Escape snapshot.
                e.Cancel = True
                Dim s1 As String = "Formatfehler Datum"
                m_FormatErrorShown = True
                If FormatErrorShow Then
                Else
                    RaiseEvent FormatError(Me, New ErrorEventArgs(FormatErrorMsg))
                End If
            End If
        ElseIf Not IsTimeOk() Then
            e.Cancel = True
            Dim s1 As String = "Formatfehler Uhrzeit"
            m_FormatErrorShown = True
            If FormatErrorShow Then
            Else
                RaiseEvent FormatError(Me, New ErrorEventArgs(FormatErrorMsg))
            End If
        End If
    End Sub

    Protected Overrides Sub OnValidated(e As EventArgs)
        ' An empty box stays empty. Otherwise the text is replaced by m_Date in the mode's
        ' pattern, so 5.3.24 under dd.MM.yyyy becomes 05.03.2024.
        If Not String.IsNullOrEmpty(Text) Then
            If Me.DateOrTimeFormat = DateOrTimeFormat.DateFormat Then
                Text = m_Date.ToString(DateFormat)
            ElseIf Me.DateOrTimeFormat = DateOrTimeFormat.TimeFormatLong Then
                Text = m_Date.ToString(TimeFormatLong)
            ElseIf Me.DateOrTimeFormat = DateOrTimeFormat.TimeFormatShort Then
                Text = m_Date.ToString(TimeFormatShort)
            End If
        End If
        MyBase.OnValidated(e)
    End Sub

    Private Function IsDateOk() As Boolean

        'assume valid
        If String.IsNullOrEmpty(Text) Then Return True

        ' More than three parts fail. Fewer are padded with Nothing by the ReDim below, so 5.3
        ' becomes 5, 3, Nothing, and the missing year is later set to the current year.
        Dim s() As String = Text.Split(DateSeparator)

        'only 2 separators allowed
        If s.GetUpperBound(0) > 2 Then Return False

        'add the year if it missing
        ReDim Preserve s(2)
        ' A year-first pattern is rearranged to month, day, year here and rejoined in its own order below.
        Dim yearFirst As Boolean = Me.DateFormat.ToLower().StartsWith("y")
        If yearFirst Then s = New String() {s(1), s(2), s(0)}
        ' After any reordering the first part must be present; a trailing separator alone, as in
        ' 5., leaves only the second part empty, and it is filled below.
        If String.IsNullOrEmpty(s(0)) Then Return False
        If String.IsNullOrEmpty(s(2)) Then _
            s(2) = Date.Today.Year.ToString()

        ' Day-first patterns fill a missing month from today, while other patterns treat the first
        ' part as month and fill a missing day from today. Both check day 1 to 31 and month 1 to
        ' 12, leaving dates such as 31 February to Date.TryParse.
        If Me.DateFormat.ToLower().StartsWith("d") Then
            If String.IsNullOrEmpty(s(1)) Then _
                s(1) = Date.Today.Month.ToString()
            If Int32.Parse(s(0)) = 0 Or Int32.Parse(s(0)) > 31 Then Return False
            If Int32.Parse(s(1)) = 0 Or Int32.Parse(s(1)) > 12 Then Return False
        Else
            If String.IsNullOrEmpty(s(1)) Then _
                s(1) = Date.Today.Day.ToString()
            If Int32.Parse(s(1)) = 0 Or Int32.Parse(s(1)) > 31 Then Return False
            If Int32.Parse(s(0)) = 0 Or Int32.Parse(s(0)) > 12 Then Return False
        End If
        If Int32.Parse(s(2)) > 9999 Then Return False
        ' Two-digit years are windowed: 0 to 79 become 2000 to 2079 and 80 to 99 become 1980 to
        ' 1999, so 5.3.24 yields 2024 and 5.3.95 yields 1995.
        If Int32.Parse(s(2)) < 100 Then
            Dim yb As Integer = Convert.ToInt32(s(2))
            If yb < 80 Then
                yb += 2000
            Else
                yb += 1900
            End If
            s(2) = yb.ToString()
        End If

        Dim datestring As String = String.Join(DateSeparator, s)
        ' For year-first patterns the parts go back to year, month, day, so 2024/3/5 under
        ' yyyy/MM/dd is parsed as 2024/3/5. The parsed value lands in m_Date for OnValidated.
        If yearFirst Then datestring = String.Join(DateSeparator, s(2), s(0), s(1))
        If Date.TryParse(datestring, m_Date) Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Function IsTimeOk() As Boolean

        'assume valid
        If String.IsNullOrEmpty(Text) Then Return True

        ' Text written on Validated may carry the AM/PM marker, so it is taken as it stands when it parses.
        If Date.TryParse(Text, m_Date) Then Return True

        ' Text reaching this split is read as hours, minutes and seconds, with missing minutes or
        ' seconds set to 00. After hours are checked up to 23 and the others up to 59, 14 is
        ' rebuilt as 14:00:00.
        Dim s() As String = Text.Split(TimeSeparator)
        If String.IsNullOrEmpty(s(0)) Then Return False

        'only 2 separators allowed
        If s.GetUpperBound(0) > 2 Then Return False

        ReDim Preserve s(2)
        If String.IsNullOrEmpty(s(1)) Then _
            s(1) = "00"
        If String.IsNullOrEmpty(s(2)) Then _
            s(2) = "00"

        If Int32.Parse(s(0)) > 23 Then
            Return False
        ElseIf Int32.Parse(s(1)) > 59 Then
            Return False
        ElseIf Int32.Parse(s(2)) > 59 Then
            Return False
        End If

        Dim timestring As String = String.Join(TimeSeparator, s)
        If Date.TryParse(timestring, m_Date) Then
            Return True
        Else
            Return False
        End If
    End Function

    Private Function CanInsert(s As String) As Boolean
        ' A paste is allowed only when the whole resulting text parses as a date or time in the
        ' current culture and lacks the other mode's separator. So 12:30 is refused in date mode,
        ' and an empty string fails the parse.
        Dim d As Date = Date.MinValue
        Dim isDate As Boolean = Date.TryParse(s, d)

        If Not isDate Then Return isDate

        If Me.DateOrTimeFormat = DateOrTimeFormat.DateFormat Then
            If s.IndexOf(TimeSeparator) >= 0 Then Return False
        ElseIf s.IndexOf(DateSeparator) >= 0 Then
            Return False
        End If

        Return True
    End Function
#End Region

    ''' <summary>
    ''' Carries the message handed to FormatError and InsertError handlers.
    ''' </summary>
    Public Class ErrorEventArgs
        Inherits EventArgs
        Private m_ErrorMessage As String

        Public Sub New(ByVal mErrorMessage As String)
            m_ErrorMessage = mErrorMessage
        End Sub

        Public ReadOnly Property ErrorMessage() As String
            Get
                Return (m_ErrorMessage)
            End Get
        End Property
    End Class
End Class
