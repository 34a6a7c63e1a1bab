' Starts an external program or document, optionally waits a limited time for it, and returns its
' exit code. Both overloads follow the same path: choose whether the shell opens the file, start
' it, then wait. On timeout they ask the main window to close or kill the process, pause two
' seconds, and run wmic to delete processes by file name. The first overload builds a fresh
' Process in the module field on each call; the second takes a Process the caller configured.
Option Strict Off
Option Explicit On

Imports System.Text

Module mod_StartAndWait

	''' <summary>
	''' Public, and replaced on every call of the first overload, so it holds only the most recently
	''' started program.
	''' </summary>
	Public dy_oExterneAnwendung As New Process

	''' <summary>
	''' Returns the program's exit code. It returns 0 when iWaitforExitMSec is 0 or less, since
	''' there is no wait, or when Start attached no new process (a running viewer took the document).
	''' It returns 1 on timeout or exception, which looks the same as a program that exits with 1.
	''' </summary>
	Function fkt_startandwait(ByVal sFilename As String, Optional ByVal sArguments As String = "", Optional ByVal iWaitforExitMSec As Integer = 0, Optional ByVal sUserName As String = "", Optional ByVal sPassword As String = "", Optional ByVal sDomain As String = "") As Integer


		Dim iExitCode As Integer
10:
		Dim sbLOG As New StringBuilder
20:
		sbLOG.Append("mod_StartAndWait.fkt_startandwait").AppendLine()
30:
		sbLOG.Append(sFilename).AppendLine()

40:

50:


		Try
60:
			dy_oExterneAnwendung = New Process

70:
			dy_oExterneAnwendung.StartInfo.FileName = sFilename

80:
			dy_oExterneAnwendung.StartInfo.Arguments = sArguments

90:
			' Credentials are applied only when both user name and password are non-empty. Process
			' needs UseShellExecute set to False to start under another account.
			If sUserName.Length > 0 And sPassword.Length > 0 Then
120:
				dy_oExterneAnwendung.StartInfo.WindowStyle = System.Diagnostics.ProcessWindowStyle.Normal

130:
				dy_oExterneAnwendung.StartInfo.UseShellExecute = False

170:
				Dim arrstr() As String

180:
				arrstr = sUserName.Split("\")

190:
				If arrstr.Length = 2 Then
200:
					dy_oExterneAnwendung.StartInfo.Domain = arrstr(0)

210:
					dy_oExterneAnwendung.StartInfo.UserName = arrstr(1)
220:
				Else
230:
					dy_oExterneAnwendung.StartInfo.Domain = sDomain
240:
					dy_oExterneAnwendung.StartInfo.UserName = arrstr(0)
250:
				End If

260:
				Dim securePass As Security.SecureString = CType(ConvertToSecureString(sPassword), Security.SecureString)

270:
				dy_oExterneAnwendung.StartInfo.Password = securePass

300:
			End If

310:
			' Non-exe files started without credentials go through the shell, so the document
			' opens in its associated program.
			If clsFU.GetFileExtension(sFilename) <> "exe" And Not (sUserName.Length > 0 And sPassword.Length > 0) Then
320:
				dy_oExterneAnwendung.StartInfo.UseShellExecute = True
330:
			End If

340:
			Dim bStarted As Boolean = dy_oExterneAnwendung.Start()

350:
			If bStarted And iWaitforExitMSec > 0 Then
360:
				If dy_oExterneAnwendung.WaitForExit(iWaitforExitMSec) Then
370:
					iExitCode = dy_oExterneAnwendung.ExitCode
380:
				Else
390:
					If Not dy_oExterneAnwendung.HasExited Then
400:
						' A True result only means a close message was sent, which is why
						' HasExited is checked again after the pause.
						If Not dy_oExterneAnwendung.CloseMainWindow Then
410:
							dy_oExterneAnwendung.Kill()
420:
						End If

430:
					End If

440:
					Wait(2000)

450:
					If Not dy_oExterneAnwendung.HasExited Then
460:
						Dim p As Process
						p = New Process

470:

480:
						Dim FileName As String
						FileName = "wmic"

490:
						Dim sWmicArguments As String

500:
						' wmic deletes every running process with this file name, not only the one
						' started here. Single quotes in the name are escaped for the query
						' string.
						sWmicArguments = "process where name='" & Replace(clsFU.GetFileNameOnly(sFilename, True), "'", "\'") & "' delete"

510:
						p.StartInfo.FileName = FileName

520:
						p.StartInfo.Arguments = sWmicArguments

530:
						p.Start()
						p.Dispose()
540:

					End If

550:
					iExitCode = 1
560:

				End If

570:
			End If

580:

		Catch ex As Exception
590:
			sbLOG.Append("Error line: " & Err().Erl).AppendLine()
600:
			sbLOG.Append(ex.ToString).AppendLine()
610:
			clsLog.Eventlog(sbLOG, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
620:
			iExitCode = 1
630:
		End Try

640:
		Return iExitCode

	End Function

	''' <summary>
	''' Copies the password one character at a time into a SecureString, which the caller casts back
	''' from Object.
	''' </summary>
	Public Function ConvertToSecureString(ByVal str As String)

		Dim secureString As New Security.SecureString

		For Each c As Char In str.ToCharArray
			secureString.AppendChar(c)
		Next

		Return secureString

	End Function

	''' <summary>
	''' Starts a Process the caller prepared; the parameter hides the module field. For non-exe
	''' targets without a user name, UseShellExecute is switched on in the caller's own StartInfo.
	''' Timeout handling and return values match the first overload.
	''' </summary>
	Function fkt_startandwait(ByVal dy_oExterneAnwendung As Process, Optional ByVal iWaitforExitMSec As Integer = 0) As Integer


		Dim iExitCode As Integer
