Imports System.Reflection
Imports System.Reflection.Assembly
Imports System.Security.Cryptography
Imports System.IO
Imports System.IO.Path
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Environment

''' <summary>
''' Groups unrelated helpers behind one instance: file and folder I/O, %NAME% path expansion,
''' embedded-resource loading, image scaling, INI access and WinForms control helpers. Most members
''' keep no state; IniData is the exception and INIReadAllSection rebuilds it on each call.
''' FileSave, SaveResource and SaveSerializedObject remove an existing target through DeleteFile,
''' whose default sends it to the Recycle Bin instead of erasing it. The methods whose bodies carry
''' numbered lines log failures through clsLog.Eventlog and put Err.Erl, the last numbered line
''' reached, into the message.
''' </summary>
Public Class cls_FileUtilities

    ''' <summary>
    ''' Win32 call that stops a window from repainting while it is passed a handle, and lets it
    ''' repaint again when it is passed 0.
    ''' </summary>
    Public Declare Function LockWindowUpdate Lib "user32" _
    (ByVal hwndLock As Integer) As Integer

    ''' <summary>
    ''' ANSI entry point of the shell's open/print launcher; handles are declared as Integer here.
    ''' </summary>
    Public Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hWnd _
    As Integer, ByVal lpOperation As String, ByVal lpFile As String, _
    ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer


    ''' <summary>
    ''' When wUnique is 0 the API builds a unique name and also creates the empty file. The name is
    ''' written into the caller's preallocated lpTempFilename buffer.
    ''' </summary>
    Private Declare Function GetTempFileName Lib "kernel32" _
           Alias "GetTempFileNameA" _
           (ByVal lpszPath As String, _
             ByVal lpPrefixString As String, _
             ByVal wUnique As Integer, _
             ByVal lpTempFilename As String) _
             As Integer

    ''' <summary>
    ''' Fills the caller's buffer with a null-terminated path, so callers pad a string first and
    ''' then cut it with StripTerminator.
    ''' </summary>
    Private Declare Function GetSystemDirectory Lib "kernel32" _
           Alias "GetSystemDirectoryA" _
           (ByVal lpBuffer As String, _
             ByVal nSize As Integer) _
             As Integer

    ''' <summary>
    ''' Same buffer contract as GetSystemDirectory: a padded string goes in and the text is kept up
    ''' to the first null.
    ''' </summary>
    Private Declare Function GetWindowsDirectory Lib "kernel32" _
          Alias "GetWindowsDirectoryA" _
          (ByVal lpBuffer As String, _
            ByVal nSize As Integer) _
            As Integer

    ''' <summary>
    ''' Expands 8.3 components to their long names in the supplied buffer; GetLongPath ignores the
    ''' returned length and trims at the null instead.
    ''' </summary>
    Private Declare Function GetLongPathName Lib "kernel32" _
          Alias "GetLongPathNameA" _
          (ByVal lpszShortPath As String, _
           ByVal lpszLongPath As String, _
           ByVal cchBuffer As Integer) _
            As Integer

    ''' <summary>
    ''' Inverse of GetLongPathName; GetShortPath sizes its buffer from the input length.
    ''' </summary>
    Private Declare Function GetShortPathName Lib "kernel32" _
           Alias "GetShortPathNameA" _
           (ByVal lpszLongPath As String, _
             ByVal lpszShortPath As String, _
             ByVal cchBuffer As Long) _
             As Integer


    ''' <summary>
    ''' Takes the sound as a byte array so PlayResourceWav can play WAV data held in memory without
    ''' writing it to disk.
    ''' </summary>
    Private Declare Function PlaySound Lib "winmm.dll" _
           Alias "PlaySound" _
           (ByVal pszSound() As Byte, _
             ByVal hMod As IntPtr, _
             ByVal fdwSound As Integer) _
             As Boolean

    ' Virtual-Key Codes  
    Private Const VK_CONTROL As Integer = 17
    ''' <summary>
    ''' The returned Short is negative when the high bit is set, which is how IsControlPressed
    ''' detects a key held down.
    ''' </summary>
    Private Declare Function GetKeyState Lib "user32" _
          (ByVal nVirtKey As Integer) As Short

    ''' <summary>
    ''' Separates the section or key from the rest in every entry INIReadAllSection produces;
    ''' GetSelection splits on it.
    ''' </summary>
    Private Const SplitChar As String = "€"
    ''' <summary>
    ''' Key/value separator inside INI lines; only the first occurrence splits the line, later ones
    ''' are put back into the value.
    ''' </summary>
    Private Const AssignChar As String = "="
    ''' <summary>
    ''' Section headers must start with this and end with SelectionEnd; IsSelection checks both.
    ''' </summary>
    Private Const SelectionStart As String = "["
    Private Const SelectionEnd As String = "]"

    Private mFilename As String
    ''' <summary>
    ''' Rebuilt as a new list on every INIReadAllSection call and returned, so a caller holding an
    ''' earlier result keeps that older list.
    ''' </summary>
    Private IniData As List(Of String)




    ''' <summary>
    ''' Reads the whole file as text. Any failure, such as a missing file or a denied open, is
    ''' swallowed and gives "". The reader is closed in Finally only when the open succeeded.
    ''' </summary>
    Public Function OneGulp(ByVal mFile As String) As String
        Dim sr As StreamReader
        Dim str As String = ""
        Try
            sr = File.OpenText(mFile)
            str = sr.ReadToEnd
        Catch ex As Exception

        Finally
            If Not (sr Is Nothing) Then
                sr.Close()
            End If
        End Try
        Return str
    End Function

    ''' <summary>
    ''' An existing file is first removed through DeleteFile, which recycles it by default, so
    ''' OpenOrCreate then starts a new empty file for the raw bytes.
    ''' </summary>
    Public Sub FileSave(ByVal mFile As String, ByVal mBytes() As Byte)
        If FileExists(mFile) = True Then DeleteFile(mFile)
        Dim fs As New FileStream(mFile, FileMode.OpenOrCreate)
        Dim bw As New BinaryWriter(fs)
        bw.Write(mBytes)
        bw.Close()
        fs.Close()
    End Sub

    ''' <summary>
    ''' Text overload: StreamWriter over a raw stream writes UTF-8 without a byte-order mark. It
    ''' replaces an existing file the same way the byte overload does.
    ''' </summary>
    Public Sub FileSave(ByVal mFile As String, ByVal mText As String)

        If FileExists(mFile) = True Then DeleteFile(mFile)
        Dim fs As New FileStream(mFile, FileMode.OpenOrCreate)
        Dim sw As New StreamWriter(fs)
        sw.Write(mText)
        sw.Flush()
        sw.Close()
        fs.Close()
    End Sub

    ''' <summary>
    ''' Falls back to FileSave when the file does not exist yet. Otherwise it writes at the end of
    ''' the existing content in the same UTF-8 encoding.
    ''' </summary>
    Public Sub FileAppend(ByVal mFile As String, ByVal mText As String)

        If FileExists(mFile) = False Then
            FileSave(mFile, mText)
        Else
            Dim fs As New FileStream(mFile, FileMode.Append)
            Dim sw As New StreamWriter(fs)
            sw.BaseStream.Seek(0, SeekOrigin.End)
            sw.Write(mText)
            sw.Flush()
            sw.Close()
            fs.Close()
        End If
    End Sub

    ''' <summary>
    ''' Positive line numbers are 1-based from the top and negative ones count from the end. Lines
    ''' are split only on CRLF, using the system ANSI code page. For "a\r\nb\r\nc\r\n" the split
    ''' gives 4 items, the last one empty, so -1 maps to index 4-1-1=2, which is "c". Zero gives "".
    ''' An out-of-range number throws inside the Try and also gives "".
    ''' </summary>
    Public Function ReadLine(ByVal mfile As String, ByVal line As Integer) As String
        Try
            Dim contents As String() = My.Computer.FileSystem.ReadAllText(mfile, System.Text.Encoding.Default).Split(New String() {vbNewLine}, StringSplitOptions.None)
            If line > 0 Then 'read from beginning
                ReadLine = contents(line - 1)
            ElseIf line < 0 Then     'read from end
                ' Subtracting one more skips the empty item a trailing CRLF leaves after the
                ' split.
                ReadLine = contents(contents.Length + line - 1)
            Else
                ReadLine = ""
            End If
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Case-sensitive substring test over the whole file text. An empty search string is found at
    ''' index 0, so it returns True. A missing file throws to the caller.
    ''' </summary>
    Public Function SearchInFile(ByVal mFile As String, ByVal sSearchText As String) As Boolean
        Dim getFileContents As String = File.ReadAllText(mFile)
        If getFileContents.IndexOf(sSearchText) >= 0 Then Return True
        Return False
    End Function

    ''' <summary>
    ''' True as soon as any keyword appears inside any single line. Filter tests line by line, so a
    ''' keyword that spans a line break is not found. An empty keyword array gives False.
    ''' </summary>
    Public Function SearchInFile(ByVal mFile As String, ByVal keywords() As String) As Boolean
        Dim strTextArray As String() = File.ReadAllLines(mFile)
        For Each strKeyword As String In keywords
            Dim results As String() = Filter(strTextArray, strKeyword, , CompareMethod.Binary)
            If results.Count > 0 Then Return True

        Next
        Return False
    End Function

    Public Function SearchInFileCount(ByVal mFile As String, ByVal sSearchText As String) As Integer
        'Return how often the SearchText string occurs in file
        Dim getFileContents As String = OneGulp(mFile)
        ' Split yields one more piece than there are matches, so UBound equals the count, compared
        ' case-insensitively. "abXAB" split on "ab" gives "", "X", "", so UBound is 2. An
        ' unreadable file makes OneGulp return "", and Split then returns one item, so the count
        ' is 0.
        Dim iHits As Integer = UBound(Split(getFileContents, sSearchText, , CompareMethod.Text))
        If iHits >= 0 Then
            Return iHits
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' lineNumber is zero-based here, unlike ReadLine, so 0 drops the first line. All lines are
    ''' read before the writer opens because opening with append=False truncates the file. A number
    ''' outside the range rewrites the file unchanged, in UTF-8 with CRLF endings.
    ''' </summary>
    Public Sub DeleteLineFromFile(ByVal mFile As String, ByVal lineNumber As Integer)
        Dim lines As String() = File.ReadAllLines(mFile)
        Dim writer As New StreamWriter(mFile, False)

        For index As Integer = 0 To lines.Length - 1
            If index <> lineNumber Then
                writer.WriteLine(lines(index))
            End If
        Next
        writer.Close()
        writer.Dispose()
    End Sub

    ''' <summary>
    ''' Drops every line that contains sEntry anywhere, not only exact matches, then rewrites the
    ''' file in place.
    ''' </summary>
    Public Sub DeleteLineFromFile(ByVal mFile As String, ByVal sEntry As String)
        Dim lines As String() = File.ReadAllLines(mFile)
        Dim writer As New StreamWriter(mFile, False)

        For index As Integer = 0 To lines.Length - 1
            If InStr(lines(index), sEntry) = 0 Then
                writer.WriteLine(lines(index))
            End If
        Next
        writer.Close()
        writer.Dispose()
    End Sub

    ''' <summary>
    ''' Opens with FileShare.ReadWrite so a file another process still writes to (a live log, for
    ''' example) can be read. On an error it logs the failing numbered line and returns the lines
    ''' gathered up to that point, so a partial list is possible.
    ''' </summary>
    Public Function ReadLinesWithoutLocking(ByVal sFileName As String) As IEnumerable(Of String)
        ' The header is built before the Try so an error entry names the method and the file.
        Dim sb As New StringBuilder
        sb.Append("cls_FileUtilities.ReadLinesWithoutLocking").AppendLine()
        sb.Append(sFileName).AppendLine()

