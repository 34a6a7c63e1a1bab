' Decides which channels appear in the output and maps a channel to its output column. It also
' builds CSV rows one cell at a time and writes the finished text to disk. The channel selection
' comes from gl_sChannelcsv and its split form gl_sArrayChannelcsv, where "0" or "ALL" selects
' every channel. Rows are built through shared module state: fkt_convertsetvalue stores each cell
' in gl_sPrintListArr through AddToPrintArray, and a call with bCrLf True joins that row into
' gl_sbCSVFileData and clears the buffers. fkt_convertAddArrayToArray appends a whole column to
' string arrays instead. Failures are logged with the line label from Err.Erl and are not
' rethrown.
Imports System.Text
Imports AdvancedReportV2.cls_Nlog.EventFunction
Imports AdvancedReportV2.frm_convert
Imports AdvancedReportV2.GlobalConstants
Imports System.Collections.Generic
Imports System.IO
Imports YAdvData
Imports Excel = NetOffice.ExcelApi
Imports YAdvLic

Partial Module mod_convert


    'Purpose : Check if channel is active
    'Created : 30.09.2020 09:58
    Public Function fkt_showchannel(ByRef iChannel As Integer) As Boolean

        'If there is no channel (good) then no channel at all can be shown
        If iChannel <= 0 Then
            ' Channel numbers of zero or below are never shown, even when every channel is
            ' selected.
            fkt_showchannel = False
            Exit Function
        End If

        'Search for channel in selected channels
        For K = 0 To gl_sArrayChannelcsv.Length - 1
            ' Val turns each selected entry into a number, so "7" matches channel 7 and an entry
            ' that does not parse gives 0, which cannot match here. The "0"/"ALL" test sits inside
            ' the loop, so it only takes effect when gl_sArrayChannelcsv has at least one element.
            ' A channel that is not found falls through, and the function keeps its default result
            ' of False.
            If iChannel = Val(gl_sArrayChannelcsv(K)) Or gl_sChannelcsv = "0" Or gl_sChannelcsv.ToUpper = "ALL" Then
                fkt_showchannel = True
                Exit Function
            End If
        Next


    End Function
    'Purpose : Calculate column position from channel
    'Created : 30.09.2020 09:58
    Public Function fkt_colpos(ByRef iChannel As Integer, ByRef iLfdPos As Integer) As Integer

        ' A result of 0 means the channel has no column, either because it is invalid or because
        ' it is not selected.
        fkt_colpos = 0

        'If there is no channel (good) then no channel at all can be shown
        If iChannel <= 0 Then
            Exit Function
        End If

        ' The result is the 1-based position of the channel in the selection list. For example,
        ' with entries {"4","7","9"}, channel 7 matches at K=1 and gives column 2.
        For K = 0 To UBound(gl_sArrayChannelcsv)

            'If channel = 0, then if first column has to be taken
            If gl_sChannelcsv = "0" Or gl_sChannelcsv.ToUpper = "ALL" Then
                ' When every channel is selected, the caller's running position is returned
                ' unchanged, so columns follow the order in which the caller counts them.
                Return iLfdPos

                'calculate route
            ElseIf iChannel = Val(gl_sArrayChannelcsv(K)) Then
                Return K + 1

            End If
        Next


    End Function
    ' Function fkt_convertwritefile start==========================================================================
    ' =============================================================================================================
    Public Function fkt_convertwritefile(ByRef sWriteToFile As String, ByRef sdData As StringBuilder) As Integer

10:     Dim dy_sb1 As New StringBuilder
20:     dy_sb1.Append("mod_convert.fkt_convertwritefile").AppendLine()
30:     dy_sb1.Append(sWriteToFile).AppendLine()
40:     Dim dy_iReturn As Integer = 0
50:     Try

60:         If sWriteToFile.Length = 0 Then
                ' The parameter is ByRef, so an empty path also sets the caller's variable to the
                ' default target file. The result is 0 after a successful save and 1 after a
                ' logged failure.
                sWriteToFile = gl_sDyTargetFile
            End If

70:         clsFU.FileSave(sWriteToFile, sdData.ToString)

80:
        Catch ex As Exception
90:         dy_sb1.Append("Error line: " & Err.Erl).AppendLine()
100:        dy_sb1.Append(ex.ToString).AppendLine()
110:        clsLog.Eventlog(dy_sb1, EventFunction.Events0Main, EventLogEntryType.Error, True)
120:        dy_iReturn = 1
130:
        End Try

140:    Return dy_iReturn

    End Function
    ' Function fkt_convertwritefile end============================================================================
    ' =============================================================================================================

    ' Function fkt_convertAddArrayToArray start==================================================================================
    ' =======================================================================================================================
    Public Function fkt_convertAddArrayToArray(ByRef sArrayQuelle As Object(), ByRef sArrayZiel() As String) As Integer

