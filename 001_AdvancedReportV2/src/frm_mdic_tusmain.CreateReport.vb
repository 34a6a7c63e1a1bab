' Builds one test report in Excel from form-level state and logs any failure. fkt_createReport
' runs the steps in a fixed order: save and read settings, build the footer text with
' sub_createfooter, derive gl_sTargetname from the first recorder file, group and split the
' measurement data by test temperature, and optionally apply the correction. It then drives a
' single Excel instance through the sheet builders, saves the workbook, exports a PDF and shuts
' Excel down. The steps share state only through gl_ fields: gl_sFooter is built before any sheet
' is made, gl_sTargetname is formatted before the save and the PDF path use it, and
' gl_iExcelProcID records the new Excel process so it can be killed at the end. Both methods
' collect their log text in a StringBuilder and, on an exception, add the Erl line label and the
' exception text before passing it to clsLog.Eventlog.
Partial Public Class frm_mdic_tusmain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the whole report: settings, footer, file name, grouping, optional correction, workbook
    ''' sheets, save and PDF export. It returns True on success and False after a failure, which is
    ''' written to the log. Item(0) of gl_ListRecorderData and of gl_ListTestTemperatur is read, so both need at
    ''' least one entry, or the run stops in the Catch.
    ''' </summary>
    Private Function fkt_createReport() As Boolean

        ' Collects the method name and the Excel process line, but it reaches clsLog.Eventlog only
        ' in the outer Catch, so a successful run writes nothing to the log.
        Dim sbuilder As System.Text.StringBuilder
        ' Reused by two loops: the correction loop counts down and the sheet loop counts up. In
        ' both, index n selects the list gl_ListMeasurementValueTestTemp(n+1).
        Dim iIndex As Integer
        ' xapp, xwb and xsheet start as Nothing. This method assigns only xapp, so xwb and xsheet
        ' hold whatever the helpers they are passed to leave in them.
        Dim xapp As Microsoft.Office.Interop.Excel.Application
        Dim xwb As Microsoft.Office.Interop.Excel.Workbook
        Dim xsheet As Microsoft.Office.Interop.Excel.Worksheet

10:     sbuilder = New System.Text.StringBuilder

        'write in log file
20:     sbuilder.Append("frm_main.fkt_createReport").AppendLine()

30:     iIndex = 0

40:     Try
50:         ShowStatus(Translate("saveSettings", ""))
60:         fkt_SaveConversionElement("lastsettings")

70:         ShowStatus(Translate("ReadReportSettings", ""))
80:         fkt_ReadReportSettings()

90:         ShowStatus(Translate("createfooter", ""))
100:        sub_createfooter()

110:        ShowStatus(Translate("filename", ""))
120:        fkt_convertfilename(gl_ListRecorderData.Item(0).FileName)

130:        gl_sTargetname = fkt_FormatName(gl_sTargetname, False)

            'create filename
140:        gl_sTargetname = fkt_FormatNameDALSATRO(gl_sTargetname, False)

            'group data soported by test temperature
150:        ShowStatus(Translate("GetMeasurementDataIntoOneArray", ""))
            ' 1 column - 1 testtemperature
160:        fkt_GetMeasurementDataIntoOneArray()

170:        ShowStatus(Translate("SplitMeasurementdata", ""))
180:        fkt_SplitMeasurementdata()

            'add correction factor to measured values
190:        If gl_bCorrecteddata Then
200:            ShowStatus(Translate("AddCorrectionFactor2Measurementdata", ""))
210:            For iIndex = gl_ListTestTemperatur.Count - 1 To 0 Step -1
220:                Select Case iIndex
                        ' Index 0 maps to list 1, index 1 to list 2, and so on. With three test
                        ' temperatures the loop runs 2, 1, 0 and corrects lists 3, 2 and 1.
                        Case 0
230:                        fkt_AddCorrectionFactor2Measurementdata(gl_ListMeasurementValueTestTemp1, iIndex)
240:
                        Case 1
250:                        fkt_AddCorrectionFactor2Measurementdata(gl_ListMeasurementValueTestTemp2, iIndex)
260:
                        Case 2
