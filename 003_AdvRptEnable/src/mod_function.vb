Imports System.IO

''' <summary>
''' Start-up, command line, program lock and event log routines of AdvRptEnable. The program
''' edits the conversion projects of AdvancedReportV2, so it works in that program's folder and
''' INI files.
''' </summary>
Module mod_function
    Public gl_sPrgName As String
    Public gl_sServiceName As String = "AdvancedReportSVC"
    Public gl_sPasswordTmp As String
    Public gl_sPassword As String

    ''' <summary>
    ''' Only Events0Main is logged by this program; the value matches cls_Nlog.EventFunction.
    ''' </summary>
    Public Enum EventPriority
        Events0Main = 0
    End Enum

    ''' <summary>
    ''' Points the program at AdvancedReportV2's folder below CommonApplicationData and rebuilds the
    ''' INI paths, which mod_globalvariable built before gl_sPrgName was known. gl_sPathApplication
    ''' is the folder of this exe, where the help file lies.
    ''' </summary>
    Public Function fkt_MainRead() As Boolean
10:     Try
20:         Dim oAppInfo As New clsThisApp
30:         gl_sPathApplication = oAppInfo.AppPath
40:         gl_sPrgName = "AdvancedReportV2"
50:         gl_sPathAllUserApplication = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & gl_sPrgName & "\"
60:         If Not Directory.Exists(gl_sPathAllUserApplication) Then Directory.CreateDirectory(gl_sPathAllUserApplication)
70:         gl_sIniFile = gl_sPathAllUserApplication & gl_sPrgName & ".ini"
80:         gl_sCrcFile = gl_sPathAllUserApplication & gl_sPrgName & ".crc"
90:         gl_sLanguageFile = clsFU.INIRead(gl_sIniFile, "Settings", "Lang.File", gl_sPathApplication & "english.lng")
            Return True
        Catch ex As Exception
100:        dy_sErrorMessage = "Error line: " & Err.Erl
110:        fkt_Eventlog("mod_function.fkt_MainRead", dy_sErrorMessage & vbCrLf & ex.ToString, EventPriority.Events0Main, EventLogEntryType.Error, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Only the switch whose flag this program reads is parsed: /STARTSFROMSERVICE sets
    ''' AppStatus.StartFromService, which the logger reads. Element 0 is the exe and is skipped.
    ''' </summary>
    Friend Function ProcessCommandArgs(ByVal cmdArgs As String()) As Boolean
        If IsNothing(cmdArgs) Then Return False
        For index As Integer = 1 To UBound(cmdArgs)
            Select Case True
                Case Mid(Trim(cmdArgs(index).ToUpper), 1, 18) = "/STARTSFROMSERVICE"
                    AppStatus.StartFromService = True
            End Select
        Next
        Return True
    End Function

    ''' <summary>
    ''' True when no password is stored, or when frm_password accepted the entry.
    ''' </summary>
    Public Function LockedPrg() As Boolean
        If AppStatus.PasswordLocked = False Then Return True
        gl_sPasswordTmp = gl_sPassword
        Return frm_password.ShowDialog() = DialogResult.OK
    End Function

    ''' <summary>
    ''' Hands the procedure name and message on to the program's logger.
    ''' </summary>
    Public Function fkt_Eventlog(ByVal dy_sErrorProzedure As String, ByVal dy_sErrorMessage As String,
                                 Optional ByVal dy_iPriority As EventPriority = EventPriority.Events0Main,
                                 Optional ByVal dy_vEventLogEntryType As EventLogEntryType = EventLogEntryType.Information,
                                 Optional ByVal dy_bshowmessage As Boolean = False) As Boolean
        Return clsLog.Eventlog(dy_sErrorProzedure & vbCrLf & dy_sErrorMessage, CType(dy_iPriority, cls_Nlog.EventFunction), dy_vEventLogEntryType, dy_bshowmessage)
    End Function

End Module