40:     Dim zLine As String = ""
50:     Dim result As New List(Of String)
60:     Try
70:         Dim fs As New IO.FileStream(sFileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite, 4096, FileOptions.SequentialScan)
80:         Dim sr As New IO.StreamReader(fs)
90:         zLine = sr.ReadLine
100:        While Not zLine Is Nothing
110:            result.Add(zLine)
120:            zLine = sr.ReadLine
130:
            End While
140:        sr.Close()
150:        sr = Nothing
160:        fs.Close()
170:        fs = Nothing
180:
        Catch ex As Exception
190:        sb.Append("Error line: " & Err.Erl).AppendLine()
200:        sb.Append(ex.ToString).AppendLine()
210:        clsLog.Eventlog(sb, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, False)
220:
        End Try
230:    Return result
    End Function

    ''' <summary>
    ''' File.Exists returns False instead of throwing on a null, empty or invalid path, or when
    ''' access is denied.
    ''' </summary>
    Public Function FileExists(ByVal mPath As String) As Boolean
        Return System.IO.File.Exists(mPath)
    End Function

    ''' <summary>
    ''' ObjSender is late-bound and must expose text and backcolor, as a TextBox does. The back
    ''' color turns white when the file exists, or when the text is empty and empty is allowed;
    ''' otherwise light coral. The return value is True only for an existing file, so an allowed
    ''' empty text shows white but still returns False.
    ''' </summary>
    Public Function FileExistsMessage(ByVal ObjSender As Object, Optional ByVal bNullStingAllowed As Boolean = True) As Boolean
        'true when the file exists
        If System.IO.File.Exists(ObjSender.text) = True Then
            ObjSender.backcolor = Color.White
        Else
            If ObjSender.text.length = 0 And bNullStingAllowed = True Then
                ObjSender.backcolor = Color.White
            Else
                ObjSender.backcolor = Color.LightCoral
            End If
        End If
        Return System.IO.File.Exists(ObjSender.text)
    End Function

    ''' <summary>
    ''' FileInfo.Extension includes the dot, so it is trimmed: "a.tar.gz" gives "gz", and a name
    ''' without an extension gives "".
    ''' </summary>
    Public Function GetFileExtension(ByVal mPath As String) As String
        Dim m_file As IO.FileInfo = My.Computer.FileSystem.GetFileInfo(mPath)
        Dim m_ext As String = m_file.Extension.TrimStart("."c)
        Return m_ext
    End Function

    Public Function FolderExists(ByVal mPath As String) As Boolean
        Return Directory.Exists(mPath)
    End Function

    ''' <summary>
    ''' Expands at most one %NAME% token per pass through PathReplace and recurses while the text
    ''' changed and still has a percent sign. "%TEMP%\%DESKTOP%\x" therefore needs two passes.
    ''' Recursion ends when PathReplace returns its input unchanged.
    ''' </summary>
    Public Function CheckPath(ByVal mPath As String) As String
        'Early DotNET and even VB didn't support certain special paths on Win9x and NT

        Dim sPath As String = mPath
        If mPath.Contains("%") Then
            sPath = PathReplace(mPath)
        End If

        If sPath <> mPath And sPath.Contains("%") Then
            sPath = CheckPath(sPath)
        End If
        Return sPath
    End Function

    ''' <summary>
    ''' Uses the first two percent signs. endLoc must exceed 2, so "%A%" or a lone "%" is returned
    ''' untouched. Names are compared in upper case. An unknown name has no Case, so it comes back
    ''' without its percent signs: "%FOO%\x" becomes "FOO\x".
    ''' </summary>
    Private Function PathReplace(ByVal mPath As String) As String
        'this function replaces the %temp% with environment.gettemppath

        Dim rePath As String = ""
        Dim sPath As String = ""

        Dim startLoc As Integer = mPath.IndexOf("%")
        Dim endLoc As Integer = mPath.IndexOf("%", startLoc + 1)
        If endLoc > 2 Then
            sPath = mPath.Substring(startLoc + 1, endLoc - startLoc - 1)
        Else
            Return mPath
        End If

        Select Case sPath.ToUpper
            Case "TMP", "TEMP"
                ' The system temp path keeps its trailing backslash, so whatever follows the token
                ' is appended straight after it.
                sPath = GetLongPath(GetTempPath)
            Case "COMMONAPPLICATIONDATA"
                sPath = GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
            Case "LOCALAPPLICATIONDATA"
                sPath = GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
            Case "COMMONDESKTOP"
                sPath = GetFolderPath(Environment.SpecialFolder.CommonDesktopDirectory)
            Case "DESKTOP"
                sPath = GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
            Case "COMMONDOCUMENTS"
                sPath = GetFolderPath(Environment.SpecialFolder.CommonDocuments)
            Case "APPLICATIONDATA"
                sPath = GetFolderPath(Environment.SpecialFolder.ApplicationData)
        End Select

        ' Keeps the text before the first percent sign; when the token starts the string, the
        ' prefix stays empty.
        If startLoc > 0 Then
            rePath = mPath.Substring(0, startLoc)
        End If

        ' Joins prefix, replacement and the rest after the closing percent sign.
        ' "C:\a\%DESKTOP%\b" becomes "C:\a\" & desktop path & "\b".
        rePath = rePath & sPath & mPath.Substring(endLoc + 1, mPath.Length - endLoc - 1)
        Return rePath
    End Function

    ''' <summary>
    ''' Colors a late-bound control white when its text names an existing folder or is empty, and
    ''' light coral otherwise.
    ''' </summary>
    Public Function FolderExistsMessage(ByVal ObjSender As Object) As Boolean
        'true when the folder exists
        If System.IO.Directory.Exists(ObjSender.text) = True Or ObjSender.text.length = 0 Then
            ObjSender.backcolor = Color.White
        Else
            ObjSender.backcolor = Color.LightCoral
        End If
    End Function

    ''' <summary>
    ''' CreateDirectory also creates any missing parent folders. The result is read back from the
    ''' disk, and exceptions such as denied access reach the caller.
    ''' </summary>
    Public Function CreatePath(ByVal mPath As String) As Boolean
        If (Not System.IO.Directory.Exists(mPath)) Then
            System.IO.Directory.CreateDirectory(mPath)
        End If
        Return System.IO.Directory.Exists(mPath)
    End Function

    ''' <summary>
    ''' For an existing "C:\out\rep.pdf" it tries "rep(1).pdf", "rep(2).pdf" and so on in the same
    ''' folder and returns the first free name. The name is only checked, not created, so the caller
    ''' must still write the file.
    ''' </summary>
    Public Function SafeFileName(ByVal mPathFileName As String) As String
        If FileExists(mPathFileName) = True Then
            Dim dirName As String = AddBackSlash(GetPathOnly(mPathFileName))
            Dim fileExt As String = GetFileExtension(mPathFileName)
            Dim fileName As String = GetFileNameOnly(mPathFileName, False)
            Dim i As Integer = 1
            Dim tempPath As String = dirName & fileName & "(" & i & ")." & fileExt

            While (FileExists(tempPath))
                i = (i + 1)
                tempPath = dirName & fileName & "(" & i & ")." & fileExt
            End While

            Return tempPath
        Else
            Return mPathFileName
        End If
    End Function

    ''' <summary>
    ''' Same numbering as SafeFileName for folders: an existing "C:\data\set" gives
    ''' "C:\data\set(1)", then "(2)" and so on until a free name turns up.
    ''' </summary>
    Public Function SafeFolderName(ByVal mPath As String) As String
        If FolderExists(mPath) = True Then
            Dim dirName As String = AddBackSlash(GetPathOnly(mPath))
            Dim folderName As String = GetFileNameOnly(mPath, False)
            Dim i As Integer = 1
            Dim tempPath As String = dirName & folderName & "(" & i & ")"

            While (FolderExists(tempPath))
                i = (i + 1)
                tempPath = dirName & folderName & "(" & i & ")"
            End While

            Return tempPath
        Else
            Return mPath
        End If
    End Function

    Public Function GetSpecialFolder(ByVal mFolder As System.Environment.SpecialFolder) As String
        Return Environment.GetFolderPath(mFolder)
    End Function

    ''' <summary>
    ''' The 200-space buffer is filled by the API and cut at the first null. LongPath additionally
    ''' expands 8.3 components. A trailing backslash is removed either way.
    ''' </summary>
    Public Function GetWindowsFolder(Optional ByVal LongPath As Boolean = False) As String
        Dim sWindowsPath As String = New String(" "c, 200)
        GetWindowsDirectory(sWindowsPath, 200)
        If LongPath = True Then
            Return RemoveBackSlash(GetLongPath(StripTerminator(sWindowsPath)))
        Else
            Return RemoveBackSlash(StripTerminator(sWindowsPath))
        End If
    End Function

    ''' <summary>
    ''' Same buffer handling as GetWindowsFolder, for the system folder.
    ''' </summary>
    Public Function GetSystemFolder(Optional ByVal LongPath As Boolean = False) As String
        Dim sSystemPath As String = New String(" "c, 200)
        GetSystemDirectory(sSystemPath, 200)
        If LongPath = True Then
            Return RemoveBackSlash(GetLongPath(StripTerminator(sSystemPath)))
        Else
            Return RemoveBackSlash(StripTerminator(sSystemPath))
        End If
    End Function

    ''' <summary>
    ''' Path.GetTempPath ends with a backslash, which is removed here so callers can append "\name"
    ''' themselves.
    ''' </summary>
    Public Function GetTempFolder(Optional ByVal LongPath As Boolean = False) As String
        If LongPath = True Then
            Return RemoveBackSlash(GetLongPath(GetTempPath))
        Else
            Return RemoveBackSlash(GetTempPath)
        End If
    End Function

    ''' <summary>
    ''' Passes 0 as wUnique, so the API creates a new empty file in the temp folder (or in
    ''' AlternateTempPath) and the returned path already exists on disk.
    ''' </summary>
    Public Function GetTempFile(Optional ByVal mPrefix As String = "bb", Optional ByVal AlternateTempPath As String = "") As String
        Dim strBuff As String
        strBuff = New String(" "c, 255)
        If AlternateTempPath = "" Then
            AlternateTempPath = GetTempFolder()
        End If
        GetTempFileName(AlternateTempPath, mPrefix, 0, strBuff)
        Return StripTerminator(strBuff)
    End Function

    ''' <summary>
    ''' The buffer is null-filled and sized to the input length plus one terminator, and the result
    ''' is cut at the first null. If the API writes nothing, the buffer is all nulls and the result
    ''' is "".
    ''' </summary>
    Public Function GetShortPath(ByVal LongPath As String) As String
        Dim lLen As Integer
        Dim strBuff As String
        lLen = Len(LongPath) + 1
        strBuff = New String(vbNullChar, Len(LongPath) + 1)
        GetShortPathName(LongPath, strBuff, Len(LongPath) + 1)
        Return StripTerminator(strBuff)
    End Function

    ''' <summary>
    ''' The result is taken from the buffer up to the first null rather than from the returned
    ''' length.
    ''' </summary>
    Public Function GetLongPath(ByVal sShortFilename As String) As String
        Dim sBuff As String = New String(" "c, 1024)
        Dim lResult As Integer = GetLongPathName(sShortFilename, sBuff, sBuff.Length)
        Return StripTerminator(sBuff)
    End Function

    ''' <summary>
    ''' "C:\a\b.txt" gives "b.txt", or "b" when WithExtension is False.
    ''' </summary>
    Public Function GetFileNameOnly(ByVal mPath As String, Optional ByVal WithExtension As Boolean = True) As String
        Dim FileName As String = mPath
        If WithExtension = True Then
            FileName = System.IO.Path.GetFileName(mPath)
        Else
            FileName = System.IO.Path.GetFileNameWithoutExtension(mPath)
        End If
        Return FileName
    End Function

    ''' <summary>
    ''' "C:\a\b.txt" gives "C:\a\", or "C:\a" when WithBackslash is False.
    ''' </summary>
    Public Function GetPathOnly(ByVal mPath As String, Optional ByVal WithBackslash As Boolean = True) As String
        Dim PathName As String = mPath
        If WithBackslash = True Then
            PathName = AddBackSlash(System.IO.Path.GetDirectoryName(mPath))
        Else
            PathName = RemoveBackSlash(System.IO.Path.GetDirectoryName(mPath))
        End If
        Return PathName
    End Function

    ''' <summary>
    ''' The trailing backslash is removed first so the last folder counts as the file part:
    ''' "C:\a\b\" gives "C:\a\", the parent folder.
    ''' </summary>
    Public Function FolderNameOnly(ByVal mPath As String) As String
        Return GetPathOnly(RemoveBackSlash(mPath))
    End Function

    ''' <summary>
    ''' Adds only when missing, so calling it twice still leaves a single trailing backslash.
    ''' </summary>
    Public Function AddBackSlash(ByVal mPath As String) As String
        If mPath.EndsWith("\") = True Then
            Return mPath
        Else
            Return mPath & "\"
        End If
    End Function

    ''' <summary>
    ''' Removes one backslash only: "C:\a\\" becomes "C:\a\".
    ''' </summary>
    Public Function RemoveBackSlash(ByVal mPath As String) As String
        If mPath.EndsWith("\") = True Then
            Return mPath.Remove(mPath.Length - 1, 1)
        Else
            Return mPath
        End If
    End Function

    ''' <summary>
    ''' With the default "" the framework keeps the final period: "a.txt" becomes "a.". Passing
    ''' Nothing would remove the period too.
    ''' </summary>
    Public Function ChangeExt(ByVal mPath As String, Optional ByVal NewExt As String = "") As String
        Return System.IO.Path.ChangeExtension(mPath, NewExt)
    End Function

    ''' <summary>
    ''' Replaces characters that are not allowed in names with sChar ("" deletes them). In path mode
    ''' only the file name loses "\" and ":", so "C:\in\a:b?.txt" with "_" becomes "C:\in\a_b_.txt".
    ''' Folder mode keeps backslashes but removes colons, so a drive letter loses its ":". The
    ''' default mode removes backslashes as well.
    ''' </summary>
    Public Function CleanFilename(ByVal sFilename As String, Optional ByVal sChar As String = "", Optional ByVal bIsPath As Boolean = False, Optional ByVal bIsFolder As Boolean = False) As String
        'bIsPath  if the path contains folders only the filename gets cleaned
        'bIsFolder  the input path is a folder and all special chars shala getting removed  ":/ \"

        Dim sCleaning As String = sFilename
        If bIsPath = True Then
            sCleaning = GetFileNameOnly(sFilename)
            sCleaning = Regex.Replace(sCleaning, "[\\/:?*^""<>|]", sChar)
            Dim sPath As String = GetPathOnly(sFilename)
            ' The folder part keeps its separators: "\" and the "/" that Mono's GetDirectoryName gives.
            sPath = Regex.Replace(sPath, "[?*^""<>|]", sChar)
            Return sPath & sCleaning
        ElseIf bIsFolder = True Then
            Return Regex.Replace(sCleaning, "[/:?*^""<>|]", sChar)
        Else
            Return Regex.Replace(sCleaning, "[\\/:?*^""<>|]", sChar)
        End If
    End Function

    ''' <summary>
    ''' Copies the whole tree with overwrite off, so a file that already exists in dest raises an
    ''' error. The error is logged with its numbered line and the method returns False, with files
    ''' copied up to then left in place.
    ''' </summary>
    Public Function CopyDirectory(ByVal source As String, ByVal dest As String) As Boolean
10:     Dim sb As New StringBuilder
20:     sb.Append("cls_FileUtilities.CopyDirectory").AppendLine()
30:     sb.Append("Source:" & source).AppendLine()
40:     sb.Append("dest:" & dest).AppendLine()
50:     Try
60:         My.Computer.FileSystem.CopyDirectory(source, dest, False)
70:         Return True
        Catch ex As Exception
90:         sb.Append("Error line: " & Err.Erl).AppendLine()
100:        sb.Append(ex.ToString).AppendLine()
110:        clsLog.Eventlog(sb, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, False)
120:        Return False
        End Try
    End Function


    ''' <summary>
    ''' Creates the destination folder when it is missing and overwrites an existing destination
    ''' file. Any failure is logged with the numbered line and returns False.
    ''' </summary>
    Public Function CopyFile(ByVal strSourceFile As String, ByVal strDestinationFile As String) As Boolean
10:     Dim sb As New StringBuilder
20:     sb.Append("cls_FileUtilities.CopyFile").AppendLine()
30:     sb.Append("strSourceFile:" & strSourceFile).AppendLine()
40:     sb.Append("strDestinationFile:" & strDestinationFile).AppendLine()
50:     Try
60:         Dim sDestinationFileName As String = GetFileNameOnly(strDestinationFile)
70:         Dim sDestinationPath As String = GetPathOnly(strDestinationFile)
80:         If Not My.Computer.FileSystem.DirectoryExists(sDestinationPath) Then
90:             My.Computer.FileSystem.CreateDirectory(sDestinationPath)
100:
            End If
110:        My.Computer.FileSystem.CopyFile(strSourceFile, strDestinationFile, True)
120:        Return True
        Catch ex As Exception
140:        sb.Append("Error line: " & Err.Erl).AppendLine()
150:        sb.Append(ex.ToString).AppendLine()
160:        clsLog.Eventlog(sb, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, False)
170:        Return False
        End Try
    End Function

    ''' <summary>
    ''' Matches the files of the source folder against a simple pattern and copies them with
    ''' overwrite: "*.*" copies all, "name.*" copies every extension of that name (detected from the
    ''' last two characters), "*.PDF" copies every .pdf, and any other value copies the one file
    ''' with that name. Comparisons are done in upper case. Thumbs.db is skipped. It returns True
    ''' even when nothing matched and False only on an exception, after logging it.
    ''' </summary>
    Public Function CopyFilestoDir(ByVal strSourceFile As String, ByVal strDestinationFolder As String) As Boolean
10:     Dim sb As New StringBuilder
20:     sb.Append("cls_FileUtilities.CopyFilestoDir").AppendLine()
30:     sb.Append("strSourceFile:" & strSourceFile).AppendLine()
40:     sb.Append("strDestinationFolder:" & strDestinationFolder).AppendLine()
50:     Try
60:         strDestinationFolder = AddBackSlash(strDestinationFolder)
70:         If Not My.Computer.FileSystem.DirectoryExists(strDestinationFolder) Then
80:             My.Computer.FileSystem.CreateDirectory(strDestinationFolder)
90:
            End If
100:        Dim sSourceFilePath As String = GetPathOnly(strSourceFile)
110:        Dim sSourceFileName As String = GetFileNameOnly(strSourceFile).ToUpper
120:        Dim sSourceFileNameWithoutExt As String = GetFileNameOnly(strSourceFile, False).ToUpper
130:        Dim sSourceFileExt As String
140:        If strSourceFile.Substring(strSourceFile.Length - 2, 2) = ".*" Then
150:            sSourceFileExt = "*"
160:
            Else
170:            sSourceFileExt = GetFileExtension(strSourceFile).ToUpper
180:
            End If
190:
200:
210:        Dim dirInfo As New DirectoryInfo(sSourceFilePath)
220:        For Each file As FileInfo In dirInfo.GetFiles()
230:            If file.Name <> "Thumbs.db" Then
240:                Dim sDestinationFileName As String = GetFileNameOnly(file.Name).ToUpper
250:                Dim sDestinationFileNameWithoutExt As String = GetFileNameOnly(file.Name, False).ToUpper
260:                Dim sDestinationFileExt As String = GetFileExtension(file.Name).ToUpper
270:                If sSourceFileName = "*.*" Then
                        'Copy all
280:                    file.CopyTo(strDestinationFolder & file.Name, True)
290:
                    ElseIf sSourceFileExt = "*" And sSourceFileNameWithoutExt = sDestinationFileNameWithoutExt Then
                        'search for name with * extension
300:                    file.CopyTo(strDestinationFolder & file.Name, True)
310:
                    ElseIf sSourceFileNameWithoutExt = "*" And sSourceFileExt = sDestinationFileExt Then
                        'search for extension with * name
320:                    file.CopyTo(strDestinationFolder & file.Name, True)
330:
                    ElseIf sSourceFileName = sDestinationFileName Then
340:                    file.CopyTo(strDestinationFolder & file.Name, True)
350:
                    End If
360:
                End If
370:
            Next
380:        Return True
        Catch ex As Exception
400:        sb.Append("Error line: " & Err.Erl).AppendLine()
410:        sb.Append(ex.ToString).AppendLine()
420:        clsLog.Eventlog(sb, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, False)
430:        Return False
        End Try
    End Function

    ''' <summary>
    ''' Moves the first file whose name equals the source name case-insensitively. The destination
    ''' goes through SafeFileName, so an existing target is kept and the moved file gets a "(n)"
    ''' suffix. The result is whether the final destination path exists. The trace of compared names
    ''' is logged as a warning on every run, and exceptions are formatted with DisplayException.
    ''' </summary>
    Public Function MoveOneFile(ByVal strSourceFile As String, ByVal strDestinationFile As String) As Boolean
10:     Dim sb As New StringBuilder
20:     sb.Append("cls_FileUtilities.MoveOneFile").AppendLine()
30:     sb.Append("strSourceFile:" & strSourceFile).AppendLine()
40:     sb.Append("strDestinationFile:" & strDestinationFile).AppendLine()
50:     Try
60:         Dim sSourcePath As String = GetPathOnly(strSourceFile)
70:         Dim sSourceFileName As String = GetFileNameOnly(strSourceFile).ToUpper
80:         Dim sSourceFileNameWithoutExt As String = GetFileNameOnly(strSourceFile, False).ToUpper
90:         Dim sSourceFileExt As String = GetFileExtension(strSourceFile).ToUpper   'seems not working with *.*
100:        Dim sDestinationPath As String = GetPathOnly(strDestinationFile)
110:        Dim sDestinationFileName As String = GetFileNameOnly(strDestinationFile).ToUpper
120:        Dim sDestinationFileNameWithoutExt As String = GetFileNameOnly(strDestinationFile, False).ToUpper
130:        Dim sDestinationFileExt As String = GetFileExtension(strDestinationFile).ToUpper   'seems not working with *.*
140:        If Not My.Computer.FileSystem.DirectoryExists(sDestinationPath) Then
150:            sb.Append("Creaste new sDestinationPath:" & sDestinationPath).AppendLine()
160:            My.Computer.FileSystem.CreateDirectory(sDestinationPath)
170:
            End If
180:        Dim dirInfo As New DirectoryInfo(sSourcePath)
            ' Exit For stops after the first move, because a folder holds at most one file of that
            ' name.
            For Each file As FileInfo In dirInfo.GetFiles()
190:            If file.Name <> "Thumbs.db" Then
200:                sb.Append("file.Name:>" & file.Name & "<   sSourceFileName:>" & sSourceFileName & "<").AppendLine()
210:                If file.Name.ToUpper = sSourceFileName Then
220:                    sb.Append("verschiebe:" & file.Name & "   strDestinationFile:" & strDestinationFile).AppendLine()
230:                    strDestinationFile = SafeFileName(strDestinationFile)
240:                    file.MoveTo(strDestinationFile)
250:                    Exit For
                    End If
270:
                End If
280:
            Next
290:        clsLog.Eventlog(sb, cls_Nlog.EventFunction.Events4ProgramFunction, EventLogEntryType.Warning, False)
300:        Return FileExists(strDestinationFile)
        Catch ex As Exception
320:        sb.Append("Error line: " & Err.Erl).AppendLine()
330:        sb.Append(DisplayException(ex)).AppendLine()
340:        clsLog.Eventlog(sb, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, False)
350:        Return False
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds a readable report from ex.StackTrace with a regex per frame. Group 6 holds the
    ''' argument list, which is split at commas, one argument per line. Optional group 8 holds the
    ''' "in file:line n" part, whose file path ($10) and line number ($12) get their own lines.
    ''' </summary>
    Private Function DisplayException(ByVal ex As Exception) As StringBuilder
        Dim stackTrace As MatchCollection
        Dim exceptionToString As New StringBuilder("An exception of type """)
        exceptionToString.Append(ex.GetType().FullName)
        exceptionToString.Append(""" has occurred.")
        exceptionToString.Append(Chr(13) & Chr(10))
        exceptionToString.Append(ex.Message)
        exceptionToString.Append(Chr(13) & Chr(10))
        exceptionToString.Append("Stack trace information:")
        exceptionToString.Append(Chr(13) & Chr(10))
        ' Each frame has the form "at Namespace.Type.Method(args)" with an optional " in path:line
        ' n". Greedy group 2 takes everything up to the last dot before the parenthesis, so group
        ' 4 is the method name alone.
        stackTrace = Regex.Matches(ex.StackTrace, "(at\s)(.+)(\.)([^\.]*)(\()([^\)]*)(\))((\sin\s)(.+)(:line )([\d]*))?")
        For i As Integer = 0 To stackTrace.Count - 1
            With stackTrace.Item(i)
                exceptionToString.Append(Chr(13) & Chr(10))
                exceptionToString.Append(Chr(13) & Chr(10))
                exceptionToString.Append(.Result("$1 $2$3$4$5"))
                Dim arguments As String() = .Groups(6).Value.Split(",")
                Dim l As Integer = arguments.Length
                Dim c As Integer = 0
                While c < l
                    exceptionToString.Append(Chr(13) & Chr(10))
                    exceptionToString.Append("    ")
                    ' The space between type and name becomes eight spaces: "Int32 n" prints as
                    ' "Int32        n".
                    exceptionToString.Append(arguments(c).Trim.Replace(" ", "        "))
                    exceptionToString.Append(",")
                    c += 1
                End While
                ' Removes the comma added after the last argument.
                exceptionToString.Remove(exceptionToString.Length - 1, 1)
                exceptionToString.Append(Chr(13) & Chr(10))
                If (0 < .Groups(8).Length) Then
                    exceptionToString.Append(Chr(13) & Chr(10))
                    exceptionToString.Append(.Result("$10"))
                    exceptionToString.Append(Chr(13) & Chr(10))
                    exceptionToString.Append(.Result("line $12"))
                End If
            End With
        Next
        Return exceptionToString
    End Function

    ''' <summary>
    ''' Here strDestination is a folder, created when missing. It uses the same four matching rules
    ''' as CopyFilestoDir but moves instead of copying. FileInfo.MoveTo does not overwrite, so a
    ''' name clash throws: files moved before that stay moved, the error is logged and the result is
    ''' False.
    ''' </summary>
    Public Function MoveFile(ByVal strSource As String, ByVal strDestination As String) As Boolean
10:     Dim sb As New StringBuilder
20:     sb.Append("cls_FileUtilities.MoveFile").AppendLine()
30:     sb.Append("strSource:" & strSource).AppendLine()
40:     sb.Append("strDestination:" & strDestination).AppendLine()
50:     Try
60:         If Not My.Computer.FileSystem.DirectoryExists(strDestination) Then
70:             My.Computer.FileSystem.CreateDirectory(strDestination)
80:
            End If
90:         Dim strSourcePath As String = GetPathOnly(strSource)
100:        Dim strSourceFileName As String = GetFileNameOnly(strSource).ToUpper
110:        Dim strSourceFileNameWithoutExt As String = GetFileNameOnly(strSource, False).ToUpper
120:        Dim strSourceFileExt As String
130:        If strSource.Substring(strSource.Length - 2, 2) = ".*" Then
140:            strSourceFileExt = "*"
150:
            Else
160:            strSourceFileExt = GetFileExtension(strSource).ToUpper  'seems not working with *.*
170:
            End If
180:
190:
200:        Dim dirInfo As New DirectoryInfo(strSourcePath)
210:        For Each file As FileInfo In dirInfo.GetFiles()
220:            If file.Name <> "Thumbs.db" Then
230:                Dim strDestinationFileName As String = GetFileNameOnly(file.Name).ToUpper
240:                Dim strDestinationFileNameWithoutExt As String = GetFileNameOnly(file.Name, False).ToUpper
250:                Dim strDestinationFileExt As String = GetFileExtension(file.Name).ToUpper
260:                If strSourceFileName = "*.*" Then
                        'Copy all
270:                    file.MoveTo(strDestination & "\" & file.Name)
280:
                    ElseIf strSourceFileExt = "*" And strSourceFileNameWithoutExt = strDestinationFileNameWithoutExt Then
                        'search for name with * extension
290:                    file.MoveTo(strDestination & "\" & file.Name)
300:
                    ElseIf strSourceFileNameWithoutExt = "*" And strSourceFileExt = strDestinationFileExt Then
                        'search for extension with * name
310:                    file.MoveTo(strDestination & "\" & file.Name)
320:
                    ElseIf strSourceFileName = strDestinationFileName Then
330:                    file.MoveTo(strDestination & "\" & file.Name)
340:
                    End If
350:
                End If
360:
            Next
370:        Return True
        Catch ex As Exception
390:        sb.Append("Error line: " & Err.Erl).AppendLine()
400:        sb.Append(ex.ToString).AppendLine()
410:        clsLog.Eventlog(sb, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, False)
420:        Return False
        End Try
    End Function

    ''' <summary>
    ''' The framework rename takes a bare name, so only the file-name part of dest is used and the
    ''' file stays in its source folder. "C:\x\a.txt" with dest "D:\y\b.txt" becomes "C:\x\b.txt".
    ''' </summary>
    Public Function RenameFile(ByVal source As String, ByVal dest As String) As Boolean
10:     Dim sb As New StringBuilder
20:     sb.Append("cls_FileUtilities.RenameFile").AppendLine()
30:     sb.Append("source:" & source).AppendLine()
40:     sb.Append("dest:" & dest).AppendLine()
50:     Try
60:         Try
70:             Dim sDestinationFileName As String = GetFileNameOnly(dest)
80:             My.Computer.FileSystem.RenameFile(source, sDestinationFileName)
90:             Return True
            Catch ex As Exception
110:            Return False
            End Try

        Catch ex As Exception
140:        sb.Append("Error line: " & Err.Erl).AppendLine()
150:        sb.Append(ex.ToString).AppendLine()
160:        clsLog.Eventlog(sb, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, False)
170:
        End Try
    End Function

    ''' <summary>
    ''' Sends the file to the Recycle Bin unless asked to delete it permanently. OnlyErrorDialogs
    ''' can show a shell error dialog, and a cancel there throws. Any failure, including a missing
    ''' file, is logged and returns False.
    ''' </summary>
    Public Function DeleteFile(ByVal source As String, Optional ByVal bSendToRecycleBin As Boolean = True) As Boolean
10:     Dim sb As New StringBuilder
20:     sb.Append("cls_FileUtilities.DeleteFile").AppendLine()
30:     sb.Append("source:" & source).AppendLine()
40:     sb.Append("bSendToRecycleBin:" & bSendToRecycleBin.ToString).AppendLine()
50:     Try
60:         If bSendToRecycleBin = True Then
70:             My.Computer.FileSystem.DeleteFile(source, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.SendToRecycleBin, FileIO.UICancelOption.ThrowException)
80:
            Else
90:             My.Computer.FileSystem.DeleteFile(source, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently, FileIO.UICancelOption.ThrowException)
100:
            End If
110:        Return True

        Catch ex As Exception
130:        sb.Append("Error line: " & Err.Erl).AppendLine()
140:        sb.Append(ex.ToString).AppendLine()
150:        clsLog.Eventlog(sb, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, False)
160:        Return False
        End Try
    End Function

    ''' <summary>
    ''' Deletes files matching an extension whose last write is older than iDaysOlder days, through
    ''' the Recycle Bin. With 7 the cutoff is now minus 7 days. "pdf" becomes the pattern "*.pdf",
    ''' and "*.pdf" is kept as given. It returns -1 when the folder is missing, otherwise the number
    ''' of entries in dy_ListDeletedFiles, which includes entries the caller already put in the
    ''' list. Each attempt adds "path, tab, last write, tab, Delete:True/False".
    ''' </summary>
    Public Function DeleteFileAfterXDays(ByVal iDaysOlder As Integer, ByVal sFolder As String, ByVal sFileExtension As String, Optional ByVal bInclSubFolder As Boolean = False, Optional ByRef dy_ListDeletedFiles As List(Of String) = Nothing) As Double
10:     Dim sb As New StringBuilder
20:     sb.Append("Form1.DeleteFileAfterXDays").AppendLine()
30:     sb.Append(sFolder).AppendLine()
        ' Creating the list when the caller passed none means the final Count is valid in every
        ' case.
        If dy_ListDeletedFiles Is Nothing Then dy_ListDeletedFiles = New List(Of String)
40:     Try
            'Check date of all files in the folder
50:         If System.IO.Directory.Exists(sFolder) = False Then
60:             Return -1
            End If
80:         Dim si_SearchOption As System.IO.SearchOption = IO.SearchOption.TopDirectoryOnly
90:         If bInclSubFolder = True Then si_SearchOption = IO.SearchOption.AllDirectories
100:        If sFileExtension.Substring(0, 2) <> "*." Then sFileExtension = "*." & sFileExtension
110:        Dim dd As Double = iDaysOlder * -1

120:        Dim bDelete As Boolean = False
            'Yesterday = 1 / Today = 0 / Tomorrow = -1
            'a.AddDays(-3)    3 days ago

130:        Dim files = New DirectoryInfo(sFolder).GetFiles(sFileExtension, si_SearchOption) _
                                                .Where(Function(file) file.LastWriteTime < DateTime.Now.AddDays(dd)) _
                                                .Select(Function(file) file.FullName).ToArray

            ' The matching names were put into an array first, so deleting files does not disturb
            ' the enumeration.
            For Each sfile As String In files
                ' The date is read before deletion because afterwards the file is gone.
                Dim dLastWrite As Date = File.GetLastWriteTime(sfile)
140:            bDelete = DeleteFile(sfile, True)
150:            dy_ListDeletedFiles.Add(sfile & vbTab & dLastWrite & vbTab & "Delete:" & bDelete.ToString)
160:
            Next
170:
        Catch ex As Exception
180:        sb.Append("Error line: " & Err.Erl).AppendLine()
190:        sb.Append(ex.ToString).AppendLine()
200:        clsLog.Eventlog(sb, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, False)
210:
        End Try
220:    Return dy_ListDeletedFiles.Count
    End Function

    ''' <summary>
    ''' In VB a string compared with Nothing equals "", so the default makes the shell open the
    ''' document with its associated program. Otherwise ProgramFile is started with the document in
    ''' quotes as its argument, so paths with spaces stay one argument. Errors are shown in a
    ''' message box and give False.
    ''' </summary>
    Public Function OpenDocument(ByVal DocumentFile As String, Optional ByVal ProgramFile As String = "") As Boolean
        Try
            If ProgramFile = Nothing Then
                System.Diagnostics.Process.Start(DocumentFile)
            Else
                Dim myprocess As New ProcessStartInfo
                With myprocess
                    If ProgramFile <> Nothing Then
                        .FileName = ProgramFile
                    End If

                    .Arguments = Chr(34) & DocumentFile & Chr(34)
                    .Verb = "open"
                End With
                System.Diagnostics.Process.Start(myprocess)
            End If

            Return True
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & DocumentFile & vbCrLf & ProgramFile)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Pixels exactly equal to Transcolor are drawn transparent by means of the color key. The
    ''' locked pixel buffer is wrapped, not copied, as a 32-bit ARGB bitmap, so bm2 must be disposed
    ''' before UnlockBits releases that memory.
    ''' </summary>
    Public Sub DrawImageTransparently(ByVal g As Graphics, ByVal SourceImg As Image, ByVal Transcolor As Color)
        Dim ia As New Imaging.ImageAttributes()
        ia.SetColorKey(Transcolor, Transcolor, Imaging.ColorAdjustType.Default)

        Dim bm As New Bitmap(SourceImg)
        Dim rc As New Rectangle(0, 0, bm.Width, bm.Height)
        Dim bmData = bm.LockBits(rc, Imaging.ImageLockMode.ReadOnly, bm.PixelFormat)

        Dim bm2 As New Bitmap(bmData.Width, bmData.Height, bmData.Stride, Imaging.PixelFormat.Format32bppArgb, bmData.Scan0)

        g.DrawImage(bm2, New Rectangle(0, 0, bm.Width, bm.Height), 0, 0, bm.Width, bm.Height, GraphicsUnit.Pixel, ia)
        bm2.Dispose()
        bm.UnlockBits(bmData)
        bm.Dispose()
    End Sub

    ''' <summary>
    ''' Scales the image to fit a WH-by-WH square, keeping its aspect, and centers it on a white
    ''' canvas. A 400x200 image with WH=100 becomes 100x50 drawn at y=(100-50)/2=25. Nothing clears
    ''' the picture box.
    ''' </summary>
    Public Sub FitImageToPicturebox(ByVal mImage As Image, ByVal Pic As PictureBox, ByVal WH As Integer)
        If (mImage Is Nothing) Then
            Pic.Image = Nothing
        Else
            Dim y As Integer = 0
            Dim x As Integer = 0
            Dim bm As Bitmap = Nothing
            If (mImage.Width > mImage.Height) Then
                bm = New Bitmap(mImage, WH, (WH * (mImage.Height / mImage.Width)))
                y = ((WH - bm.Height) / 2)
            ElseIf (mImage.Width < mImage.Height) Then
                bm = New Bitmap(mImage, (WH * (mImage.Width / mImage.Height)), WH)
                x = ((WH - bm.Width) / 2)
            ElseIf (mImage.Width = mImage.Height) Then
                bm = New Bitmap(mImage, WH, WH)
            End If
            Pic.Image = New Bitmap(WH, WH)
            Dim g As Graphics = Graphics.FromImage(DirectCast(Pic.Image, Bitmap))
            g.Clear(Color.White)
            g.DrawImage(bm, New Point(x, y))
            g.Dispose()
            bm.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Same letterboxing as FitImageToPicturebox, but the result is returned. A 300x600 image with
    ''' WH=120 becomes 60x120 at x=30. Nothing in gives a blank white square.
    ''' </summary>
    Public Function ResizeImagetoSquare(ByVal mImage As Image, ByVal WH As Integer) As Image
        Dim y As Integer = 0
        Dim x As Integer = 0
        Dim bm As Bitmap = Nothing
        Dim returnImage As New Bitmap(WH, WH)
        Dim g As Graphics = Graphics.FromImage(returnImage)
        g.Clear(Color.White)
        If (mImage IsNot Nothing) Then
            If (mImage.Width > mImage.Height) Then
                bm = New Bitmap(mImage, WH, (WH * (mImage.Height / mImage.Width)))
                y = ((WH - bm.Height) / 2)
            ElseIf (mImage.Width < mImage.Height) Then
                bm = New Bitmap(mImage, (WH * (mImage.Width / mImage.Height)), WH)
                x = ((WH - bm.Width) / 2)
            ElseIf (mImage.Width = mImage.Height) Then
                bm = New Bitmap(mImage, WH, WH)
            End If
            g.DrawImage(bm, New Point(x, y))
        End If
        g.Dispose()
        If bm IsNot Nothing Then bm.Dispose()
        Return returnImage
    End Function

    ''' <summary>
    ''' Gives the picture box a blank bitmap of its current size when it has none or the sizes
    ''' differ, so code can draw on Pic.Image directly. Earlier drawing is lost after a resize.
    ''' </summary>
    Public Sub EnsureImage(ByVal Pic As PictureBox)
        If (Pic.Image Is Nothing) Then
            Pic.Image = New Bitmap(Pic.Width, Pic.Height)
        ElseIf ((Not (Pic.Width = Pic.Image.Width)) _
                    Or (Not (Pic.Height = Pic.Image.Height))) Then
            Pic.Image = New Bitmap(Pic.Width, Pic.Height)
        End If
    End Sub

    ''' <summary>
    ''' Embedded resources are named "AssemblyName.ResFileName", so callers pass only the part after
    ''' the assembly name. A missing resource gives a Nothing stream, the reader then throws, and
    ''' the result is "".
    ''' </summary>
    Public Function StringFromResource(ByVal ResFileName As String) As String
        Dim jString As String
        Try
            Dim myAssembly As Assembly = GetExecutingAssembly()
            ResFileName = myAssembly.GetName.Name & "." & ResFileName
            Dim myStream As Stream = myAssembly.GetManifestResourceStream(ResFileName)
            Dim reader As New StreamReader(myStream)
            jString = reader.ReadToEnd
            reader.Close()
            myStream.Close()
        Catch ex As Exception
            jString = ""
        End Try
        Return jString
    End Function

    ''' <summary>
    ''' No error handling: a missing resource makes FromStream fail and the exception reaches the
    ''' caller.
    ''' </summary>
    Public Function ImageFromResource(ByVal ResFileName As String) As Image
        Dim bm As Image
        Dim myAssembly As Assembly = GetExecutingAssembly()
        ResFileName = myAssembly.GetName.Name & "." & ResFileName
        Dim myStream As Stream = myAssembly.GetManifestResourceStream(ResFileName)
        bm = Image.FromStream(myStream)
        myStream.Close()
        Return bm
    End Function

    ''' <summary>
    ''' Builds an Icon from the same resource naming as the other loaders; a missing resource throws
    ''' to the caller.
    ''' </summary>
    Public Function IconFromResource(ByVal ResFileName As String) As Icon
        Dim bi As Icon
        Dim myAssembly As Assembly = GetExecutingAssembly()
        ResFileName = myAssembly.GetName.Name & "." & ResFileName
        Dim myStream As Stream = myAssembly.GetManifestResourceStream(ResFileName)
        bi = New Icon(myStream)
        myStream.Close()
        Return bi
    End Function

    ''' <summary>
    ''' Reads the resource into an array sized to the stream length in one Read call.
    ''' </summary>
    Public Function BytesFromResource(ByVal ResFileName As String) As Byte()
        Dim myAssembly As Assembly = GetExecutingAssembly()
        ResFileName = myAssembly.GetName.Name & "." & ResFileName
        Dim myStream As Stream = myAssembly.GetManifestResourceStream(ResFileName)
        Dim ByteArray(myStream.Length - 1) As Byte
        myStream.Read(ByteArray, 0, myStream.Length)
        myStream.Close()
        Return ByteArray
    End Function

    ''' <summary>
    ''' The WAV bytes go to PlaySound as the sound data itself, so no temporary file is needed.
    ''' </summary>
    Public Sub PlayResourceWav(ByVal ResFileName As String)
        Dim myAssembly As Assembly = GetExecutingAssembly()
        ResFileName = myAssembly.GetName.Name & "." & ResFileName
        Dim myStream As Stream = myAssembly.GetManifestResourceStream(ResFileName)
        Dim ByteArray(myStream.Length - 1) As Byte
        myStream.Read(ByteArray, 0, myStream.Length)
        PlaySound(ByteArray, IntPtr.Zero, 5 Or 8192 Or 2 Or 16)
        myStream.Close()
    End Sub

    ''' <summary>
    ''' An existing target is recycled first, then the resource bytes are written through FileSave.
    ''' </summary>
    Public Function SaveResource(ByVal ResFileName As String, ByVal filename As String)
        If FileExists(filename) = True Then
            DeleteFile(filename)
        End If

        Dim myAssembly As Assembly = GetExecutingAssembly()
        ResFileName = myAssembly.GetName.Name & "." & ResFileName
        Dim myStream As Stream = myAssembly.GetManifestResourceStream(ResFileName)
        Dim ByteArray(myStream.Length - 1) As Byte
        myStream.Read(ByteArray, 0, myStream.Length)
        myStream.Close()
        FileSave(filename, ByteArray)
    End Function

    ''' <summary>
    ''' ASCII encoding turns every character above 127 into "?", so the conversion is lossy for
    ''' other text.
    ''' </summary>
    Public Function StringToBytes(ByVal Data As String) As Byte()
        Dim mEncoding As Encoding = Encoding.ASCII
        Return mEncoding.GetBytes(Data)
    End Function

    Public Function BytesToString(ByVal mBytes() As Byte) As String
        Dim mEncoding As Encoding = Encoding.ASCII
        Return mEncoding.GetString(mBytes)
    End Function

    ''' <summary>
    ''' Decodes UTF-16 and cuts at the first null, which suits fixed-size API buffers padded with
    ''' zeros.
    ''' </summary>
    Public Function UnicodeBytesToString(ByVal mBytes() As Byte) As String
        Dim mEncoding As Encoding = Encoding.Unicode
        Return StripTerminator(mEncoding.GetString(mBytes))
    End Function

    ''' <summary>
    ''' Always re-encodes as JPEG, so transparency and exact pixels are not kept. Nothing in gives
    ''' Nothing out.
    ''' </summary>
    Public Function ImageToBytes(ByVal mImg As Image) As Byte()
        If (Not (mImg) Is Nothing) Then
            Dim ms As New MemoryStream
            mImg.Save(ms, Imaging.ImageFormat.Jpeg)
            Dim mBytes(ms.Length - 1) As Byte
            mBytes = ms.ToArray
            Return mBytes
        Else
            Return Nothing
        End If
    End Function


    ''' <summary>
    ''' An empty array or data that cannot be decoded as an image gives Nothing.
    ''' </summary>
    Public Function BytesToImage(ByVal mBytes() As Byte) As Image
        If (Not (mBytes.Length = 0)) Then
            Dim ms As New MemoryStream(mBytes)
            Try
                Return Image.FromStream(ms)
            Catch ex As Exception

            End Try
        End If
    End Function

    ''' <summary>
    ''' Returns the 16-byte MD5 digest of the data.
    ''' </summary>
    Public Function GetHash(ByVal mBytes() As Byte) As Byte()
        Dim Md5 As New MD5CryptoServiceProvider()
        Return Md5.ComputeHash(mBytes)
    End Function

    ''' <summary>
    ''' Compares the dash-separated hex forms, so arrays match only when they have the same length
    ''' and the same bytes.
    ''' </summary>
    Public Function CompareHashes(ByVal mHash1() As Byte, ByVal mHash2() As Byte) As Boolean
        Return BitConverter.ToString(mHash1).Equals(BitConverter.ToString(mHash2))
    End Function

    ''' <summary>
    ''' Text is reduced to ASCII before encoding: "Hi" gives "SGk=", and non-ASCII characters arrive
    ''' as "?".
    ''' </summary>
    Public Function MakeBase64(ByVal Text As String) As String
        Dim Ascii As Encoding = Encoding.ASCII
        Dim mBytes() As Byte = Ascii.GetBytes(Text)
        Return Convert.ToBase64String(mBytes)
    End Function

    Public Function IsControlPressed() As Boolean
        ' returns True if the [CONTROL] key is pressed else False
        Return GetKeyState(VK_CONTROL) < 0
    End Function

    ''' <summary>
    ''' Cancels every key except numeric characters, "." and Backspace. Char.IsNumber also accepts
    ''' other Unicode numerals, and nothing limits the number of dots.
    ''' </summary>
    Public Sub HandleNumberDecimalOnlyKeyPress(ByRef e As System.Windows.Forms.KeyPressEventArgs)
        If Not Char.IsNumber(e.KeyChar) And Not e.KeyChar.Equals("."c) And Not e.KeyChar.Equals(ChrW(Keys.Back)) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same filter as the decimal version, without the dot.
    ''' </summary>
    Public Sub HandleNumberOnlyKeyPress(ByRef e As System.Windows.Forms.KeyPressEventArgs)
        If Not Char.IsNumber(e.KeyChar) And Not e.KeyChar.Equals(ChrW(Keys.Back)) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' The unit is chosen by thresholds: 1536 gives "1.50 KB" and 5242880 gives "5.00 MB". Above
    ''' 1024 MB the GB branch applies, so 1500000000 gives "1.40 GB". The decimal mark follows the
    ''' current culture.
    ''' </summary>
    Public Function GetFileSizeString(ByVal zLen As Integer) As String
        If (zLen < 1024) Then
            Return Format(zLen, "") & " bytes"
        ElseIf (zLen < (1024 * 1024)) Then
            Return (Format((zLen / 1024), "0.00") & " KB")
        ElseIf ((zLen / (1024 * 1024)) > 1024) Then
            Return (Format((zLen / (1024 * 1024 * 1024)), "0.00") & " GB")
        Else
            Return (Format((zLen / (1024 * 1024)), "0.00") & " MB")
        End If
    End Function

    Public Function IsValidEmail(ByVal strIn As String) As Boolean
        Return System.Text.RegularExpressions.Regex.IsMatch(strIn, "^([\w-\.]+)@((\[[0-9]{1,3}\.[0-9]{1,3}\.[0-9]{1,3}\.)|(([\w-]+\.)+))([a-zA-Z]{2,4}|[0-9]{1,3})(\]?)$")
    End Function

    ''' <summary>
    ''' Normalizes a numeric string to exactly two decimals by truncating, not rounding: "12.345"
    ''' gives "12.34", "007" gives "7.00" and "0.5" gives "0.50". A non-numeric input returns
    ''' Nothing.
    ''' </summary>
    Public Function CleanCash(ByVal Cash As String) As String
        If (Not (IsNumeric(Cash))) Then
            'do not continue
        Else
            Dim cleanCP As String = ""
            If Cash.IndexOf(".") = -1 Then
                cleanCP = Cash & ".00"
            Else
                Dim SplitCP As String() = Split(Cash, ".")
                If SplitCP(1).Length > 2 Then
                    SplitCP(1) = SplitCP(1).Remove(2, SplitCP(1).Length - 2)
                ElseIf SplitCP(1).Length = 1 Then
                    SplitCP(1) = SplitCP(1) & "0"
                ElseIf SplitCP(1).Length = 0 Then
                    SplitCP(1) = "00"
                End If
                cleanCP = Join(SplitCP, ".")
            End If

            ' Trimming leading zeros can leave ".50", so a single zero is put back before the
            ' point.
            cleanCP = cleanCP.TrimStart("0")
            If cleanCP.StartsWith(".") Then
                cleanCP = "0" & cleanCP
            End If
            Return cleanCP
        End If
    End Function

    ''' <summary>
    ''' DecPlaces 0 truncates to the integer part: "003.9" gives "3". Otherwise it truncates or pads
    ''' the decimals: "1.23456" with 2 gives "1.23". Non-numeric input returns Nothing.
    ''' </summary>
    Public Function CleanNumber(ByVal Num As String, Optional ByVal DecPlaces As Integer = 0) As String
        If Not IsNumeric(Num) Then
            'do not continue
        Else
            Dim cleanNum As String = ""
            If (DecPlaces > 0) Then
                If (Num.IndexOf(".") > -1) Then
                    Dim SplitCN() As String = Split(Num, ".")
                    If SplitCN(1).Length > DecPlaces Then
                        SplitCN(1) = Microsoft.VisualBasic.Left(SplitCN(1), DecPlaces)
                    ElseIf SplitCN(1).Length < DecPlaces Then
                        SplitCN(1) = SplitCN(1).PadRight(DecPlaces, "0")
                    End If
                    cleanNum = Join(SplitCN, ".")
                Else
                    ' Pads "5" to the length 1+1+2=4 for DecPlaces 2, giving "5.00".
                    cleanNum = ((Num & ".").PadRight(Num.Length + 1 + DecPlaces, "0"))
                End If
            Else
                If (Num.IndexOf(".") > -1) Then
                    Dim SplitCN() As String = Split(Num, ".")
                    cleanNum = SplitCN(0)
                Else
                    cleanNum = Num
                End If
            End If

            cleanNum = cleanNum.TrimStart("0")

            ' An input made only of zeros trims to "", so it is reset to "0".
            If (cleanNum.Trim.Length = 0) Then cleanNum = "0"
            If cleanNum.StartsWith(".") Then
                cleanNum = "0" & cleanNum
            End If
            Return cleanNum
        End If
    End Function

    ''' <summary>
    ''' Doubles single quotes for use inside an SQL string literal: "O'Brien" becomes "O''Brien".
    ''' </summary>
    Public Function SQLString(ByVal InPutString As String) As String
        Return Replace(InPutString, "'", "''")
    End Function

    ''' <summary>
    ''' Compares element by element in order. VB string comparison treats Nothing and "" as equal.
    ''' </summary>
    Public Function AreStringArraysIdentical(ByVal Array1() As String, ByVal Array2() As String) As Boolean
        If Array1.Length <> Array2.Length Then Return False
        For i As Integer = 0 To Array1.Length - 1
            If Array1(i) <> Array2(i) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Reads the file version resource of the running assembly's file and returns all four parts
    ''' joined with dots.
    ''' </summary>
    Public Function VersionString() As String
        Dim VersionInfo As FileVersionInfo = FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly.Location)
        Return (VersionInfo.FileMajorPart & "." & VersionInfo.FileMinorPart & "." & VersionInfo.FileBuildPart & "." & VersionInfo.FilePrivatePart)
    End Function

    Public Sub INIWrite(ByVal FileName As String, ByVal Section As String, ByVal Key As String, ByVal Text As String)
        WritePrivateProfileString(Section, Key, Text, FileName)
        'in win9x & winME it may not flush if win crashes or user pulls the plug
        'these OSes buffer output.  WinNT4+ have WritePrivateProfileSection which does not buffer.
        'in 9x the kernel may or may not allow WPPS to write to disk
    End Sub

    ''' <summary>
    ''' The 255-space buffer holds at most 254 characters, and Left keeps only the count the API
    ''' returns. Because the API gets "" as its default, a missing key and a key with an empty value
    ''' both give DefaultValue.
    ''' </summary>
    Public Function INIRead(ByVal FileName As String, ByVal Section As String, ByVal Key As String, Optional ByVal DefaultValue As String = "") As String
        Dim TempBuff As String
        Dim TempSize As Long
        TempBuff = Space(255)
        TempSize = GetPrivateProfileString(Section, Key, "", TempBuff, Len(TempBuff), FileName)
        TempBuff = Microsoft.VisualBasic.Left(TempBuff, TempSize)
        'here is the usefull replacement for the default value when nothing is returned

        If TempBuff.Length = 0 Then TempBuff = DefaultValue

        Return TempBuff
    End Function

    Public Sub INIDeleteSection(ByVal FileName As String, ByVal Section As String)
        DeletePrivateProfileSection(Section, 0, 0, FileName)
    End Sub

    ''' <summary>
    ''' Writing a Nothing value makes the API delete the key instead of storing an empty one.
    ''' </summary>
    Public Sub INIDeleteKey(ByVal FileName As String, ByVal Section As String, ByVal Key As String)
        Dim i As String = Nothing
        WritePrivateProfileString(Section, Key, i, FileName)
    End Sub

    ''' <summary>
    ''' Parses the file itself instead of using the profile API. With a Section, each key line of
    ''' the matching section (case-insensitive) becomes "key€value": "Host=a=b" becomes "Host€a=b".
    ''' Without one, every non-empty line, headers included, becomes "SECTION€line", with the
    ''' section in upper case. Lines before the first header have CopyLine True, so they are
    ''' included, with "" as their section. Comment lines are kept as data.
    ''' </summary>
    Public Function INIReadAllSection(ByVal FileName As String, Optional ByVal Section As String = "") As List(Of String)
        Dim ReadLine As String
        Dim sSaveSection As String = ""
        Dim Reader As StreamReader
        Dim CopyLine As Boolean = True
        IniData = New List(Of String)
        Reader = New StreamReader(FileName)
        While (Not Reader.EndOfStream)
            ReadLine = Reader.ReadLine.Trim()
            If ((ReadLine.Length > 0) And IsSelection(ReadLine)) Then
                sSaveSection = RemoveBrackets(ReadLine)
                If Section.Length > 0 And sSaveSection.ToUpper <> Section.ToUpper Then
                    CopyLine = False
                Else
                    CopyLine = True
                End If
            End If
            If ((ReadLine.Length > 0) And CopyLine) Then
                If Section.Length > 0 Then
                    'if a  value is requested
                    If Not IsSelection(ReadLine) Then
                        ' Splits at every "=", so the loop below joins the later pieces back into
                        ' the value.
                        Dim iis() As String = ReadLine.Split(AssignChar.Chars(0))
                        Dim isx As String = (iis(0) & SplitChar)
                        If iis.Length > 1 Then
                            isx = (isx & iis(1))
                            Dim i As Integer
                            ' A line without "=" gives just "key€".
                            For i = 2 To (iis.Length - 1)
                                isx = (isx & AssignChar & iis(i))
                            Next i
                        End If
                        Me.IniData.Add(isx)
                    End If
                Else
                    'if only section is requested
                    Me.IniData.Add((sSaveSection.ToUpper & SplitChar & ReadLine))
                End If
            End If
        End While
        Reader.Close()
        Return Me.IniData
    End Function

    ''' <summary>
    ''' Stops reading at the first header that matches case-insensitively. An empty sSection never
    ''' matches, so the result is False.
    ''' </summary>
    Public Function INIReadSectionExist(ByVal FileName As String, ByVal sSection As String) As Boolean
        Dim bettel As Boolean = False
        Dim ReadLine As String
        Dim sSaveSection As String = ""
        Dim Reader As StreamReader
        Dim CopyLine As Boolean = True
        Reader = New StreamReader(FileName)
        While (Not Reader.EndOfStream)
            ReadLine = Reader.ReadLine.Trim()
            If ((ReadLine.Length > 0) And IsSelection(ReadLine)) Then
                sSaveSection = RemoveBrackets(ReadLine)
                If sSection.Length > 0 And sSaveSection.ToUpper = sSection.ToUpper Then
                    bettel = True
                    Exit While
                End If
            End If
        End While
        Reader.Close()
        Return bettel
    End Function

    ''' <summary>
    ''' Gives the part of an INIReadAllSection entry before SplitChar, and "" when the entry starts
    ''' with it.
    ''' </summary>
    Private Function GetSelection(ByVal TmpLine As String) As String
        Dim Ending As Integer = TmpLine.IndexOf(SplitChar)
        If Ending = 0 Then
            Return ""
        Else
            Return TmpLine.Substring(0, Ending)
        End If
    End Function

    ''' <summary>
    ''' Case-insensitive equality using text comparison.
    ''' </summary>
    Private Function IsMatch(ByVal Source As String, ByVal FindStr As String) As Boolean
        Return (StrComp(Source, FindStr, CompareMethod.Text) = 0)
    End Function

    ''' <summary>
    ''' A string can pass only if it has at least two characters, "[" and "]", which RemoveBrackets
    ''' relies on.
    ''' </summary>
    Private Function IsSelection(ByVal TempLine As String) As Boolean
        Return TempLine.StartsWith(SelectionStart) And TempLine.EndsWith(SelectionEnd)
    End Function

    Private Function RemoveBrackets(ByVal TempLine As String) As String
        Return TempLine.Substring(1, TempLine.Length - 2)
    End Function

    ''' <summary>
    ''' Mirrors the Win32 list-view find structure field by field, because SendMessage passes it by
    ''' reference to the control.
    ''' </summary>
    Public Structure LVFINDINFO
        Dim flags As Integer
        Dim psz As String
        Dim lParam As Integer
        Dim pt As Point
        Dim vkDirection As Integer
    End Structure

    ''' <summary>
    ''' Overloads with different lParam types let the same message call pass a find structure, a
    ''' plain integer or a hit-test structure.
    ''' </summary>
    Private Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByRef lParam As LVFINDINFO) As Integer
    Private Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByRef lParam As Integer) As Integer
    Private Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByRef lParam As TVHITTESTINFO) As Integer

    Const LVM_FIRST As Integer = &H1000
    Private Const LVM_GETCOUNTPERPAGE As Integer = (LVM_FIRST + 40)
    Private Const LVM_FINDITEM As Integer = (LVM_FIRST + 13)
    Private Const LVFI_PARTIAL As Integer = &H8
    Private Const LVFI_STRING As Integer = &H2

    ''' <summary>
    ''' Sends LVM_FINDITEM with start -1 so the search begins at the first item. Partial mode
    ''' matches items whose text begins with FindWhat, and whole mode needs the full text. The
    ''' result is the item index, or -1.
    ''' </summary>
    Public Function ListviewFind(ByVal LV As ListView, ByVal FindWhat As String, Optional ByVal WholeItemText As Boolean = False) As Integer
        Dim li As Integer = -1
        Dim lvf As LVFINDINFO
        If WholeItemText Then
            lvf.flags = LVFI_STRING
        Else
            lvf.flags = LVFI_PARTIAL
        End If
        lvf.psz = FindWhat
        lvf.lParam = Nothing
        lvf.pt.X = 0
        lvf.pt.Y = 0
        lvf.vkDirection = 0
        li = SendMessage(LV.Handle, LVM_FINDITEM, -1, lvf)
        Return li
    End Function

    ''' <summary>
    ''' The result is a flag, not a position: 1 when FindItemWithText finds the text from some start
    ''' index, otherwise -1.
    ''' </summary>
    Public Function ListviewFindEx(ByVal LV As ListView, ByVal FindWhat As String) As Integer
        Dim li As Integer = -1
        For i As Integer = LV.Items.Count - 1 To 0 Step -1
            Dim lvi As ListViewItem = LV.FindItemWithText(FindWhat, True, i)
            If lvi IsNot Nothing Then
                li = 1
                Exit For
            End If
        Next
        Return li
    End Function

    ''' <summary>
    ''' Starting from -1 searches from the first item; the loop ends after one search either way. It
    ''' returns the first case-insensitive prefix or exact match, and -1 for an empty FindWhat.
    ''' </summary>
    Public Function ListboxFind(ByVal LV As ListBox, ByVal FindWhat As String, Optional ByVal WholeItemText As Boolean = False) As Integer
        Dim li As Integer = -1
        If FindWhat.Length > 0 Then
            Do
                If WholeItemText Then
                    li = LV.FindStringExact(FindWhat, li)
                Else
                    li = LV.FindString(FindWhat, li)
                End If
                If li = -1 Then Exit Do
            Loop Until li <> -1
        End If
        Return li
    End Function

    Public Sub NoListviewHScrollbar(ByVal mLV As ListView)
        ' LVM_GETCOUNTPERPAGE gives the number of fully visible rows; more items than that means a
        ' vertical scrollbar will show.
        Dim vCount As Long = SendMessage(mLV.Handle, LVM_GETCOUNTPERPAGE, 0, 0)
        Dim cMargin As Long
        If vCount < mLV.Items.Count Then
            ' Leaves room for the vertical scrollbar so column 0 does not force a horizontal one:
            ' width 300 minus a 17-pixel bar gives 283.
            cMargin = mLV.Width - System.Windows.Forms.SystemInformation.VerticalScrollBarWidth
        Else
            cMargin = mLV.Width
        End If
        ' Sets the width only when it differs, which avoids a needless column resize.
        If (Not (mLV.Columns(0).Width = cMargin)) Then mLV.Columns(0).Width = cMargin
    End Sub

    ''' <summary>
    ''' Hit-tests client coordinates from the mouse event. Only hits on the icon, label or state
    ''' icon return a node, so clicks on the indent or beside the label give Nothing.
    ''' </summary>
    Public Function GetNodeAtPoint(ByVal mTV As TreeView, ByVal e As System.Windows.Forms.MouseEventArgs) As TreeNode
        Dim thisNode As TreeNode = Nothing
        Dim ht As New TVHITTESTINFO
        ht.pt.x = e.X
        ht.pt.y = e.Y
        Dim hItem As Integer = SendMessage(mTV.Handle, TVM_HITTEST, 0, ht)
        If hItem <> 0 Then
            ' TVHT_ONITEM combines the three on-item bits, so any one of them counts as a hit.
            If (ht.flags And TVHT_ONITEM) Then
                thisNode = TreeNode.FromHandle(mTV, New IntPtr(hItem))
            End If
        End If
        Return thisNode
    End Function


    Const TV_FIRST As Integer = &H1100
    Private Const TVM_HITTEST As Integer = (TV_FIRST + 17)

    Private Const TVHT_ONITEMICON As Integer = &H2
    Private Const TVHT_ONITEMLABEL As Integer = &H4
    Private Const TVHT_ONITEMSTATEICON As Integer = &H40
    ''' <summary>
    ''' Hit-test result bits that TVM_HITTEST sets when the point is on an item's icon, label or
    ''' state icon.
    ''' </summary>
    Private Const TVHT_ONITEM As Integer = (TVHT_ONITEMICON Or TVHT_ONITEMLABEL Or TVHT_ONITEMSTATEICON)

    Private Structure POINTAPI
        Dim x As Integer
        Dim y As Integer
    End Structure

    ''' <summary>
    ''' Layout expected by TVM_HITTEST: the point goes in, and the flags and item handle come back.
    ''' </summary>
    Private Structure TVHITTESTINFO
        Dim pt As POINTAPI
        Dim flags As Integer
        Dim hItem As IntPtr
    End Structure

    ''' <summary>
    ''' Returns Nothing when the file is missing, is empty or cannot be deserialized. The stream is
    ''' closed in each of these cases except when Deserialize itself throws.
    ''' </summary>
    Public Function LoadSerializedObject(ByVal mPath As String) As Object
        Dim ret As Object = Nothing
        If (System.IO.File.Exists(mPath) = True) Then
            Dim formatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
            Dim stream As New System.IO.FileStream(mPath, FileMode.Open, FileAccess.Read)

            If (stream.Length > 0) Then
                Try
                    ret = formatter.Deserialize(stream)
                Catch ex As Exception

                End Try
            End If

            stream.Close()
        End If
        Return ret
    End Function

    Public Sub SaveSerializedObject(ByVal mPath As String, ByVal obj As Object)
        Dim formatter As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
        Dim buffer As New MemoryStream()
        ' Serializing into memory first means an object that cannot be serialized throws before
        ' the existing file is touched.
        formatter.Serialize(buffer, obj)
        If (File.Exists(mPath) = True) Then DeleteFile(mPath)

        Dim stream As New System.IO.FileStream(mPath, FileMode.Create, FileAccess.ReadWrite)
        Try
            buffer.WriteTo(stream)
        Finally
            stream.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Cuts a string at its first null: "C:\Windows" followed by a null and padding gives
    ''' "C:\Windows".
    ''' </summary>
    Public Function StripTerminator(ByVal mString As String) As String
        Dim zPos As Integer = mString.IndexOf(vbNullChar)
        If (zPos > -1) Then
            Return mString.Remove(zPos, (mString.Length - zPos))
        Else
            Return mString
        End If
    End Function

    ''' <summary>
    ''' Reseeds from the timer on each call. Int((max-min+1)*Rnd+min) with min 1 and max 6 maps Rnd
    ''' in [0,1) onto [1,7), so whole bounds give 1 to 6 inclusive.
    ''' </summary>
    Public Function RandomNumber(ByVal [Max] As Double, ByVal min As Double)
        Randomize()
        Return CInt(Int((([Max] - min) + 1) * Rnd() + min))
    End Function

    ''' <summary>
    ''' XORs each character with the key characters, repeating the key as needed. When the XOR would
    ''' give a null, the original character is kept, so the output has no nulls. For input without
    ''' null characters, running it twice gives back the input.
    ''' </summary>
    Public Function PlainBoboIt(ByVal ToBobo As String) As String
        Dim i As Long, j As Long
        Dim Passwd As String, PassLen As Long
        Passwd = "KEY_PLACEHOLDER"
        PlainBoboIt = Space(Len(ToBobo))
        PassLen = 1
        For i = 1 To Len(ToBobo)
            If PassLen > Len(Passwd) Then PassLen = 1
            Mid$(PlainBoboIt, i, 1) = Chr(Asc(Mid$(ToBobo, i, 1)) Xor Asc(Mid$(Passwd, PassLen, 1)))
            If Asc(Mid$(PlainBoboIt, i, 1)) = 0 Then Mid$(PlainBoboIt, i, 1) = Mid$(ToBobo, i, 1)
            PassLen = PassLen + 1
        Next
    End Function

    ''' <summary>
    ''' The request object is only used to get a host name; no HTTP request is sent. Success means
    ''' DNS resolved at least one address. Any lookup failure or an empty address list gives False.
    ''' </summary>
    Public Function IsNetAvailable() As Boolean
        Dim objWebRequest As System.Net.HttpWebRequest = CType(System.Net.HttpWebRequest.Create("http://www.vendor.example"), System.Net.HttpWebRequest)
        Dim strHost As String = objWebRequest.Address.Host
        Try
            Dim objHost As System.Net.IPHostEntry = System.Net.Dns.GetHostByName(strHost)
            Dim AddressList As String = objHost.AddressList.GetValue(0).ToString
            Return (True)
        Catch
        End Try
        Return (False)
    End Function

    ''' <summary>
    ''' Busy-waits on wall-clock time and pumps the message queue with DoEvents, so the UI stays
    ''' responsive. Event handlers can run during the wait, and the CPU stays busy.
    ''' </summary>
    Public Sub Wait(ByVal PMillseconds As Integer)
        Dim today As Date
        Dim endTime As Date
        endTime = Now
        endTime = endTime.AddMilliseconds(PMillseconds)
        Dim done As Boolean = False
        Do Until done = True
            today = Now
            If today > endTime Then done = True
            Application.DoEvents()
        Loop
        today = Nothing
        endTime = Nothing
    End Sub

    ''' <summary>
    ''' True only for an authenticated user whose principal reports membership in the role named
    ''' "Administrators".
    ''' </summary>
    Public Function isAdministrator() As Boolean
        If My.User.IsAuthenticated Then
            If My.User.IsInRole("Administrators") Then
                Return True
            End If
        End If
        Return False
    End Function
End Class
