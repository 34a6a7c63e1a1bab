Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports NetOffice.ExcelApi
Imports System.Runtime.InteropServices
Imports NetOffice.ExcelApi.Tools
Imports NetOffice.ExcelApi.Enums


Imports NetOffice
Imports Microsoft.Office.Interop
Imports OfficeOpenXml
Imports OfficeOpenXml.Table.PivotTable
Imports OfficeOpenXml.Drawing.Chart
Imports OfficeOpenXml.Style
Imports OfficeOpenXml.Drawing

Module mod_convertexceltemplateXLS

    ''' <summary>
    ''' An Excel file as source: the report, the template's copy open in ExcelWBk, gets the source's
    ''' file name, the user texts and the software where the template names them, and after its own
    ''' sheets a copy of each worksheet of the source file. Returns 0, or 1 after a logged error.
    ''' Every parameter is ByRef, so reassigning one inside replaces the caller's application,
    ''' workbook, sheet or path variable.
    ''' </summary>
    Public Function fkt_XLSconvert_Netoffice(ByRef ExcelAppNO As NetOffice.ExcelApi.Application, ByRef ExcelWBk As NetOffice.ExcelApi.Workbook, ByRef ExcelWS As NetOffice.ExcelApi.Worksheet, ByRef sSourceFile As String, ByRef sTargetFile As String, Optional ByRef bManuel As Boolean = False) As Short

        Dim sbEventLog As New System.Text.StringBuilder
        sbEventLog.Append("mod_convertexceltemplateXLS.fkt_XLSconvert_Netoffice").AppendLine()
        sbEventLog.Append(sSourceFile).AppendLine()
        Try
            fkt_ExcelFindAllCellName_NetOffice(ExcelAppNO, ExcelWBk, ExcelWS)
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBk, ExcelWS, "filename", clsFU.GetFileNameOnly(sSourceFile, True), Nothing)
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBk, ExcelWS, "userdef1", gl_sUserdef1, Nothing)
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBk, ExcelWS, "userdef2", gl_sUserdef2, Nothing)
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBk, ExcelWS, "userdef3", gl_sUserdef3, Nothing)
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBk, ExcelWS, "userdef4", gl_sUserdef4, Nothing)
            fkt_excelInsertAdvanced_NetOffice(ExcelAppNO, ExcelWBk, ExcelWS, "software", gl_sExeName & " " & gl_sExeVersion, Nothing)

            ' The worksheets of the source file follow the report's own sheets.
            Dim oSource As NetOffice.ExcelApi.Workbook = ExcelAppNO.Workbooks.Open(sSourceFile)
            For Each oSheet As NetOffice.ExcelApi.Worksheet In oSource.Worksheets
                oSheet.Copy(After:=ExcelWBk.Sheets(ExcelWBk.Sheets.Count))
            Next
            oSource.Close(False)

            If gl_bOptionOnlyPrintNotSave = False Then ExcelWBk.Save()
            Return 0

        Catch ex As Exception
            sbEventLog.Append(ex.ToString()).AppendLine()
            clsLog.Eventlog(sbEventLog, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
            Return 1
        End Try

    End Function

    ''' <summary>
    ''' Same parameters as the NetOffice variant but typed as Interop Excel objects, so NetOffice
    ''' objects must go to the other function. Does the same; as the other Interop converters, it
    ''' opens the report (sTargetFile with the template's extension) itself.
    ''' </summary>
    Public Function fkt_XLSconvert_EXCEL(ByRef ExcelApp As Microsoft.Office.Interop.Excel.Application, ByRef ExcelWBk As Microsoft.Office.Interop.Excel.Workbook, ByRef ExcelWS As Microsoft.Office.Interop.Excel.Worksheet, ByRef sSourceFile As String, ByRef sTargetFile As String, Optional ByRef bManuel As Boolean = False) As Short

        Dim sbEventLog As New System.Text.StringBuilder
        sbEventLog.Append("mod_convertexceltemplateXLS.fkt_XLSconvert_EXCEL").AppendLine()
        sbEventLog.Append(sSourceFile).AppendLine()
        Try
            ExcelWBk = ExcelApp.Workbooks.Open(sTargetFile & gl_sFileExtStr)
            ExcelWS = ExcelWBk.Worksheets(1)
            fkt_ExcelFindAllCellName(ExcelApp, ExcelWBk, ExcelWS)
            fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "filename", clsFU.GetFileNameOnly(sSourceFile, True), Nothing)
            fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef1", gl_sUserdef1, Nothing)
            fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef2", gl_sUserdef2, Nothing)
            fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef3", gl_sUserdef3, Nothing)
            fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "userdef4", gl_sUserdef4, Nothing)
            fkt_excelinsertAdvanced(ExcelApp, ExcelWBk, ExcelWS, "software", gl_sExeName & " " & gl_sExeVersion, Nothing)

            ' The worksheets of the source file follow the report's own sheets.
            Dim oSource As Microsoft.Office.Interop.Excel.Workbook = ExcelApp.Workbooks.Open(sSourceFile)
            For Each oSheet As Microsoft.Office.Interop.Excel.Worksheet In oSource.Worksheets
                oSheet.Copy(After:=ExcelWBk.Sheets(ExcelWBk.Sheets.Count))
            Next
            oSource.Close(False)

            If gl_bOptionOnlyPrintNotSave = False Then ExcelWBk.Save()
            Return 0

        Catch ex As Exception
            sbEventLog.Append(ex.ToString()).AppendLine()
            clsLog.Eventlog(sbEventLog, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
            Return 1
        End Try

    End Function

End Module