270:                        fkt_AddCorrectionFactor2Measurementdata(gl_ListMeasurementValueTestTemp3, iIndex)
280:
                        Case 3
290:                        fkt_AddCorrectionFactor2Measurementdata(gl_ListMeasurementValueTestTemp4, iIndex)
300:
                        Case 4
310:                        fkt_AddCorrectionFactor2Measurementdata(gl_ListMeasurementValueTestTemp5, iIndex)
320:
                        Case 5
330:                        fkt_AddCorrectionFactor2Measurementdata(gl_ListMeasurementValueTestTemp6, iIndex)
340:
                        Case 6
350:                        fkt_AddCorrectionFactor2Measurementdata(gl_ListMeasurementValueTestTemp7, iIndex)
360:
                        Case 7
370:                        fkt_AddCorrectionFactor2Measurementdata(gl_ListMeasurementValueTestTemp8, iIndex)
380:
                        Case 8
390:                        fkt_AddCorrectionFactor2Measurementdata(gl_ListMeasurementValueTestTemp9, iIndex)
400:
                        Case 9
410:                        fkt_AddCorrectionFactor2Measurementdata(gl_ListMeasurementValueTestTemp10, iIndex)
420:
                        Case 10
430:                        fkt_AddCorrectionFactor2Measurementdata(gl_ListMeasurementValueTestTemp11, iIndex)
440:
                        ' Case 11 is the last branch, so an index of 12 or more matches nothing
                        ' and those temperatures are left uncorrected without any error.
                        Case 11
450:                        fkt_AddCorrectionFactor2Measurementdata(gl_ListMeasurementValueTestTemp12, iIndex)
460:
                    End Select
470:
                Next
480:
            End If

            ' open excel value
            ' The new instance's ID is the Excel process ID found after the start that was not there
            ' before it, whatever other Excel processes start or end in between. For example, IDs
            ' 1200 and 3400 before and 3400 and 5120 after give 5120.
            Dim procExcelIdsBefore As New List(Of Integer)
            ' Stays 0 when no new Excel process shows up after the start. If several new ones
            ' appear, the last one enumerated wins, because each match overwrites it.
            Dim procExcelDiff As Integer

510:        For Each item As System.Diagnostics.Process In System.Diagnostics.Process.GetProcessesByName("Excel")
520:            procExcelIdsBefore.Add(item.Id)
530:
            Next

            ' One Excel instance serves every sheet builder below, and the cleanup block after the
            ' PDF export, or the Catch after a failure, quits it.

540:        xapp = New Microsoft.Office.Interop.Excel.Application
550:
560:

570:        gl_sFileExtStr = fkt_GetExcelFileFormat(xapp, xwb, xsheet, gl_sExcelsourcefile, gl_bRunExcelMacro)

580:        For Each item As System.Diagnostics.Process In System.Diagnostics.Process.GetProcessesByName("Excel")
590:            If Not procExcelIdsBefore.Contains(item.Id) Then procExcelDiff = item.Id
600:
            Next

620:        gl_iExcelProcID = procExcelDiff

630:        sbuilder.Append("Excel started with ProgID: " & gl_iExcelProcID.ToString).AppendLine()
640:        clsFU.INIWrite(gl_sIniFile, "settings", "ExcelProgId", gl_iExcelProcID.ToString)

650:        ShowStatus(Translate("createreportprocedure", "create report procedure...1"))
660:        sub_CreateReportHeaderSheet(xapp, xwb, xsheet)

670:        ShowStatus(Translate("createResultOverview", "create Result Overview...2"))
680:        sub_createCorrectionSheet(xapp, xwb, xsheet)

            'DALSATRO CC1 Sheet
690:        If (gl_sCC1ConfigFile.Length > 1) Then
700:            ShowStatus(Translate("CreateCC1Sheet", "Create /CC1 Sheet..."))
710:            sub_createCC1(xapp, xwb, xsheet)
720:
            End If

            'DALSATRO ResultOverview
730:        ShowStatus(Translate("createResultOverview", "create Result Overview..."))
740:        sub_createResultOverview(xapp, xwb, xsheet)

            'DALSATRO Datasheet
