' Loads one project's settings from the program's INI file into the shared gl_* globals of
' mod_globalvariable, and provides two small file helpers. Every INI read and write goes through
' the single clsFU instance. fkt_checkIniWriteFunction checks whether the INI file can be written.
' fkt_ReadFirstReport picks the first entry of the Projects section, and fkt_ReadConversionElement
' then fills the globals for a named project, so code that reads those globals must run after it.
' Failures in the larger readers are logged through clsLog and reported by the return value
' instead of being thrown.
Option Compare Text
Module mod_function_INI
    ''' <summary>
    ''' Copied from gl_sIniFile only once, when this module is initialized, so later changes to
    ''' gl_sIniFile do not reach it. The project readers below use this copy, while
    ''' fkt_checkIniWriteFunction reads gl_sIniFile directly.
    ''' </summary>
    Dim dy_sIniFile As String = gl_sIniFile

    ''' <summary>
    ''' Returns False only when a fresh timestamp written to laststarttime in the settings section
    ''' reads back unchanged, which shows the file accepts writes. A missing file or a mismatched
    ''' read-back returns True, matching the read-only note below.
    ''' </summary>
    Public Function fkt_checkIniWriteFunction() As Boolean

        If clsFU.FileExists(gl_sIniFile) = False Then      ' if the Ini-file isn't there open with the read-only option
            Return True
        End If

        ' The stamp has the form yyyyMMdd_HHmmss: eight date digits, an underscore and six time
        ' digits. It is both the value written and the value expected back.
        Dim dy_sSettingtime As String = DateTime.Now.ToString("yyyy") & DateTime.Now.ToString("MM") & DateTime.Now.ToString("dd") & "_" & DateTime.Now.ToString("HH") & DateTime.Now.ToString("mm") & DateTime.Now.ToString("ss")
        clsFU.INIWrite(gl_sIniFile, "settings", "laststarttime", dy_sSettingtime)
        Dim dy_sIniReadTime As String = clsFU.INIRead(gl_sIniFile, "settings", "laststarttime", "")
        ' If INIWrite had no effect, INIRead returns an earlier stamp or the empty default, so the
        ' values differ and True is returned.
        If dy_sIniReadTime = dy_sSettingtime Then
            Return False
        Else
            Return True
        End If

    End Function
    'Function reads all the information from the INI file for the specified project
    Public Function fkt_ReadConversionElement(ByVal sProjectName As String) As Boolean
        ' Collects a log header with the function and project name, which is written out only if
        ' an exception occurs.
        Dim dy_sts As New System.Text.StringBuilder
        Dim dy_Start As Integer = 10
        Dim dy_iRet As Integer

        Try
            dy_Start = 20
            dy_sts.Append("mod_PrgFunction.fkt_ReadConversionElement").AppendLine()
            dy_Start = 30
            dy_sts.Append("ProjectName:>" & sProjectName & "<").AppendLine()
            dy_Start = 40
            dy_iRet = 0

            dy_Start = 50

            'Init the variables
            dy_Start = 60
            ' When the section is missing, the method returns False before any global is assigned,
            ' so values from a previously loaded project stay in place.
            If clsFU.INIReadSectionExist(dy_sIniFile, sProjectName) = False Then
                dy_Start = 70
                Return False
            End If

            dy_Start = 90
            ' CBool accepts numeric text ('0' is False, any other number True) as well as
            ' True/False. Text that is neither throws and ends in the Catch, and every global
            ' assigned before that point keeps its new value.
            gl_bProjectActive = CBool(clsFU.INIRead(dy_sIniFile, sProjectName, "ProjectActive", "1"))

            dy_Start = 100
            gl_sProjectName = sProjectName
            dy_Start = 110
            gl_sSourcepath = clsFU.INIRead(dy_sIniFile, sProjectName, "sourcepath", "")
            dy_Start = 120
            gl_sTargetpath = clsFU.INIRead(dy_sIniFile, sProjectName, "targetpath", "")
            dy_Start = 130
            ' The default is the targetpath value just read, so this line must stay after that
            ' one. When the key is absent, both paths are equal.
            gl_sTargetpathsourcefile = clsFU.INIRead(dy_sIniFile, sProjectName, "targetpathsourcefile", gl_sTargetpath)
            dy_Start = 140
            gl_bBinfilemodusMOVEnoconversion = CBool(clsFU.INIRead(dy_sIniFile, sProjectName, "binfilemodusMOVEnoconversion", "1"))
            dy_Start = 150
            gl_iBinfilemodus = CInt(clsFU.INIRead(dy_sIniFile, sProjectName, "binfilemodus", "0"))
            dy_Start = 160
            gl_sFormatfile = clsFU.INIRead(dy_sIniFile, sProjectName, "formatfile", "")
            dy_Start = 170
            ' Splits the pattern list on ';', so '*.dat;*.txt' gives two entries. An empty value
            ' gives a one-element array holding an empty string.
            gl_arFormatfile = gl_sFormatfile.Split(";")
            dy_Start = 180
            gl_sTargetname = clsFU.INIRead(dy_sIniFile, sProjectName, "targetname", "$O")
            dy_Start = 190
            gl_iTargetformat = CInt(clsFU.INIRead(dy_sIniFile, sProjectName, "targetformat", "0"))
            dy_Start = 200
            gl_sTargetFileExtension = clsFU.INIRead(dy_sIniFile, sProjectName, "targetfileextension", ".csv")

            dy_Start = 210
            gl_sExcelsourcefile = clsFU.INIRead(dy_sIniFile, sProjectName, "excelsourcefile", "")
            dy_Start = 220
            gl_bRunExcelMacro = CBool(clsFU.INIRead(dy_sIniFile, sProjectName, "runexcelMacro", "0"))
            dy_Start = 221
            gl_bProtectSheets = CBool(clsFU.INIRead(dy_sIniFile, sProjectName, "protectsheets", "0"))
            dy_Start = 222
            gl_sProtectSheetsPassword = clsFU.INIRead(dy_sIniFile, sProjectName, "protectsheetspassword", "AdvancedReport")
            ' The stored value, or the default when the key is absent, is passed through
            ' cls_mainLic.Delic with gl_sCryKey. Only that result is kept in
            ' gl_sProtectSheetsPassword.
            Dim cs = New yadvlic.cls_mainLic
            gl_sProtectSheetsPassword = cs.Delic(gl_sProtectSheetsPassword, gl_sCryKey)

            dy_Start = 230
            gl_bEachGroupAFile = CBool(clsFU.INIRead(dy_sIniFile, sProjectName, "EachGroupAFile", "0"))
            dy_Start = 240
            gl_sTargetnamebinfileSettings = clsFU.INIRead(dy_sIniFile, sProjectName, "targetnamebinfile", "$O")
            dy_Start = 250
            gl_bMesurementdata = CBool(clsFU.INIRead(dy_sIniFile, sProjectName, "mesurementdata", "0"))
            dy_Start = 260
            gl_sChannelcsv = clsFU.INIRead(dy_sIniFile, sProjectName, "channelcsv", "ALL")
            dy_Start = 270
            ' A value containing ALL in any letter case, or an empty value, is replaced by the
            ' single channel '0'. So 'all' ends up as {'0'}, while '1|5|12' is split below into
            ' {'1','5','12'}.
            If InStr(gl_sChannelcsv, "ALL", vbTextCompare) > 0 Or (gl_sChannelcsv.Length = 0) Then
                dy_Start = 280
                gl_sChannelcsv = "0"
                dy_Start = 290
            End If
            dy_Start = 300
            gl_sArrayChannelcsv = gl_sChannelcsv.Split("|")
            dy_Start = 310
            gl_bMsectimestamp = CBool(clsFU.INIRead(dy_sIniFile, sProjectName, "msectimestamp", "1"))
            dy_Start = 320
            gl_btimeselection = CBool(clsFU.INIRead(dy_sIniFile, sProjectName, "timeselection", "0"))
            dy_Start = 330
            gl_sTimestart = clsFU.INIRead(dy_sIniFile, sProjectName, "timestart", "")
            dy_Start = 340
            gl_sTimestop = clsFU.INIRead(dy_sIniFile, sProjectName, "timestop", "")
            dy_Start = 350
            gl_bInsertAlarm = CBool(clsFU.INIRead(dy_sIniFile, sProjectName, "alarm", "0"))
            dy_Start = 360
            gl_bInsertEvents = CBool(clsFU.INIRead(dy_sIniFile, sProjectName, "events", "0"))
            dy_Start = 370
            gl_bInsertAudittrail = CBool(clsFU.INIRead(dy_sIniFile, sProjectName, "audittrail", "0"))
            dy_Start = 380
            gl_bInsertSignature = CBool(clsFU.INIRead(dy_sIniFile, sProjectName, "signature", "0"))
            dy_Start = 390
            gl_bInsertControlevents = CBool(clsFU.INIRead(dy_sIniFile, sProjectName, "controlevents", "0"))
            dy_Start = 400
            gl_bInsertControlPV = CBool(clsFU.INIRead(dy_sIniFile, sProjectName, "controlPV", "0"))
            dy_Start = 410
            gl_bScaleInfoInclusive = CBool(clsFU.INIRead(dy_sIniFile, sProjectName, "ScaleInfoInclusive", "0"))
            dy_Start = 420
            gl_bExcelsourcefileAlEvSeparate = CBool(clsFU.INIRead(dy_sIniFile, sProjectName, "ExcelsourcefileAlEvSeparate", "0"))

            dy_Start = 430
            gl_sTargetnameAlEv = clsFU.INIRead(dy_sIniFile, sProjectName, "targetnameAlEv", "$O")
            dy_Start = 440
            gl_sExcelsourcefileAlEv = clsFU.INIRead(dy_sIniFile, sProjectName, "excelsourcefileAlEv", "")
            dy_Start = 450
            gl_bPrinter1 = CBool(clsFU.INIRead(dy_sIniFile, sProjectName, "enableprinter1", "0"))
            dy_Start = 460
            gl_sPrinter1 = clsFU.INIRead(dy_sIniFile, sProjectName, "printer1", "[No Printer]")
            dy_Start = 470
            gl_bPrinter2 = CBool(clsFU.INIRead(dy_sIniFile, sProjectName, "enableprinter2", "0"))
            dy_Start = 480
            gl_sPrinter2 = clsFU.INIRead(dy_sIniFile, sProjectName, "printer2", "[No Printer]")
            dy_Start = 490
            gl_bDelreportfile = CBool(clsFU.INIRead(dy_sIniFile, sProjectName, "delreportfile", "0"))
            dy_Start = 500
            gl_sPrintpage = clsFU.INIRead(dy_sIniFile, sProjectName, "printpage", "")
            dy_Start = 510
            gl_bPrinterorientationLand = CBool(clsFU.INIRead(dy_sIniFile, sProjectName, "PrinterOrientationLand", "0"))
            dy_Start = 520
            gl_sUserdef1 = clsFU.INIRead(dy_sIniFile, sProjectName, "userdef1", "")
            dy_Start = 530
            gl_sUserdef2 = clsFU.INIRead(dy_sIniFile, sProjectName, "userdef2", "")
            dy_Start = 540
            gl_sUserdef3 = clsFU.INIRead(dy_sIniFile, sProjectName, "userdef3", "")
            dy_Start = 550
            gl_sUserdef4 = clsFU.INIRead(dy_sIniFile, sProjectName, "userdef4", "")

            dy_Start = 560
            gl_bDelfilesafterxdays = CBool(clsFU.INIRead(dy_sIniFile, sProjectName, "delfilesafterxdays", "0"))
            dy_Start = 570
            gl_bDelfilesafterxdaysinclsubfolder = CBool(clsFU.INIRead(dy_sIniFile, sProjectName, "delfilesafterxdaysinclsubfolder", "0"))
            dy_Start = 580
            gl_iDelfilesafterxdays = CInt(clsFU.INIRead(dy_sIniFile, sProjectName, "delfilesafterxdayscounter", "365"))
            dy_Start = 590
            ' Missing scheduling keys fall back to 0, 1, 12 and 1 for interval, weekday, hour and
            ' minute. gl_iInterval starts as 1 in mod_globalvariable but becomes 0 here when
            ' intervalindex is absent.
            gl_iInterval = CInt(clsFU.INIRead(dy_sIniFile, sProjectName, "intervalindex", "0"))
            dy_Start = 600
            gl_iWeekday = CInt(clsFU.INIRead(dy_sIniFile, sProjectName, "weekday", "1"))
            dy_Start = 610
            gl_iHour = CInt(clsFU.INIRead(dy_sIniFile, sProjectName, "hour", "12"))
            dy_Start = 620
            gl_iMinute = CInt(clsFU.INIRead(dy_sIniFile, sProjectName, "minute", "1"))

            dy_Start = 630
            ' No separator is inserted, so gl_sPathAllUserApplication must end with one. For
            ' project 'Line1' the result is that folder followed by 'Line1_Sourcefile.db'.
            gl_sSourcefiledb = gl_sPathAllUserApplication & sProjectName & "_Sourcefile.db"

            dy_Start = 640
        Catch ex As Exception
            dy_Start = 650
            ' The log text gets Err.Erl and the full exception text. This method passes True as
            ' the last Eventlog argument, whereas fkt_ReadLinesWithoutLocking passes False.
            dy_sts.Append("Error line: " & Err.Erl).AppendLine()
            dy_Start = 660
            dy_sts.Append(ex.ToString).AppendLine()
            dy_Start = 670
            clsLog.Eventlog(dy_sts, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
            dy_Start = 680
            ' Err.Clear resets the legacy Err object so later reads of Err do not see this
            ' failure. The caller only receives False.
            Err.Clear()
            Return False
        End Try

        dy_Start = 690
        Return True
    End Function
    'Function returns the first project listed in the Projects section of the INI file
    Public Function fkt_ReadFirstReport() As String
        Dim sList As New List(Of String)
        Dim LineArr As String()
        Dim dy_sPrgShortName As String
        ' Returns the text before the first '€' of the first entry in the Projects section, so
        ' 'Proj1€x' gives 'Proj1'. A missing file or an empty section gives an empty string.
        If clsFU.FileExists(dy_sIniFile) = True Then
            sList = clsFU.INIReadAllSection(dy_sIniFile, "Projects")
            For Each line As String In sList
                ' An entry with no '€' is returned whole, because Split then yields a single
                ' element.
                LineArr = line.Split("€")
                dy_sPrgShortName = LineArr(0)
                ' Returning inside the loop means only the first entry is ever examined.
                Return dy_sPrgShortName
            Next line
        End If
        Return ""
    End Function

    'Function reads all lines of a file without locking it
    Public Function fkt_ReadLinesWithoutLocking(ByVal sFileName As String) As IEnumerable(Of String)

        ' Builds a log header with the function and file name, which is used only on error.
        Dim dy_Start As Integer = 10
        Dim dy_sts As New System.Text.StringBuilder
        dy_Start = 20
        dy_sts.Append("mod_function_sxml.fkt_ReadLinesWithoutLocking").AppendLine()
        dy_Start = 30
        dy_sts.Append(sFileName).AppendLine()

        dy_Start = 40
        Dim line As String = ""

        dy_Start = 50
        Dim lstReturn As New List(Of String)
        Dim f As IO.FileStream = Nothing
        Dim sr As IO.StreamReader = Nothing
        dy_Start = 60
        Try

            dy_Start = 70
            ' FileShare.ReadWrite lets other processes keep the file open for reading or writing
            ' meanwhile, so a file that is still being written can be read. SequentialScan only
            ' hints that the file is read from front to back.
            f = New IO.FileStream(sFileName, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite, 4096, System.IO.FileOptions.SequentialScan)
            dy_Start = 80
            sr = New IO.StreamReader(f)
            dy_Start = 90
            line = sr.ReadLine()
            dy_Start = 100
            ' ReadLine returns Nothing at the end of the stream, which ends the loop, so an empty
            ' file yields an empty list.
            While Not line Is Nothing
                dy_Start = 110
                lstReturn.Add(line)
                dy_Start = 120
                line = sr.ReadLine()
                dy_Start = 130
            End While
            dy_Start = 140
            sr.Close()
            dy_Start = 150
            ' Setting the references to Nothing after closing keeps the Finally block from closing
            ' them a second time.
            sr = Nothing
            dy_Start = 160
            f.Close()
            dy_Start = 170
            f = Nothing
            dy_Start = 180

        Catch ex As Exception
            dy_Start = 190
            dy_sts.Append("Error line: " & Err.Erl).AppendLine()
            dy_Start = 200
            dy_sts.Append(ex.ToString).AppendLine()
            dy_Start = 210
            ' The exception is logged and not rethrown. The method then returns whatever lines
            ' were read before the failure, possibly none, so an empty list can mean either an
            ' empty file or a failed read.
            clsLog.Eventlog(dy_sts, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, False)
            dy_Start = 220
            Err.Clear()
        Finally
            ' Reached with live references only after an error. Closing the StreamReader also
            ' closes the FileStream it wraps.
            If sr IsNot Nothing Then sr.Close()
            If f IsNot Nothing Then f.Close()
        End Try

        dy_Start = 230
        Return lstReturn
    End Function


End Module
