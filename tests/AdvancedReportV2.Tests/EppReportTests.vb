Imports AdvancedReportV2
Imports OfficeOpenXml

''' <summary>
''' The Excel reports of 001 with EPPlus ("Excel Limit", targetformat 2): a recorder file of each
''' family through fkt_convertmain into a copy of the user's .xlsx template, whose workbook names
''' (adv1filename, adv1measdate, adv1ch1data, ...) say where each value goes; the separate
''' alarm/event workbook; a template that is not .xlsx. The project, its folders and the recorder
''' files are the text conversion tests' (ConversionTests), restored as they restore them. The
''' templates are built here with EPPlus, which writes the names' sheets in quotes
''' ('Report'!$B$1), as Excel does.
''' </summary>
Public Class EppReportTests
    Implements IDisposable

    Private ReadOnly oText As New ConversionTests
    Private ReadOnly sTemplate As String = Path.Combine(oText.sDir, "report.xlsx")

    Public Sub New()
        WriteTemplate(sTemplate, "Report", {"filename=B1", "serialno=B2", "recordertype=B3", "validdatacount=B4",
                                            "measdate=A7", "ch1data=B7", "ch2data=C7"})
    End Sub

    ''' <summary>
    ''' A template: the names adv1&lt;key&gt; on sheet sSheet at the cells given (key=cell), and the
    ''' alarm and event tables' first row on the sheet "Alarms and events", and a name for a value.
    ''' The first name's cell carries a marker comment, as a placeholder may.
    ''' </summary>
    Private Shared Sub WriteTemplate(ByVal sFile As String, ByVal sSheet As String, ByVal sNames() As String)
        Using pck As New ExcelPackage
            Dim ws As ExcelWorksheet = pck.Workbook.Worksheets.Add(sSheet)
            Dim wsAlarms As ExcelWorksheet = pck.Workbook.Worksheets.Add("Alarms and events")
            For Each sName As String In sNames
                pck.Workbook.Names.Add("adv1" & sName.Split("="c)(0), ws.Cells(sName.Split("="c)(1)))
            Next
            For Each sName As String In {"alchannelno=A2", "altype=B2", "evmessage=D2", "evuser=E18"}
                pck.Workbook.Names.Add("adv1" & sName.Split("="c)(0), wsAlarms.Cells(sName.Split("="c)(1)))
            Next
            ' A workbook name for a value, which no sheet holds.
            pck.Workbook.Names.AddValue("rate", 0.5)
            ws.Cells(sNames(0).Split("="c)(1)).AddComment("placeholder", "template")
            pck.SaveAs(New FileInfo(sFile))
        End Using
    End Sub

    Private Sub WriteProject(ByVal ParamArray sSettings() As String)
        oText.WriteProject(0, {"targetformat=2", "excelsourcefile=" & sTemplate}.Concat(sSettings).ToArray)
        Assert.True(fkt_ReadConversionElement(oText.sProject))
    End Sub

    ''' <summary>
    ''' Checks the alarm and the event of the recorder file in the first row of their tables.
    ''' </summary>
    Private Shared Sub AssertAlarmsAndEvents(ByVal pck As ExcelPackage)
        Dim ws As ExcelWorksheet = pck.Workbook.Worksheets("Alarms and events")
        Assert.Equal(1.0, CDbl(ws.Cells("A2").Value))
        Assert.Equal("High limit", ws.Cells("B2").Text)
        Assert.Equal("Door open", ws.Cells("D2").Text)
    End Sub

    <Theory>
    <InlineData("dx.dev")>
    <InlineData("dxadv.dae")>
    <InlineData("dxp.dbd")>
    <InlineData("mx.mxd")>
    <InlineData("cx.cds")>
    <InlineData("gx.gds")>
    Public Sub EachRecorderFamilyFillsTheTemplatesNamesWithTheValuesOfItsFile(ByVal sName As String)
        WriteProject()
        ' A damaged file of the family is not reported as converted.
        Dim sDamaged As String = Path.Combine(oText.sIn, "damaged" & Path.GetExtension(sName))
        File.WriteAllText(sDamaged, "no recorder file")
        Assert.NotEqual(0, fkt_convertmain(sDamaged))
        Assert.Equal(0, fkt_convertmain(oText.WriteRecorderFile(sName)))
        Using pck As New ExcelPackage(New FileInfo(Path.Combine(oText.sOut, Path.GetFileNameWithoutExtension(sName) & ".xlsx")))
            Dim ws As ExcelWorksheet = pck.Workbook.Worksheets("Report")
            Assert.Equal(sName, ws.Cells("B1").Text)
            Assert.Null(ws.Cells("B1").Comment)
            Assert.Equal("SN4711", ws.Cells("B2").Text)
            Assert.Equal("REC-1", ws.Cells("B3").Text)
            Assert.Equal(3.0, CDbl(ws.Cells("B4").Value))
            ' The measured values run down from the named cells, a row a sample (the min of a
            ' min/max pair).
            For iRow As Integer = 0 To 2
                Assert.Equal("2024/03/01", ws.Cells(7 + iRow, 1).Text)
                Assert.Equal({21.1, 22.5, 23.5}(iRow), CDbl(ws.Cells(7 + iRow, 2).Value))
                Assert.Equal({31.8, 32.1, 33.1}(iRow), CDbl(ws.Cells(7 + iRow, 3).Value))
            Next
            Assert.Equal("", ws.Cells(10, 2).Text)
            AssertAlarmsAndEvents(pck)
        End Using
        Assert.False(File.Exists(Path.Combine(oText.sOut, Path.GetFileNameWithoutExtension(sName) & "_TEMP.xlsx")))
    End Sub

    ''' <summary>
    ''' The alarm/event workbook is made from its own template. (DXADV writes its tables as blocks,
    ''' so the demo row limit does not reach them.)
    ''' </summary>
    <Theory>
    <InlineData("dxev.dev")>
    <InlineData("dxadvev.dae")>
    <InlineData("dxpev.dbd")>
    <InlineData("mxev.mxd")>
    <InlineData("cxev.cds")>
    <InlineData("gxev.gds")>
    Public Sub TheAlarmsAndEventsGetTheirOwnWorkbookBesideTheReport(ByVal sName As String)
        Dim sTemplateAlEv As String = Path.Combine(oText.sDir, "alarms.xlsx")
        WriteTemplate(sTemplateAlEv, "Alarm list", {"serialno=C1"})
        WriteProject("ExcelsourcefileAlEvSeparate=1", "excelsourcefileAlEv=" & sTemplateAlEv, "targetnameAlEv=_alarms")
        Assert.Equal(0, fkt_convertmain(oText.WriteRecorderFile(sName)))
        Dim sReport As String = Path.Combine(oText.sOut, Path.GetFileNameWithoutExtension(sName))
        Assert.True(File.Exists(sReport & ".xlsx"))
        Using pck As New ExcelPackage(New FileInfo(sReport & "_alarms.xlsx"))
            Assert.Equal("SN4711", pck.Workbook.Worksheets("Alarm list").Cells("C1").Text)
            AssertAlarmsAndEvents(pck)
            ' In the demo mode no table is written below row 17.
            If Not sName.StartsWith("dxadv") Then Assert.Equal("", pck.Workbook.Worksheets("Alarms and events").Cells("E18").Text)
        End Using
    End Sub

    <Fact>
    Public Sub ATemplateThatIsNotXlsxIsRefused()
        Dim sXlsm As String = Path.ChangeExtension(sTemplate, ".xlsm")
        File.Copy(sTemplate, sXlsm)
        oText.WriteProject(0, {"targetformat=2", "excelsourcefile=" & sXlsm})
        fkt_ReadConversionElement(oText.sProject)
        Dim sFile As String = oText.WriteRecorderFile("refused.cds")
        Assert.Equal(1, fkt_convertmain(sFile))
        Assert.Empty(Directory.GetFiles(oText.sOut))
        Assert.True(File.Exists(sFile))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        oText.Dispose()
    End Sub
End Class
