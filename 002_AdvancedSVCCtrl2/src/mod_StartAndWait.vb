' Starts an external program or document and, when asked, waits a bounded time for it, returning
' its exit code or 1. The first overload builds a new Process in the module field
' dy_oExterneAnwendung and sets either the shell "runas" verb or explicit credentials. The second
' overload starts a Process the caller has already prepared. Both overloads switch to shell
' execution when clsFU.GetFileExtension does not return "exe". On timeout they try CloseMainWindow
' and then Kill, wait two seconds, and as a last resort launch wmic to delete processes by image
' name. Any exception is written to the event log together with Err.Erl and gives 1.
Imports System.Diagnostics
Imports Microsoft.VisualBasic.FileIO

Module mod_StartAndWait

    ''' <summary>
    ''' Public and replaced on every call of the first overload, so other code sees the most
    ''' recently started program until the next call disposes it.
    ''' </summary>
    Public dy_oExterneAnwendung As New Process()


    ''' <summary>
    ''' With iWaitforExitMSec 0 or less, the program is only started and 0 is returned. Otherwise
    ''' the result is the exit code, or 1 on timeout. Example: a 5000 ms limit and a program ending
    ''' after 2 s with code 3 gives 3. Still running at 5 s gives the termination steps and 1.
    ''' </summary>
    Public Function fkt_startandwait(ByVal sFilename As String, Optional ByVal sArguments As String = "", Optional ByVal iWaitforExitMSec As Integer = 0,
                                    Optional ByVal sRunAsAdminUAC As Boolean = False, Optional ByVal sUserName As String = "", Optional ByVal sPassword As String = "", Optional ByVal sDomain As String = "") As Integer
10:     Dim sbErr As New System.Text.StringBuilder
        Dim iReturn As Integer

20:     sbErr.Append("mod_StartAndWait.fkt_startandwait").AppendLine()

30:     sbErr.Append(sFilename).AppendLine()

40:
50:
        ' sRunAsAdminUAC wins over credentials, and credentials apply only when both sUserName and
        ' sPassword are non-empty. "CORP\svc" splits into Domain CORP and UserName svc. A plain
        ' "svc", or "a\b\c" (three parts), uses sDomain with the first part as the user name.
        Try
            ' The previous run's Process is released before the field is pointed at a fresh
            ' object, so StartInfo settings from an earlier call cannot carry over.
            If dy_oExterneAnwendung IsNot Nothing Then dy_oExterneAnwendung.Dispose()
60:         dy_oExterneAnwendung = New Process()

70:         dy_oExterneAnwendung.StartInfo.FileName = sFilename

80:         dy_oExterneAnwendung.StartInfo.Arguments = sArguments

90:         If sRunAsAdminUAC Then
100:            dy_oExterneAnwendung.StartInfo.WindowStyle = ProcessWindowStyle.Normal

110:            dy_oExterneAnwendung.StartInfo.UseShellExecute = True

120:            dy_oExterneAnwendung.StartInfo.Verb = "runas"

130:
            ElseIf sUserName.Length > 0 And sPassword.Length > 0 Then
140:            dy_oExterneAnwendung.StartInfo.WindowStyle = ProcessWindowStyle.Normal

150:            dy_oExterneAnwendung.StartInfo.UseShellExecute = False

160:            Dim clUser As String = sUserName

170:            Dim arlUser() As String = clUser.Split("\")

180:            If arlUser.Length = 2 Then
190:                dy_oExterneAnwendung.StartInfo.Domain = arlUser(0)

200:                dy_oExterneAnwendung.StartInfo.UserName = arlUser(1)

210:
                Else
220:                dy_oExterneAnwendung.StartInfo.Domain = sDomain

230:                dy_oExterneAnwendung.StartInfo.UserName = arlUser(0)

240:
                End If

250:            Dim psPW As Security.SecureString = CType(ConvertToSecureString(sPassword), Security.SecureString)
260:            dy_oExterneAnwendung.StartInfo.Password = psPW
270:
            Else
280:
            End If

            'für alle anderen Files außer exe
290:        If clsFU.GetFileExtension(sFilename) <> "exe" Then
300:            dy_oExterneAnwendung.StartInfo.UseShellExecute = True

310:
            End If

320:        dy_oExterneAnwendung.Start() 'jetzt wird Process ausgeführt, sonst geht HasExited nicht 

330:        If iWaitforExitMSec > 0 Then
340:            If dy_oExterneAnwendung.WaitForExit(iWaitforExitMSec) Then
350:                iReturn = dy_oExterneAnwendung.ExitCode

360:
                Else
370:                If Not dy_oExterneAnwendung.HasExited Then
380:                    If Not dy_oExterneAnwendung.CloseMainWindow Then
390:                        dy_oExterneAnwendung.Kill()

400:
                        End If

410:
                    End If

420:                Wait(2000)

430:                If Not dy_oExterneAnwendung.HasExited Then
                        'Prozess läuft noch...dann mit wmic KILL 
440:                    Dim dy_oWmic As New Process

450:
                        ' The WQL filter uses only the file name. Backslashes are doubled and
                        ' single quotes escaped, so O'Brien.exe becomes name='O\'Brien.exe'. Every
                        ' process with that image name is deleted, not just the one started here.
                        Dim sWmic As String
                        Dim sPara As String

460:                    sWmic = "wmic"

470:                    Dim sFilenameOnly As String = clsFU.GetFileNameOnly(sFilename, True)

480:                    sPara = "process where name='" + Replace(Replace(sFilenameOnly, "\", "\\"), "'", "\'") + "' delete"

490:                    dy_oWmic.StartInfo.FileName = sWmic

500:                    dy_oWmic.StartInfo.Arguments = sPara

510:                    dy_oWmic.Start()
                        ' The function does not wait for wmic, so 1 may be returned before the
                        ' deletion has happened. Dispose only releases the handle and leaves wmic
                        ' running.
                        dy_oWmic.Dispose()

520:
                    End If

530:                iReturn = 1

540:
                End If

550:
            End If

560:

        Catch ex As Exception
570:        sbErr.Append("Error line: " & Err.Erl).AppendLine()
580:        sbErr.Append(ex.ToString).AppendLine()

590:        clsLog.Eventlog(sbErr, cls_LogEvents.EventPriority.Events0Main, Diagnostics.EventLogEntryType.Error, True)

600:        iReturn = 1
610:
        End Try

620:    Return iReturn
    End Function


    ''' <summary>
    ''' Copies the characters one by one into a new SecureString. The return type is not declared,
    ''' so the result comes back as Object and the caller casts it.
    ''' </summary>
    Function ConvertToSecureString(ByVal str As String)
        Dim mySecureString As New Security.SecureString

        'Convert str to a character array.
        Dim chars() As Char = str.ToCharArray()

        'Build up the SecureString.
        For Each c As Char In chars
            mySecureString.AppendChar(c)
        Next

        Return mySecureString

    End Function

    ''' <summary>
    ''' Runs the caller's Process as given, so the parameter hides the module field and leaves it
    ''' untouched. The caller keeps ownership: this overload neither disposes the Process nor
    ''' changes its credentials, and it only forces shell execution for non-exe files.
    ''' </summary>
    Public Function fkt_startandwait(ByVal dy_oExterneAnwendung As Process, Optional ByVal iWaitforExitMSec As Integer = 0) As Integer
