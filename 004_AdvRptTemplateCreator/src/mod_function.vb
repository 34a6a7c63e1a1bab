' Startup and helper routines. fkt_MainRead first runs fkt_ReadVersion, which sets the identity
' globals and creates the shared folder under common application data. It then runs
' fkt_ReadRegistrySettings, which builds the ini path from those globals and reads the application
' folder, language file and viewer settings. fkt_IstExcel64Bit finds Excel through the registry
' and scans its binary so frm_main can choose an add-in for OpenDocument to start. Failures are
' logged through fkt_Eventlog, which filters them by gl_iEventlogRate.
Imports System.Runtime.InteropServices
Imports Microsoft.Win32.Registry
Imports System.IO
Imports System.Security
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Text
Imports System.Net.Sockets
Imports System.Timers
Imports System.Security.Permissions
Imports System.Runtime.InteropServices.Marshal
Module mod_function
    ''' <summary>
    ''' These private fields share names with public ones in mod_globalvar and take precedence
    ''' inside this module, so error text kept in dy_sErrorMessage here is not visible through the
    ''' global field.
    ''' </summary>
    Dim clsFU As New cls_FileUtilities
    Dim clsTAp As New clsThisApp
    Dim dy_sErrorMessage As String = ""

#Region "Public Function"
    ''' <summary>
    ''' fkt_ReadVersion must run first because it sets the folder and name that the ini path is
    ''' built from. The settings call sits left of AndAlso, so it always runs, and the result is
    ''' True only if both calls succeed.
    ''' </summary>
    Public Function fkt_MainRead() As Boolean
        Dim bRetValue As Boolean = True
        ' Den Pfad der Anwendung einlesen und evtl. alte ini-Date laden
        bRetValue = fkt_ReadVersion()
        'Versionsinformationen einlesen. Diese sind immer aktuell. 
        bRetValue = fkt_ReadRegistrySettings(True) AndAlso bRetValue
        'Einstellungen aus der Registry einlesen
        Return bRetValue
    End Function
    ''' <summary>
    ''' Any exception is logged and gives False. The numbered labels let Err.Erl report the last
    ''' label reached, so a failure in CreateDirectory is logged as "Error line: 120".
    ''' </summary>
    Public Function fkt_ReadVersion() As Boolean
10:     Try
20:         Dim bRetValue As Boolean = True
30:         Dim clsTA As New clsThisApp
40:         gl_sAppExename = "AdvancedReportV2"
50:         gl_sExeName = clsTA.ExeName
60:         gl_sPrgName = clsTA.PrgName
70:         gl_sExeVersion = clsTA.ExeVersion
80:         gl_sLocalPCName = clsTA.LocalPCName
            'C:\ProgramData\
90:         gl_sPathAllUserApplication = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
100:        gl_sPathAllUserApplication = gl_sPathAllUserApplication.ToString & "\" & gl_sAppExename & "\"

110:        If Not Directory.Exists(gl_sPathAllUserApplication) Then
120:            Directory.CreateDirectory(gl_sPathAllUserApplication)
130:
            End If
            bRetValue = True
            Return bRetValue
        Catch ex As Exception
