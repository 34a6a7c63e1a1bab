' Builds the correction sheet in an Excel workbook through COM interop, laying out cells relative
' to an anchor cell looked up by name. A title and a "no data" line are written first; when
' corrected data is flagged, the "no data" text is blanked and a table follows with one row per
' channel and one column per test temperature, up to twelve. The layout is then formatted for
' printing with landscape orientation, auto-fitted columns and repeated title rows. The code reads
' shared global lists and arrays that must be filled before the call, and any failure is logged
' instead of being raised to the caller.
Imports System.Text
Imports Microsoft.Office.Interop


Module mod_DALSATRO_create1_2_CorrectionSheet

    Dim x As Int32 = 0
   
    ''' <summary>
    ''' Adds the template page, then fills the correction table, always measuring from (iApp_Row,
    ''' iApp_Col); with the fallback anchor A1, the title is in row 1, the table heading in row 6,
    ''' the header row in row 8 and channel data from row 9.
    ''' </summary>
    Public Sub sub_createCorrectionSheet(ByRef ExcelApp As Microsoft.Office.Interop.Excel.Application, _
                                        ByRef ExcelWBk As Microsoft.Office.Interop.Excel.Workbook, _
                                        ByRef ExcelWS As Microsoft.Office.Interop.Excel.Worksheet)

        ' iErrLine is set before each risky step so that the catch block can report the last step
        ' reached, for example 560 when a correction value read fails.
        Dim iErrLine As Int32 = 10
        Dim sbErrTxt As New StringBuilder

        iErrLine = 20
        ' The first line of the logged error text names the routine, and the catch block appends
        ' the step and exception to it.
        sbErrTxt.Append("mod_create2_CC1Sheet.sub_createCorrectionSheet").AppendLine()

        iErrLine = 30

        Dim iApp_Row As Int32            'Zeilen- Wert
        Dim iApp_Col As Int32            'Spalten- Wert
        Dim iIndex As Double
        Dim iRow As Integer


        Try

            iErrLine = 40

            Dim xl As Excel.Application = ExcelApp


            iErrLine = 50
            iErrLine = 60
            iIndex = 1


            'Testdata
            iErrLine = 70
            iErrLine = 80

            sub_AddTemplatePage2(ExcelApp, ExcelWBk, ExcelWS, "TEST_DATA2", "_Data", "TEST_DATA")

            iErrLine = 90
            ' When the named anchor cannot be resolved, the layout falls back to cell A1 rather
            ' than aborting.
            If Not fkt_excelchanneldef_DALSATRO(ExcelApp, ExcelWBk, ExcelWS, "advpagestart", iApp_Row, iApp_Col, "advpagestart", True) Then
                'Fehler
                iErrLine = 100
                iApp_Row = 1
                iErrLine = 110
                iApp_Col = 1
                iErrLine = 120
            End If

            iErrLine = 130
            ' The Offset calls below are relative to the active cell, so each Activate fixes the
            ' origin for the writes that follow it.
            xl.Cells(iApp_Row, iApp_Col).Activate()
            iErrLine = 140
            ' The title spans seven merged columns, for example A1:G1 with the fallback anchor.
            xl.Range(xl.Cells(iApp_Row, iApp_Col), xl.Cells(iApp_Row, iApp_Col + 6)).MergeCells = True

            iErrLine = 150
            xl.ActiveCell.Offset(0, 0).Value = Translate("msg22", "")
            iErrLine = 160
            xl.ActiveCell.Offset(0, 0).Font.Size = 14
            iErrLine = 170
            xl.Range(xl.Cells(iApp_Row + 1, iApp_Col), xl.Cells(iApp_Row + 1, iApp_Col + 6)).MergeCells = True
            iErrLine = 180
            ' This line is shown when there is no corrected data; when gl_bCorrecteddata is set it
            ' is overwritten with a blank further down.
            xl.ActiveCell.Offset(1, 0).Value = Translate("nodata", "No data defined.")
            iErrLine = 190
            xl.ActiveCell.Offset(1, 0).Font.Size = 14

            iErrLine = 200
            If gl_bCorrecteddata Then
                iErrLine = 210
                xl.ActiveCell.Offset(1, 0).Value = " "


                iErrLine = 220
                Dim iRowDescription As Int32
                ' The header row sits seven rows below the anchor, leaving room for the title, the
                ' message and the table heading at iRowDescription - 2.
                iRowDescription = iApp_Row + 7
                iErrLine = 230
                xl.Cells(iRowDescription - 2, iApp_Col).Activate()
                iErrLine = 240
                xl.Range(xl.Cells(iRowDescription - 2, iApp_Col), xl.Cells(iRowDescription - 2, iApp_Col + 6)).MergeCells = True
                iErrLine = 250
                ' The heading text depends on gl_bUsecc1 and is chosen between two translation
                ' keys.
                xl.ActiveCell.Offset(0, 0).Value = IIf(gl_bUsecc1, Translate("msg9", ""), Translate("msg9-1", ""))

                iErrLine = 260
                xl.ActiveCell.Offset(0, 0).Font.Size = 12
                iErrLine = 270
                xl.Cells(iApp_Row + 8, iApp_Col).Activate()
                iErrLine = 280
                ' Bold is applied across seventeen columns (A to Q from A), which covers the
                ' channel, serial and up to twelve temperature columns.
                xl.Range(xl.Cells(iRowDescription, iApp_Col), xl.Cells(iRowDescription, iApp_Col + 16)).Font.Bold = True
                iErrLine = 290
                xl.Range(xl.Cells(iRowDescription, iApp_Col + 1), xl.Cells(iRowDescription, iApp_Col + 3)).MergeCells = True

                iErrLine = 300
                xl.Cells(iRowDescription + 1, iApp_Col).Activate()
                iErrLine = 310
                ' Activating the first data row makes Offset(-1, 1) the header cell above the
                ' serial column, for example B8.
                xl.ActiveCell.Offset(-1, 1).Value = Translate("serialno", "Serial-No.")
                iErrLine = 320
                ' The "@" text format keeps serial numbers from being converted to numbers.
                xl.ActiveCell.Offset(-1, 1).NumberFormat = "@"
                iErrLine = 330
                ' The row count comes from gl_sArrChannelListTagName, but the values come from
                ' gl_ListCorretionData, so that list must have at least as many entries or the
                ' exception handler ends the sheet.
                For iRow = 0 To gl_sArrChannelListTagName.Count - 1
                    iErrLine = 340
                    xl.ActiveCell.Offset(iRow, 0).Value = gl_ListCorretionData(iRow).ChannelName 'Kanal 1-100
                    iErrLine = 350
                Next

                'Hier die Kanäle
                'Read CorrectionData information
                iErrLine = 360
                For iRow = 0 To gl_sArrChannelListTagName.Count - 1
                    iErrLine = 370
                    ' Columns B to D of each data row are merged to match the merged serial
                    ' header.
                    xl.Range(xl.Cells(iRowDescription + 1 + iRow, iApp_Col + 1), xl.Cells(iRowDescription + 1 + iRow, iApp_Col + 3)).MergeCells = True
                    iErrLine = 380
                Next


                iErrLine = 390
                xl.Cells(iRowDescription, iApp_Col).Activate()
                iErrLine = 400
                ' Temperature headers start four columns right of the anchor (column E from A);
                ' gl_ListTestTemperatur(0) is read without a count check, so at least one entry is
                ' needed.
                xl.ActiveCell.Offset(0, 4).Value = gl_ListTestTemperatur(0).TestTemp & " " & gl_sTempUnit

                'Zweite Temperatur ggf.
                iErrLine = 410
                ' Each further temperature k (1-based) goes to offset k + 3, so the twelfth lands
                ' in column P; a gl_iTempCount above 12 adds no columns.
                If gl_iTempCount >= 2 Then
                    xl.ActiveCell.Offset(0, 5).Value = gl_ListTestTemperatur(1).TestTemp & " " & gl_sTempUnit
                End If
                iErrLine = 420
                If gl_iTempCount >= 3 Then
                    xl.ActiveCell.Offset(0, 6).Value = gl_ListTestTemperatur(2).TestTemp & " " & gl_sTempUnit
                End If
                iErrLine = 430
                If gl_iTempCount >= 4 Then
                    xl.ActiveCell.Offset(0, 7).Value = gl_ListTestTemperatur(3).TestTemp & " " & gl_sTempUnit
                End If
                iErrLine = 440
                If gl_iTempCount >= 5 Then
                    xl.ActiveCell.Offset(0, 8).Value = gl_ListTestTemperatur(4).TestTemp & " " & gl_sTempUnit
                End If
                iErrLine = 450
                If gl_iTempCount >= 6 Then
                    xl.ActiveCell.Offset(0, 9).Value = gl_ListTestTemperatur(5).TestTemp & " " & gl_sTempUnit
                End If
                iErrLine = 460
                If gl_iTempCount >= 7 Then
                    xl.ActiveCell.Offset(0, 10).Value = gl_ListTestTemperatur(6).TestTemp & " " & gl_sTempUnit
                End If
                iErrLine = 470
                If gl_iTempCount >= 8 Then
                    xl.ActiveCell.Offset(0, 11).Value = gl_ListTestTemperatur(7).TestTemp & " " & gl_sTempUnit
                End If
                iErrLine = 480
                If gl_iTempCount >= 9 Then
                    xl.ActiveCell.Offset(0, 12).Value = gl_ListTestTemperatur(8).TestTemp & " " & gl_sTempUnit
                End If
                iErrLine = 490
                If gl_iTempCount >= 10 Then
                    xl.ActiveCell.Offset(0, 13).Value = gl_ListTestTemperatur(9).TestTemp & " " & gl_sTempUnit
                End If
                iErrLine = 500
                If gl_iTempCount >= 11 Then
                    xl.ActiveCell.Offset(0, 14).Value = gl_ListTestTemperatur(10).TestTemp & " " & gl_sTempUnit
                End If
                iErrLine = 510
                If gl_iTempCount >= 12 Then
                    xl.ActiveCell.Offset(0, 15).Value = gl_ListTestTemperatur(11).TestTemp & " " & gl_sTempUnit
                End If

                'Erste Temperatur
                iErrLine = 520
                ' The origin moves back to the first data row, so Offset(iRow, …) addresses
                ' channel iRow directly.
                xl.Cells(iRowDescription + 1, iApp_Col).Activate()
                iErrLine = 530
                For iRow = 0 To gl_sArrChannelListTagName.Count - 1
                    iErrLine = 540
                    ' Column B holds the serial number as text, matching the header format.
                    xl.ActiveCell.Offset(iRow, 1).Value = gl_ListCorretionData(iRow).TCSerialNo  'Kanal 1-100
                    iErrLine = 550
                    xl.ActiveCell.Offset(iRow, 1).NumberFormat = "@"

                    iErrLine = 560
                    ' gl_ArrayCorretionData(channel, k) goes to offset k + 4, under the header for
                    ' temperature k + 1, and is shown with two decimals.
                    xl.ActiveCell.Offset(iRow, 4).Value = gl_ArrayCorretionData(iRow, 0)
                    xl.ActiveCell.Offset(iRow, 4).NumberFormat = "0.00"


                    'Zweite Temperatur
                    iErrLine = 570
                    ' Each column is guarded by the same gl_iTempCount threshold as its header, so
                    ' values and headers always line up.
                    If gl_iTempCount >= 2 Then
                        xl.ActiveCell.Offset(iRow, 5).Value = gl_ArrayCorretionData(iRow, 1)
                        xl.ActiveCell.Offset(iRow, 5).NumberFormat = "0.00"
                    End If

                    iErrLine = 580
                    If gl_iTempCount >= 3 Then
                        xl.ActiveCell.Offset(iRow, 6).Value = gl_ArrayCorretionData(iRow, 2)
                        xl.ActiveCell.Offset(iRow, 6).NumberFormat = "0.00"
                    End If

                    iErrLine = 590
                    If gl_iTempCount >= 4 Then
                        xl.ActiveCell.Offset(iRow, 7).Value = gl_ArrayCorretionData(iRow, 3)
                        xl.ActiveCell.Offset(iRow, 7).NumberFormat = "0.00"
                    End If

                    iErrLine = 600
                    If gl_iTempCount >= 5 Then
                        xl.ActiveCell.Offset(iRow, 8).Value = gl_ArrayCorretionData(iRow, 4)
                        xl.ActiveCell.Offset(iRow, 8).NumberFormat = "0.00"
                    End If

                    iErrLine = 610
                    If gl_iTempCount >= 6 Then
                        xl.ActiveCell.Offset(iRow, 9).Value = gl_ArrayCorretionData(iRow, 5)
                        xl.ActiveCell.Offset(iRow, 9).NumberFormat = "0.00"
                    End If

                    iErrLine = 620
                    If gl_iTempCount >= 7 Then
                        xl.ActiveCell.Offset(iRow, 10).Value = gl_ArrayCorretionData(iRow, 6)
                        xl.ActiveCell.Offset(iRow, 10).NumberFormat = "0.00"
                    End If

                    iErrLine = 630
                    If gl_iTempCount >= 8 Then
                        xl.ActiveCell.Offset(iRow, 11).Value = gl_ArrayCorretionData(iRow, 7)
                        xl.ActiveCell.Offset(iRow, 11).NumberFormat = "0.00"
                    End If

                    iErrLine = 640
                    If gl_iTempCount >= 9 Then
                        xl.ActiveCell.Offset(iRow, 12).Value = gl_ArrayCorretionData(iRow, 8)
                        xl.ActiveCell.Offset(iRow, 12).NumberFormat = "0.00"
                    End If

                    iErrLine = 650
                    If gl_iTempCount >= 10 Then
                        xl.ActiveCell.Offset(iRow, 13).Value = gl_ArrayCorretionData(iRow, 9)
                        xl.ActiveCell.Offset(iRow, 13).NumberFormat = "0.00"
                    End If

                    iErrLine = 660
                    If gl_iTempCount >= 11 Then
                        xl.ActiveCell.Offset(iRow, 14).Value = gl_ArrayCorretionData(iRow, 10)
                        xl.ActiveCell.Offset(iRow, 14).NumberFormat = "0.00"
                    End If

                    iErrLine = 670
                    If gl_iTempCount >= 12 Then
                        xl.ActiveCell.Offset(iRow, 15).Value = gl_ArrayCorretionData(iRow, 11)
                        xl.ActiveCell.Offset(iRow, 15).NumberFormat = "0.00"
                    End If

                    iErrLine = 680
                Next

                iErrLine = 690
                With xl.ActiveSheet.PageSetup
                    iErrLine = 700
                    .Orientation = Excel.XlPageOrientation.xlLandscape
                    iErrLine = 710
                End With

                iErrLine = 720
                ' CurrentRegion grows from the active first data cell to the contiguous filled
                ' block around it, and only those columns are auto-fitted.
                xl.ActiveCell.CurrentRegion.Select()

                iErrLine = 730
                xl.Selection.Columns.AutoFit()

                iErrLine = 740
                sub_format(ExcelApp, ExcelWBk, ExcelWS)


                iErrLine = 750
                Dim sTitleRows As Object
                ' The print title range runs from row 1 to the anchor row, for example "$1:$1"
                ' with the fallback anchor.
                sTitleRows = "$" & 1 & ":$" & iApp_Row
                iErrLine = 760
                sub_printSheetsetup(ExcelApp, ExcelWBk, ExcelWS, sTitleRows, 0)

                iErrLine = 770
                ' The anchor cell is reselected so the sheet is left positioned at its title.
                xl.Cells(iApp_Row, iApp_Col).Activate()

                iErrLine = 780
            End If

            iErrLine = 790
            ' Only the local reference is cleared; the ExcelApp argument passed in stays
            ' untouched.
            xl = Nothing
            iErrLine = 800

        Catch ex As Exception
            ' The log entry records the last step number reached and the full exception text, and
            ' the error is not rethrown, so the caller cannot tell that the sheet is incomplete.
            sbErrTxt.Append("Error line: " & iErrLine).AppendLine()
            iErrLine = 810
            iErrLine = 820
            sbErrTxt.Append(ex.ToString).AppendLine()
            iErrLine = 830
            clsLog.Eventlog(sbErrTxt, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
            iErrLine = 840
        End Try

    End Sub

End Module
