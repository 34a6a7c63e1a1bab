' Builds the first sheet of an Excel report through Office Interop. It picks the target file name
' and format, then creates the workbook from a template or a copy of it. It fills a title, a
' test-temperature table, a recorder/file table, a block of visible field texts and a footer, then
' runs header and print setup. sub_CreateReportHeaderSheet drives everything and calls
' sub_AddTemplatePage2 to place and select the "Test_Data" sheet. All later writes go through
' Application.Cells and ActiveCell, so they land on whichever sheet is active at that point. The
' two survey helpers write rows relative to the active cell, so the caller must first activate
' each table's header cell. Inputs and outputs pass through shared gl_ globals, and each routine
' logs its own exceptions to the event log instead of rethrowing.
Imports Excel = Microsoft.Office.Interop.Excel        ' add .net (Microsoft Excel 14.0 Object Library)

Module mod_DALSATRO_create1_1_FirstSheet


    ''' <summary>
    ''' Chooses the target file, opens or creates the workbook, and lays out the header sheet.
    ''' ExcelWBk and ExcelWS are ByRef and are replaced here, so the caller gets the new workbook
    ''' and the first worksheet back. It reads gl_sTemplateFile, gl_ListRecorderData,
    ''' gl_ListTestTemperatur, gl_iTestCount and gl_ListFieldText. It sets gl_sTargetname,
    ''' gl_sFileExtStr, the gl_sFile* start and end strings and possibly gl_iFileFormatNum.
    ''' </summary>
    Public Sub sub_CreateReportHeaderSheet(ByRef ExcelApp As Excel.Application, ByRef ExcelWBk As Excel.Workbook, ByRef ExcelWS As Excel.Worksheet)

        Dim iError As Integer = 10
        Dim clsError As New System.Text.StringBuilder

        Dim iRLoop As Int16
        Dim iCLoop As Int16
        Dim iControllerCount As Int16
        Dim iSubOffset As Int16
        Dim iOffset As Integer
        Dim iExcelR As Integer
        Dim iExcelC As Integer
        Dim iTableR As Int16
        Dim iFieldR As Int16
        Dim iRecorderCount As Int16
        Dim iTestCount As Int16
        Dim iPrevio As Integer

        iError = 20
        clsError.Append("mod_create1_FirstSheet.sub_CreateReportHeaderSheet").AppendLine()

        iError = 30
        Try
            iError = 40
            Dim conn As Excel.Application = ExcelApp

            iError = 50
            Dim sReportHeadertemp(50, 100) As String
            iError = 60

            iError = 70

            iError = 80

            iError = 100

            iError = 110

            iError = 120

            iError = 130

            iError = 140

            iError = 150

            iError = 160
            ShowStatus("put template or not...")

            iError = 170
            iError = 180

            ' This is the template's extension, which the Case labels below match without a
            ' leading dot. It is kept separate from gl_sFileExtStr because the template-or-copy
            ' decision further down depends on it.
            Dim sFileExtStr As String = clsFU.GetFileExtension(mod_DALSATRO_globalvariable.gl_sTemplateFile)


            iError = 190
            ' Maps template types to the matching workbook extension for the dialog default: XLT
            ' to .xls, XLTM to .xlsm, XLTX to .xlsx. Any unknown extension, including an empty
            ' one, falls back to .xlsx.
            Select Case sFileExtStr.ToUpper
                Case "XLS"

                    gl_sFileExtStr = ".xls"
                    iError = 200
                Case "XLSX"

                    gl_sFileExtStr = ".xlsx"
                    iError = 210
                Case "XLSM"

                    gl_sFileExtStr = ".xlsm"
                    iError = 220
                Case "XLT"

                    gl_sFileExtStr = ".xls"
                    iError = 230
                Case "XLTM"         'excel 2010

                    gl_sFileExtStr = ".xlsm"
                    iError = 240
                Case "XLTX"         'excel 2010

                    gl_sFileExtStr = ".xlsx"
                    iError = 250
                Case Else
                    iError = 260
                    gl_sFileExtStr = ".xlsx"
                    iError = 270
            End Select


            iError = 280
            Dim SaveFileDialog1 As System.Windows.Forms.SaveFileDialog = New SaveFileDialog
            iError = 290
            ' The single filter entry shows both template and workbook files. That way an existing
            ' report or template can be picked as the target.
            SaveFileDialog1.Filter = "Excel File (*.xlt*,*.xls*)|*.xlt*;*.xls*"

            iError = 300
            SaveFileDialog1.FilterIndex = 2

            iError = 310
            SaveFileDialog1.RestoreDirectory = True ' save again in the dir where you last opend from
            iError = 320
            SaveFileDialog1.CheckPathExists = True
            iError = 330
            SaveFileDialog1.CheckFileExists = False
            iError = 340
            SaveFileDialog1.InitialDirectory = gl_sTargetPath
            iError = 350
            SaveFileDialog1.DefaultExt = gl_sFileExtStr
            iError = 360
            SaveFileDialog1.FileName = gl_sTargetname

            iError = 370
            ' On OK, the chosen name wins, and the extension is read again from it. A user who
            ' types "report.xlsm" over a .xltx template therefore changes the stored extension.
            If (SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
                iError = 380
                gl_sTargetname = SaveFileDialog1.FileName

                iError = 390
                gl_sFileExtStr = clsFU.GetFileExtension(gl_sTargetname)
                iError = 400
            Else
                iError = 410
                gl_sFileExtStr = clsFU.GetFileExtension(gl_sTargetname)
                iError = 420
                ' If the dialog is cancelled, the report goes to the desktop as
                ' yyyyMMdd_HHmmss_DALSATROReport.<ext>. The extension comes from the previous target
                ' name.
                gl_sTargetname = clsFU.GetSpecialFolder(Environment.SpecialFolder.Desktop) & "\" & _
                   DateTime.Now.ToString("yyyy") & _
                   DateTime.Now.ToString("MM") & _
                   DateTime.Now.ToString("dd") & "_" & _
                   DateTime.Now.ToString("HH") & _
                   DateTime.Now.ToString("mm") & _
                   DateTime.Now.ToString("ss") & "_DALSATROReport." & gl_sFileExtStr
                iError = 430
            End If

            iError = 440
            ' This is the template branch. A real Excel template is never copied. A new workbook
            ' is instantiated from it and saved under the target name.
            If UCase(sFileExtStr) = "XLT" Or UCase(sFileExtStr) = "XLTM" Or UCase(sFileExtStr) = "XLTX" Then
                iError = 450
                bSetObject = True
                iError = 460
                ' An existing target is removed first, so the SaveAs below writes a new file
                ' instead of meeting one already on disk.
                If clsFU.FileExists(gl_sTargetname) Then clsFU.DeleteFile(gl_sTargetname, True)

                iError = 470
                ExcelApp.Visible = False
                iError = 480
                ExcelApp.EnableEvents = False
                iError = 490
                If mod_DALSATRO_globalvariable.gl_sTemplateFile.Length > 0 Then
                    iError = 500
                    ExcelWBk = ExcelApp.Workbooks.Add(mod_DALSATRO_globalvariable.gl_sTemplateFile)
                    iError = 510
                Else
                    iError = 520
                    ExcelWBk = ExcelApp.Workbooks.Add(Type.Missing)
                    iError = 530
                End If
                iError = 540
                ' Sets the save format from the target's suffix. "C:\r\Report.xlsm" ends with
                ' ".XLSM" after upper-casing and gets xlOpenXMLWorkbookMacroEnabled. ".xlsx" gets
                ' xlOpenXMLWorkbook, and any other suffix, such as ".xls", keeps xlWorkbookNormal.
                Dim iSaveFormat As Excel.XlFileFormat = Excel.XlFileFormat.xlWorkbookNormal
                If UCase(gl_sTargetname).EndsWith(".XLSX") Then iSaveFormat = Excel.XlFileFormat.xlOpenXMLWorkbook
                If UCase(gl_sTargetname).EndsWith(".XLSM") Then iSaveFormat = Excel.XlFileFormat.xlOpenXMLWorkbookMacroEnabled
                ExcelApp.ActiveWorkbook.SaveAs(gl_sTargetname, iSaveFormat)
                iError = 550
                Wait(5000)

                iError = 560
            Else
                iError = 570
                ' Applies only to a plain .xls template. If the stored extension differs from the
                ' dot-prefixed template extension, both the extension and gl_iFileFormatNum are
                ' forced to the Excel 97-2003 format. The target name itself is left unchanged.
                If UCase("." & sFileExtStr) <> UCase(gl_sFileExtStr) And UCase(sFileExtStr) = "XLS" Then

                    iError = 580
                    gl_sFileExtStr = ".xls"
                    iError = 590
                    gl_iFileFormatNum = Excel.XlFileFormat.xlExcel8
                    iError = 600
                End If

                iError = 610
                ' This is the non-template branch. The template file is copied to the target and
                ' the copy is opened, so the template on disk is never written to.
                clsFU.CopyFile(mod_DALSATRO_globalvariable.gl_sTemplateFile, gl_sTargetname)

                iError = 620
                bSetObject = True

                iError = 630
                ' Excel stays hidden unless AppStatus.Debug is set. Events are switched off so
                ' workbook event code in the file does not run while it is being filled.
                ExcelApp.Visible = AppStatus.Debug

                iError = 640
                ExcelApp.EnableEvents = False

                iError = 650
                If mod_DALSATRO_globalvariable.gl_sTemplateFile.Length > 0 Then
                    iError = 660
                    ' The 0 passed as UpdateLinks opens the copy without refreshing external
                    ' references. The remaining parameters keep Excel's defaults through
                    ' Type.Missing.
                    ExcelWBk = ExcelApp.Workbooks.Open(gl_sTargetname, _
                      0, Type.Missing, Type.Missing, Type.Missing, Type.Missing, _
                      Type.Missing, Type.Missing, Type.Missing, Type.Missing, _
                      Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing)
                    iError = 670
                Else
                    iError = 680
                    ExcelWBk = ExcelApp.Workbooks.Add(Type.Missing)
                    iError = 690
                End If
                iError = 700
            End If

            Dim sLastSettingsN As String
            iError = 710
            ' The INI path is built by simple concatenation, so gl_sPathAllUserApplication must
            ' already end with a path separator.
            sLastSettingsN = gl_sPathAllUserApplication & "lastsettings.ini"

            'write lastsettings.ini
            iError = 720
            ' Records the final target under [lastsettings] SavedReport. This happens before any
            ' content is written, so the entry exists even if a later step fails.
            clsFU.INIWrite(sLastSettingsN, "lastsettings", "SavedReport", gl_sTargetname)


            iError = 730
            ' ExcelWS is the first worksheet, but sub_AddTemplatePage2 then selects "Test_Data".
            ' Because conn.Cells and conn.ActiveCell address the active sheet, the header content
            ' is written to the sheet left selected by that call.
            ExcelWS = ExcelWBk.Worksheets(1)
            iError = 740
            sub_AddTemplatePage2(ExcelApp, ExcelWBk, ExcelWS, "Test_Data")

            iError = 750
            ' When the "advpagestart" lookup fails, the anchor falls back to cell (1,1). Otherwise
            ' the row and column are the values left in iExcelR and iExcelC by the call.
            If fkt_excelchanneldef_DALSATRO(ExcelApp, ExcelWBk, ExcelWS, "advpagestart", iExcelR, iExcelC, "advpagestart", True) Then

            Else
                iError = 760
                iExcelR = 1
                iError = 770
                iExcelC = 1
                iError = 780
            End If
            iError = 790
            conn.Cells(iExcelR, iExcelC).Activate()

            iError = 800
            ' The title spans seven merged cells starting at the anchor. With anchor (1,1) that is
            ' columns 1 to 7 of row 1.
            conn.Range(conn.Cells(iExcelR, iExcelC), conn.Cells(iExcelR, iExcelC + 6)).MergeCells = True
            iError = 810
            conn.ActiveCell.Offset(0, 0).Font.Size = 14
            iError = 820
            If AppStatus.bDemoVersion Then
                iError = 830
                conn.ActiveCell.Offset(0, 0) = Translate("msg1", "") & " DEMOVERSION"
                iError = 840
            Else
                iError = 850
                conn.ActiveCell.Offset(0, 0) = Translate("msg1", "")
                iError = 860
            End If

            iError = 870
            ' The tables start three rows under the title. Anchor row 1 gives a header row of 4.
            iTableR = iExcelR + 3
            iError = 880
            conn.Cells(iTableR, iExcelC).Activate()

            iError = 890
            iRecorderCount = gl_ListRecorderData.Count
            iError = 900
            iTestCount = gl_iTestCount
            iError = 910
            ' The larger of the test and recorder counts decides how far down the field block
            ' goes. For example, 3 tests and 5 recorders give 5.
            iControllerCount = IIf(iTestCount > iRecorderCount, iTestCount, iRecorderCount)

            iError = 920
            ' The header row is bolded across 17 columns. That covers both tables, including the
            ' merged file-name cells that end at iExcelC+16.
            conn.Range(conn.Cells(iTableR, iExcelC), conn.Cells(iTableR, iExcelC + 16)).Font.Bold = True
            iError = 930
            conn.ActiveCell.Offset(0, 0) = Translate("msgTest", "")
            iError = 940
            conn.ActiveCell.Offset(0, 1) = Translate("msg10", "")
            iError = 950
            conn.ActiveCell.Offset(0, 2) = Translate("ControllerValue", "")
            iError = 960

            ' Each test goes one row further below the active header cell, so index 0 lands on row
            ' iTableR+1. gl_ListTestTemperatur must hold at least gl_iTestCount entries. A count
            ' of zero skips the loop and leaves only the header.
            For iRLoop = 0 To iTestCount - 1
                iError = 970
                sub_surveydataTemperature(ExcelApp, ExcelWBk, ExcelWS, iRLoop + 1, gl_ListTestTemperatur(iRLoop).TestTemp, gl_ListTestTemperatur(iRLoop).Uniformity, gl_ListTestTemperatur(iRLoop).Contrtemp, gl_sTempUnit)
                iError = 980
            Next

            iError = 990
            ' CurrentRegion grows from the active header cell to the surrounding non-empty block,
            ' which now includes the test rows.
            conn.ActiveCell.CurrentRegion.Select()

            iError = 1000
            sub_format(ExcelApp, ExcelWBk, ExcelWS)
            iError = 1010
            ' This needs at least one recorder entry, otherwise Item(0) throws and the rest of the
            ' page is skipped. Start is taken from TimeStart of the first entry, end from TimeEnd
            ' of the last entry. The date part is parsed with gl_CultureOriginal, the time part
            ' with the current culture.
            gl_sFileStartDate = System.Convert.ToDateTime(gl_ListRecorderData.Item(0).TimeStart, gl_CultureOriginal).ToShortDateString
            iError = 1020
            gl_sFileStartTime = CType(gl_ListRecorderData.Item(0).TimeStart, Date).ToLongTimeString
            iError = 1030
            gl_sFileEndDate = System.Convert.ToDateTime(gl_ListRecorderData.Item(iRecorderCount - 1).TimeEnd, gl_CultureOriginal).ToShortDateString
            iError = 1040
            gl_sFileEndTime = CType(gl_ListRecorderData.Item(iRecorderCount - 1).TimeEnd, Date).ToLongTimeString
            iError = 1050
            '************************************************************************
            iError = 1060
            ' The loop runs 0 To iRecorderCount inclusive, covering the header row plus one row
            ' per recorder. Each row gets four 3-column merges starting at iExcelC+5. With iExcelC
            ' = 1 these are columns 6-8, 9-11, 12-14 and 15-17.
            For iRLoop = 0 To iRecorderCount
                iError = 1070
                iOffset = iRLoop
                iError = 1080
                conn.Range(conn.Cells(iTableR + iOffset, iExcelC + 5), conn.Cells(iTableR + iOffset, iExcelC + 7)).MergeCells = True
                iError = 1090
                conn.Range(conn.Cells(iTableR + iOffset, iExcelC + 8), conn.Cells(iTableR + iOffset, iExcelC + 10)).MergeCells = True
                iError = 1100
                conn.Range(conn.Cells(iTableR + iOffset, iExcelC + 11), conn.Cells(iTableR + iOffset, iExcelC + 13)).MergeCells = True
                iError = 1110
                conn.Range(conn.Cells(iTableR + iOffset, iExcelC + 14), conn.Cells(iTableR + iOffset, iExcelC + 16)).MergeCells = True
                iError = 1120

            Next
            '***********************************************************************


            iError = 1130
            ' iSubOffset is never assigned and keeps its default of zero. The second table
            ' therefore shares header row iTableR and starts four columns right of the anchor.
            ' With iExcelC = 1, the header labels at offsets 0, 1, 4 and 7 fall in columns 5, 6, 9
            ' and 12. The last three are the left cells of the merged ranges made above, while
            ' column 5 stays unmerged.
            conn.Cells(CType(iTableR + iSubOffset, Short), iExcelC + 4).Activate()

            iError = 1140
            conn.ActiveCell.Offset(0, 0) = Translate("msg11", "")
            iError = 1150
            conn.ActiveCell.Offset(0, 1) = Translate("msg12", "")
            iError = 1160
            conn.ActiveCell.Offset(0, 4) = Translate("msg13", "")
            iError = 1170
            conn.ActiveCell.Offset(0, 7) = Translate("msgFile", "")
            iError = 1180
            ' Recorder rows use the same offsets as the header labels. The helper is given Row =
            ' index + 1, so the first recorder lands directly under the header.
            For iRLoop = 0 To iRecorderCount - 1
                iError = 1190
                sub_surveydataFilename(ExcelApp, ExcelWBk, ExcelWS, iRLoop + 1, gl_ListRecorderData.Item(iRLoop).TimeStart, gl_ListRecorderData.Item(iRLoop).TimeEnd, gl_ListRecorderData.Item(iRLoop).SerialNo, gl_ListRecorderData.Item(iRLoop).FileName)
                iError = 1200

            Next
            ' table created end
            iError = 1210
            conn.ActiveCell.CurrentRegion.Select()


            iError = 1220
            sub_format(ExcelApp, ExcelWBk, ExcelWS)

            iError = 1230
            iPrevio = iFieldR + iControllerCount + 1

            iError = 1240
            ' The field block starts iControllerCount + 7 rows under the anchor. Anchor row 1 and
            ' a count of 5 give row 13, which clears whichever table is taller.
            iFieldR = iExcelR + iControllerCount + 7
            iError = 1250

            ' Merges are addressed by list index, so a hidden entry leaves its row unmerged. The
            ' label spans columns iExcelC to iExcelC+3 and the text spans iExcelC+4 to iExcelC+8.
            For iRLoop = 0 To gl_ListFieldText.Count - 1
                iError = 1260
                If gl_ListFieldText.Item(iRLoop).SheetVisible Then
                    iError = 1270
                    conn.Range(conn.Cells(iFieldR + iRLoop, iExcelC), conn.Cells(iFieldR + iRLoop, iExcelC + 3)).MergeCells = True
                    iError = 1280
                    conn.Range(conn.Cells(iFieldR + iRLoop, iExcelC + 4), conn.Cells(iFieldR + iRLoop, iExcelC + 8)).MergeCells = True
                    iError = 1290
                End If
                iError = 1300
            Next

            iError = 1310
            conn.Cells(iFieldR, iExcelC).Activate()

            iError = 1320
            ' iCLoop counts only visible entries. Visible fields are therefore written on
            ' consecutive rows from iFieldR downward.
            iCLoop = 0
            iError = 1330
            For iRLoop = 0 To gl_ListFieldText.Count - 1
                iError = 1340
                If gl_ListFieldText.Item(iRLoop).SheetVisible Then
                    iError = 1350
                    ' The last four characters of FieldLabel are dropped. A label shorter than
                    ' four characters makes Substring throw, which ends the routine in the Catch
                    ' block.
                    conn.ActiveCell.Offset(0 + iCLoop, 0) = gl_ListFieldText.Item(iRLoop).FieldLabel.Substring(0, gl_ListFieldText.Item(iRLoop).FieldLabel.Length - 4)

                    iError = 1360
                    conn.ActiveCell.Offset(0 + iCLoop, 1) = gl_ListFieldText.Item(iRLoop).Text

                    iError = 1370
                    conn.ActiveCell.Offset(0 + iCLoop, 1).HorizontalAlignment = Excel.Constants.xlLeft

                    iError = 1380
                    iCLoop = iCLoop + 1
                    iError = 1390
                End If

                iError = 1400
            Next

            iError = 1410
            conn.ActiveCell.CurrentRegion.Select()

            iError = 1420
            ' AutoFits 19 columns from the anchor column onward. With anchor column 1 that is the
            ' first through the nineteenth column.
            conn.Columns(GetColumnName(ExcelApp, ExcelWBk, ExcelWS, CShort(iExcelC)) & ":" & GetColumnName(ExcelApp, ExcelWBk, ExcelWS, CShort(iExcelC) + 18)).EntireColumn.AutoFit()

            iError = 1430
            sub_format(ExcelApp, ExcelWBk, ExcelWS)
            iError = 1440
            ' The footer goes on the first row after the last visible field. iFieldR = 13 with 4
            ' visible fields puts it on row 17.
            iPrevio = iFieldR + iCLoop
            iError = 1940
            conn.ActiveCell.CurrentRegion.Select()

            iError = 1950
            conn.Selection.Columns.AutoFit()
            iError = 1960
            sub_format(ExcelApp, ExcelWBk, ExcelWS)

            iError = 1970
            conn.Cells(iPrevio, iExcelC).Activate()
            iError = 1980
            ' The footer carries the licence name and program version. It is written in a 5-point
            ' font with palette colour index 15.
            conn.ActiveCell.Offset(0, 0) = "© Welbetor AdvancedReport /DALSATROReport    Licensed to: " & gl_sLicenceName & "  Version:" & gl_sExeVersion
            iError = 1990
            conn.ActiveCell.Font.Size = 5
            iError = 2000
            conn.ActiveCell.Font.ColorIndex = 15
            iError = 2010
            ' A1 is activated before header and print setup. Afterwards the title anchor is
            ' activated again, so the sheet opens on the report title.
            conn.Cells(1, 1).Activate()

            iError = 2020
            chooseheader1(ExcelApp, ExcelWBk, ExcelWS)
            iError = 2030
            sub_printSheetsetup(ExcelApp, ExcelWBk, ExcelWS, "", 0)

            iError = 2040
            conn.Cells(iExcelR, iExcelC).Activate()

            iError = 2050
            ' This clears only the local alias. The caller's ExcelApp reference is untouched.
            conn = Nothing

            iError = 2060
        Catch ex As Exception
            iError = 2070
            ' The error text gathers the routine name, Err.Erl and the full exception. After
            ' logging, control returns to the caller, leaving the workbook partly filled.
            clsError.Append("Error line: " & Err.Erl).AppendLine()
            iError = 2080
            clsError.Append(ex.ToString()).AppendLine()
            iError = 2090
            clsLog.Eventlog(clsError, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
            iError = 2100
        End Try
    End Sub

    ''' <summary>
    ''' Makes sure a sheet named sPageName exists, is last, and is selected. If the template file
    ''' exists on disk, an existing sheet with that name is moved to the end. Failing that, a hidden
    ''' sheet named sPageNameRightPart is copied. Otherwise a new blank sheet is added, either after
    ''' sPagePreveur or at the end. If the template file does not exist, a new sheet is always
    ''' added. All name comparisons ignore case.
    ''' </summary>
    Public Sub sub_AddTemplatePage2(ByRef ExcelApp As Excel.Application, ByRef ExcelWBk As Excel.Workbook, ByRef ExcelWS As Excel.Worksheet, _
                                    ByRef sPageName As String, Optional ByRef sPageNameRightPart As String = "", Optional ByRef sPagePreveur As String = "")

        Dim clsError As New System.Text.StringBuilder
        Dim iWSLoop2 As Short
        Dim iWSCount As Short
        Dim sMsg As String
        Dim bSheetInc As Boolean

        clsError.Append("mod_create1_FirstSheet.sub_AddTemplatePage2").AppendLine()
        clsError.Append("sPageName:" & sPageName).AppendLine()
        clsError.Append("sPageNameRightPart:" & sPageNameRightPart).AppendLine()
        clsError.Append("sPagePreveur:" & sPagePreveur).AppendLine()

        Dim iError As Integer

        Try
            iError = 10
            Dim conn As Excel.Application = ExcelApp

            iError = 20
            iError = 30
            iError = 40
            iError = 50
            If clsFU.FileExists(mod_DALSATRO_globalvariable.gl_sTemplateFile) Then
                iError = 60
                sMsg = "put template next page..."
                fkt_lststatus(sMsg, True)

                'how many sheets are in template
                iError = 70
                ' The same pass also hides every "_DATA" sheet. Visible = 0 is xlSheetHidden, so
                ' such a sheet stays unhidable-by-menu only if set elsewhere.
                iWSCount = conn.Sheets.Count
                For iWSLoop2 = 1 To iWSCount
                    iError = 80
                    If UCase(conn.Sheets(iWSLoop2).name) = UCase("_DATA") Then
                        iError = 90
                        If conn.Sheets(conn.Sheets(iWSLoop2).name).Visible <> 0 Then
                            iError = 100
                            conn.Sheets(conn.Sheets(iWSLoop2).name).Visible = 0
                            iError = 110
                        End If
                        iError = 120
                    End If
                    iError = 130
                    'check if page name exist
                    If UCase(conn.Sheets(iWSLoop2).name) = UCase(sPageName) Then
                        iError = 150

                        ' The loop exits on the first match. A "_DATA" sheet placed after the
                        ' matching sheet is not hidden in this call.
                        conn.Sheets(iWSLoop2).Move(After:=conn.Sheets(conn.Sheets.Count))
                        iError = 160
                        conn.Sheets(sPageName).Select()
                        iError = 170
                        Exit Sub
                    End If
                    iError = 190
                Next

                'Search page name, only if sPageNameRightPart used
                iError = 200
                If Len(sPageNameRightPart) > 0 Then

                    iError = 210
                    ' This path runs only when sPageNameRightPart is given and no sheet is already
                    ' called sPageName.
                    For iWSLoop2 = 1 To conn.Sheets.Count
                        iError = 220
                        If UCase(conn.Sheets(iWSLoop2).name) = UCase(sPageNameRightPart) Then
                            iError = 230
                            fkt_lststatus("sub_AddTemplatePage2: sPageName=" & sPageName & " sPageNameRightPart=" & sPageNameRightPart & " line=" & Erl(), True)
                            iError = 240
                            ' The source is made visible before copying. If the last sheet is
                            ' hidden, it is shown for the copy as well, and bSheetInc records that
                            ' it must be hidden again.
                            conn.Sheets(sPageNameRightPart).Visible = Excel.XlSheetVisibility.xlSheetVisible
                            iError = 250
                            If conn.Sheets(conn.Sheets.Count).Visible = False Then
                                'if last sheet is invisible
                                iError = 260
                                conn.Sheets(conn.Sheets.Count).Visible = Excel.XlSheetVisibility.xlSheetVisible
                                iError = 270
                                bSheetInc = True 'invisible sheet is added
                                iError = 280
                            End If
                            iError = 290
                            ' The copy goes after the last sheet and becomes the active sheet. If
                            ' there were n sheets, the copy is sheet n+1, and the previous last
                            ' sheet is now at Count - 1.
                            conn.Sheets(iWSLoop2).Copy(After:=conn.Sheets(conn.Sheets.Count))
                            iError = 300
                            conn.ActiveSheet.name = sPageName
                            iError = 310
                            conn.Sheets(sPageName).Move(After:=conn.Sheets(conn.Sheets.Count))
                            iError = 320
                            ' Clears Excel's copy mode left over from the sheet copy.
                            conn.CutCopyMode = 0

                            iError = 330
                            ' Count - 1 is the sheet that was last before the copy, so only that
                            ' temporarily shown sheet is hidden again.
                            If bSheetInc Then conn.Sheets(conn.Sheets.Count - 1).Visible = 0
                            iError = 340
                            ' The match was case-insensitive, so renaming restores the exact
                            ' spelling passed in. The source sheet is then hidden again so only
                            ' the new copy remains visible.
                            conn.Sheets(iWSLoop2).name = sPageNameRightPart
                            iError = 350
                            conn.Sheets(sPageNameRightPart).Visible = 0

                            iError = 360
                            ' Runs only after the copy has its final name and the source is hidden
                            ' again.
                            sub_copiecellname(ExcelApp, ExcelWBk, ExcelWS, sPageNameRightPart, sPageName)

                            iError = 370
                            conn.Sheets(sPageName).Select()
                            iError = 380
                            Exit Sub
                        End If
                        iError = 400
                    Next
                    iError = 410

                End If

                iError = 420
                fkt_lststatus("sub_AddTemplatePage2 create normal: sPageName=" & sPageName & " sPageNameRightPart=" & sPageNameRightPart & " line=" & Erl(), True)
                iError = 430
                ' Sheets.Add inserts a sheet and it is renamed at once. If a sheet with this name
                ' already exists, the rename fails and the Catch block logs it.
                conn.Sheets.Add.name = sPageName
                'begin Add pagename after preview sheet, if available
                iError = 440
                If Len(sPagePreveur) > 0 Then
                    iError = 450
                    ' Count is the default position. If no sheet is named sPagePreveur, the new
                    ' sheet goes last.
                    Dim iNextAdd As Integer = conn.Sheets.Count
                    iError = 460
                    For iWSLoop2 = 1 To conn.Sheets.Count
                        iError = 470
                        If UCase(conn.Sheets(iWSLoop2).name) = UCase(sPagePreveur) Then
                            iError = 480
                            iNextAdd = iWSLoop2
                            iError = 490
                            Exit For
                        End If
                        iError = 510
                    Next
                    iError = 520
                    conn.Sheets(sPageName).Move(After:=conn.Sheets(iNextAdd))
                    iError = 530
                Else
                    iError = 540
                    conn.Sheets(sPageName).Move(After:=conn.Sheets(conn.Sheets.Count))
                    iError = 550
                End If
                'end Add pagename after preview sheet, if available

                iError = 560
                conn.Sheets(sPageName).Select()
                iError = 570
            Else
                iError = 580
                ' Without a template file, no existing sheets are searched. A duplicate sPageName
                ' therefore fails at the rename and is logged.
                fkt_lststatus("sub_AddTemplatePage2 no template: sPageName=" & sPageName & " sPageNameRightPart=" & sPageNameRightPart & " line=" & Erl(), True)
                iError = 590
                conn.Sheets.Add.name = sPageName
                iError = 600
                conn.Sheets(sPageName).Move(After:=conn.Sheets(conn.Sheets.Count))
                iError = 610
                conn.Sheets(sPageName).Select()
                iError = 620
            End If

            iError = 630
            fkt_lststatus("sub_AddTemplatePage2 end: sPageName=" & sPageName & " sPageNameRightPart=" & sPageNameRightPart & " line=" & Erl(), True)
            iError = 680
            conn = Nothing

        Catch ex As Exception
            clsError.Append("Error line: " & Err.Erl).AppendLine()
            clsError.Append(ex.ToString()).AppendLine()
            clsLog.Eventlog(clsError, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
        End Try


    End Sub

    ''' <summary>
    ''' Writes one row of the test-temperature table, Row rows below the active cell, in the columns
    ''' for temperature, uniformity and setpoint. An empty test temperature or uniformity writes a
    ''' single space. For example, testtemp "25" with uniformity "0.5" and unit "°C" gives "25 °C"
    ''' and "+/-  0.5 °C". The setpoint is always written, so an empty setpoint still shows " °C".
    ''' </summary>
    Public Sub sub_surveydataTemperature(ByRef ExcelApp As Excel.Application, ByRef ExcelWBk As Excel.Workbook, ByRef ExcelWS As Excel.Worksheet, _
          ByRef Row As Object, ByRef testtemp As Object, ByRef uniformity As Object, ByRef setpoint As Object, ByRef tempunit As Object)

        Dim conn As Excel.Application = ExcelApp

        conn.ActiveCell.Offset(Row, 0) = IIf(Len(testtemp) > 0, testtemp & " " & tempunit, " ")
        conn.ActiveCell.Offset(Row, 1) = IIf(Len(uniformity) > 0, "+/-  " & uniformity & " " & tempunit, " ")
        conn.ActiveCell.Offset(Row, 2) = setpoint & " " & tempunit
        conn = Nothing
    End Sub

    ''' <summary>
    ''' Writes one recorder row Row rows below the active cell, at offsets 0, 1, 4 and 7, which
    ''' match the header labels in the main routine.
    ''' </summary>
    Public Sub sub_surveydataFilename(ByRef ExcelApp As Excel.Application, ByRef ExcelWBk As Excel.Workbook, ByRef ExcelWS As Excel.Worksheet, _
          ByRef Row As Object, ByRef startdate As Object, ByRef enddate As Object, ByRef serial As Object, ByRef dy_sFilename As Object)
        Dim conn As Excel.Application = ExcelApp
        ' The cells are set to text format "@" before the start and end values are written, so
        ' Excel keeps them as given instead of converting them to dates.
        conn.ActiveCell.Offset(Row, 0).NumberFormat = "@"
        conn.ActiveCell.Offset(Row, 0) = startdate
        conn.ActiveCell.Offset(Row, 1).NumberFormat = "@"
        conn.ActiveCell.Offset(Row, 1) = enddate
        conn.ActiveCell.Offset(Row, 4) = serial
        conn.ActiveCell.Offset(Row, 7) = dy_sFilename
        conn = Nothing
    End Sub


End Module
