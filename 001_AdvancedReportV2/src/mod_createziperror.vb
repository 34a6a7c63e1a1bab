' Gathers diagnostic material into a timestamped folder on the desktop, compresses it and then
' shows the folder to the user. fkt_createErrorLogZipFile builds the folder and calls the helpers
' in a fixed order: copy application and data files, back up the Application event log, write a
' system summary, zip the folder, open Explorer. Zipping has to come after the collectors, because
' it packs every file already in the folder and then deletes the packed originals. Most helpers
' catch and log their own exceptions. An exception thrown while copying files reaches the caller's
' handler instead and skips every later step.
Imports System.Text
Imports System.IO
Imports System.IO.Packaging


Module mod_createziperror


    Dim mtShellAndWait As udtShellAndWait

    ''' <summary>
    ''' The numeric labels such as 10: let Err.Erl report the last label passed before an exception,
    ''' and the handler logs that number with the exception text. The function returns True in every
    ''' case, including after a logged failure.
    ''' </summary>
    Public Function fkt_createErrorLogZipFile() As Boolean
10:
        Dim sb As New System.Text.StringBuilder
20:
        sb.Append("mod_createziperror.fkt_createerror").AppendLine()
30:
        Try
40:
            Dim sDateformat As String
            ' One stamp (year, month, day, underscore, 24-hour hours and minutes) names both the
            ' folder and each generated file, so two runs in the same minute produce the same
            ' folder name.
            sDateformat = Format(Now(), "yyyyMMdd_HHmm")
50:
            Dim sErrorPath As String
            sErrorPath = clsFU.AddBackSlash(Environment.GetFolderPath(Environment.SpecialFolder.Desktop))
60:
            Dim sErrorFolder As String
            sErrorFolder = sDateformat & "_" & gl_sPrgName
70:
            sErrorPath = sErrorPath & sErrorFolder
80:
            clsFU.CreatePath(sErrorPath)
90:
            ' Every helper appends file names directly to sErrorPath, so it is made to end with a
            ' separator here.
            sErrorPath = clsFU.AddBackSlash(sErrorPath)

100:
            fkt_copyfilesintoErrorfolder(sErrorPath)

110:
            fkt_exporteventlog(sErrorPath, sDateformat)

120:
            fkt_ExportMsinfo(sErrorPath, sDateformat)

130:
            ' Runs after the three collectors so that their output is inside the folder when it is
            ' packed.
            fkt_ZipFolder(sErrorPath, sDateformat)
140:
            fkt_explore(sErrorPath)

150:
        Catch ex As Exception
160:
            sb.Append("Error line: " & CStr(Err.Erl)).AppendLine()
170:
            sb.Append(ex.ToString()).AppendLine()
180:
            clsLog.Eventlog(sb, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
190:
        End Try
200:
        Return True
    End Function

    ''' <summary>
    ''' Copies the files under gl_sPathAllUserApplication, then the excelsourcefile entry of each
    ''' scan project and the lastdatafile and lastdatafiletarget settings from gl_sIniFile. It has
    ''' no handler of its own.
    ''' </summary>
    Private Function fkt_copyfilesintoErrorfolder(ByVal sErrorPath As String)
        clsFU.CopyFilestoDir(gl_sPathAllUserApplication & "*.*", sErrorPath)
        Dim tmpString As String
        Dim blnResult As Boolean
        ' Fills gl_ListScanRoutineData before the loop reads one INI section per project name. The
        ' returned flag is not checked.
        blnResult = fkt_scanloadSettings(True)
        Dim i As Integer
        Dim sProjectName As String
        For i = 0 To gl_ListScanRoutineData.Count - 1
            sProjectName = gl_ListScanRoutineData(i).sProjectName
            tmpString = clsFU.INIRead(gl_sIniFile, sProjectName, "excelsourcefile", "")
            ' A path that does not point to an existing file is skipped rather than copied.
            If clsFU.FileExists(tmpString) Then
                clsFU.CopyFilestoDir(tmpString, sErrorPath)
            End If
        Next
        tmpString = clsFU.INIRead(gl_sIniFile, "settings", "lastdatafile", "")
        If clsFU.FileExists(tmpString) Then
            clsFU.CopyFilestoDir(tmpString, sErrorPath)
        End If
        tmpString = clsFU.INIRead(gl_sIniFile, "settings", "lastdatafiletarget", "")
        If clsFU.FileExists(tmpString) Then
            clsFU.CopyFilestoDir(tmpString, sErrorPath)
        End If
    End Function


    Private Function fkt_ExportMsinfo(ByVal sErrorPath As String, ByVal sDateformat As String) As Boolean
