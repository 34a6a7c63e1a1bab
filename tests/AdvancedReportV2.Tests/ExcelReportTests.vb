Imports AdvancedReportV2
Imports Microsoft.Win32
Imports OfficeOpenXml

''' <summary>
''' The Excel reports of 001 through the Excel stand-in: NetOffice ("Excel", targetformat 1) and
''' Interop ("Excel Classic", targetformat 3). A recorder file of each family is converted with
''' fkt_convertmain into a copy of a template built here with EPPlus, whose defined names mark
''' where the values go; the report is read back with EPPlus. Then the separate alarm/event
''' workbook, an Excel file as source, and the macro, protection, print and demo rules that the
''' reports rest on. Each test restores the program's INI, ErrorFileDB.db and error log, and
''' removes the registry keys it makes.
''' </summary>
Public Class ExcelReportTests
    Implements IDisposable

    Private ReadOnly sAppData As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "AdvancedReportV2")
    Private ReadOnly sIni As String = Path.Combine(sAppData, "AdvancedReportV2.ini")
    Private ReadOnly sErrorDb As String = Path.Combine(sAppData, "ErrorFileDB.db")
    Private ReadOnly sProject As String = "xl001_" & Guid.NewGuid.ToString("N").Substring(0, 8)
    Private ReadOnly sDir As String = Path.Combine(Path.GetTempPath(), "xl001_" & Guid.NewGuid.ToString("N"))
    Private ReadOnly sIn As String = Path.Combine(sDir, "in")
    Private ReadOnly sOut As String = Path.Combine(sDir, "out")
    Private ReadOnly sDone As String = Path.Combine(sDir, "done")
    Private ReadOnly oFiles As New ProgramFiles(sIni, sErrorDb)
    ' Where an Office of this user keeps Excel's trusted locations, and the first key that the test or the program made there.
    Private Const sTrusted As String = "Software\Microsoft\Office\16.0\Excel\Security\Trusted Locations"
    Private sTrustedMade As String

    Public Sub New()
        For Each sFolder As String In {sIn, sOut, sDone, sAppData}
            Directory.CreateDirectory(sFolder)
        Next
        AppStatus.StartFromService = True
        fkt_MainRead()
    End Sub

    ''' <summary>The program INI with this test's project alone: an Excel report of sTemplate, with measured values, alarms and events.</summary>
    Private Sub WriteProject(ByVal iTargetformat As Integer, ByVal sTemplate As String, ParamArray sMore() As String)
        File.WriteAllText(sIni, String.Join(vbCrLf, {"[Settings]", "savetogglesvc=1", "[Projects]", sProject & "=1", "[" & sProject & "]",
                                            "ProjectActive=1", "sourcepath=" & sIn, "targetpath=" & sOut, "targetpathsourcefile=" & sDone,
                                            "binfilemodusMOVEnoconversion=0", "binfilemodus=0", "formatfile=*.*", "targetname=$O",
                                            "targetformat=" & iTargetformat, "excelsourcefile=" & sTemplate, "mesurementdata=1", "channelcsv=ALL",
                                            "alarm=1", "events=1"}.Concat(sMore)) & vbCrLf)
        Assert.True(fkt_ReadConversionElement(sProject))
    End Sub

    ''' <summary>
    ''' A recorder file: two channels, three rows, two alarms and an event. MX files hold one value a
    ''' row (file type DATA); the other families' display files hold min/max pairs.
    ''' </summary>
    Private Function WriteRecorderFile(ByVal sName As String) As String
        Dim bMX As Boolean = sName.ToUpper.EndsWith(".MXD")
        Dim sRows() As String = {"2024/03/01;10:00:00;0;21.1/21.4;31.8/32.0", "2024/03/01;10:00:01;0;22.5/22.9;32.1/32.6", "2024/03/01;10:00:02;0;23.5/23.9;33.1/33.6"}
        If bMX Then sRows = sRows.Select(Function(r) Text.RegularExpressions.Regex.Replace(r, "(?<=\d\.\d)/[0-9.]+", "")).ToArray
        Dim sFile As String = Path.Combine(sIn, sName)
        File.WriteAllText(sFile, String.Join(vbLf, "[Header]", "sFileType=" & If(bMX, "DATA", "DISPLAY FILE"), "sDeviceType=REC-1", "sSerialNo=SN4711",
                                             "sSampleRate=1", "sBatchName=Charge A", "lBatchNo=17",
                                             "[Channels]", "No;Name;Tag;Unit;DecPoint;Min;Max", "1;TC1;Left;degC;1;0;1200", "2;TC2;Right;degC;1;0;1200",
                                             "[Groups]", "Name;Channels", "Furnace;1,2",
                                             "[Data]", "Date;Time;Msec;1;2", String.Join(vbLf, sRows),
                                             "[Alarms]", "Channel;Level;Type;TypeShort;StartNo;StartDate;StartTime", "2;1;High limit;H;2;2024/03/01;10:00:01", "1;2;Low limit;L;3;2024/03/01;10:00:02",
                                             "[Events]", "ScanNo;Date;Time;Message;User", "3;2024/03/01;10:00:02;Door open;ann") & vbLf)
        Return sFile
    End Function

    ''' <summary>
    ''' A template: the header values at the top of sheet "Report", the alarm and event table beside
    ''' them (from row iAlarmRow), the channel names in row 7 and the measured values from row 8; a
    ''' second sheet "Notes". The file name goes to sFilenameCell.
    ''' </summary>
    Private Function WriteTemplate(ByVal sName As String, Optional ByVal iAlarmRow As Integer = 1, Optional ByVal sFilenameCell As String = "B1") As String
        Dim sFile As String = Path.Combine(sDir, sName)
        Using pck As New ExcelPackage()
            Dim ws As ExcelWorksheet = pck.Workbook.Worksheets.Add("Report")
            pck.Workbook.Worksheets.Add("Notes").Cells("A1").Value = "notes"
            For Each kv In {"filename=" & sFilenameCell, "serialno=B2", "recordertype=B3", "starttime=B4", "alchannelno=E" & iAlarmRow, "altype=F" & iAlarmRow, "evmessage=G" & iAlarmRow,
                            "ch1name=C7", "ch2name=D7", "measdate=A8", "meastime=B8", "ch1data=C8", "ch2data=D8"}
                Dim sPart() As String = kv.Split("="c)
                pck.Workbook.Names.Add("adv1" & sPart(0), ws.Cells(sPart(1)))
            Next
            pck.SaveAs(New FileInfo(sFile))
        End Using
        Return sFile
    End Function

    ''' <summary>
    ''' Checks that the report holds the file's values: file name, serial number, recorder, start,
    ''' the alarm's channel and type, the event, the channel tags and the measured values of the
    ''' row of 10:00:02 (the demo mode masks other rows).
    ''' </summary>
    Private Sub AssertReport(ByVal sReport As String, ByVal sName As String)
        Assert.True(File.Exists(sReport), sReport)
        Using pck As New ExcelPackage(New FileInfo(sReport))
            Dim ws As ExcelWorksheet = pck.Workbook.Worksheets("Report")
            Dim cell = Function(a As String) Convert.ToString(ws.Cells(a).Value)
            Assert.Equal(sName, cell("B1"))
            Assert.Equal("SN4711", cell("B2"))
            Assert.Equal("REC-1", cell("B3"))
            Assert.StartsWith("2024/03/01 10:00:00", cell("B4"))
            Assert.Equal("2", cell("E1"))
            Assert.Equal("High limit", cell("F1"))
            Assert.Equal("Door open", cell("G1"))
            Assert.Equal({"Left", "Right"}, {cell("C7"), cell("D7")})
            Assert.Equal("2024/03/01", cell("A10"))
            Assert.Contains("10:00:02", cell("B10"))
            Assert.Equal({23.5, 33.1}, {Convert.ToDouble(ws.Cells("C10").Value), Convert.ToDouble(ws.Cells("D10").Value)})
        End Using
    End Sub

    Private Sub AssertNoErrorLogged()
        Dim sLogAdded As String = oFiles.LogAdded()
        Assert.True(sLogAdded = "", sLogAdded)
    End Sub

    <Theory>
    <InlineData(1, "dx.dev")>
    <InlineData(1, "dxadv.dae")>
    <InlineData(1, "dxp.dbd")>
    <InlineData(1, "mx.mxd")>
    <InlineData(1, "cx.cds")>
    <InlineData(1, "gx.gds")>
    <InlineData(3, "dx.dev")>
    <InlineData(3, "dxadv.dae")>
    <InlineData(3, "dxp.dbd")>
    <InlineData(3, "mx.mxd")>
    <InlineData(3, "cx.cds")>
    <InlineData(3, "gx.gds")>
    Public Sub EachRecorderFamilyBecomesAWorkbookWithTheValuesOfItsFile(ByVal iTargetformat As Integer, ByVal sName As String)
        WriteProject(iTargetformat, WriteTemplate("template.xlsx"))
        Dim sFile As String = WriteRecorderFile(sName)
        Assert.Equal(0, fkt_convertmain(sFile))
        AssertNoErrorLogged()
        AssertReport(Path.Combine(sOut, Path.GetFileNameWithoutExtension(sName) & ".xlsx"), sName)
        Assert.True(File.Exists(Path.Combine(sDone, sName)))
        ' A damaged file of the family is not reported as converted, and the next file is moved as before.
        Dim sDamaged As String = Path.Combine(sIn, "damaged" & Path.GetExtension(sName))
        File.WriteAllText(sDamaged, "no recorder file")
        Assert.NotEqual(0, fkt_convertmain(sDamaged))
        Assert.Equal(0, fkt_convertmain(WriteRecorderFile("next" & Path.GetExtension(sName))))
        Assert.True(File.Exists(Path.Combine(sDone, "next" & Path.GetExtension(sName))))
        ' A CX or MX file without samples fails its report, and is not reported as converted either.
        If sName = "cx.cds" OrElse sName = "mx.mxd" Then
            Dim sEmpty As String = WriteRecorderFile("empty" & Path.GetExtension(sName))
            File.WriteAllText(sEmpty, Text.RegularExpressions.Regex.Replace(File.ReadAllText(sEmpty), "(?<=\[Data\]\nDate;Time;Msec;1;2\n)[^\[]*", ""))
            Assert.NotEqual(0, fkt_convertmain(sEmpty))
        End If
    End Sub

    <Theory>
    <InlineData(1)>
    <InlineData(3)>
    Public Sub TheAlarmsAndEventsGetTheirOwnWorkbookBesideTheReport(ByVal iTargetformat As Integer)
        Dim sTemplate As String = WriteTemplate("template.xlsx")
        ' Format 3 makes the workbook from its own template, whose names point elsewhere; format 1 copies the report's.
        Dim bOwn As Boolean = iTargetformat = 3
        Dim sSeparator As String = Globalization.CultureInfo.CurrentCulture.TextInfo.ListSeparator
        gl_sListSeparator = sSeparator ' as the program starts
        WriteProject(iTargetformat, sTemplate, "ExcelsourcefileAlEvSeparate=1", "excelsourcefileAlEv=" & If(bOwn, WriteTemplate("alev.xlsx", 3, "A2"), sTemplate), "targetnameAlEv=_AL_ML")
        Assert.Equal(0, fkt_convertmain(WriteRecorderFile("sep.dae")))
        AssertNoErrorLogged()
        AssertReport(Path.Combine(sOut, "sep.xlsx"), "sep.dae")
        Using pck As New ExcelPackage(New FileInfo(Path.Combine(sOut, "sep_AL_ML.xlsx")))
            Dim ws As ExcelWorksheet = pck.Workbook.Worksheets("Report")
            Assert.Equal({"sep.dae", "2", "High limit", "Door open"}, If(bOwn, {"A2", "E3", "F3", "G3"}, {"B1", "E1", "F1", "G1"}).Select(Function(a) Convert.ToString(ws.Cells(a).Value)))
            ' It holds no measured values.
            Assert.Null(ws.Cells("C10").Value)
        End Using
        ' A text report that follows in the same run keeps the culture's list separator.
        WriteProject(0, "", "targetfileextension=csv")
        Assert.Equal(0, fkt_convertmain(WriteRecorderFile("next.cds")))
        Assert.Contains("Filename" & sSeparator & "next.cds", File.ReadAllLines(Path.Combine(sOut, "next.csv")))
    End Sub

    <Theory>
    <InlineData(1)>
    <InlineData(3)>
    Public Sub AnExcelFileAsSourceFollowsTheTemplateInTheReport(ByVal iTargetformat As Integer)
        WriteProject(iTargetformat, WriteTemplate("template.xlsx"))
        Dim sFile As String = Path.Combine(sIn, "lab.xlsx")
        Using pck As New ExcelPackage()
            With pck.Workbook.Worksheets.Add("Measured")
                .Cells("A1").Value = "TC1"
                .Cells("A2").Value = 21.5
            End With
            pck.SaveAs(New FileInfo(sFile))
        End Using
        Assert.Equal(0, fkt_convertmain(sFile))
        AssertNoErrorLogged()
        Using pck As New ExcelPackage(New FileInfo(Path.Combine(sOut, "lab.xlsx")))
            Assert.Equal({"Report", "Notes", "Measured"}, pck.Workbook.Worksheets.Select(Function(w) w.Name))
            Assert.Equal("lab.xlsx", pck.Workbook.Worksheets("Report").Cells("B1").Value)
            Assert.Equal({"TC1", "21.5"}, {"A1", "A2"}.Select(Function(a) Convert.ToString(pck.Workbook.Worksheets("Measured").Cells(a).Value, Globalization.CultureInfo.InvariantCulture)))
        End Using
        Assert.True(File.Exists(Path.Combine(sDone, "lab.xlsx")))
    End Sub

    <Theory>
    <InlineData(1)>
    <InlineData(3)>
    Public Sub TheMacroAndTheSheetProtectionReachExcel(ByVal iTargetformat As Integer)
        ' An Office of this user, as the program looks for it.
        sTrustedMade = sTrusted
        While sTrustedMade.Contains("\") AndAlso Registry.CurrentUser.OpenSubKey(sTrustedMade.Substring(0, sTrustedMade.LastIndexOf("\"c))) Is Nothing
            sTrustedMade = sTrustedMade.Substring(0, sTrustedMade.LastIndexOf("\"c))
        End While
        If Registry.CurrentUser.OpenSubKey(sTrusted) Is Nothing Then Registry.CurrentUser.CreateSubKey(sTrusted).Close() Else sTrustedMade = sTrusted & "\Location" & Registry.CurrentUser.OpenSubKey(sTrusted).SubKeyCount
        ' The alarms and events go to a workbook of their own, which the macro reaches as well.
        WriteProject(iTargetformat, WriteTemplate("template.xlsm"), "runexcelMacro=1", "protectsheets=1", "ExcelsourcefileAlEvSeparate=1", "excelsourcefileAlEv=" & Path.Combine(sDir, "template.xlsm"))
        Assert.Equal(0, fkt_convertmain(WriteRecorderFile("opt.cds")))
        AssertNoErrorLogged()
        Dim sReport As String = Path.Combine(sOut, "opt.xlsm")
        AssertReport(sReport, "opt.cds")
        ' Before the macro runs, a trusted location of Excel is registered for the project.
        Using key As RegistryKey = Registry.CurrentUser.OpenSubKey(sTrusted)
            Assert.Contains(key.GetSubKeyNames, Function(n) key.OpenSubKey(n).GetValue("Description").Equals("AdvancedReport Project: AdvancedReportV2 Project"))
        End Using
        ' The protection goes through the sheets one by one and saves the report, which then opens on the last.
        Using pck As New ExcelPackage(New FileInfo(sReport))
            Assert.Equal(1, pck.Workbook.View.ActiveTab)
        End Using
    End Sub

    <Theory>
    <InlineData(1)>
    <InlineData(3)>
    Public Sub TheReportIsPrintedAsPdfAndOnAPrinterAndThenDeleted(ByVal iTargetformat As Integer)
        WriteProject(iTargetformat, WriteTemplate("template.xlsx"), "enableprinter1=1", "printer1=EXCEL-PDF-FILE", "printpage=Notes",
                     "enableprinter2=1", "printer2=Office", "delreportfile=1")
        Assert.Equal(0, fkt_convertmain(WriteRecorderFile("pdf.cds")))
        AssertNoErrorLogged()
        Assert.False(File.Exists(Path.Combine(sOut, "pdf.xlsx")))
        Assert.True(File.Exists(Path.Combine(sDone, "pdf.cds")))
        ' The PDF export is asked for the pages named: one that the report lacks fails it with its own code.
        ' Both printers export the report and the alarm/event workbook, each under its own name.
        WriteProject(iTargetformat, WriteTemplate("template.xlsx"), "enableprinter1=1", "printer1=EXCEL-PDF-FILE", "printpage=Summary",
                     "enableprinter2=1", "printer2=EXCEL-PDF-FILE 2", "ExcelsourcefileAlEvSeparate=1", "excelsourcefileAlEv=" & Path.Combine(sDir, "template.xlsx"), "targetnameAlEv=_AL_ML")
        Assert.Equal(10, fkt_convertmain(WriteRecorderFile("nopage.cds")))
        Dim sLogged As String = oFiles.LogAdded()
        For Each sName As String In {"nopage.xlsx", "nopage_AL_ML.xlsx"}
            Assert.Equal(2, Text.RegularExpressions.Regex.Matches(sLogged, "SaveWorksheetAsPDF.*\r?\nsPathAndFilename.*" & Text.RegularExpressions.Regex.Escape(sName) & "\r?\n").Count)
            Assert.Contains(sName & " [EXCEL-PDF-FILE]", sLogged)
            Assert.Contains(sName & " [EXCEL-PDF-FILE 2]", sLogged)
        Next
    End Sub

    <Theory>
    <InlineData(1)>
    <InlineData(3)>
    Public Sub TheDemoModeFillsNoAlarmTableBelowRow17(ByVal iTargetformat As Integer)
        WriteProject(iTargetformat, WriteTemplate("template.xlsx", 18))
        Assert.True(AppStatus.bDemoVersion)
        Assert.Equal(0, fkt_convertmain(WriteRecorderFile("demo.cds")))
        Using pck As New ExcelPackage(New FileInfo(Path.Combine(sOut, "demo.xlsx")))
            Dim ws As ExcelWorksheet = pck.Workbook.Worksheets("Report")
            Assert.Equal("SN4711", ws.Cells("B2").Value)
            Assert.Null(ws.Cells("F18").Value)
        End Using
    End Sub

    <Fact>
    Public Sub AnExcelClassicReportLeavesTheExcelWindowsOfTheUserOpen()
        ' Two Excel processes of the user, started one after the other.
        Dim sExcel As String = Path.Combine(sDir, "EXCEL")
        File.Copy("/bin/sleep", sExcel)
        Dim oUser As New List(Of Process)
        For i As Integer = 1 To 2
            oUser.Add(Process.Start(sExcel, "60"))
            Threading.Thread.Sleep(300)
        Next
        Try
            WriteProject(3, WriteTemplate("template.xlsx"))
            Assert.Equal(0, fkt_convertmain(WriteRecorderFile("dx.dev")))
            Assert.False(oUser.Any(Function(p) p.HasExited))
        Finally
            oUser.Where(Function(p) Not p.HasExited).ToList.ForEach(Sub(p) p.Kill())
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If sTrustedMade IsNot Nothing Then Registry.CurrentUser.DeleteSubKeyTree(sTrustedMade, False)
        oFiles.Dispose()
        Directory.Delete(sDir, True)
    End Sub
End Class
