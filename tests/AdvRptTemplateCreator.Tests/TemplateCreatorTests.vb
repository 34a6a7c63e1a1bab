Imports Microsoft.Win32
Imports AdvRptTemplateCreator

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' 004 reads its folders from the program INI of AdvancedReportV2 and opens the add-in that fits
''' the bitness of the registered Excel. The add-ins are replaced by scripts that note their
''' start, and Excel by a file that holds the PE header of the wanted bitness.
''' </summary>
Public Class TemplateCreatorTests
    Implements IDisposable

    ''' <summary>
    ''' Its Path value is pointed at the temp folder, where WriteExcel puts EXCEL.EXE.
    ''' </summary>
    Private Const ExcelKey As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\excel.exe"
    Private ReadOnly sDir As String = Path.Combine(Path.GetTempPath(), "adv004_" & Guid.NewGuid.ToString("N"))
    ''' <summary>
    ''' This is the machine-wide program INI, not a temp copy, so its old text is kept and Dispose
    ''' writes it back, or deletes the file if there was none.
    ''' </summary>
    Private ReadOnly sIni As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "AdvancedReportV2", "AdvancedReportV2.ini")
    Private ReadOnly sIniBackup As String
    ''' <summary>
    ''' Nothing when no Path value existed; Dispose then deletes the whole key instead of restoring
    ''' a value.
    ''' </summary>
    Private ReadOnly oOldExcelPath As Object

    Public Sub New()
        Directory.CreateDirectory(sDir)
        Directory.CreateDirectory(Path.GetDirectoryName(sIni))
        If File.Exists(sIni) Then sIniBackup = File.ReadAllText(sIni)
        File.WriteAllText(sIni, "[Settings]" & vbCrLf & "AppFolder=" & sDir & vbCrLf)
        oOldExcelPath = Registry.GetValue("HKEY_LOCAL_MACHINE\" & ExcelKey, "Path", Nothing)
        Registry.SetValue("HKEY_LOCAL_MACHINE\" & ExcelKey, "Path", sDir & "/")
        For Each sAddIn In {"AdvRptExcelFkt-AddIn-packed.xll", "AdvRptExcelFkt-AddIn64-packed.xll"}
            ' Each add-in is a script that appends its own file name to opened.txt, so the file
            ' shows which one was started. A second start would add a line and fail the equality
            ' check.
            File.WriteAllText(Path.Combine(sDir, sAddIn), "#!/bin/sh" & vbLf & "echo " & sAddIn & " >> """ & sDir & "/opened.txt""" & vbLf)
            Process.Start("chmod", "+x """ & Path.Combine(sDir, sAddIn) & """").WaitForExit()
        Next
    End Sub

    Private Sub WriteExcel(ByVal machine As Byte())
        ' A fixed eight-byte start, then the two bytes the caller gives, then four zero bytes.
        Dim header As New List(Of Byte)({77, 90, 0, 0, 80, 69, 0, 0})
        header.AddRange(machine)
        header.AddRange({0, 0, 0, 0})
        File.WriteAllBytes(Path.Combine(sDir, "EXCEL.EXE"), header.ToArray)
    End Sub

    ''' <summary>
    ''' Polls 50 times at 100 ms, about five seconds. Trim drops echo's line break, and "" means no
    ''' add-in was started.
    ''' </summary>
    Private Function Opened() As String
        Dim sFile As String = Path.Combine(sDir, "opened.txt")
        For i As Integer = 1 To 50
            If File.Exists(sFile) Then Return File.ReadAllText(sFile).Trim
            Threading.Thread.Sleep(100)
        Next
        Return ""
    End Function

    <Fact>
    Public Sub StartOpensTheAddInOfA64BitExcelFromTheConfiguredAppFolder()
        WriteExcel({100, 134})
        Global.AdvRptTemplateCreator.My.MyApplication.Main(New String() {})
        Assert.Equal("AdvRptExcelFkt-AddIn64-packed.xll", Opened())
    End Sub

    <Fact>
    Public Sub A32BitExcelGetsThe32BitAddIn()
        WriteExcel({76, 1})
        ' fkt_MainRead reads the INI and registry first; showing the form alone then starts the
        ' add-in.
        fkt_MainRead()
        Dim f As New frm_main
        f.Show()
        Assert.Equal("AdvRptExcelFkt-AddIn-packed.xll", Opened())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Puts the shared INI and the registry back as they were before the test.
        If sIniBackup Is Nothing Then File.Delete(sIni) Else File.WriteAllText(sIni, sIniBackup)
        If oOldExcelPath Is Nothing Then
            Registry.LocalMachine.DeleteSubKey(ExcelKey, False)
        Else
            Registry.SetValue("HKEY_LOCAL_MACHINE\" & ExcelKey, "Path", oOldExcelPath)
        End If
        Directory.Delete(sDir, True)
    End Sub
End Class
