' Shows a modal dialog that lets the user confirm or edit the stabilisation start date and time,
' seeded from the caller's set-start values or the test start, and returns the chosen values
' through ByRef arguments.
Imports System.Text

Module mod_DALSATRO_ShowTimeselection
    Public Function fkt_ShowTimeselection(ByRef dy_iTestNumber As Integer, ByRef sStartDate As String, ByRef sStartTime As String, ByRef sEndDate As String _
                                          , ByRef sEndTime As String, ByRef sStabDate As String, ByRef sStabTime As String, ByRef msgHeader As String _
                                          , ByRef msgDescrition As String, ByRef sSetStartDate As String, ByRef sSetStartTime As String) As Boolean
        Dim sMsgFailed As New StringBuilder

        '==========================================================================
        sMsgFailed.Append("mod_ShowTimeselection.fkt_ShowTimeselection").AppendLine()
        Try
            ' The form is disposed at End Using, so its text boxes must be read inside this block.
            Using frm_auswahl As New frm_stabilisation

            ' An empty set-start value falls back to the test start, and because it is ByRef the
            ' caller's variable keeps that fallback afterwards.
            If Len(sSetStartDate) = 0 Then
                sSetStartDate = sStartDate
            Else
                'Setstart date mit neuem Wert belegt
            End If
            If Len(sSetStartTime) = 0 Then
                sSetStartTime = sStartTime
            Else
                'Setstart date mit neuem Wert belegt
            End If


            With frm_auswahl
                .txt_date.Text = sSetStartDate
                .txt_time.Text = sSetStartTime
                .lbl_datefrom.Text = sStartDate
                .lbl_timefrom.Text = sStartTime
                .lbl_dateto.Text = sEndDate
                .lbl_timeto.Text = sEndTime

                .lbl_message1.Text = msgHeader
                .lbl_message2.Text = msgDescrition

                'stellt sicher, dass das neue Fenster über den anderen Fenstern liegt
                .TopMost = True
                ' On Cancel or close, the seeded values are kept; for example, with an empty
                ' sSetStartDate, sStabDate becomes sStartDate.
                If .ShowDialog() = DialogResult.OK Then
                    sStabDate = .txt_date.Text
                    sStabTime = .txt_time.Text
                Else
                    sStabDate = sSetStartDate
                    sStabTime = sSetStartTime
                End If
                '===============================================================================
                'Aufruf nach dem schliessen des Formulares
                fkt_lststatus(" >> sStabDate sStabTime = " + sStabDate + " " + sStabTime, True)

            End With
            End Using
        Catch ex As Exception
            sMsgFailed.Append("Error line: " & Err.Erl).AppendLine()
            sMsgFailed.Append(ex.ToString).AppendLine()
            ' The exception is logged and not rethrown, so sStabDate and sStabTime may be left as
            ' they were on entry.
            clsLog.Eventlog(sMsgFailed, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
        End Try
        ' Returns True after confirm, cancel or a logged exception alike.
        Return True


    End Function

End Module
