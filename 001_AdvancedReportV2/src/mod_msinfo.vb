''' <summary>
''' Writes a system summary report by running the Windows MSINFO32 tool from the shared common
''' program files folder and waiting for it through mod_ShellAndWait. The call settings live in a
''' module-level structure that each call overwrites: the command, the quoted report path, a wait
''' limit of 600000 ms, bNoTerminate set and bLogFile off. The function returns True once
''' ShellAndWait returns without an exception; otherwise it logs the context with the last intErl
''' marker and returns the default False.
''' </summary>
Module mod_msinfo
    Private mtShellAndWait As mod_ShellAndWait.udtShellAndWait

    ''' <summary>
    ''' mod_msinfo.fkt_ExportMsinfo
    ''' Interner Export von Systemdaten
    ''' Erstellt    :   23.10.2013
    ''' </summary>
    ''' <param name="sExportFile">Name der Exportdatei</param>
    ''' <returns>bool: OK oder Nicht ok</returns>
    Public Function fkt_ExportMsinfo(ByVal sExportFile As String) As Boolean
        ' Access: Public oder Private
        ' Created: 23.10.2013

        Dim dyError As System.Text.StringBuilder
        Dim intErl As Integer = 10
        dyError = New System.Text.StringBuilder
        intErl = 20
        dyError.Append("mod_msinfo.fkt_ExportMsinfo").AppendLine()
        intErl = 30
        dyError.Append(sExportFile).AppendLine()
        intErl = 40
        Try

            intErl = 50

            intErl = 60
            Dim sFullPath As String = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonProgramFiles) + "\Microsoft Shared\MSInfo\MSINFO32.EXE"
            intErl = 70
            ' The report path is wrapped in quotes so that a path containing spaces stays a single
            ' argument.
            Dim sArguments As String = " /categories +systemsummary /report """ & sExportFile & """"
            intErl = 80

            With mtShellAndWait
                intErl = 90
                .bNoTerminate = True
                intErl = 100
                .lMilliseconds = 600000                                   '   10 Minuten
                intErl = 110
                .bLogFile = False
                intErl = 120
                .sCommand = sFullPath
                intErl = 130
                .sArguments = sArguments
            End With

            intErl = 140
            intErl = 150
            mod_ShellAndWait.ShellAndWait(mtShellAndWait)
            intErl = 160
            fkt_ExportMsinfo = True

        Catch ex As Exception
            dyError.Append("Error line: " & CStr(intErl)).AppendLine()
            intErl = 170
            intErl = 180
            dyError.Append(ex.ToString).AppendLine()

            intErl = 190
            clsLog.Eventlog(dyError, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)

            intErl = 200
        End Try

    End Function

End Module
