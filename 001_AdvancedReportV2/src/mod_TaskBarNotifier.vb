' Shows a skinned pop-up notification near the taskbar and reacts to clicks on it. ShowNotify
' builds a new TaskBarNotifier on each call and stores it in module fields together with its
' title, text and error flag. Assigning the WithEvents field moves the handlers to the newest
' pop-up, so clicks on an older one are no longer handled. A text click on an error pop-up opens
' the event viewer; otherwise the text is treated as a path and opened as a file or shown as a
' folder in Explorer.
Option Strict Off
Option Explicit On

Imports System.Net.Mail
Imports System
Imports System.Runtime.InteropServices

Module mod_TaskBarNotifier
	Friend WithEvents taskbarNotifier1 As TaskBarNotifier
	Dim clsFU As New cls_FileUtilities
	Dim dy_sTitle As String
	Dim dy_sText As String
	Dim dy_bErrorMsg As Boolean
	Enum TrayMessageType
		TrayInformation
		TrayOK
		TrayError
		TrayQuestion
	End Enum

	Friend Sub ShowNotify(ByVal Title As String, ByVal Text As String, Optional ByVal Raise As Integer = 100, Optional ByVal Duration As Integer = 3000, Optional ByVal Fall As Integer = 500, Optional ByVal bTextClickEnabled As Boolean = False, Optional ByVal aMessageType As TrayMessageType = TrayMessageType.TrayInformation)
		Dim n As New TaskBarNotifier
		taskbarNotifier1 = n

		n.SetCloseBitmap(My.Resources.close, Color.FromArgb(255, 0, 255), New Point(226, 8))

		n.TitleRectangle = New Rectangle(20, 5, 180, 25)

		n.TextRectangle = New Rectangle(8, 31, 215, 138)

		dy_sTitle = Title
		dy_sText = Text
		dy_bErrorMsg = False

		Select Case aMessageType
			Case TrayMessageType.TrayInformation
				n.SetBackgroundBitmap(My.Resources.skin_info, Color.FromArgb(255, 0, 255))
			Case TrayMessageType.TrayOK
				n.SetBackgroundBitmap(My.Resources.skin_good, Color.FromArgb(255, 0, 255))
			Case TrayMessageType.TrayError
				n.SetBackgroundBitmap(My.Resources.skin_error, Color.FromArgb(255, 0, 255))
				' Error pop-ups always accept text clicks, whatever the caller passed, so the user
				' can reach the event viewer.
				bTextClickEnabled = True
				dy_bErrorMsg = True
			Case TrayMessageType.TrayQuestion
				n.SetBackgroundBitmap(My.Resources.skin_info, Color.FromArgb(255, 0, 255))
			Case Else
				n.SetBackgroundBitmap(My.Resources.skin_info, Color.FromArgb(255, 0, 255))
		End Select

		With n
			.CloseButtonClickEnabled = True
			.TitleClickEnabled = False
			.TextClickEnabled = bTextClickEnabled
			.DrawTextFocusRect = True
			.KeepVisibleOnMouseOver = False
			.ReShowOnMouseOver = False
			.Show(Title, Text, Integer.Parse(Raise), Integer.Parse(Duration), Integer.Parse(Fall))
		End With

	End Sub

	Private Sub Notifier_CloseButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles taskbarNotifier1.CloseButtonClick
		Dim t As TaskBarNotifier = CType(sender, TaskBarNotifier)
		If t.Equals(taskbarNotifier1) Then
		End If
	End Sub

	Private Sub Notifier_TitleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles taskbarNotifier1.TitleClick
		Dim t As TaskBarNotifier = CType(sender, TaskBarNotifier)
		If t.Equals(taskbarNotifier1) Then
		End If
	End Sub

	Private Sub Notifier_TextClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles taskbarNotifier1.TextClick
		Dim t As TaskBarNotifier = CType(sender, TaskBarNotifier)
		If t.Equals(taskbarNotifier1) Then
			If dy_bErrorMsg Then
				OpenDocument("eventvwr.msc")
			Else
				' The text is tested as a file and as a folder, and each test that succeeds
				' triggers its own action.
				If clsFU.FileExists(dy_sText) Then
					OpenDocument(dy_sText)
				End If
				If clsFU.FolderExists(dy_sText) Then
					Shell("explorer.exe /e, """ & dy_sText & """", AppWinStyle.NormalFocus)
				End If

			End If
		End If

	End Sub

	Private Function OpenDocument(ByVal DocumentFile As String, Optional ByVal ProgramFile As String = "") As Boolean
		Try
			' VB's = treats "" as equal to Nothing, so the default "" takes this branch and the
			' document opens through Process.Start with its name alone.
			If ProgramFile = Nothing Then
				Process.Start(DocumentFile)
			Else
				Dim info As New ProcessStartInfo()
				With info
					If ProgramFile <> Nothing Then
						.FileName = ProgramFile
					End If
					.Arguments = """" & DocumentFile & """"
					.Verb = "open"
				End With
				Process.Start(info)
			End If
			Return True
		Catch ex As Exception
			MsgBox(ex.Message)
			Return False
		End Try
	End Function

End Module