750:        For iIndex = 0 To gl_ListTestTemperatur.Count - 1
760:            Select Case iIndex
                    ' Each temperature gets its data sheet first and then its chart sheet, both
                    ' built from the same list and index. Sheets are created in index order,
                    ' starting with temperature 1.
                    Case 0
770:                    ShowStatus(Translate("CreateDataSheet", ""))
780:                    fkt_createData(xapp, xwb, xsheet, gl_ListMeasurementValueTestTemp1, iIndex)
790:                    ShowStatus(Translate("CreateChartSheet", ""))
800:                    fkt_CreateChart(xapp, xwb, xsheet, gl_ListMeasurementValueTestTemp1, iIndex)
810:
                    Case 1
820:                    ShowStatus(Translate("CreateDataSheet", ""))
830:                    fkt_createData(xapp, xwb, xsheet, gl_ListMeasurementValueTestTemp2, iIndex)
840:                    ShowStatus(Translate("CreateChartSheet", ""))
850:                    fkt_CreateChart(xapp, xwb, xsheet, gl_ListMeasurementValueTestTemp2, iIndex)
860:
                    Case 2
870:                    ShowStatus(Translate("CreateDataSheet", ""))
880:                    fkt_createData(xapp, xwb, xsheet, gl_ListMeasurementValueTestTemp3, iIndex)
890:                    ShowStatus(Translate("CreateChartSheet", ""))
900:                    fkt_CreateChart(xapp, xwb, xsheet, gl_ListMeasurementValueTestTemp3, iIndex)
910:
                    Case 3
920:                    ShowStatus(Translate("CreateDataSheet", ""))
930:                    fkt_createData(xapp, xwb, xsheet, gl_ListMeasurementValueTestTemp4, iIndex)
940:                    ShowStatus(Translate("CreateChartSheet", ""))
950:                    fkt_CreateChart(xapp, xwb, xsheet, gl_ListMeasurementValueTestTemp4, iIndex)
960:
                    Case 4
970:                    ShowStatus(Translate("CreateDataSheet", ""))
980:                    fkt_createData(xapp, xwb, xsheet, gl_ListMeasurementValueTestTemp5, iIndex)
990:                    ShowStatus(Translate("CreateChartSheet", ""))
1000:                   fkt_CreateChart(xapp, xwb, xsheet, gl_ListMeasurementValueTestTemp5, iIndex)
1010:
                    Case 5
1020:                   ShowStatus(Translate("CreateDataSheet", ""))
1030:                   fkt_createData(xapp, xwb, xsheet, gl_ListMeasurementValueTestTemp6, iIndex)
1040:                   ShowStatus(Translate("CreateChartSheet", ""))
1050:                   fkt_CreateChart(xapp, xwb, xsheet, gl_ListMeasurementValueTestTemp6, iIndex)
1060:
                    Case 6
1070:                   ShowStatus(Translate("CreateDataSheet", ""))
1080:                   fkt_createData(xapp, xwb, xsheet, gl_ListMeasurementValueTestTemp7, iIndex)
1090:                   ShowStatus(Translate("CreateChartSheet", ""))
1100:                   fkt_CreateChart(xapp, xwb, xsheet, gl_ListMeasurementValueTestTemp7, iIndex)
1110:
                    Case 7
1120:                   ShowStatus(Translate("CreateDataSheet", ""))
1130:                   fkt_createData(xapp, xwb, xsheet, gl_ListMeasurementValueTestTemp8, iIndex)
1140:                   ShowStatus(Translate("CreateChartSheet", ""))
1150:                   fkt_CreateChart(xapp, xwb, xsheet, gl_ListMeasurementValueTestTemp8, iIndex)
1160:
                    Case 8
1170:                   ShowStatus(Translate("CreateDataSheet", ""))
1180:                   fkt_createData(xapp, xwb, xsheet, gl_ListMeasurementValueTestTemp9, iIndex)
1190:                   ShowStatus(Translate("CreateChartSheet", ""))
1200:                   fkt_CreateChart(xapp, xwb, xsheet, gl_ListMeasurementValueTestTemp9, iIndex)
1210:
                    Case 9