150:        dy_sErrorMessage = "Error line: " & Err.Erl().ToString
160:        fkt_Eventlog("AdvancedReportV2.mod_function.fkt_ReadVersion", dy_sErrorMessage & vbCrLf & ex.ToString, EventPriority.Events0Main, EventLogEntryType.Error)
            Return False
        End Try

    End Function 'fkt_ReadVersion

    ''' <summary>
    ''' Reads AdvancedReportV2.ini from the shared folder, so fkt_ReadVersion must already have run.
    ''' The demo flag is always cleared, and debug mode depends only on whether debug.txt exists in
    ''' that folder.
    ''' </summary>
    Public Function fkt_ReadRegistrySettings(Optional bInit As Boolean = False) As Boolean
10:     Try
            Dim bRetValue As Boolean = True
30:         Dim clsFU As New cls_FileUtilities
80:         gl_bDemoVersion = False
260:        gl_sIniFile = gl_sPathAllUserApplication & gl_sAppExename & ".ini"
            gl_sPathApplication = clsFU.INIRead(gl_sIniFile, "Settings", "AppFolder", "")
            ' The add-in names and the default language file are appended straight to this folder,
            ' so it needs its trailing separator before those paths are built.
            gl_sPathApplication = clsFU.AddBackSlash(gl_sPathApplication)
270:        gl_sLanguageFile = clsFU.INIRead(gl_sIniFile, "Settings", "Lang.File", gl_sPathApplication + "english.lng")
275:        gl_sDefaultviewer = clsFU.INIRead(gl_sIniFile, "Settings", "defaultviewer", "")
276:        gl_sDefaultviewerMW = clsFU.INIRead(gl_sIniFile, "Settings", "defaultviewermw", "")
278:        gl_bDebug = clsFU.FileExists(gl_sPathAllUserApplication + "debug.txt")
            'End of Systemsettings===========================================
            bRetValue = True
            Return bRetValue
        Catch ex As Exception
290:        dy_sErrorMessage = "Error line: " & Err.Erl().ToString
300:        fkt_Eventlog("fkt_ReadRegistrySettings", dy_sErrorMessage & vbCrLf & ex.ToString, EventPriority.Events0Main, EventLogEntryType.Error)
310:        Return False
        End Try
    End Function 'fkt_ReadRegistrySettings

    ''' <summary>
    ''' Returns 1 when the second byte pattern is found and 0 otherwise, because False converts to 0
    ''' and running off the end returns 0. frm_main treats any nonzero value as 64-bit.
    ''' </summary>
    Public Function fkt_IstExcel64Bit() As Integer
        ' A missing key or value yields "", which leaves just "EXCEL.EXE" and is rejected below.
        ' The registry folder is joined to the file name without adding a separator.
        Dim dy_sFile As String = CStr(GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\excel.exe", "Path", "")) + "EXCEL.EXE"
        If dy_sFile = "EXCEL.EXE" Then
            MessageBox.Show("No Excel installed")
            Return False
        End If
        Using binaryReader As BinaryReader = New BinaryReader(File.Open(dy_sFile, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            Dim flag As Integer = 0
            Dim int32 As Int32 = binaryReader.BaseStream.Length
            ' Slides a six-byte window forward one byte at a time: six reads, then Seek(-5).
            ' Stopping below length - 5 keeps every read inside the file, so a 10-byte file gives
            ' window starts 0 to 4, and the last window covers bytes 4 to 9.
            While flag < int32 - 5
                Dim num As Byte = binaryReader.ReadByte()
                Dim num1 As Byte = binaryReader.ReadByte()
                Dim num2 As Byte = binaryReader.ReadByte()
                Dim num3 As Byte = binaryReader.ReadByte()
                Dim num4 As Byte = binaryReader.ReadByte()
                Dim num5 As Byte = binaryReader.ReadByte()
                ' Each byte becomes decimal text with no separator, so bytes 1, 2, 3, 4, 5, 6 give
                ' "123456". The first window that matches either string decides the result.
                Dim dy_sString = CStr(num) + CStr(num1) + CStr(num2) + CStr(num3) + CStr(num4) + CStr(num5)
                Select Case dy_sString
                    Case "806900761"
                        Return False
                    Case "806900100134"
                        Return 1
                    Case Else
                End Select
                flag = flag + 1
                binaryReader.BaseStream.Seek(-5, SeekOrigin.Current)
            End While
        End Using
    End Function

    ''' <summary>
    ''' Writes under the source AdvRptExcelV2 only when gl_iEventlogRate is at least the priority,
    ''' so the default rate 0 lets only Events0Main through. Always returns True.
    ''' </summary>
    Public Function fkt_Eventlog(ByVal dy_sErrorProzedure As String, ByVal dy_sErrorMessage As String, _
           Optional ByVal dy_iPriority As EventPriority = EventPriority.Events0Main, _
           Optional ByVal dy_vEventLogEntryType As EventLogEntryType = EventLogEntryType.Information) As Boolean
        Dim dy_sErrorMessage2 As String
        If (gl_iEventlogRate >= dy_iPriority) Then
            dy_sErrorMessage2 = dy_sErrorProzedure & vbCrLf & dy_sErrorMessage
            Select Case gl_iEventlogRate
                Case EventPriority.Events2OPC, EventPriority.Events9All
                    EventLog.WriteEntry("AdvRptExcelV2", dy_sErrorMessage2, dy_vEventLogEntryType)
                ' At rate 3 only priority 3 entries are written, so a priority 0 error passes the
                ' first check but is dropped here.
                Case EventPriority.Events3Redundance
                    If gl_iEventlogRate = dy_iPriority Then
                        EventLog.WriteEntry("AdvRptExcelV2", dy_sErrorMessage2, dy_vEventLogEntryType)
                    End If
                Case Else
                    EventLog.WriteEntry("AdvRptExcelV2", dy_sErrorMessage2, dy_vEventLogEntryType)
            End Select
        End If
        fkt_Eventlog = True

        dy_sErrorMessage = dy_sErrorMessage.Substring(0, 16) + vbCrLf + "An Error expires." + vbCrLf + "Check Windows Event Viewer for more informations." + vbCrLf + "Click here"
    End Function  'fkt_Eventlog

    ''' <summary>
    ''' Removes the whole named log on the machine in gl_sLocalPCName, and On Error Resume Next
    ''' hides any failure from the caller.
    ''' </summary>
    Public Sub eventlog_dellog(ByVal sLogName As String)
        'Die Funktion löscht alle Events im Log
        On Error Resume Next
        EventLog.Delete(sLogName, gl_sLocalPCName)
    End Sub 'eventlog_dellog

    Public Function IsValidIP(ByVal sIP As String) As Boolean
        'überprüft ob die IP-Adresse gültig ist
        Try
            ' Test whether a string is an IPv4 address
            '
            'Funktion um eine IP Adresse zu verifizieren

            'Prüfen ob ein Objekt übergeben wurde
            Dim bIsValid As Boolean = False

            If Len(sIP) > 0 Then 'wenn ein Objekt übergeben wurde dann weiterhin überprüfen sonst zurück False
                Dim iLoop As Integer
                Dim sAddress() As String = sIP.Split(System.Convert.ToChar("."))

                'Check to see if we have 4 bytes
                If sAddress.Length = 4 Then 'IPv4 Format hat 4 Bytes

                    bIsValid = True

                    For iLoop = 0 To 3
                        'Check to see if each octet is numeric
                        If Not IsNumeric(sAddress(iLoop)) OrElse (sAddress(iLoop).Length > 3) Then
                            bIsValid = False
                            Exit For
                        ElseIf iLoop = 0 Then
                            'Make sure 1st Octet is between 10 and 255
                            Dim iOctet As Integer = Integer.Parse(sAddress(iLoop))
                            If iOctet < 10 Or iOctet > 255 Then
                                bIsValid = False
                                Exit For
                            End If
                        Else
                            'Other octets must be between 0 and 255
                            Dim iOctet As Integer = Integer.Parse(sAddress(iLoop))
                            If iOctet < 0 Or iOctet > 255 Then
                                bIsValid = False
                                Exit For
                            End If
                        End If

                    Next iLoop
                End If
            End If
            IsValidIP = bIsValid
        Catch ex As Exception
            ' IsNumeric accepts text such as "1e2" that Integer.Parse rejects, and the exception
            ' from that ends here as False.
            Return False
        End Try
    End Function 'IsValidIP

    ''' <summary>
    ''' Comparing a String to Nothing is also True for "", so an empty ProgramFile opens the
    ''' document by its file association. Otherwise ProgramFile is started with the quoted document
    ''' path as a single argument. Failures show a message box and return False.
    ''' </summary>
    Public Function OpenDocument(ByVal DocumentFile As String, _
                                 Optional ProgramFile As String = "") As Boolean
        Try
            If ProgramFile = Nothing Then
                Process.Start(DocumentFile)
            Else
                Dim myStartInfo As New System.Diagnostics.ProcessStartInfo
                With myStartInfo
                    If Not ProgramFile = Nothing Then .FileName = ProgramFile
                    .Arguments = """" & DocumentFile & """"
                    .Verb = "open"
                End With
                Process.Start(myStartInfo)
            End If
            Return True
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ProgramFile & vbCrLf & DocumentFile)
            Return False
        End Try
    End Function