10:
		Dim sbLOG As New StringBuilder
20:
		sbLOG.Append("mod_StartAndWait.fkt_startandwait (Version2)").AppendLine()
30:
		sbLOG.Append(dy_oExterneAnwendung.StartInfo.FileName).AppendLine()

40:
		sbLOG.Append(dy_oExterneAnwendung.StartInfo.Arguments).AppendLine()

50:


60:
		Try
70:
			' Comparing with "" through = also treats an unset UserName (Nothing) as empty.
			If clsFU.GetFileExtension(dy_oExterneAnwendung.StartInfo.FileName) <> "exe" And dy_oExterneAnwendung.StartInfo.UserName = "" Then
80:
				dy_oExterneAnwendung.StartInfo.UseShellExecute = True
90:
			End If

100:
			Dim bStarted As Boolean = dy_oExterneAnwendung.Start()

110:
			If bStarted And iWaitforExitMSec > 0 Then
120:
				If dy_oExterneAnwendung.WaitForExit(iWaitforExitMSec) Then
130:
					iExitCode = dy_oExterneAnwendung.ExitCode
140:
				Else
150:
					If Not dy_oExterneAnwendung.HasExited Then
160:
						If Not dy_oExterneAnwendung.CloseMainWindow Then
170:
							dy_oExterneAnwendung.Kill()
180:
						End If

190:
					End If

200:
					Wait(2000)

210:
					If Not dy_oExterneAnwendung.HasExited Then
220:
						Dim p As Process
						p = New Process

230:

240:
						Dim FileName As String
						FileName = "wmic"

250:
						Dim sArguments As String

260:
						sArguments = "process where name='" & Replace(clsFU.GetFileNameOnly(dy_oExterneAnwendung.StartInfo.FileName, True), "'", "\'") & "' delete"

270:
						p.StartInfo.FileName = FileName

280:
						p.StartInfo.Arguments = sArguments

290:
						p.Start()
						p.Dispose()
300:

					End If

310:
					iExitCode = 1
320:

				End If

330:
			End If

340:

		Catch ex As Exception
350:
			sbLOG.Append("Error line: " & Err().Erl).AppendLine()
360:
			sbLOG.Append(ex.ToString).AppendLine()
370:
			clsLog.Eventlog(sbLOG, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
380:
			iExitCode = 1
390:
		End Try

400:
		Return iExitCode

	End Function


End Module