1220:                   ShowStatus(Translate("CreateDataSheet", ""))
1230:                   fkt_createData(xapp, xwb, xsheet, gl_ListMeasurementValueTestTemp10, iIndex)
1240:                   ShowStatus(Translate("CreateChartSheet", ""))
1250:                   fkt_CreateChart(xapp, xwb, xsheet, gl_ListMeasurementValueTestTemp10, iIndex)
1260:
                    Case 10
1270:                   ShowStatus(Translate("CreateDataSheet", ""))
1280:                   fkt_createData(xapp, xwb, xsheet, gl_ListMeasurementValueTestTemp11, iIndex)
1290:                   ShowStatus(Translate("CreateChartSheet", ""))
1300:                   fkt_CreateChart(xapp, xwb, xsheet, gl_ListMeasurementValueTestTemp11, iIndex)
1310:
                    ' Index 11 is the last handled, so a thirteenth or later temperature gets no
                    ' data or chart sheet here, while the overview chart below still runs.
                    Case 11
1320:                   ShowStatus(Translate("CreateDataSheet", ""))
1330:                   fkt_createData(xapp, xwb, xsheet, gl_ListMeasurementValueTestTemp12, iIndex)
1340:                   ShowStatus(Translate("CreateChartSheet", ""))
1350:                   fkt_CreateChart(xapp, xwb, xsheet, gl_ListMeasurementValueTestTemp12, iIndex)
1360:
                End Select
1370:
            Next

1380:       ShowStatus(Translate("CreateOverviewSheet", "Create Overview Sheet..."))
1390:       sub_CreateOverviewChart(xapp, xwb, xsheet, gl_iTestCount, gl_ListTestTemperatur.Item(0).TestTemp)

1400:       ShowStatus(Translate("InsertTemplatedata", "insert template data..."))
1410:       If (gl_sTemplateFile.Length > 0) Then
1420:           sub_insertTemplatedata(xapp, xwb, xsheet, True)
1430:
            End If

1440:       ShowStatus(Translate("ProcforEverySheet", "protec every sheet..."))

1450:       If Not AppStatus.Debug Then 'DEBUG
                ' When AppStatus.Debug is set this call is skipped, but the status line above is
                ' still shown. The sheets then stay as the earlier builders left them.
                sub_ProcforEverySheet(xapp, xwb, xsheet)
            End If

1460:       ShowStatus(Translate("GoToPage1", ""))
1470:       xapp.Sheets(1).Select()
1480:       xapp.Range("A1").Select()

1490:       ShowStatus(Translate("SetDocumentProperties", "set document properties..."))
1500:       fkt_AddSheetBuildInProperties(xapp, xwb, xsheet)

1510:       ShowStatus(Translate("GoToPage1", ""))
1520:       xapp.Sheets(1).Select()
1530:       xapp.Range("A1").Select()

1540:       xapp.ActiveWorkbook.Save()

1550:       ShowStatus(Translate("PrintPDF", ""))
            ' Joins what clsFU.GetPathOnly and clsFU.GetFileNameOnly return for gl_sTargetname and
            ' appends ".pdf". The workbook is saved just before this and closed only after the
            ' export.
            Dim sPDFFilename As String
1560:       sPDFFilename = clsFU.GetPathOnly(gl_sTargetname, True) & clsFU.GetFileNameOnly(gl_sTargetname, False) & ".pdf"
1570:       fkt_SaveWorksheetAsPDF_DALSATRO(xapp, xwb, xsheet, sPDFFilename)

1580:       xapp.ActiveWorkbook.Close()

1590:       Try
1600:           If Not IsNothing(xapp) Then
1610:               xapp.EnableEvents = True
1620:               xapp.Quit()  ' end excel instance
1630:
                End If

                ' After Quit, the process recorded in gl_iExcelProcID is looked up and killed if
                ' HasExited is still False. This is the only place a normal run ends that process.
                Dim excelProc01 As System.Diagnostics.Process
1640:           excelProc01 = System.Diagnostics.Process.GetProcessById(gl_iExcelProcID)
1650:           If Not IsNothing(excelProc01) Then
1660:               If excelProc01.HasExited = False Then
1670:                   excelProc01.Kill()  ' kill procid
1680:
                    End If
1690:
                End If