10:     Dim dy_sb1 As New StringBuilder
20:     dy_sb1.Append("mod_convert.fkt_convertAddArrayToArray").AppendLine()
30:     Dim dy_iCount2 As Integer = 0
40:     Try

            'Bepassung der Arraygrößen, auf ZielarraySize
50:         Dim dy_iArray1QuelleSize As Integer = sArrayQuelle.Count
60:         Dim dy_iArray2ZielSize As Integer = sArrayZiel.Count
70:         dy_sb1.Append("QuelleArrayCount:" & dy_iArray1QuelleSize).AppendLine()
80:         dy_sb1.Append("ZielArrayCount:" & dy_iArray2ZielSize).AppendLine()

90:         Dim dy_sDelimiterValue As String = ""

100:        If sArrayZiel.Count > 0 AndAlso Not IsNothing(sArrayZiel(0)) Then
110:            dy_sDelimiterValue = gl_sListSeparator
120:
            End If

130:        dy_sb1.Append("dy_sDelimiterValue:" & dy_sDelimiterValue).AppendLine()
140:        For dy_iCount2 = 0 To dy_iArray2ZielSize - 1

150:            If AppStatus.bDemoVersion And (Right(Str(dy_iCount2), 1) = "0" Or
                                               Right(Str(dy_iCount2), 1) = "5") Then
160:                sArrayZiel(dy_iCount2) = sArrayZiel(dy_iCount2) & dy_sDelimiterValue & "DEMO"
170:
                Else

180:                sArrayZiel(dy_iCount2) = sArrayZiel(dy_iCount2) & dy_sDelimiterValue & sArrayQuelle(dy_iCount2).ToString
190:
                End If

200:
            Next
210:        Return 0
        Catch ex As Exception
230:        dy_sb1.Append("Zählcounter i:" & dy_iCount2).AppendLine()
240:        dy_sb1.Append("Error line: " & Err.Erl).AppendLine()
250:        dy_sb1.Append(ex.ToString).AppendLine()
260:        clsLog.Eventlog(dy_sb1, EventFunction.Events0Main, EventLogEntryType.Error, True)
270:        Return Err.Erl

        End Try

    End Function
    ' Function fkt_convertAddArrayToArray end====================================================================================
    ' =======================================================================================================================
    Public Function fkt_convertAddArrayToArray(ByRef sArrayQuelle As Double(), ByRef sArrayZiel() As String) As Integer

10:     Dim dy_sb1 As New StringBuilder
20:     dy_sb1.Append("mod_convert.fkt_convertAddArrayToArray").AppendLine()
30:     Dim dy_iCount2 As Integer = 0
40:     Try

            'Bepassung der Arraygrößen, auf ZielarraySize
50:         Dim dy_iArray1QuelleSize As Integer = sArrayQuelle.Count
60:         Dim dy_iArray2ZielSize As Integer = sArrayZiel.Count
70:         dy_sb1.Append("QuelleArrayCount:" & dy_iArray1QuelleSize).AppendLine()
80:         dy_sb1.Append("ZielArrayCount:" & dy_iArray2ZielSize).AppendLine()

90:         Dim dy_sDelimiterValue As String = ""

100:        If sArrayZiel.Count > 0 AndAlso Not IsNothing(sArrayZiel(0)) Then
110:            dy_sDelimiterValue = gl_sListSeparator
120:
            End If

130:        dy_sb1.Append("dy_sDelimiterValue:" & dy_sDelimiterValue).AppendLine()
140:        For dy_iCount2 = 0 To dy_iArray2ZielSize - 1

                ' In the demo version, each index whose decimal text ends in 0 or 5 (0, 5, 10, 15
                ' …) gets "DEMO" instead of the real value. Str adds a leading space, but Right
                ' still takes the last digit. The target array's size drives the loop, so a
                ' shorter source array throws. That error is logged, and the label of the failing
                ' line is returned instead of 0. The separator is added only when the target's
                ' first element is not Nothing, which means the first column written has no
                ' leading separator.
                If AppStatus.bDemoVersion And (Right(Str(dy_iCount2), 1) = "0" Or
                                               Right(Str(dy_iCount2), 1) = "5") Then
4680:               sArrayZiel(dy_iCount2) = sArrayZiel(dy_iCount2) & dy_sDelimiterValue & "DEMO"

                Else
150:                sArrayZiel(dy_iCount2) = sArrayZiel(dy_iCount2) & dy_sDelimiterValue & sArrayQuelle(dy_iCount2).ToString

                End If

160:
            Next
170:        Return 0
        Catch ex As Exception