10:     Dim sbErr As New System.Text.StringBuilder
        Dim iReturn As Integer

20:     sbErr.Append("mod_StartAndWait.fkt_startandwait (Version2)").AppendLine()

30:     sbErr.Append(dy_oExterneAnwendung.StartInfo.FileName).AppendLine()

40:     sbErr.Append(dy_oExterneAnwendung.StartInfo.Arguments).AppendLine()

50:
60:
        ' The timeout handling below matches the first overload step for step. The name for the
        ' wmic filter is taken from StartInfo.FileName.
        Try
            'für alle anderen Files außer exe
70:         If clsFU.GetFileExtension(dy_oExterneAnwendung.StartInfo.FileName) <> "exe" Then
80:             dy_oExterneAnwendung.StartInfo.UseShellExecute = True

90:
            End If

100:        dy_oExterneAnwendung.Start() 'jetzt wird Process ausgeführt, sonst geht HasExited nicht 

110:        If iWaitforExitMSec > 0 Then
120:            If dy_oExterneAnwendung.WaitForExit(iWaitforExitMSec) Then
130:                iReturn = dy_oExterneAnwendung.ExitCode

140:
                Else
150:                If Not dy_oExterneAnwendung.HasExited Then
160:                    If Not dy_oExterneAnwendung.CloseMainWindow Then
170:                        dy_oExterneAnwendung.Kill()

180:
                        End If

190:
                    End If

200:                Wait(2000)

210:                If Not dy_oExterneAnwendung.HasExited Then
                        'Prozess läuft noch...dann mit wmic KILL 
220:                    Dim dy_oWmic As New Process

230:
                        Dim sWmic As String
                        Dim sPara As String

240:                    sWmic = "wmic"

250:                    Dim sFilenameOnly As String = clsFU.GetFileNameOnly(dy_oExterneAnwendung.StartInfo.FileName, True)

260:                    sPara = "process where name='" + Replace(Replace(sFilenameOnly, "\", "\\"), "'", "\'") + "' delete"

270:                    dy_oWmic.StartInfo.FileName = sWmic

280:                    dy_oWmic.StartInfo.Arguments = sPara

290:                    dy_oWmic.Start()

300:
                    End If

310:                iReturn = 1

320:
                End If

330:
            End If

340:

        Catch ex As Exception
350:        sbErr.Append("Error line: " & Err.Erl).AppendLine()
360:        sbErr.Append(ex.ToString).AppendLine()

370:        clsLog.Eventlog(sbErr, cls_LogEvents.EventPriority.Events0Main, Diagnostics.EventLogEntryType.Error, True)

380:        iReturn = 1
390:
        End Try

400:    Return iReturn

    End Function

End Module
