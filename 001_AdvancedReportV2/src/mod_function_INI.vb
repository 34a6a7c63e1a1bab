' Loads the program's settings from its INI file into shared globals and offers small read and
' write helpers for that file. The startup reader sets the licence flags and derives the INI, CRC,
' status and error database paths from the all-users application folder. It then reads the
' language and log settings. The project reader later fills one project's conversion, export,
' print, cleanup and schedule globals from that project's section of the same INI. Within this
' module only fkt_ReadIniSettings sets gl_sIniFile, so the readers and writers below expect it to
' have run first. Option Compare Text applies to the whole module, so =, <> and InStr ignore
' letter case.
Option Compare Text

Imports yadvlic

Module mod_function_INI
    ''' <summary>
    ''' Working copy of the INI path, reassigned from gl_sIniFile at the start of
    ''' fkt_ReadConversionElement and fkt_ReadFirstReport so those readers use the current path.
    ''' </summary>
    Private dy_sIniFile As String = gl_sIniFile

    ''' <summary>
    ''' fkt.fkt_ReadIniSettings
    ''' Lesen der INI-Datei
    ''' Erstellt    :   09.07.2012
    ''' </summary>
    ''' <param name="bInit">true: Aufruf von initialisierung, false: Aufruf in Form wo eine Anwenderauswahl, welche das Reset des Timers benötigt</param>
    ''' <returns>0: Lesen ok, 1: Fehler beim Lesen </returns>
    Public Function fkt_ReadIniSettings(Optional bInit As Boolean = False) As Integer
        ' Access: Public oder Private
        ' Created: 09.07.2012

        Dim dyError As New System.Text.StringBuilder
        ' dyError collects context text for the event log; later steps only append to it, and it
        ' is written out only if an exception reaches the Catch.
        dyError.Append("mod_function.fkt_ReadRegistrySettings").AppendLine()
        dyError.Append("bInit:" & bInit.ToString).AppendLine()

        ' intErl is raised step by step as each stage is reached, so its value shows how far the
        ' routine got.
        Dim intErl As Integer = 10
        Try
            intErl = 20
            Dim clsReg As New cls_NGSRegistry
            intErl = 30
            Dim clsFU As New cls_FileUtilities
            intErl = 40

            intErl = 60
            ' Demo mode is the negation of the serial check against today's date, with both string
            ' arguments empty; a failing check puts the program into demo mode and skips the
            ' licence option bits below.
            AppStatus.bDemoVersion = Not fkt_SerialCheckOK(Now.Date, "", "")

            intErl = 70
            If AppStatus.bDemoVersion = False Then
                intErl = 80
                ' BitArray built from one Integer holds 32 bits, with bit 0 the least significant.
                ' Only bits 0 to 5 map to flags and higher bits are ignored. Example:
                ' gl_iLicenceOptionen = 5 (binary 101) sets bLicence90Days and bLicenceDALSATROReport
                ' True and the other four False.
                Dim bitExample As New BitArray(New Integer() {gl_iLicenceOptionen})
                Dim iFeatureCount As Integer

                intErl = 90
                ' One Case per flag index; in demo mode this block does not run, so the six
                ' licence flags keep whatever values they held before this call.
                For iFeatureCount = 0 To (bitExample.Count - 1)
                    intErl = 100
                    Select Case iFeatureCount
                        Case 0
                            AppStatus.bLicence90Days = bitExample(iFeatureCount)
                            intErl = 110
                        Case 1
                            AppStatus.bLicenceOneProject = bitExample(iFeatureCount)
                            intErl = 120
                        Case 2
                            AppStatus.bLicenceDALSATROReport = bitExample(iFeatureCount)
                            intErl = 130
                        Case 3
                            AppStatus.bLicenceOption4 = bitExample(iFeatureCount)
                            intErl = 140
                        Case 4
                            AppStatus.bLicenceOption5 = bitExample(iFeatureCount)
                            intErl = 150
                        Case 5
                            AppStatus.bLicenceWelbetorOnly = bitExample(iFeatureCount)
                            intErl = 160
                    End Select
                    intErl = 170
                Next
                intErl = 180
            End If

            intErl = 190
            ' A serial number that differs from gl_sLicenceSerialnoCry is saved again through
            ' fkt_SerialSave together with the licence name. And evaluates both sides, but the
            ' demo test keeps demo installations from writing.
            If gl_sLicenceSerialno <> gl_sLicenceSerialnoCry And AppStatus.bDemoVersion = False Then
                'Seriennummer fehlerhaft
                intErl = 200
                ' Speichern in reg verschlüsselt
                fkt_SerialSave(gl_sLicenceSerialnoCry, gl_sLicenceName)
                intErl = 210
            End If

            intErl = 220
            ' The INI, CRC and status paths are plain concatenations, so
            ' gl_sPathAllUserApplication must already end with a separator; a folder ending in a
            ' backslash and the program name Report give Report.ini inside that folder.
            gl_sIniFile = gl_sPathAllUserApplication & gl_sPrgName & ".ini"
            intErl = 230
            gl_sCrcFile = gl_sPathAllUserApplication & gl_sPrgName & ".crc"
            gl_sFileStatus = gl_sPathAllUserApplication & "Status.ini"

            intErl = 240
            ' The language file is looked up under Settings, with english.lng in the application
            ' folder, not the all-users folder, passed as the default.
            gl_sLanguageFile = clsFU.INIRead(gl_sIniFile, "Settings", "Lang.File", gl_sPathApplication & "english.lng")
            intErl = 241
            gl_sEventlogRate = clsFU.INIRead(gl_sIniFile, "Settings", "EventlogRateBit", "0")
            intErl = 242
            ' The event log rate is read as text with default "0" and handed to clsLog before any
            ' further logging in this routine.
            clsLog.EventlogRateBit = gl_sEventlogRate
            intErl = 250
            gl_sErrorfiledb = gl_sPathAllUserApplication & "ErrorFileDB.db"

            intErl = 260
            ' Debug is only ever switched on here: if it is already True it stays True, otherwise
            ' it becomes True exactly when debug.txt exists in the all-users folder.
            If AppStatus.Debug = False Then
                'debug file vorhanden
                AppStatus.Debug = clsFU.FileExists(gl_sPathAllUserApplication & "debug.txt")
            End If

            intErl = 270

        Catch ex As Exception
            dyError.Append("Error line: " & CStr(Err.Erl)).AppendLine()
            dyError.Append(ex.ToString).AppendLine()

            ' The log entry carries the function name, the bInit value and the exception text
            ' gathered in dyError.
            clsLog.Eventlog(dyError, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)

            ' Returns 1 on any exception; globals assigned before the failing step keep their new
            ' values, so the settings can end up partly updated.
            Return 1
        End Try

        ' 0 means every step ran without an exception.
        Return 0

    End Function

    ''' <summary>
    ''' mod_function.fkt_checkIniWriteFunction
    ''' Test der Schreibmöglichkeit der INI, wenn der User-Lesezugriff auf dem Netzlaufwerk nicht komplett ist, kann hier keine Pfad für den Report bestimmt werden (backuppfad soll aus dem Server übernommen werden)
    ''' Erstellt    :   03.04.2012
    ''' </summary>
    Public Function fkt_checkIniWriteFunction() As Boolean
        ' Access: Public oder Private
        ' Created: 03.04.2012
        ' Returns: boolean

        'Pfad mit Timestamp schreiben und wieder rein und überprüfen ob gleich
        If clsFU.FileExists(gl_sIniFile) = False Then
            ' A missing INI returns True without writing anything.
            Return True
        End If

        Dim dy_sLastStartTime As String = Date.Now.ToString("yyyy") & Date.Now.ToString("MM") & Date.Now.ToString("dd") & "_" & Date.Now.ToString("HH") & Date.Now.ToString("mm") & Date.Now.ToString("ss")
        ' The timestamp (yyyyMMdd_HHmmss, eight date digits, an underscore and six time digits) is
        ' written under settings/laststarttime and read straight back to test whether the write
        ' reached the file.
        clsFU.INIWrite(gl_sIniFile, "settings", "laststarttime", dy_sLastStartTime)
        Dim dy_sReadLastStartTime As String = clsFU.INIRead(gl_sIniFile, "settings", "laststarttime", "")

        ' A matching read-back gives False, and any mismatch, including an empty read, gives True;
        ' so True signals an absent or unconfirmed INI.
        If dy_sReadLastStartTime = dy_sLastStartTime Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' mod_PrgFunction.fkt_ReadConversionElement
    ''' Lesen eines Conversionelement. Jedes Conversionelement hat eigene Parameter und Zeitsteuerung
    ''' Erstellt   :   09.05.2011
    ''' Änderung   :   25.05.2011  Verify Sourcedir
    '''                14.06.2011  TargetnameBin hinzugefügt
    '''                09.10.2011  Laden angepasst auf neue Settings
    '''                09.10.2011  --Version 3--  neue Einstellungen
    '''                07.03.2012  --Version 4--  Selektion über Zeitbereich
    '''                13.04.2012  --Version 5--  Meldungsteuerung
    '''                09.11.2014  --Version 7--  Zeitstempel ms Optional
    ''' </summary>
    ''' <param name="sProjectName">ProjektName -> Index</param>
    ''' <returns>true: ok, false error</returns>
    ''' <remarks>Variable Strings (Sourcepath, Targetpath, Targetname, Protokollpath, ..)</remarks>
    Public Function fkt_ReadConversionElement(ByVal sProjectName As String) As Boolean

        ' Access: Public oder Private
        ' Rückgabe  Boolean, -> True = ok, False = Error

        Dim dyError As System.Text.StringBuilder
        Dim iZeitkontrolle As Integer
        Dim intErl As Integer = 10
        dyError = New System.Text.StringBuilder
        intErl = 20
        ' The function name and project name are recorded first, so a failure log shows which
        ' project section was being read.
        dyError.Append("mod_PrgFunction.fkt_ReadConversionElement").AppendLine()
        intErl = 30
        dyError.Append("ProjectName:>" & sProjectName & "<").AppendLine()
        intErl = 40
        iZeitkontrolle = 0

        intErl = 50

        Try
            'ab Vers3

            intErl = 60
            ' Refreshes the working path so that a changed gl_sIniFile is used on every call.
            dy_sIniFile = gl_sIniFile

            ' An absent section returns False before any global is touched, so the previous
            ' project's settings stay in place.
            If clsFU.INIReadSectionExist(dy_sIniFile, sProjectName) = False Then
                intErl = 70
                Return False
            End If

            intErl = 90
            ' Each INIRead result is a string assigned to the global as is; where that global is
            ' numeric or Boolean, VB converts it at assignment, so a value such as "abc" for a
            ' number raises an exception that ends in the Catch.
            gl_bProjectActive = clsFU.INIRead(dy_sIniFile, sProjectName, "ProjectActive", "1")
            intErl = 100
            ' gl_sProjectName is set only after the section check has passed.
            gl_sProjectName = sProjectName

            intErl = 110
            gl_sSourcepath = clsFU.INIRead(dy_sIniFile, sProjectName, "sourcepath", "")

            intErl = 120
            gl_sTargetpath = clsFU.INIRead(dy_sIniFile, sProjectName, "targetpath", "")

            intErl = 130
            ' The default is the target path just read, so this line must stay after the
            ' targetpath read.
            gl_sTargetpathsourcefile = clsFU.INIRead(dy_sIniFile, sProjectName, "targetpathsourcefile", gl_sTargetpath)

            intErl = 140
            gl_bBinfilemodusMOVEnoconversion = clsFU.INIRead(dy_sIniFile, sProjectName, "binfilemodusMOVEnoconversion", "1")
            intErl = 150
            gl_iBinfilemodus = clsFU.INIRead(dy_sIniFile, sProjectName, "binfilemodus", "0")

            intErl = 160
            gl_sFormatfile = clsFU.INIRead(dy_sIniFile, sProjectName, "formatfile", "")
            intErl = 170
            ' Splits on semicolons; an empty formatfile still gives a one-element array holding an
            ' empty string.
            gl_arFormatfile = gl_sFormatfile.Split(";")

            intErl = 180
            gl_sTargetname = clsFU.INIRead(dy_sIniFile, sProjectName, "targetname", "$O")

            intErl = 190
            gl_iTargetformat = clsFU.INIRead(dy_sIniFile, sProjectName, "targetformat", "0")
            intErl = 200
            gl_sTargetFileExtension = clsFU.INIRead(dy_sIniFile, sProjectName, "targetfileextension", ".csv")
            intErl = 210
            gl_sExcelsourcefile = clsFU.INIRead(dy_sIniFile, sProjectName, "excelsourcefile", "")
            intErl = 220
            gl_bRunExcelMacro = clsFU.INIRead(dy_sIniFile, sProjectName, "runexcelMacro", "0")
            intErl = 221
            gl_bProtectSheets = clsFU.INIRead(dy_sIniFile, sProjectName, "protectsheets", "0")
            intErl = 222
            gl_sProtectSheetsPassword = clsFU.INIRead(dy_sIniFile, sProjectName, "protectsheetspassword", "AdvancedReport")
            Dim clslic As New cls_mainLic
            ' The stored password is passed through clslic.Delic with gl_sCryKey before use, and
            ' the default literal takes the same path when the key is missing.
            gl_sProtectSheetsPassword = clslic.Delic(gl_sProtectSheetsPassword, gl_sCryKey)

            intErl = 230
            gl_bEachGroupAFile = clsFU.INIRead(dy_sIniFile, sProjectName, "EachGroupAFile", "0")
            intErl = 240
            gl_sTargetnamebinfileSettings = clsFU.INIRead(dy_sIniFile, sProjectName, "targetnamebinfile", "$O")
            intErl = 250
            gl_bMesurementdata = clsFU.INIRead(dy_sIniFile, sProjectName, "mesurementdata", "0")
            intErl = 260
            gl_sChannelcsv = clsFU.INIRead(dy_sIniFile, sProjectName, "channelcsv", "ALL")

            intErl = 270
            ' Any value containing ALL in any letter case (Option Compare Text), or an empty
            ' value, becomes "0"; for example "1|all|3" becomes "0", while "2|5" is kept as it is.
            If InStr(gl_sChannelcsv, "ALL") > 0 Or gl_sChannelcsv.Length = 0 Then
                intErl = 280
                gl_sChannelcsv = "0"
                intErl = 290
            End If
            intErl = 300
            ' Splitting on | gives the channel list: "2|5" gives {"2", "5"}, and the "0" set above
            ' gives {"0"}.
            gl_sArrayChannelcsv = gl_sChannelcsv.Split("|")
            'Start (Version 6)

            intErl = 310
            gl_bMsectimestamp = clsFU.INIRead(dy_sIniFile, sProjectName, "msectimestamp", "1")

            intErl = 320
            ' The time selection flag and its start and stop texts are read as raw strings; they
            ' are not parsed or range-checked here.
            gl_btimeselection = clsFU.INIRead(dy_sIniFile, sProjectName, "timeselection", "0")
            intErl = 330
            gl_sTimestart = clsFU.INIRead(dy_sIniFile, sProjectName, "timestart", "")
            intErl = 340
            gl_sTimestop = clsFU.INIRead(dy_sIniFile, sProjectName, "timestop", "")
            'End (Version 6)

            'Start (Version 7)
            intErl = 350
            gl_bInsertAlarm = clsFU.INIRead(dy_sIniFile, sProjectName, "alarm", "0")
            intErl = 360
            gl_bInsertEvents = clsFU.INIRead(dy_sIniFile, sProjectName, "events", "0")
            intErl = 370
            gl_bInsertAudittrail = clsFU.INIRead(dy_sIniFile, sProjectName, "audittrail", "0")
            intErl = 380
            gl_bInsertSignature = clsFU.INIRead(dy_sIniFile, sProjectName, "signature", "0")
            intErl = 390
            gl_bInsertControlevents = clsFU.INIRead(dy_sIniFile, sProjectName, "controlevents", "0")
            intErl = 400
            gl_bInsertControlPV = clsFU.INIRead(dy_sIniFile, sProjectName, "controlPV", "0")

            'End (Version 7)
            'Start (Version 8)
            intErl = 410
            gl_bScaleInfoInclusive = clsFU.INIRead(dy_sIniFile, sProjectName, "ScaleInfoInclusive", "0")
            'End (Version 8)

            'bstAlEv-Option
            intErl = 420
            ' Alarm and event output can use its own Excel source and target name; the target name
            ' defaults to $O, like the other target names.
            gl_bExcelsourcefileAlEvSeparate = clsFU.INIRead(dy_sIniFile, sProjectName, "ExcelsourcefileAlEvSeparate", "0")
            intErl = 430
            gl_sTargetnameAlEv = clsFU.INIRead(dy_sIniFile, sProjectName, "targetnameAlEv", "$O")
            intErl = 440
            gl_sExcelsourcefileAlEv = clsFU.INIRead(dy_sIniFile, sProjectName, "excelsourcefileAlEv", "")

            'Version 5
            '   Printer
            intErl = 450
            ' Each printer has an enable flag and a name defaulting to [No Printer]; the two are
            ' read independently, so a name can be present while its printer is disabled.
            gl_bPrinter1 = clsFU.INIRead(dy_sIniFile, sProjectName, "enableprinter1", "0")
            intErl = 460
            gl_sPrinter1 = clsFU.INIRead(dy_sIniFile, sProjectName, "printer1", "[No Printer]")
            intErl = 470
            gl_bPrinter2 = clsFU.INIRead(dy_sIniFile, sProjectName, "enableprinter2", "0")
            intErl = 480
            gl_sPrinter2 = clsFU.INIRead(dy_sIniFile, sProjectName, "printer2", "[No Printer]")
            intErl = 490
            gl_bDelreportfile = clsFU.INIRead(dy_sIniFile, sProjectName, "delreportfile", "0")
            intErl = 500
            gl_sPrintpage = clsFU.INIRead(dy_sIniFile, sProjectName, "printpage", "")
            intErl = 510
            gl_bPrinterorientationLand = clsFU.INIRead(dy_sIniFile, sProjectName, "PrinterOrientationLand", "0")
            '   Userdefine
            intErl = 520
            gl_sUserdef1 = clsFU.INIRead(dy_sIniFile, sProjectName, "userdef1", "")
            intErl = 530
            gl_sUserdef2 = clsFU.INIRead(dy_sIniFile, sProjectName, "userdef2", "")
            intErl = 540
            gl_sUserdef3 = clsFU.INIRead(dy_sIniFile, sProjectName, "userdef3", "")
            intErl = 550
            gl_sUserdef4 = clsFU.INIRead(dy_sIniFile, sProjectName, "userdef4", "")
            '   Sourcefiles-delete
            intErl = 560
            gl_bDelfilesafterxdays = clsFU.INIRead(dy_sIniFile, sProjectName, "delfilesafterxdays", "0")
            intErl = 570
            gl_bDelfilesafterxdaysinclsubfolder = clsFU.INIRead(dy_sIniFile, sProjectName, "delfilesafterxdaysinclsubfolder", "0")
            intErl = 580
            ' Retention days default to 365 and are read whether or not deletion is enabled.
            gl_iDelfilesafterxdays = clsFU.INIRead(dy_sIniFile, sProjectName, "delfilesafterxdayscounter", "365")
            intErl = 590

            'Timeintervall Settings
            intErl = 600
            ' Schedule defaults are interval index 0, weekday 1, hour 12 and minute 1; the values
            ' are stored without range checks.
            gl_iInterval = clsFU.INIRead(dy_sIniFile, sProjectName, "intervalindex", "0")
            intErl = 610
            gl_iWeekday = clsFU.INIRead(dy_sIniFile, sProjectName, "weekday", "1")
            intErl = 620
            gl_iHour = clsFU.INIRead(dy_sIniFile, sProjectName, "hour", "12")
            intErl = 630
            gl_iMinute = clsFU.INIRead(dy_sIniFile, sProjectName, "minute", "1")

            'Variable
            'Intern berechnete Einstellungen
            intErl = 640

            ' The source-file database path is built from the argument, not from the INI: project
            ' Line1 gives Line1_Sourcefile.db in the all-users folder.
            gl_sSourcefiledb = gl_sPathAllUserApplication & sProjectName & "_Sourcefile.db"

            intErl = 650

        Catch ex As Exception
            intErl = 660
            dyError.Append("Error line: " & CStr(Err.Erl)).AppendLine()
            intErl = 670
            dyError.Append(ex.ToString).AppendLine()

            intErl = 680
            clsLog.Eventlog(dyError, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
            intErl = 690
            ' Returns False on any exception; globals read before the failing key already hold
            ' this project's values, while later ones keep the previous project's values.
            Return False
        End Try

        intErl = 700

        ' True means every key was read and assigned without an exception.
        Return True

    End Function

    ''' <summary>
    ''' mod_function.fkt_ReadFirstReportIndex
    ''' Erstes Report-Index zur Anzeige einlesen
    ''' </summary>
    ''' <returns>String: Index </returns>
    ''' <remarks>Erstellt  :  02.06.2009</remarks>
    Public Function fkt_ReadFirstReport() As String
        ' Read first Reportindex for display in Form 4

        Dim arReports As New Generic.List(Of String)
        Dim arProject() As String
        Dim entry As String
        Dim sIndex As String


        ' dy_sIniFile took gl_sIniFile before fkt_ReadIniSettings set it, so it is set here as in
        ' fkt_ReadConversionElement.
        dy_sIniFile = gl_sIniFile
        ' A missing INI returns an empty index rather than an error.
        If clsFU.FileExists(dy_sIniFile) = False Then
            Return ""
        End If

        ' Reads every entry of the Projects section; each entry is split on the € sign and only
        ' its first part is used.
        arReports = clsFU.INIReadAllSection(dy_sIniFile, "Projects")

        ' The loop returns on its first pass, so only the first entry is looked at: "Plant1€xyz"
        ' gives "Plant1", and an entry without € is returned whole.
        For Each entry In arReports
            arProject = entry.Split("€")
            sIndex = arProject(0)
            Return sIndex
        Next

        ' An empty Projects section gives the same empty string as a missing file, so callers
        ' cannot tell the two cases apart.
        Return ""

    End Function

    ''' <summary>
    ''' mod_function.fkt_IniWriteValue
    ''' Write Value in INI-File
    ''' </summary>
    ''' <param name="sSection">Section, wo der Value geschrieben wird</param>
    ''' <param name="sKey">Key zum Wert</param>
    ''' <param name="sValue">Wert</param>
    ''' <returns>True: Wert geschrieben, False Error</returns>
    ''' <remarks>Erstellt   :   02.05.2015</remarks>
    Public Function fkt_IniWriteValue(ByVal sSection As String, ByVal sKey As String, ByVal sValue As String) As Boolean

        ' Writes only into an existing INI; a missing file returns False and nothing is created.
        If clsFU.FileExists(gl_sIniFile) = False Then
            Return False
        End If

        clsFU.INIWrite(gl_sIniFile, sSection, sKey, sValue)
        ' The value is read back, and the result is True only when it matches the value written,
        ' ignoring letter case because of Option Compare Text.
        Dim sReadValue As String = clsFU.INIRead(gl_sIniFile, sSection, sKey, "")

        If sReadValue = sValue Then
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' mod_function.fkt_IniReadValue
    ''' Read Value from INI-File
    ''' </summary>
    ''' <param name="sSection">Section wo der Value geschrieben wird</param>
    ''' <param name="sKey">Key zum Wert</param>
    ''' <param name="sDefaultValue">Wert wenn Eintrag noch nicht existiert</param>
    ''' <returns>String: Wert</returns>
    ''' <remarks>Erstellt   :   02.05.2015</remarks>
    Public Function fkt_IniReadValue(ByVal sSection As String, ByVal sKey As String, sDefaultValue As String) As String

        ' A missing file returns the caller's default without calling INIRead; otherwise the same
        ' default is passed on to INIRead.
        If clsFU.FileExists(gl_sIniFile) = False Then
            Return sDefaultValue
        End If

        Dim sValue As String = clsFU.INIRead(gl_sIniFile, sSection, sKey, sDefaultValue)

        Return sValue

    End Function

End Module
