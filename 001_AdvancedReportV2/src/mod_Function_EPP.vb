Imports System.Text
Imports yadvdata
Imports yadvlic

''' <summary>
''' Both functions build a log text in a StringBuilder, starting with a header and, for the PDF
''' function, its two inputs. They update a local iRefForErl step marker as they go, and return 0
''' when the Try block completes. On any exception each appends Err.Erl and the exception text,
''' sends the builder to clsLog.Eventlog as an Error event, and returns its own failure code. The
''' two functions share no state and need no call order.
''' </summary>
Module mod_Function_EPP
    ''' <summary>
    ''' Procedure for every sheet...
    ''' </summary>
    Public Function fkt_ProcforEverySheet_EPP(ByRef ExcelAppEpp As OfficeOpenXml.ExcelPackage,
                                                   ByRef ExcelWBk As OfficeOpenXml.ExcelWorkbook,
                                                   ByRef ExcelWS As OfficeOpenXml.ExcelWorksheet,
                                                   ByVal sPassword As String) As Integer
        ' iRefForErl is reassigned before each step as a local progress marker.
        Dim iRefForErl As Integer = 10
        Dim sbLogDetails As StringBuilder
        sbLogDetails = New StringBuilder

        iRefForErl = 20 : sbLogDetails.Append("mod_function_EXCEL.fkt_ProcforEverySheet_EPP").AppendLine()

        iRefForErl = 30
        Try
            iRefForErl = 40
            Dim copytimeaxes_k As Integer = 0

            iRefForErl = 170

        Catch ex As Exception
            ' The error entry is assembled in order: Erl first, then the full exception text, with
            ' the header lines already at the top.
            iRefForErl = 180 : sbLogDetails.Append("Error line: " & Err.Erl).AppendLine()
            iRefForErl = 190 : sbLogDetails.Append(ex.ToString).AppendLine()
            iRefForErl = 200 : clsLog.Eventlog(sbLogDetails, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
            iRefForErl = 210
            ' Failure yields 1 here, while success falls through to 0 after End Try.
            Return 1
        End Try
        iRefForErl = 230
        Return 0
    End Function

    ''' <summary>
    ''' Returns 0 on success, or 10 after logging. This is the same failure code that
    ''' fkt_SaveWorksheetAsPDF_NetOffice returns.
    ''' </summary>
    Public Function fkt_SaveWorksheetAsPDF_EPP(ByRef sExcelFile As String, ByRef sPathAndFilename As String) As Integer
        Dim iRefForErl As Integer = 10
        Dim sbLogDetails As StringBuilder
        sbLogDetails = New StringBuilder

        iRefForErl = 20 : sbLogDetails.Append("mod_function_Excel.fkt_SaveWorksheetAsPDF_EPP").AppendLine()
        ' Both paths enter the log header before the Try, so they appear in any error entry
        ' written later.
        iRefForErl = 30 : sbLogDetails.Append("sExcelFile: " & sExcelFile).AppendLine()
        iRefForErl = 31 : sbLogDetails.Append("sPathAndFilename: " & sPathAndFilename).AppendLine()

        iRefForErl = 40
        Try
            iRefForErl = 50

            iRefForErl = 60

            ' Success returns from inside the Try, so no statement after End Try is needed.
            Return 0

        Catch ex As Exception
            iRefForErl = 230 : sbLogDetails.Append("Error line: " & Err.Erl).AppendLine()
            iRefForErl = 240 : sbLogDetails.Append(ex.ToString).AppendLine()
            iRefForErl = 250 : clsLog.Eventlog(sbLogDetails, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
            Return 10
        End Try
    End Function
End Module
