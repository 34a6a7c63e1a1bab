' Shared startup and utility routines for the report program, working mostly through module-level
' globals and the AppStatus flags. fkt_MainRead drives start-up: fkt_ReadVersion fills the path
' and name globals, and the INI and logging setup then depend on them. ProcessCommandArgs turns
' switches into AppStatus flags and gl_sCommand* values. The remaining routines report status to
' the scan form, open documents, check Excel's bitness, query a service's state and gate access
' behind a password dialog. Most functions start a StringBuilder with their own name, send it to
' clsLog.Eventlog on an exception, and return 0 or True on success and 1 or False on failure.
Option Explicit On

Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.ServiceProcess
Imports System.Text
Imports System.Threading
Imports Microsoft.Win32
Imports System.ComponentModel

Module mod_function
    ''' <summary>
    ''' Matches the signature of frm_mdic_scan.UpdateMessage, so AddStatus can marshal a message
    ''' onto the form's UI thread through Invoke.
    ''' </summary>
    Public Delegate Sub UpdateTextBox(ByVal [message] As String)
    Public gl_sPrgName As String
    Public gl_sServiceName As String = "AdvancedReportSVC"
    Public gl_sServiceDescription As String = "Welbetor AdvancedReport Service Program"
    ''' <summary>
    ''' ShowPWDialog copies gl_sPassword into this field each time, just before frm_password opens.
    ''' </summary>
    Public gl_sPasswordTmp As String
    Public gl_sPassword As String
    Public gl_sServiceUserName As String = ""
    Public gl_sServicePassword As String = ""
    Public gl_sServicePasswordCrc As String = ""
    ''' <summary>
    ''' Culture saved by SetNewCurrentCulture for ResetCurrentCulture to restore, so the calls must
    ''' come in that order; a second Set without a Reset in between overwrites the saved culture.
    ''' </summary>
    Private oldCI As Globalization.CultureInfo

    Private Sub SetNewCurrentCulture()
        oldCI = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
    End Sub

    Private Sub ResetCurrentCulture()
        Thread.CurrentThread.CurrentCulture = oldCI
    End Sub
    ''' <summary>
    ''' Forwards a status line to the open frm_mdic_scan form. Nothing is shown when the program was
    ''' started from the service or from the command line.
    ''' </summary>
    Public Sub AddStatus(ByVal strInMessage As String, Optional ByVal bDetailInfo As Boolean = False)
        Dim sErrDescription As New StringBuilder
        sErrDescription.Append("mod_function.AddStatus").AppendLine()
        sErrDescription.Append(strInMessage).AppendLine()
        Try

            ' A detail message (bDetailInfo True) is dropped unless gl_bstatusdetails is on;
            ' ordinary messages always pass this check.
            If (bDetailInfo And (gl_bstatusdetails = False)) Then Exit Sub
            If AppStatus.StartFromService = False And AppStatus.StartFromCommand = False Then
                ' If frm_mdic_scan is not open, the With target is Nothing and Invoke throws; the
                ' Catch below logs the error instead of letting it propagate.
                With CType(Application.OpenForms("frm_mdic_scan"), frm_mdic_scan)
                    .Invoke(New UpdateTextBox(AddressOf .UpdateMessage), New Object() {strInMessage})
                End With
            End If
        Catch ex As Exception
            sErrDescription.Append("Error line: " & Err.Erl()).AppendLine()
            sErrDescription.Append(ex.ToString).AppendLine()
            clsLog.Eventlog(sErrDescription, cls_Nlog.EventFunction.Events0Main, System.Diagnostics.EventLogEntryType.Error, True)
        End Try
    End Sub


    ''' <summary>
    ''' Returns True once the process has been started and False after showing a message box if
    ''' starting it throws.
    ''' </summary>
    Public Function OpenDocument(ByVal DocumentFile As String, Optional ByVal ProgramFile As String = "") As Boolean
        Try
            ' In VB a String compared with "= Nothing" is also True for "", so the default empty
            ' ProgramFile takes this branch and lets the shell choose the program for the
            ' document.
            If ProgramFile = Nothing Then
                Process.Start(DocumentFile)
            Else
                Dim Args As New ProcessStartInfo

                With Args
                    If Not ProgramFile = Nothing Then
                        .FileName = ProgramFile
                    End If
                    ' Quotes are added only when the path is not already wrapped in them, so paths
                    ' with spaces reach the program as one argument. Example: C:\My Docs\a.xlsx
                    ' becomes "C:\My Docs\a.xlsx", while "C:\x.xlsx" passes unchanged. An empty
                    ' DocumentFile makes Substring throw and ends in the Catch.
                    If DocumentFile.Substring(0, 1) = """" And _
                    DocumentFile.Substring(DocumentFile.Length - 1, 1) = """" Then
                        .Arguments = DocumentFile
                    Else
                        .Arguments = """" & DocumentFile & """"
                    End If
                    .Verb = "open"
                End With

                Process.Start(Args)
            End If
            Return True
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & DocumentFile & vbCrLf & ProgramFile)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Waits without blocking the message loop: it polls the clock and pumps DoEvents, so other
    ''' event handlers can run, and re-enter the caller, during the wait.
    ''' </summary>
    Public Sub Wait(ByVal PMillseconds As Integer)
        Dim Later As DateTime
        Dim Target As DateTime = Now
        Target = Target.AddMilliseconds(PMillseconds)
        Dim I As Boolean = False
        Do Until I = True
            Later = Now
            ' The test is strictly greater, so even a 0 or negative wait loops until the clock has
            ' visibly moved past the start time.
            If Later > Target Then
                I = True
            End If
            System.Windows.Forms.Application.DoEvents()
        Loop
        Later = Nothing
        Target = Nothing
    End Sub
    ''' <summary>
    ''' The return value is the result of fkt_ReadIniSettings, or 1 if any step throws.
    ''' </summary>
    Public Function fkt_MainRead() As Integer
        Dim iErrValue As Integer = 10
        Dim sErrDescription As New StringBuilder
        Dim Returncode As Integer
        iErrValue = 20
        sErrDescription.Append("mod_function.fkt_MainRead").AppendLine()
        iErrValue = 30
        iErrValue = 40
        Try
            iErrValue = 50
            ' Must run first, because it sets gl_sPrgName and gl_sPathAllUserApplication, which
            ' the logger and yAdvData receive below.
            Returncode = fkt_ReadVersion()
            iErrValue = 60
            clsLog.ApplicationName = gl_sPrgName
            iErrValue = 70
            clsLog.EventlogRateBit = gl_sEventlogRate
            iErrValue = 80
            Returncode = fkt_ReadIniSettings(True)
            iErrValue = 90
            AppStatus.bOnlyReadAccess = fkt_checkIniWriteFunction()
            iErrValue = 100
            yAdvData.PathAllUserApplication = gl_sPathAllUserApplication
            iErrValue = 110
            yAdvData.EventlogRateBit = gl_sEventlogRate
            iErrValue = 120

        Catch ex As Exception
            iErrValue = 130
            sErrDescription.Append("Error line: " & Err.Erl()).AppendLine()
            iErrValue = 140
            sErrDescription.Append(ex.ToString).AppendLine()
            iErrValue = 150
            clsLog.Eventlog(sErrDescription, cls_Nlog.EventFunction.Events0Main, System.Diagnostics.EventLogEntryType.Error, True)
            iErrValue = 160
            Return 1
        End Try
        iErrValue = 180
        Return Returncode
    End Function


    Public Function fkt_ReadVersion() As Integer
        Dim sErrDescription As New StringBuilder
        sErrDescription.Append("mod_function.fkt_ReadVersion").AppendLine()
        Dim iErrValue As Integer = 10

        Try
            iErrValue = 30
            Dim oAppInfo As New clsThisApp

            iErrValue = 40
            gl_sPathApplication = oAppInfo.AppPath

            iErrValue = 50
            gl_sExeName = oAppInfo.ExeName

            iErrValue = 60
            gl_sPrgName = oAppInfo.PrgName

            iErrValue = 70
            gl_sExeVersion = oAppInfo.ExeVersion

            iErrValue = 80
            gl_sLocalPCName = oAppInfo.LocalPCName

            iErrValue = 90
            ' Builds the shared data folder from CommonApplicationData plus the program name.
            ' Example: "C:\ProgramData" with program name X gives "C:\ProgramData\X\", and the
            ' trailing backslash lets callers append file names directly.
            gl_sPathAllUserApplication = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)

            iErrValue = 100
            gl_sPathAllUserApplication = gl_sPathAllUserApplication.ToString & "\" & gl_sPrgName & "\"

            iErrValue = 110
            ' CreateDirectory also creates any missing parent folders. The returned 0 or 1 is the
            ' only sign of success, since errors are logged rather than thrown.
            If Not Directory.Exists(gl_sPathAllUserApplication) Then
                iErrValue = 120
                Directory.CreateDirectory(gl_sPathAllUserApplication)
                iErrValue = 130
            End If
        Catch ex As Exception
            sErrDescription.Append("Error line: " & Err.Erl()).AppendLine()
            sErrDescription.Append(ex.ToString).AppendLine()
            clsLog.Eventlog(sErrDescription, cls_Nlog.EventFunction.Events0Main, System.Diagnostics.EventLogEntryType.Error, True)
            Return 1
        End Try

        Return 0

    End Function

    Public Function fkt_IstExcel64Bit() As Integer

        ' GetValue yields Nothing when the key is absent and "" when the value is absent, and CStr
        ' turns both into "". The folder and file name are joined without a separator, so the
        ' stored Path must end in a backslash.
        Dim vPath As String = CStr(Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\excel.exe", "Path", "")) & "EXCEL.EXE"
        ' Returns 0 both here and when no marker is found, so 0 does not distinguish 32-bit Excel
        ' from a missing or unrecognised installation.
        If vPath = "EXCEL.EXE" Then
            MessageBox.Show("No Excel installed")
            Return 0
        End If
        ' FileShare.ReadWrite lets the executable be opened even while Excel is running.
        Using reader As BinaryReader = New BinaryReader(File.Open(vPath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            Dim track As Integer = 0
            Dim lenFile As Integer = CType(reader.BaseStream.Length, Integer)

            ' Slides a six-byte window through the file one byte at a time. The bound keeps the
            ' last window at offset lenFile-6, so no read runs past the end. The first window that
            ' matches either marker decides the result.
            While track < (lenFile - 5)
                ' PE signature "PE\0\0" followed by the machine type: 0x014C is 32 bit, 0x8664 is 64 bit.
                Dim v1 As Byte = reader.ReadByte()
                Dim v2 As Byte = reader.ReadByte()
                Dim v3 As Byte = reader.ReadByte()
                Dim v4 As Byte = reader.ReadByte()
                Dim v5 As Byte = reader.ReadByte()
                Dim v6 As Byte = reader.ReadByte()
                ' Each byte is appended as its decimal text with no separator, and the Select
                ' compares that text against the two marker strings.
                Dim checkDigit As String = v1 & v2 & v3 & v4 & v5 & v6
                Select Case checkDigit
                    Case "806900761"
                        Return 0
                    Case "806900100134"
                        Return 1
                End Select
                track += 1
                ' Six bytes were read, so stepping back five moves the next window start exactly
                ' one byte past the previous one.
                reader.BaseStream.Seek(-5, SeekOrigin.Current)
            End While
        End Using
        Return 0
    End Function
    ''' <summary>
    ''' Writes a readable state, "Status unkown", "&lt;host&gt; not available" or the exception text
    ''' into sResult. Returns 0 unless an exception occurs, so an unreachable host still returns 0
    ''' and callers must inspect sResult. sMoreInfos is used only in the error log.
    ''' </summary>
    Public Function fkt_getServiceStatus(ByVal sServiceName As String, ByVal sHosts As String, ByRef sResult As String, Optional ByVal sMoreInfos As String = "") As Integer
        Dim iErrValue As Integer = 10
        Dim sErrDescription As New StringBuilder
        iErrValue = 20
        sErrDescription.Append("mod_function.fkt_getServiceStatus").AppendLine()
        iErrValue = 30
        sErrDescription.Append("sServiceName: " & sServiceName).AppendLine()
        iErrValue = 40
        sErrDescription.Append("sHosts: " & sHosts).AppendLine()
        iErrValue = 50
        sErrDescription.Append("sMoreInfos: " & sMoreInfos).AppendLine()
        iErrValue = 60
        Dim sIP As String = ""
        iErrValue = 70
        Try
            iErrValue = 80
            iErrValue = 90
            iErrValue = 100
            iErrValue = 110
            Dim objServiceCheck As ClsServiceCheck
            Dim status As Integer
            Dim state As String
            Dim bServiceFound As Boolean = False
            iErrValue = 120
            sIP = sHosts
            iErrValue = 130
            ' The resolved address is used only in the error log, but a name that does not resolve
            ' throws here and ends the call with 1.
            sIP = Dns.GetHostEntry(sIP).AddressList(0).ToString
            iErrValue = 140
            bServiceFound = False
            iErrValue = 150
            objServiceCheck = New ClsServiceCheck(sHosts)
            iErrValue = 160
            If objServiceCheck.ConnError = False Then
                iErrValue = 170
                state = sServiceName
                iErrValue = 180
                status = objServiceCheck.GetServiceState(state)
                iErrValue = 190
                ' A negative state from GetServiceState counts as not found.
                ' AppStatus.ServiceInstalled is True only on this branch, False when the host is
                ' unreachable, and unchanged after an exception.
                If Not status < 0 Then
                    iErrValue = 200
                    sResult = objServiceCheck.GetStateText(status)
                    iErrValue = 210
                    bServiceFound = True
                    iErrValue = 220
                Else
                    iErrValue = 230
                    sResult = "Status unkown"
                    iErrValue = 240
                End If
                iErrValue = 250
                objServiceCheck = Nothing
                iErrValue = 260
            Else
                iErrValue = 270
                sResult = sHosts & " not available"
                iErrValue = 280
            End If
            iErrValue = 290
            AppStatus.ServiceInstalled = bServiceFound
            iErrValue = 300

        Catch ex As Exception
            iErrValue = 310
            sErrDescription.Append("sIP: " & sIP).AppendLine()
            iErrValue = 320
            sErrDescription.Append("Error line: " & Err.Erl()).AppendLine()
            iErrValue = 330
            sErrDescription.Append(ex.ToString).AppendLine()
            iErrValue = 340
            clsLog.Eventlog(sErrDescription, cls_Nlog.EventFunction.Events0Main, System.Diagnostics.EventLogEntryType.Error, True)
            iErrValue = 350
            sResult = Err.Description
            iErrValue = 360
            Return 1
        End Try
        iErrValue = 380
        Return 0
    End Function


    ''' <summary>
    ''' Returns False for a Nothing array or after an exception, otherwise True. The loop starts at
    ''' index 1, so element 0 is never examined.
    ''' </summary>
    Friend Function ProcessCommandArgs(ByVal cmdArgs As String()) As Boolean
        Dim sErrDescription As New StringBuilder
        sErrDescription.Append("mod_function.ProcessCommandArgs").AppendLine()

        Dim iErrValue As Integer = 10
        Dim index As Integer
        iErrValue = 20
        If IsNothing(cmdArgs) Then
            iErrValue = 30
            Return False
        End If
        iErrValue = 50
        Try
            iErrValue = 60
            For index = 1 To UBound(cmdArgs)
                iErrValue = 70
                ' Select Case True takes the first matching case. Switches are compared by prefix
                ' on the trimmed, upper-cased argument, so "/debugX" still sets Debug, and Mid on
                ' a shorter string simply yields fewer characters.
                Select Case True
                    Case Mid(Trim(cmdArgs(index).ToUpper), 1, 10) = "/AUTOSTART"
                        AppStatus.StartFromSystray = True
                        iErrValue = 80
                    Case Mid(Trim(cmdArgs(index).ToUpper), 1, 18) = "/STARTSFROMSERVICE"
                        AppStatus.StartFromService = True
                        iErrValue = 90
                    Case Mid(Trim(cmdArgs(index).ToUpper), 1, 6) = "/DEBUG"
                        AppStatus.Debug = True
                        iErrValue = 100
                    Case Mid(Trim(cmdArgs(index).ToUpper), 1, 14) = "/CONFIGURATION"
                        AppStatus.Config = True
                        iErrValue = 110
                    Case Mid(Trim(cmdArgs(index).ToUpper), 1, 9) = "/NOSPLASH"
                        gl_bCommandNoSplash = True
                        iErrValue = 120
                    Case Mid(Trim(cmdArgs(index).ToUpper), 1, 8) = "/SOURCE:"
                        ' The value is cut from the original argument, so its case is kept.
                        ' Example: "/source:C:\a b.xlsx" matches "/SOURCE:", and Mid from position
                        ' 9 gives "C:\a b.xlsx".
                        gl_sCommandSourceFile = Trim(Mid(cmdArgs(index), 9))
                        iErrValue = 130
                    Case Mid(Trim(cmdArgs(index).ToUpper), 1, 8) = "/TARGET:"
                        gl_sCommandTargetFile = Trim(Mid(cmdArgs(index), 9))
                        iErrValue = 140
                    Case Mid(Trim(cmdArgs(index).ToUpper), 1, 11) = "/SUBFOLDER:"
                        gl_sCommandSubfolder = Trim(Mid(cmdArgs(index), 12))
                        iErrValue = 150
                    Case Mid(Trim(cmdArgs(index).ToUpper), 1, 9) = "/PROJECT:"
                        gl_sCommandProject = Trim(Mid(cmdArgs(index), 10))
                        iErrValue = 160
                    Case Mid(Trim(cmdArgs(index).ToUpper), 1, 5) = "/HELP"
                        AppStatus.Help = True
                        iErrValue = 161
                    Case Mid(Trim(cmdArgs(index).ToUpper), 1, 9) = "/ERRORLOG"
                        AppStatus.ErrorLog = True
                        iErrValue = 165
                    Case Mid(Trim(cmdArgs(index).ToUpper), 1, 5) = "/INI:"
                        gl_sCommandIniFile = Trim(Mid(cmdArgs(index), 6))
                        iErrValue = 170
                    Case Else
                        iErrValue = 180
                        ' An unrecognised argument that names an existing file becomes the source
                        ' file. Later arguments override earlier ones, including a /SOURCE: value.
                        If clsFU.FileExists(cmdArgs(index)) Then gl_sCommandSourceFile = cmdArgs(index)
                        iErrValue = 190
                End Select
                iErrValue = 200
            Next
            iErrValue = 210
            gl_sCommandProject = gl_sCommandProject.Trim
            iErrValue = 220
            ' Only an existing source file is passed through CleanFilename; the subfolder is
            ' cleaned whether or not it exists.
            If clsFU.FileExists(gl_sCommandSourceFile) Then gl_sCommandSourceFile = clsFU.CleanFilename(gl_sCommandSourceFile, "", True, False)
            iErrValue = 230
            gl_sCommandSubfolder = clsFU.CleanFilename(gl_sCommandSubfolder, "", False, True)
            iErrValue = 240
            Return True
        Catch ex As Exception
            sErrDescription.Append("Error line: " & Err.Erl()).AppendLine()
            sErrDescription.Append(ex.ToString).AppendLine()
            clsLog.Eventlog(sErrDescription, cls_Nlog.EventFunction.Events0Main, System.Diagnostics.EventLogEntryType.Error, True)
            iErrValue = 280
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns True straight away when no password lock is set; otherwise the dialog's outcome
    ''' decides.
    ''' </summary>
    Public Function LockedPrg() As Boolean
        If AppStatus.PasswordLocked Then
            Return ShowPWDialog()
        Else
            Return True
        End If

    End Function

    Public Function ShowPWDialog() As Boolean
        gl_sPasswordTmp = gl_sPassword
        ' Only DialogResult.OK unlocks; closing or cancelling the dialog yields False.
        If frm_password.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Return True
        Else
            Return False
        End If
    End Function

End Module