190:        dy_sb1.Append("Zählcounter i:" & dy_iCount2).AppendLine()
200:        dy_sb1.Append("Error line: " & Err.Erl).AppendLine()
210:        dy_sb1.Append(ex.ToString).AppendLine()
220:        clsLog.Eventlog(dy_sb1, EventFunction.Events0Main, EventLogEntryType.Error, True)
230:        Return Err.Erl

        End Try

    End Function

    ' =======================================================================================================================
    ' Function fkt_convertsetvalue start==========================================================================
    ' =============================================================================================================
    ' COPY_DATA_TO_FILE
    'Create the file in the right format
    'iFileFormat: 0-CSV
    '             1-EXCEL

    Public Function fkt_convertsetvalue(ByRef iFileFormat As Int16, ByRef iColum As Integer, ByRef iRow As Integer, ByRef vValue As Object, Optional ByRef bCrLf As Boolean = False) As Boolean

        ' Handles CSV only (format 0). It normalises the value, stores it at the 1-based column
        ' iColum, and, when bCrLf is set, writes the completed row. Callers set the cells of one
        ' row and then make a final call with bCrLf True. The function returns True on every path,
        ' including after a logged exception.
        Dim dy_sb1 As New StringBuilder : dy_sb1.Append("mod_convert.fkt_convertsetvalue").AppendLine
10:     Try
20:

30:         Select Case iFileFormat
                '0---------------------------------------------------------------------
                Case 0

40:                 If IsNumeric(vValue) AndAlso Not vValue.ToString.Contains(gl_sListSeparator) Then
50:                     vValue = vValue.ToString.Trim

60:
                    ElseIf vValue IsNot Nothing AndAlso (gl_sListSeparator = gl_sDecSeparator OrElse vValue.ToString.Contains(gl_sListSeparator)) Then
70:                     vValue = """" & vValue.ToString.Trim & """"

80:
                    ElseIf vValue = Nothing Then
90:                     vValue = ""

100:
                    Else
110:                    vValue = vValue.ToString.Trim

120:
                    End If
                    '---Add Value to the List
130:                If iColum > 0 Then AddToPrintArray(iColum, vValue)


140:                If bCrLf Then

150:                    For dy_iCount1 = 0 To gl_sPrintListArr.Count - 1

160:                        gl_sData = gl_sData & gl_sListSeparator & gl_sPrintListArr(dy_iCount1)
                            '-------------------------------------------------------------
170:

                        Next

                        '----Remove first Listseparator
180:                    If Left(gl_sData, 1) = gl_sListSeparator Then
                            ' The row text is built as separator plus cell for each cell, so the
                            ' first character is a stray separator. For example, cells
                            ' {"1","","x"} with ";" give ";1;;x", which becomes "1;;x".
                            gl_sData = gl_sData.Substring(1)
                        End If

191:                    gl_sbCSVFileData.Append(gl_sData).AppendLine()

200:                    gl_sData = ""

210:                    gl_sPrintListArr.Clear()

220:

                    End If

                    '----Remove first Listseparator
230:                If Left(gl_sData, 1) = gl_sListSeparator Then
                        ' This runs on every CSV call. After a finished row gl_sData is already
                        ' empty, so it changes nothing then.
                        gl_sData = Right(gl_sData, Len(gl_sData) - 1)
                    End If

240:

                ' Any other format, including 1 for Excel, does nothing here.
                Case Else
250:

            End Select

        Catch ex As Exception
            ' Err.Erl holds the numeric label of the line that failed, for example 150 inside the
            ' row loop.
            dy_sb1.Append("Error line: " & Err.Erl).AppendLine()
280:        dy_sErrorMessage = "iFileFormat >" & iFileFormat.ToString & "<  iColum >" & iColum.ToString & "<  iRow >" & iRow.ToString & "<  vValue >" & vValue.ToString & "<  bCrLf >" & bCrLf.ToString & "<"
            ' The argument values are logged with the stack trace so that the failing cell can be
            ' found. iRow is used only in this message.
            dy_sb1.Append(dy_sErrorMessage).AppendLine()
            dy_sb1.Append(ex.ToString).AppendLine()
            clsLog.Eventlog(dy_sb1, EventFunction.Events0Main, EventLogEntryType.Error, True)
        End Try

310:    Return True


    End Function

    ''' <summary>
    ''' Stores a value at a 1-based column of the current row and returns the new cell count. iCol
    ''' must be at least 1, which fkt_convertsetvalue checks before calling.
    ''' </summary>
    Public Function AddToPrintArray(iCol As Integer, sValue As String) As Integer

        If iCol > gl_sPrintListArr.Count Then
            ' The list is padded with empty cells so that skipped columns still produce empty CSV
            ' fields. For example, with a count of 1 and iCol 4, three empty strings are added,
            ' giving a count of 4.
            For i = gl_sPrintListArr.Count To iCol - 1
                gl_sPrintListArr.Add("")
            Next
        End If
        ' Setting a column again overwrites its earlier value rather than adding a new cell.
        gl_sPrintListArr(iCol - 1) = sValue

        Return gl_sPrintListArr.Count
    End Function
    ' Function fkt_convertsetvalue end====================================================================================
    ' =====================================================================================================================

End Module