1700:           sub_ReleaseExcelObject(xsheet)
1710:           sub_ReleaseExcelObject(xwb)
1720:           sub_ReleaseExcelObject(xapp)
1730:

            Catch ex As Exception
                ' Runs the same kill-and-release sequence when anything in the cleanup Try throws.
                ' An exception raised in this Catch is not handled here and passes to the outer
                ' Catch, which then returns False.
                Dim excelProc01 As System.Diagnostics.Process
1740:           excelProc01 = System.Diagnostics.Process.GetProcessById(gl_iExcelProcID)
1750:           If Not IsNothing(excelProc01) Then
1760:               If excelProc01.HasExited = False Then
1770:                   excelProc01.Kill()  ' kill procid
1780:
                    End If
1790:
                End If

1800:           sub_ReleaseExcelObject(xsheet)
1810:           sub_ReleaseExcelObject(xwb)
1820:           sub_ReleaseExcelObject(xapp)
1830:
            End Try

1840:

        Catch ex As Exception
1850:       sbuilder.Append("Error line: " & Err.Erl).AppendLine()
1860:       sbuilder.Append(ex.ToString).AppendLine()
1870:       clsLog.Eventlog(sbuilder, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
            ' xapp is still Nothing when the failure came before Excel was started, such as an
            ' empty gl_ListRecorderData at the file name step. In that case there is nothing to
            ' quit or release.
            If Not IsNothing(xapp) Then
                Try
                    ' With alerts off, Quit does not stop on Excel's prompt to save the unsaved
                    ' workbook. Quit sits in its own empty Try so that a failure here cannot skip
                    ' the releases below.
                    xapp.DisplayAlerts = False
                    xapp.Quit()
                Catch
                End Try
                Try
                    ' Releases run from sheet to workbook to application, the same order as the
                    ' success path, each after a Nothing check except xapp, which the outer If has
                    ' already checked.
                    If Not IsNothing(xsheet) Then sub_ReleaseExcelObject(xsheet)
                    If Not IsNothing(xwb) Then sub_ReleaseExcelObject(xwb)
                    sub_ReleaseExcelObject(xapp)
                Catch
                End Try
            End If
            ' The Finally block is empty, so this Return is the only False result. Return True is
            ' reached only when no exception leaves the main Try.
            Return False
1880:
        Finally
1890:
        End Try

1900:   Return True
    End Function

    ''' <summary>
    ''' read complete footer
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub sub_createfooter()
        ' Holds the method name for the log and is written out only from the Catch.
        Dim sbuilder As System.Text.StringBuilder

10:     sbuilder = New System.Text.StringBuilder
20:     sbuilder.Append("frm_main.sub_createfooter").AppendLine()

30:     Try
40:

50:         If AppStatus.bDemoVersion Then
60:             gl_sFooter = "DEMO VERSION! "
70:
            Else
80:             gl_sFooter = ""
90:
            End If

            ' The loop starts at 1, so element 0 of mtxt_fieldtext is never added.
            ' mcbx_infotextFooterVisible needs at least as many entries as mtxt_fieldtext;
            ' otherwise the Catch logs the error and gl_sFooter keeps the partly built, untrimmed
            ' text. For example, in the demo version with fields 1 "Lab" and 2 "Rig" checked, the
            ' footer builds "DEMO VERSION! Lab Rig " and is trimmed to "DEMO VERSION! Lab Rig". If
            ' mtxt_fieldtext has fewer than two elements the loop body never runs, and the footer
            ' is only the trimmed prefix.
            Dim iIndex As Short
100:        For iIndex = 1 To mtxt_fieldtext.Length - 1
110:            If mcbx_infotextFooterVisible(iIndex).Checked = True Then
120:                gl_sFooter = gl_sFooter & mtxt_fieldtext(iIndex).Text & " "
130:
                End If
140:
            Next

150:        gl_sFooter = gl_sFooter.Trim

160:
        Catch ex As Exception
170:        sbuilder.Append("Error line: " & Err.Erl).AppendLine()
180:        sbuilder.Append(ex.ToString).AppendLine()
190:        clsLog.Eventlog(sbuilder, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
200:
        End Try

    End Sub

End Class
