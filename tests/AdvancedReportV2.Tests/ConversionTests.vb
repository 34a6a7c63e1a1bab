Imports System.Reflection
Imports AdvancedReportV2

''' <summary>
''' The text/CSV conversion jobs of 001 (targetformat 0): a recorder file of each family through
''' fkt_convertmain, the command line, the service call, the manual scan window and the tray scan,
''' with what happens to the source file afterwards (binfilemodus) and the failure count in
''' ErrorFileDB.db. The recorder files are written in the yadvdata stand-in's text format. Jobs
''' that the program starts from its command line run it as a process; the rest run in this
''' process, with the program's error dialogs off as for its service start. Each test restores the
''' program's INI, ErrorFileDB.db and error log and Mono's file-dialog memory, and removes its
''' project's source-file list.
''' </summary>
Public Class ConversionTests
    Implements IDisposable

    Private ReadOnly sAppData As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "AdvancedReportV2")
    Private ReadOnly sIni As String = Path.Combine(sAppData, "AdvancedReportV2.ini")
    Private ReadOnly sErrorDb As String = Path.Combine(sAppData, "ErrorFileDB.db")
    Friend ReadOnly sProject As String = "cnv001_" & Guid.NewGuid.ToString("N").Substring(0, 8)
    Friend ReadOnly sDir As String = Path.Combine(Path.GetTempPath(), "cnv001_" & Guid.NewGuid.ToString("N"))
    Friend ReadOnly sIn As String = Path.Combine(sDir, "in")
    Friend ReadOnly sOut As String = Path.Combine(sDir, "out")
    Private ReadOnly sDone As String = Path.Combine(sDir, "done")
    Private ReadOnly sExe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AdvancedReportV2.exe")
    Private ReadOnly oFiles As New ProgramFiles(sIni, sErrorDb)
    ' Mono's file dialog keeps its last folder and the files it gave in these files.
    Private ReadOnly dicDialogFiles As New Dictionary(Of String, String)
    Private ReadOnly oDialogFolder As New DialogFolder(sIn)
    Private oProgram As Process

    Public Sub New()
        For Each sFolder As String In {sIn, sOut, sDone, sAppData}
            Directory.CreateDirectory(sFolder)
        Next
        Dim sHome As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        For Each sFile As String In {Path.Combine(sHome, ".mono", "mwf_config"), Path.Combine(sHome, ".recently-used")}
            dicDialogFiles(sFile) = If(File.Exists(sFile), File.ReadAllText(sFile), Nothing)
        Next
        WriteProject()
        AppStatus.StartFromService = True
        fkt_MainRead()
    End Sub

    ''' <summary>
    ''' The program INI with this test's project alone: text reports (.csv) of all channels with
    ''' their measured values, alarms and events from sIn into sOut, the source file moved to sDone, scanned on every
    ''' tick of the tray's scan timer. sFormat takes the place of the text report's settings.
    ''' </summary>
    Friend Sub WriteProject(Optional ByVal iBinfilemodus As Integer = 0, Optional ByVal sFormat() As String = Nothing)
        File.WriteAllText(sIni, String.Join(vbCrLf, {"[Settings]", "savetogglesvc=1", "[Projects]", sProject & "=1", "[" & sProject & "]",
                                            "ProjectActive=1", "sourcepath=" & sIn, "targetpath=" & sOut, "targetpathsourcefile=" & sDone,
                                            "binfilemodusMOVEnoconversion=0", "binfilemodus=" & iBinfilemodus, "formatfile=*.*", "targetname=$O",
                                            "mesurementdata=1", "channelcsv=ALL", "alarm=1", "events=1", "intervalindex=3"}.Concat(If(sFormat, {"targetformat=0", "targetfileextension=csv"}))) & vbCrLf)
    End Sub

    ''' <summary>
    ''' A recorder file: two channels, three rows, an alarm and an event. MX files hold one value a
    ''' row (file type DATA); the other families' display files hold min/max pairs.
    ''' </summary>
    Friend Function WriteRecorderFile(ByVal sName As String) As String
        Dim bMX As Boolean = sName.ToUpper.EndsWith(".MXD")
        Dim sRows() As String = {"2024/03/01;10:00:00;0;21.1/21.4;31.8/32.0", "2024/03/01;10:00:01;0;22.5/22.9;32.1/32.6", "2024/03/01;10:00:02;0;23.5/23.9;33.1/33.6"}
        If bMX Then sRows = sRows.Select(Function(r) Text.RegularExpressions.Regex.Replace(r, "(?<=\d\.\d)/[0-9.]+", "")).ToArray
        Dim sFile As String = Path.Combine(sIn, sName)
        File.WriteAllText(sFile, String.Join(vbLf, "[Header]", "sFileType=" & If(bMX, "DATA", "DISPLAY FILE"), "sDeviceType=REC-1", "sSerialNo=SN4711",
                                             "sSampleRate=1", "sBatchName=Charge A", "lBatchNo=17",
                                             "[Channels]", "No;Name;Tag;Unit;DecPoint;Min;Max", "1;TC1;Left;degC;1;0;1200", "2;TC2;Right;degC;1;0;1200",
                                             "[Groups]", "Name;Channels", "Furnace;1,2",
                                             "[Data]", "Date;Time;Msec;1;2", String.Join(vbLf, sRows),
                                             "[Alarms]", "Channel;Level;Type;TypeShort;StartNo;StartDate;StartTime;AckUserFlag", "1;1;High limit;H;2;2024/03/01;10:00:01;1",
                                             "[Events]", "ScanNo;Date;Time;Message;User", "3;2024/03/01;10:00:02;Door open;ann") & vbLf)
        Return sFile
    End Function

    ''' <summary>
    ''' Checks that the report of sName (in sOut, or sFolder below it) holds the file's values: its
    ''' serial number, alarm and event, the channel tags, and the row of 10:00:02 with its measured
    ''' values (the demo mode masks other rows).
    ''' </summary>
    Private Sub AssertReport(ByVal sName As String, Optional ByVal sFolder As String = "")
        Dim sReport As String = Path.Combine(sOut, sFolder, Path.GetFileNameWithoutExtension(sName) & ".csv")
        Assert.True(File.Exists(sReport), sReport)
        Dim sLines() As String = File.ReadAllLines(sReport)
        Dim sep As String = gl_sListSeparator
        Assert.Contains("Filename" & sep & sName, sLines)
        Assert.Contains(sLines, Function(l) l.EndsWith(sep & "SN4711"))
        Assert.Contains(sLines, Function(l) l.StartsWith("1" & sep) AndAlso l.Contains(sep & "High limit" & sep))
        Assert.Contains(sLines, Function(l) l.Contains(sep & "Door open" & sep))
        Assert.Contains(sLines, Function(l) l.Contains(sep & "Left" & sep) AndAlso l.Contains(sep & "Right"))
        Dim dValues() As Double = If(sName.ToUpper.EndsWith(".MXD"), {23.5, 33.1}, {23.5, 23.9, 33.1, 33.6})
        Dim sValues As String = String.Join(sep, dValues.Select(Function(d) d.ToString))
        Assert.Contains(sLines, Function(l) l.StartsWith("2024/03/01" & sep & "10:00:02") AndAlso l.EndsWith(sep & sValues))
    End Sub

    Private Function RunProgram(ByVal sArgs As String, Optional ByVal iSeconds As Integer = 60) As Integer
        Dim psi As New ProcessStartInfo("mono", """" & sExe & """ " & sArgs) With {.UseShellExecute = False}
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        oProgram = Process.Start(psi)
        Assert.True(oProgram.WaitForExit(iSeconds * 1000), "the program did not end: " & sArgs)
        Return oProgram.ExitCode
    End Function

    Private Shared Function WaitFor(ByVal fCondition As Func(Of Boolean), Optional ByVal iSeconds As Integer = 20) As Boolean
        Dim dEnd As Date = Date.Now.AddSeconds(iSeconds)
        Do
            Application.DoEvents()
            If fCondition() Then Return True
            Threading.Thread.Sleep(100)
        Loop While Date.Now < dEnd
        Return False
    End Function

    <Theory>
    <InlineData("dx.dev")>
    <InlineData("dxadv.dae")>
    <InlineData("dxp.dbd")>
    <InlineData("mx.mxd")>
    <InlineData("cx.cds")>
    <InlineData("gx.gds")>
    Public Sub EachRecorderFamilyIsConvertedToAReportWithTheValuesOfItsFile(ByVal sName As String)
        Dim sFile As String = WriteRecorderFile(sName)
        Assert.True(fkt_ReadConversionElement(sProject))
        Assert.Equal(0, fkt_convertmain(sFile))
        AssertReport(sName)
        Assert.True(File.Exists(Path.Combine(sDone, sName)))
        ' CX reports the alarm's acknowledgement user flag in its last column.
        If sName = "cx.cds" Then Assert.Contains(File.ReadAllLines(Path.Combine(sOut, "cx.csv")), Function(l) l.Contains(gl_sListSeparator & "High limit" & gl_sListSeparator) AndAlso l.EndsWith(gl_sListSeparator & "1"))
        ' A file of the family without samples still gets its report, and no error is logged (DX, DXADV, GX).
        If {"dx.dev", "dxadv.dae", "gx.gds"}.Contains(sName) Then
            Dim sEmpty As String = WriteRecorderFile("empty" & sName)
            File.WriteAllText(sEmpty, Text.RegularExpressions.Regex.Replace(File.ReadAllText(sEmpty).Replace("lBatchNo=17", "lBatchNo=17" & vbLf & "sStartTime=2024/03/01 10:00:00"), "(?m)^2024/03/01;10:00:0\d;0;.*\n", ""))
            Assert.Equal(0, fkt_convertmain(sEmpty))
            Assert.True(File.Exists(Path.Combine(sOut, "empty" & Path.GetFileNameWithoutExtension(sName) & ".csv")))
            Assert.DoesNotContain("Exception", oFiles.LogAdded())
        End If
        ' A CX file after it whose sample rate has a fraction gets the times with milliseconds.
        If sName = "cx.cds" Then
            Dim sFraction As String = WriteRecorderFile("cxfraction.cds")
            File.WriteAllText(sFraction, File.ReadAllText(sFraction).Replace("sSampleRate=1", "sSampleRate=0.5"))
            Assert.Equal(0, fkt_convertmain(sFraction))
            Assert.Contains(File.ReadAllLines(Path.Combine(sOut, "cxfraction.csv")), Function(l) l.StartsWith("2024/03/01" & gl_sListSeparator & "10:00:02.000" & gl_sListSeparator))
        End If
    End Sub

    <Fact>
    Public Sub ATimeWindowKeepsTheRowsFromItsStartToItsStop()
        ' The project editor keeps start and stop as hours and minutes; the rows have seconds.
        WriteProject(0, {"targetformat=0", "targetfileextension=csv", "timeselection=1", "timestart=10:00", "timestop=10:01"})
        Assert.True(fkt_ReadConversionElement(sProject))
        Assert.Equal(0, fkt_convertmain(WriteRecorderFile("cx.cds")))
        AssertReport("cx.cds")
        ' In an event file (CX, DXP) a row before the window leaves no empty line below the column heads.
        For Each sName As String In {"cxevent.cev", "dxpevent.dbe"}
            Dim sEvent As String = WriteRecorderFile(sName)
            File.WriteAllText(sEvent, Text.RegularExpressions.Regex.Replace(File.ReadAllText(sEvent).Replace("DISPLAY FILE", "EVENT FILE").Replace(";10:00:00;", ";09:59:59;"), "(?<=\d\.\d)/[0-9.]+", ""))
            Assert.Equal(0, fkt_convertmain(sEvent))
            Dim sLines As List(Of String) = File.ReadAllLines(Path.Combine(sOut, Path.GetFileNameWithoutExtension(sName) & ".csv")).ToList
            Assert.StartsWith("2024/03/01" & gl_sListSeparator & "10:00:01", sLines(sLines.FindIndex(Function(l) l.StartsWith("date" & gl_sListSeparator)) + 1))
        Next
        ' Twelve o'clock opens its half of the day.
        Dim bWrite As Boolean
        sub_CompStartStopTime("12:30 PM", "12:00 PM", "1:00 PM", bWrite)
        Assert.True(bWrite)
    End Sub

    <Fact>
    Public Sub CommandLineConvertsTheSourceWithTheProjectGiven()
        WriteRecorderFile("cmd.cds")
        RunProgram("/PROJECT:" & sProject & " ""/SOURCE:" & Path.Combine(sIn, "cmd.cds") & """")
        AssertReport("cmd.cds")
        Assert.False(File.Exists(Path.Combine(sIn, "cmd.cds")))
        Assert.True(File.Exists(Path.Combine(sDone, "cmd.cds")))
    End Sub

    <Fact>
    Public Sub CommandLineWithOnlyTheSourceUsesTheFirstProject()
        WriteRecorderFile("bare.gds")
        ' A second project after it, with another target folder.
        Dim sIniText As String = File.ReadAllText(sIni)
        File.WriteAllText(sIni, sIniText.Replace("[" & sProject & "]", sProject & "b=1" & vbCrLf & "[" & sProject & "]") & "[" & sProject & "b]" & vbCrLf &
                          sIniText.Substring(sIniText.IndexOf("ProjectActive")).Replace(sOut, Path.Combine(sDir, "other")))
        RunProgram("""/SOURCE:" & Path.Combine(sIn, "bare.gds") & """")
        AssertReport("bare.gds")
    End Sub

    <Fact>
    Public Sub ServiceCallGivesTheResultAsTheExitCode()
        WriteRecorderFile("svc.dae")
        Assert.Equal(0, RunProgram("/STARTSFROMSERVICE /PROJECT:" & sProject & " ""/SOURCE:" & Path.Combine(sIn, "svc.dae") & """"))
        AssertReport("svc.dae")
        ' A file that the reader can't read fails.
        Dim sDamaged As String = Path.Combine(sIn, "svcdamaged.mxd")
        File.WriteAllText(sDamaged, "no recorder file")
        Assert.Equal(1, RunProgram("/STARTSFROMSERVICE /PROJECT:" & sProject & " ""/SOURCE:" & sDamaged & """"))
        Assert.True(File.Exists(sDamaged))
    End Sub

    <Fact>
    Public Sub AProjectThatDoesNotExistIsReportedAndTheFileKept()
        Dim sFile As String = WriteRecorderFile("noproject.cds")
        RunProgram("/PROJECT:" & sProject & "x ""/SOURCE:" & sFile & """")
        Dim sLogAdded As String = oFiles.LogAdded()
        Assert.Contains("Reportproject not exist!", sLogAdded)
        Assert.Contains(sProject & "x", sLogAdded)
        Assert.True(File.Exists(sFile))
        Assert.Empty(Directory.GetFiles(sOut))
    End Sub

    <Fact>
    Public Sub ScanWindowConvertsTheFilesChosen()
        Dim sFiles() As String = {WriteRecorderFile("win1.dbd"), WriteRecorderFile("win2.mxd")}
        Dim frmMain As frm_mdi_main = Global.AdvancedReportV2.My.MyProject.Forms.frm_mdi_main
        Try
            frmMain.Show()
            frmMain.tsb_scan.PerformClick()
            Dim frm As frm_mdic_scan = frmMain.MdiChildren.OfType(Of frm_mdic_scan).Single
            ' The project list comes from the INI; the project is chosen in it.
            Assert.True(WaitFor(Function() frm.trv_projects.Nodes.ContainsKey(sProject)))
            frm.trv_projects.SelectedNode = frm.trv_projects.Nodes(sProject)
            Assert.Equal(sProject, frm.lbl_projectname.Text)
            ' The file dialog gets both files, as a user selects them in it.
            Dim dlg As OpenFileDialog = frm.OpenFileDialog1
            Dim tm As New Timer With {.Interval = 200}
            AddHandler tm.Tick, Sub()
                                    Dim dlgForm As Form = CType(GetType(CommonDialog).GetField("form", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(dlg), Form)
                                    If dlgForm Is Nothing OrElse Not dlgForm.Visible Then Return
                                    tm.Stop()
                                    CType(GetType(FileDialog).GetField("fileNameComboBox", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(dlg), ComboBox).Text =
                                        String.Join(" ", sFiles.Select(Function(s) """" & Path.GetFileName(s) & """"))
                                    CType(GetType(FileDialog).GetField("openSaveButton", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(dlg), Button).PerformClick()
                                End Sub
            tm.Start()
            frm.cmd_fileselect.PerformClick()
            tm.Dispose()
            Assert.Equal(sFiles, frm.lst_filesin.Items.Cast(Of String).Select(Function(s) s.Replace("\", "/")).ToArray)
            ' Activating the window again keeps the files chosen, and a file chosen again is found in the list.
            GetType(Form).GetMethod("OnActivated", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, {EventArgs.Empty})
            Assert.Equal(sFiles.Length, frm.lst_filesin.Items.Count)
            Assert.Equal(1, clsFU.ListboxFind(frm.lst_filesin, frm.lst_filesin.Items(1).ToString))
            ' The details of the file last added are shown.
            Assert.Contains("sSerialNo: SN4711", frm.lst_fileinfo.Items.Cast(Of String))
            frm.cmd_manuelstart.PerformClick()
            Assert.Empty(frm.lst_filesin.Items)
            Assert.Equal(2, frm.lst_filesfinished.Items.Count)
            Assert.True(frm.cmd_openTargetfolder.Enabled)
        Finally
            frmMain.Dispose()
        End Try
        AssertReport("win1.dbd")
        AssertReport("win2.mxd")
    End Sub

    <Fact>
    Public Sub TrayScanConvertsAFilePutIntoTheSourceFolderOfAnActiveProject()
        WriteRecorderFile("tray.dev")
        Directory.CreateDirectory(Path.Combine(sIn, "line2"))
        File.Move(WriteRecorderFile("traysub.gds"), Path.Combine(sIn, "line2", "traysub.gds"))
        Dim psi As New ProcessStartInfo("mono", """" & sExe & """ /AUTOSTART") With {.UseShellExecute = False}
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        oProgram = Process.Start(psi)
        ' The scan timer looks at the projects every 10 s; a file in a subfolder gets its report in
        ' the same subfolder of the target.
        Assert.True(WaitFor(Function() File.Exists(Path.Combine(sDone, "line2", "traysub.gds")), 60))
        Assert.True(File.Exists(Path.Combine(sDone, "tray.dev")))
        Assert.False(oProgram.HasExited)
        AssertReport("tray.dev")
        AssertReport("traysub.gds", "line2")
    End Sub

    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    <InlineData(2)>
    Public Sub TheSourceFileIsMovedIndexedOrDeletedAsTheProjectSays(ByVal iBinfilemodus As Integer)
        WriteProject(iBinfilemodus)
        Dim sFile As String = WriteRecorderFile("mode.cds")
        Dim sSourcefileDb As String = Path.Combine(sAppData, sProject & "_Sourcefile.db")
        fkt_ReadConversionElement(sProject)
        Assert.Equal(0, fkt_convertmain(sFile))
        AssertReport("mode.cds")
        Select Case iBinfilemodus
            Case 0
                Assert.False(File.Exists(sFile))
                Assert.True(File.Exists(Path.Combine(sDone, "mode.cds")))
            Case 1
                ' The file stays, listed as converted: it is not converted again.
                Assert.True(File.Exists(sFile))
                Assert.Contains("mode.cds", File.ReadAllText(sSourcefileDb))
                File.Delete(Path.Combine(sOut, "mode.csv"))
                Assert.Equal(0, fkt_convertmain(sFile))
                Assert.False(File.Exists(Path.Combine(sOut, "mode.csv")))
            Case 2
                Assert.False(File.Exists(sFile))
                Assert.Empty(Directory.GetFiles(sDone))
        End Select
    End Sub

    <Fact>
    Public Sub AFileThatFailsIsKeptForFourMoreTriesThenSetAside()
        Dim sFile As String = Path.Combine(sIn, "failing.mxd")
        File.WriteAllText(sFile, "no recorder file")
        fkt_ReadConversionElement(sProject)
        For iTry As Integer = 1 To 4
            Assert.Equal(1, fkt_convertmain(sFile))
            Assert.True(File.Exists(sFile))
            Assert.Equal(iTry, File.ReadAllLines(sErrorDb).Count(Function(l) l = "failing.mxd"))
        Next
        Assert.Equal(1, fkt_convertmain(sFile))
        Assert.False(File.Exists(sFile))
        Assert.True(File.Exists(Path.Combine(sDone, "failing.Error.mxd")))
        Assert.DoesNotContain("failing.mxd", File.ReadAllLines(sErrorDb))
        ' A damaged file of the GX and CX families is kept as well.
        For Each sName In {"failing.gds", "failing.cds"}
            File.WriteAllText(Path.Combine(sIn, sName), "no recorder file")
            Assert.NotEqual(0, fkt_convertmain(Path.Combine(sIn, sName)))
            Assert.True(File.Exists(Path.Combine(sIn, sName)))
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If oProgram IsNot Nothing Then
            If Not oProgram.HasExited Then oProgram.Kill()
            oProgram.WaitForExit()
            oProgram.Dispose()
        End If
        oFiles.Dispose()
        File.Delete(Path.Combine(sAppData, sProject & "_Sourcefile.db"))
        oDialogFolder.Dispose()
        For Each kv In dicDialogFiles
            If kv.Value Is Nothing Then File.Delete(kv.Key) Else File.WriteAllText(kv.Key, kv.Value)
        Next
        Directory.Delete(sDir, True)
    End Sub
End Class