10:
        Dim sb As New System.Text.StringBuilder
20:
        sb.Append("mod_msinfo.fkt_ExportMsinfo").AppendLine()
270:
        Dim sFile As String
        sFile = sErrorPath & sDateformat & "_Msinfo.txt"
30:
        sb.Append(sFile).AppendLine()
40:

        Try
50:

60:
            Dim sCommand As String
            ' MSINFO32.EXE is located under the Common Program Files folder rather than found
            ' through the search path.
            sCommand = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonProgramFiles) & "\Microsoft Shared\MSInfo\MSINFO32.EXE"

70:
            Dim sArgument As String

            ' The report path is wrapped in quotes because the desktop path can contain spaces.
            sArgument = " /categories +systemsummary /report """ & sFile & """"
80:
            ' mtShellAndWait is a module-level structure, so each call overwrites its fields
            ' before handing it to ShellAndWait.
            With mtShellAndWait
90:
                .bNoTerminate = True
100:
                ' 600000 milliseconds is ten minutes.
                .lMilliseconds = 600000
110:
                .bLogFile = False
120:
                .sCommand = sCommand
130:
                .sArguments = sArgument
140:
            End With
150:
            ShellAndWait(mtShellAndWait)
160:
        Catch ex As Exception
170:
            sb.Append("Error line: " & CStr(Err.Erl)).AppendLine()
180:
            sb.Append(ex.ToString()).AppendLine()
190:
            clsLog.Eventlog(sb, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
200:
        End Try


    End Function


    ''' <summary>
    ''' Uses the Win32 event log API. It returns False when opening, backing up or closing the log
    ''' fails, or when an exception is logged.
    ''' </summary>
    Private Function fkt_exporteventlog(ByVal sErrorPath As String, ByVal sDateformat As String) As Boolean

        Dim sb As New System.Text.StringBuilder

        sb.Append("mod_createziperror.fkt_exporteventlog").AppendLine()
        sb.Append(sErrorPath).AppendLine()
        sb.Append(sDateformat).AppendLine()

        Try
80:
90:
100:
            Dim sFile As String
            sFile = sDateformat & "_appback.evt"
110:
            sFile = sErrorPath & sFile
120:
            Dim hEventLogExcelSheets As IntPtr
            ' Passing Nothing as the machine name opens the log on the local computer.
            hEventLogExcelSheets = OpenEventLog(Nothing, "Application")
130:
            If hEventLogExcelSheets = IntPtr.Zero Then
140:
                Debug.Write("OpenEvent Log Failed")
150:
                Return False
            End If

170:
            Dim lRet As Integer
            ' Closes the handle if the call throws, then rethrows so the outer handler logs the
            ' exception.
            Try
                lRet = BackupEventLog(hEventLogExcelSheets, sFile)
            Catch
                CloseEventLog(hEventLogExcelSheets)
                Throw
            End Try
180:
            ' BackupEventLog returns zero on failure, so the handle is closed here before
            ' returning.
            If lRet = 0 Then

190:
                Debug.Write("BackupEventLog Failed")
                CloseEventLog(hEventLogExcelSheets)
200:
                Return False
            End If

220:
            lRet = CloseEventLog(hEventLogExcelSheets)

230:
            If lRet = 0 Then

240:
                Debug.Write("CloseEventLog Failed")
250:
                Return False
            End If
        Catch ex As Exception
            sb.Append("Error line: " & CStr(Err.Erl)).AppendLine()
            sb.Append(ex.ToString()).AppendLine()
            clsLog.Eventlog(sb, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
            Return False
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Packs every file under sErrorPath into one package archive. It deletes those files only when
    ''' packing succeeded.
    ''' </summary>
    Private Function fkt_ZipFolder(ByVal sErrorPath As String, ByVal sDateformat As String) As Boolean

10:
        Dim sb As New System.Text.StringBuilder
20:
        sb.Append("mod_createziperror.fkt_ZipFolder").AppendLine()

30:
        sb.Append(sErrorPath).AppendLine()

40:
        sb.Append(sDateformat).AppendLine()

50:
        Dim sErrorZip As String
        ' The archive is written inside the same folder it packs.
        sErrorZip = sDateformat & "_Errorlog.zip"

70:
        Dim sErrorFile As String
        sErrorFile = sErrorPath & sErrorZip

90:
        sb.Append(sErrorFile).AppendLine()

100:
        Dim lstFiles As ArrayList
        lstFiles = New ArrayList
110:
        Try

120:
            lstFiles.Clear()

130:
            ' The file list is taken before the archive exists, so the archive never packs itself.
            ' Files in subfolders are included too.
            lstFiles.AddRange(System.IO.Directory.GetFiles(sErrorPath, "*", IO.SearchOption.AllDirectories))

140:
            Dim pack As Package

            pack = Package.Open(sErrorFile, FileMode.OpenOrCreate, FileAccess.ReadWrite)

150:
            Try
                For Each o As String In lstFiles
160:
                    Sub_AddToArchive(pack, o)
170:
                Next
            Catch
                ' Closes the package so the archive file is not left open, then rethrows to the
                ' outer handler, which skips the deletion.
                pack.Close()
                Throw
            End Try

180:
            pack.Close()


190:
            ' Originals are deleted only after the package has been closed, so a failed pack
            ' leaves them in place.
            For Each o As String In lstFiles
200:
                clsFU.DeleteFile(o, True)
210:
            Next

220:

        Catch ex As Exception
230:
            sb.Append("Error line: " & CStr(Err.Erl)).AppendLine()
240:
            sb.Append(ex.ToString()).AppendLine()
250:
            clsLog.Eventlog(sb, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' The part name uses only the file name, with spaces turned into underscores. For example,
    ''' C:\a\my file.txt becomes /my_file.txt. Two files with the same name in different subfolders
    ''' would map to the same part, which the package rejects.
    ''' </summary>
    Private Sub Sub_AddToArchive(ByVal zip As Package, ByVal fileToAdd As String)
        Dim uriFileName As String = fileToAdd.Replace(" ", "_")
        Dim zipUri As String = "/" & IO.Path.GetFileName(uriFileName)

        Dim partUri As New Uri(zipUri, UriKind.Relative)
        ' Every part is tagged as application/zip, whatever the file contains.
        Dim contentType As String = System.Net.Mime.MediaTypeNames.Application.Zip

        Dim pkgPart As PackagePart = zip.CreatePart(partUri, contentType, CompressionOption.Normal)

        ' The whole file is read into memory before it is written to the part stream.
        Dim bites As Byte() = System.IO.File.ReadAllBytes(fileToAdd)

        pkgPart.GetStream().Write(bites, 0, bites.Length)
    End Sub

    Private Function fkt_explore(ByVal sErrorPath As String) As Boolean

        ' Opens the folder in Explorer and then confirms with a translated message that includes
        ' the folder path.
        OpenDocument("Explorer.exe", sErrorPath)

        MessageBox.Show(Translate("ErrorlogOK", "Error Log was created.") & vbNewLine & sErrorPath, "", MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Function


End Module
