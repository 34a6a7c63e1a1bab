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
    ''' Every parameter is ByRef, so reassigning one inside replaces the caller's application,
    ''' workbook, sheet or path variable.
    ''' </summary>
    Public Function fkt_XLSconvert_Netoffice(ByRef ExcelAppNO As NetOffice.ExcelApi.Application, ByRef ExcelWBk As NetOffice.ExcelApi.Workbook, ByRef ExcelWS As NetOffice.ExcelApi.Worksheet, ByRef sSourceFile As String, ByRef sTargetFile As String, Optional ByRef bManuel As Boolean = False) As Short


       
    End Function

    ''' <summary>
    ''' Same parameters as the NetOffice variant but typed as Interop Excel objects, so NetOffice
    ''' objects must go to the other function.
    ''' </summary>
    Public Function fkt_XLSconvert_EXCEL(ByRef ExcelApp As Microsoft.Office.Interop.Excel.Application, ByRef ExcelWBk As Microsoft.Office.Interop.Excel.Workbook, ByRef ExcelWS As Microsoft.Office.Interop.Excel.Worksheet, ByRef sSourceFile As String, ByRef sTargetFile As String, Optional ByRef bManuel As Boolean = False) As Short

       
    End Function

End Module