#Region "IIF"
    ''' <summary>
    ''' Cuts sText to at most iLenght characters: ("abcdef", 3) gives "abc" and ("ab", 3) gives
    ''' "ab". A Nothing text or a negative length throws.
    ''' </summary>
    Public Function IIF_Len(ByVal sText As String, ByVal iLenght As Integer) As String
        If sText.Length < iLenght Then
            Return sText
        End If
        Return sText.Substring(0, iLenght)
    End Function
#End Region 'IIF

    ''' <summary>
    ''' Blocks the calling thread by polling Now until the time is strictly past the target, so it
    ''' waits at least PMillseconds and keeps a core busy meanwhile.
    ''' </summary>
    Public Sub Wait(ByVal PMillseconds As Integer)
        Dim Vdt1 As DateTime
        Dim Vdt2 As DateTime
        Vdt2 = Now
        Vdt2 = Vdt2.AddMilliseconds(PMillseconds)
        Dim VIsItTime As Boolean
        VIsItTime = False
        While (VIsItTime = False)
            Vdt1 = Now
            If Vdt1 > Vdt2 Then
                VIsItTime = True
            End If
        End While
        Vdt1 = DateTime.MinValue
        Vdt2 = DateTime.MinValue
    End Sub

    ''' <summary>
    ''' Returns the ISO 8601 year followed by a two-digit week. A date 10 days after week 1's Monday
    ''' gives 10 \ 7 + 1 = 2, so "&lt;year&gt;02". Dates on or after next year's week-1 Monday
    ''' become week 01 of that year. Dates before this year's week 1 take the previous year's week
    ''' of 28 December, which is always its last ISO week.
    ''' </summary>
    Public Function DateToWeek(dDate As DateTime) As String

        Dim datThisWeek = CalendarWeek(1, dDate.Year)
        Dim datNextYearsWeek = CalendarWeek(1, dDate.Year + 1)

        If dDate >= datNextYearsWeek Then
            Return (dDate.Year + 1) & "01"
        ElseIf dDate < datThisWeek Then
            Return (dDate.Year - 1) & DatePart(DateInterval.WeekOfYear, New DateTime(dDate.Year - 1, 12, 28), FirstDayOfWeek.Monday, FirstWeekOfYear.FirstFourDays)
        End If

        Return dDate.Year & String.Format("{0:00}", dDate.Subtract(datThisWeek).Days \ 7 + 1)
    End Function

    ''' <summary>
    ''' Week 1 is the week that holds 4 January. nDay maps Monday to 1 through Sunday to 7; for
    ''' Sunday, (0 + 6) Mod 7 + 1 = 7. Stepping back nDay - 1 days reaches that Monday, and then
    ''' nWeek - 1 weeks are added.
    ''' </summary>
    Public Function CalendarWeek(nWeek As Integer, nYear As Integer) As DateTime

        Dim datWeek = New DateTime(nYear, 1, 4)
        Dim nDay = (datWeek.DayOfWeek + 6) Mod 7 + 1
        Return datWeek.AddDays(1 - nDay).AddDays((nWeek - 1) * 7)

    End Function

#End Region 'public Funktions
End Module
