Imports Microsoft.Office.Interop.Excel
Imports yadvdata

''' <summary>
''' Builds the data sheet of one test temperature of the report, the sheet that the chart sheets
''' of that temperature are placed beside.
''' </summary>
Module mod_DALSATRO_createData
    ''' <summary>
    ''' Writes the measured values of one test temperature to a new sheet "&lt;temp&gt;_DATA" at
    ''' the end of the workbook: one row per scan with its date and time, and one column per
    ''' channel of gl_sArrChannelList, headed by its tag name and the temperature unit. fkt_CreateChart
    ''' then puts "&lt;temp&gt;_GRAPH" after this sheet, and sub_CreateOverviewChart puts
    ''' OVERVIEW_GRAPH before the one of the first temperature. Errors are logged; the function
    ''' returns True in every case, as fkt_CreateChart does.
    ''' </summary>
    Public Function fkt_createData(ByRef ExcelApp As Microsoft.Office.Interop.Excel.Application,
                                   ByRef ExcelWBk As Microsoft.Office.Interop.Excel.Workbook,
                                   ByRef ExcelWS As Microsoft.Office.Interop.Excel.Worksheet,
                                   ByRef dy_ListMeasurementValueTestTemp As List(Of cls_ListMeasurementValues),
                                   ByRef dy_iTestTemperaturIndex As Integer) As Boolean
10:     Dim sb As New System.Text.StringBuilder
20:     sb.Append("mod_createData.fkt_createData").AppendLine()

30:     Dim dy_sSheetName As String = gl_ListTestTemperatur(dy_iTestTemperaturIndex).TestTemp.ToString & "_DATA"
40:     Dim dy_iChannelCount As Integer = gl_sArrChannelList.Count
50:     Try
60:         With ExcelApp
70:             .Application.ScreenUpdating = AppStatus.Debug

80:             .Sheets.Add(, , , ).name = dy_sSheetName
90:             .Sheets(dy_sSheetName).Move(After:=ExcelApp.Sheets(ExcelApp.Sheets.Count))

                ' The rows are the scans of the first channel; every channel has as many.
                Dim dy_iFirstChannelIndex As Integer = dy_ListMeasurementValueTestTemp(0).ChannelIndex
100:            Dim dy_ListScans As List(Of cls_ListMeasurementValues) = dy_ListMeasurementValueTestTemp.FindAll(Function(y) y.ChannelIndex = dy_iFirstChannelIndex)
110:            Dim dy_arrData(dy_ListScans.Count, dy_iChannelCount + 1) As Object

120:            dy_arrData(0, 0) = Translate("msgDate", "Date")
130:            dy_arrData(0, 1) = Translate("msgTime", "Time")
140:            For iChannel As Integer = 0 To dy_iChannelCount - 1
150:                dy_arrData(0, 2 + iChannel) = gl_sArrChannelListTagName(iChannel) & " [" & gl_sTempUnit & "]"
                    Dim dy_iChannel As Integer = CInt(gl_sArrChannelList(iChannel))
160:                Dim dy_ListChannel As List(Of cls_ListMeasurementValues) = dy_ListMeasurementValueTestTemp.FindAll(Function(y) y.Channel = dy_iChannel)
170:                For iScan As Integer = 0 To Math.Min(dy_ListChannel.Count, dy_ListScans.Count) - 1
180:                    dy_arrData(1 + iScan, 2 + iChannel) = dy_ListChannel(iScan).ValueMin
                    Next
                Next
190:            For iScan As Integer = 0 To dy_ListScans.Count - 1
200:                dy_arrData(1 + iScan, 0) = dy_ListScans(iScan).sDate
210:                dy_arrData(1 + iScan, 1) = dy_ListScans(iScan).sTimeEasy
                Next

220:            .Range(.ActiveSheet.Cells(1, 1), .ActiveSheet.Cells(1, 1)).Resize(dy_ListScans.Count + 1, dy_iChannelCount + 2).Value = dy_arrData
230:            .Range(.ActiveSheet.Cells(1, 1), .ActiveSheet.Cells(1, dy_iChannelCount + 2)).Font.Bold = True
240:            .Range("A1").Select()
            End With
        Catch ex As Exception
250:        sb.Append("Error line: " & Err.Erl).AppendLine()
260:        sb.Append(ex.ToString).AppendLine()
270:        clsLog.Eventlog(sb, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
        End Try
280:    ExcelApp.Application.ScreenUpdating = True
290:    Return True
    End Function
End Module
