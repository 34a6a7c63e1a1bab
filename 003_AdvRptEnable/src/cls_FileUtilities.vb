Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Security.Cryptography
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports System.IO.StringReader

Imports System.ServiceProcess.ServiceController
Imports System.Net
'------------------------------------------------------------------------------

' AdvRptEnable - Advisory Report Enabler
' File notes:
'   Collection of file related utility functions.

'------------------------------------------------------------------------------
Public Class cls_FileUtilities

#Region "Global windows API Declarations"

    ''' <summary>
    ''' Passing a window handle blocks redraws of that window until the function is called again
    ''' with 0, which lets a caller batch several visual updates into one repaint.
    ''' </summary>
    Public Declare Function LockWindowUpdate Lib "user32" (ByVal hwndLock As Integer) As Integer

    Public Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" _
        (ByVal hWnd As Integer, ByVal lpOperation As String, _
         ByVal lpFile As String, ByVal lpParameters As String, _
         ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer

    ''' <summary>
    ''' Used by GetTempFile; the ANSI API writes the created file name into the preallocated
    ''' lpTempFilename buffer.
    ''' </summary>
    Private Declare Function GetTempFileName Lib "kernel32" Alias "GetTempFileNameA" _
        (ByVal lpszPath As String, ByVal lpPrefixString As String, _
         ByVal wUnique As Int32, ByVal lpTempFilename As String) As Int32

    Private Declare Function GetSystemDirectory Lib "kernel32" Alias "GetSystemDirectoryA" _
        (ByVal lpBuffer As String, ByVal nSize As Integer) As Integer

    Private Declare Function GetWindowsDirectory Lib "kernel32" Alias "GetWindowsDirectoryA" _
        (ByVal lpBuffer As String, ByVal nSize As Integer) As Integer

    Private Declare Function GetLongPathName Lib "kernel32" Alias "GetLongPathNameA" _
        (ByVal lpszShortPath As String, ByVal lpszLongPath As String, ByVal cchBuffer As Integer) As Integer

    Private Declare Function GetShortPathName Lib "kernel32" Alias "GetShortPathNameA" _
        (ByVal lpszLongPath As String, _
         ByVal lpszShortPath As String, _
         ByVal cchBuffer As Int64) As Integer


    ''' <summary>
    ''' Mirrors the field order of the native ANSI SHFILEOPSTRUCT; PerformShellAction fills only
    ''' wFunc, pFrom, pTo and fFlags, and leaves the window handle and the other fields at their
    ''' zero defaults.
    ''' </summary>
    Private Structure SHFILEOPSTRUCT
        Dim hwnd As Integer
        Dim wFunc As Integer
        Dim pFrom As String
        Dim pTo As String
        Dim fFlags As Short
        Dim fAborted As Boolean
        Dim hNameMaps As Integer
        Dim sProgress As String
    End Structure

    ''' <summary>
    ''' Operation codes that PerformShellAction places in wFunc; CopyFile, MoveFile, DeleteFile and
    ''' RenameFile each pass one of them.
    ''' </summary>
    Private Const FO_COPY = &H2
    Private Const FO_DELETE = &H3
    Private Const FO_MOVE = &H1
    Private Const FO_RENAME As Integer = &H4

    Private Declare Function SHFileOperation Lib "shell32.dll" Alias "SHFileOperationA" _
        (ByRef lpFileOp As SHFILEOPSTRUCT) As Integer

    '_____________________________________________________________________
    ' Name: PlaySound
    '
    ' Purpose: Plays a ".WAV" sound.
    '
    ' Notes: This is the definition of the API function
    '_____________________________________________________________________
    Private Declare Function PlaySound Lib "winmm.dll" _
        (ByVal pszSound As Byte(), ByVal hMod As Short, ByVal fdwSound As Long) As Boolean


    ''' <summary>
    ''' Virtual-key code of the Ctrl key, queried by IsControlPressed.
    ''' </summary>
    Private Const VK_CONTROL = 17

    Private Declare Function GetKeyState Lib "user32" (ByVal nVirtKey As Integer) As Short


#End Region

#Region "INI File"

    ''' <summary>
    ''' Separator placed between the section or key part and the rest of each entry that
    ''' INIReadAllSection returns, so those entries can be split back apart on this character.
    ''' </summary>
    Private Const SplitChar As String = "€"
    Private Const AssignChar As String = "="
    ''' <summary>
    ''' IsSelection treats a trimmed line that begins with SelectionStart and ends with SelectionEnd
    ''' as a section header, and RemoveBrackets strips one character from each end of such a line.
    ''' </summary>
    Private Const SelectionStart As String = "["
    Private Const SelectionEnd As String = "]"





#End Region

#Region "Listview Find API"

    Private Const LVM_FIRST As Integer = &H1000
    ''' <summary>
    ''' NoListviewHScrollbar sends LVM_GETCOUNTPERPAGE and ListviewFind sends LVM_FINDITEM; both are
    ''' message numbers offset from LVM_FIRST.
    ''' </summary>
    Private Const LVM_GETCOUNTPERPAGE = LVM_FIRST + 40
    Private Const LVM_FINDITEM As Integer = &H1000 + 13

    Private Const LVFI_PARTIAL = &H8
    Private Const LVFI_STRING = &H2

    ''' <summary>
    ''' The three overloads of this user32 entry point differ only in the type of lParam, so each
    ''' message receives the structure or integer it expects, passed by reference.
    ''' </summary>
    Private Declare Function SendMessage Lib "user32" Alias "SendMessageA" _
        (ByVal hwnd As IntPtr, ByVal wMsg As Integer, _
         ByVal wParam As Integer, ByRef lParam As LVFINDINFO) As Integer

    Private Declare Function SendMessage Lib "user32" Alias "SendMessageA" _
        (ByVal hwnd As IntPtr, ByVal wMsg As Integer, _
         ByVal wParam As Integer, ByRef lParam As Integer) As Integer

    ''' <summary>
    ''' Sequential layout keeps the fields in native LVFINDINFO order, so ListviewFind can pass the
    ''' structure by reference with LVM_FINDITEM.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Public Structure LVFINDINFO
        Public flags As Integer
        Public psz As String
        Public lParam As Integer
        Public pt As Point
        Public vkDirection As Integer
    End Structure

#End Region

#Region "Treeview Node find"
    Private Const TVHT_ONITEMICON As Integer = &H2
    Private Const TVHT_ONITEMLABEL As Integer = &H4
    Private Const TVHT_ONITEMSTATEICON As Integer = &H40
    ''' <summary>
    ''' Any one of these three bits means the hit test landed on a node's icon, label or state icon;
    ''' GetNodeAtPoint tests the returned flags against this mask.
    ''' </summary>
    Private Const TVHT_ONITEM As Integer = (TVHT_ONITEMICON Or _
        TVHT_ONITEMLABEL Or TVHT_ONITEMSTATEICON)

    Private Const TV_FIRST As Integer = &H1100
    Private Const TVM_HITTEST As Integer = (TV_FIRST + 17)

    Private Structure POINTAPI
        Public x As Integer
        Public y As Integer
    End Structure

    ''' <summary>
    ''' Filled in place by TVM_HITTEST: the caller sets pt, and the control writes back flags and
    ''' the handle of the node under that point.
    ''' </summary>
    Private Structure TVHITTESTINFO
        Public pt As POINTAPI
        Public flags As Integer
        Public hItem As IntPtr
    End Structure

    Private Declare Function SendMessage Lib "user32" Alias "SendMessageA" _
        (ByVal hwnd As IntPtr, ByVal wMsg As Integer, _
         ByVal wParam As Integer, _
         ByRef lParam As TVHITTESTINFO) As Integer
#End Region

    Private mFilename As String '  vars for INI
    ''' <summary>
    ''' Pinned handle on the byte buffer of the last sound that PlaySound accepted; PlayResourceWav
    ''' frees it only when a later sound replaces it.
    ''' </summary>
    Private mWavHandle As GCHandle
    ''' <summary>
    ''' Every INIReadAllSection call replaces this with a new list and returns that same list.
    ''' </summary>
    Dim IniData As List(Of String) '  vars for INI

#Region "Basic File & Directory Functions"

    ''' <summary>
    ''' Returns the whole text of mFile, or an empty string when the file cannot be opened or read;
    ''' the Finally block closes the reader on both paths.
    ''' </summary>
    Public Function OneGulp(ByVal mFile As String) As String
        Dim mStream As StreamReader = Nothing
        Dim mString As String = ""

        Try
            mStream = File.OpenText(mFile)
            mString = mStream.ReadToEnd
        Catch ex As Exception
        Finally
            If mStream IsNot Nothing Then mStream.Close()
        End Try
        Return mString
    End Function

    Public Sub FileSave(ByVal mFile As String, ByVal mBytes As Byte())
        ' FileMode.OpenOrCreate does not truncate an existing file, so the old file is removed
        ' first; otherwise stale bytes would remain past the end of shorter new content.
        If FileExists(mFile) Then DeleteFile(mFile)
        Dim mFileStream As New FileStream(mFile, FileMode.OpenOrCreate)
        Dim mBinaryWriter As New BinaryWriter(mFileStream)
        mBinaryWriter.Write(mBytes)

        mBinaryWriter.Close()
        mFileStream.Close()
    End Sub

    ''' <summary>
    ''' This text overload writes through a StreamWriter with its default encoding, after the same
    ''' delete-then-create step as the byte overload.
    ''' </summary>
    Public Sub FileSave(ByVal mFile As String, ByVal mText As String)
        If FileExists(mFile) Then DeleteFile(mFile)
        Dim mFileStream As New FileStream(mFile, FileMode.OpenOrCreate)
        Dim mStreamWriter As New StreamWriter(mFileStream)
        mStreamWriter.Write(mText)
        mStreamWriter.Flush()
        mStreamWriter.Close()
        mFileStream.Close()
    End Sub
    Public Sub FileAppend(ByVal mFile As String, ByVal mText As String)
        ' A missing file is created through FileSave; otherwise the text is added after the
        ' existing content, which is not rewritten.
        If Not FileExists(mFile) Then
            FileSave(mFile, mText)
        Else
            Dim mFileStream As New FileStream(mFile, FileMode.Append)
            Dim mStreamWriter As New StreamWriter(mFileStream)
            mStreamWriter.BaseStream.Seek(0, SeekOrigin.End) 'Set the stream position to the end of the file. 
            mStreamWriter.Write(mText)
            mStreamWriter.Flush()
            mStreamWriter.Close()
            mFileStream.Close()
        End If
    End Sub

    Public Function ReadLine(ByVal mfile As String, ByVal line As Integer) As String
        ' return any line from a text file
        ' return empty string if out of range
        Try
            ' CRLF comes first among the separators, so a Windows line break counts as one
            ' separator and not two; StringSplitOptions.None keeps empty lines, so the numbering
            ' matches the file.
            Dim arr() As String = My.Computer.FileSystem.ReadAllText(mfile, System.Text.Encoding.Default).Split(New String() {vbCrLf, vbCr, vbLf}, StringSplitOptions.None)
            ' Line numbers are one-based, so 1 is the first line; any index outside the array
            ' throws, and the Catch turns that into an empty string.
            If line > 0 Then
                Return arr(line - 1)
            ElseIf line < 0 Then
                ' Negative values count from the end, shifted by one: a file holding a, CRLF, b,
                ' CRLF splits into a, b and an empty string, so -1 maps to index 1 and returns b.
                Return arr(arr.Length + line - 1)
            Else
                ' Zero is not a valid line and yields an empty string.
                Return ""
            End If
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Function SearchInFile(ByVal mFile As String, ByVal sSearchText As String) As Boolean
        Dim sText As String
        ' A missing file throws here, and the search is case-sensitive, unlike SearchInFileCount.
        sText = File.ReadAllText(mFile)
        If sText.IndexOf(sSearchText) < 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Function SearchInFileCount(ByVal mFile As String, ByVal sSearchText As String) As Integer
        Dim TextStr As String = OneGulp(mFile)
        Dim NbStr As Integer
        ' Splitting on the search text gives one more piece than there are matches, so the upper
        ' bound equals the match count: abAB split on b with CompareMethod.Text gives a, A and an
        ' empty string, so the upper bound is 2.
        NbStr = UBound(Split(TextStr, sSearchText, -1, CompareMethod.Text), 1)
        If NbStr >= 0 Then
            Return NbStr
        Else
            Return 0
        End If
    End Function

    Public Sub DeleteLineFromFile(ByVal mFile As String, ByVal lineNumber As Integer)
        ' All lines are read into memory before the writer opens the same path with append set to
        ' False, which truncates the file; reading first is what keeps the content available for
        ' rewriting.
        Dim sContents() As String = System.IO.File.ReadAllLines(mFile)
        Dim swNewFile As New System.IO.StreamWriter(mFile, False)
        Dim r As Integer
        For r = 0 To sContents.Length - 1
            ' lineNumber is zero-based, so 0 removes the first line; a value outside the range
            ' rewrites every line, each ended by WriteLine's own line break.
            If r <> lineNumber Then
                swNewFile.WriteLine(sContents(r))
            End If
        Next
        swNewFile.Close()
        swNewFile.Dispose()
    End Sub

    Public Sub DeleteLineFromFile(ByVal mFile As String, ByVal sEntry As String)
        Dim sContents() As String = System.IO.File.ReadAllLines(mFile)
        Dim swNewFile As New System.IO.StreamWriter(mFile, False)
        Dim r As Integer
        For r = 0 To sContents.Length - 1
            ' Every line that contains sEntry anywhere is dropped, not only the first such line or
            ' an exact match.
            If InStr(sContents(r), sEntry) = 0 Then
                swNewFile.WriteLine(sContents(r))
            End If
        Next
        swNewFile.Close()
        swNewFile.Dispose()
    End Sub

    Public Function FileExists(ByVal mPath As String) As Boolean
        Return System.IO.File.Exists(mPath)
    End Function

    Public Function FileExistsMessage(ByVal ObjSender As Object, Optional ByVal bNullStingAllowed As Boolean = True) As Boolean
        ' ObjSender is late-bound, so any control that exposes text and backcolor works; White
        ' marks an existing file, or an empty box when bNullStingAllowed is True, and LightCoral
        ' marks everything else.
        If IO.File.Exists(ObjSender.text) Then
            ObjSender.backcolor = Color.White
        ElseIf ObjSender.text.length = 0 And bNullStingAllowed Then
            ObjSender.backcolor = Color.White
        Else
            ObjSender.backcolor = Color.LightCoral
        End If
    End Function

    Public Function GetFileExtension(ByVal mPath As String) As String
        Dim mFile As IO.FileInfo = My.Computer.FileSystem.GetFileInfo(mPath)
        ' The extension comes back without its leading dot, for example txt for C:\a\b.txt, and as
        ' an empty string when the name has no extension.
        Return mFile.Extension.TrimStart("."c)

    End Function

    Public Function FolderExists(ByVal mPath As String) As Boolean
        On Error Resume Next
        ' On Error Resume Next keeps any exception from escaping; Directory.Exists itself returns
        ' False for empty or invalid paths.
        Return System.IO.Directory.Exists(mPath)
        Return True
    End Function
    Public Function CheckPath(ByVal mPath As String) As String
        Dim sReturnPath As String = mPath
        ' check if there is % sign in the path name
        ' if there is, look for and replace special names
        ' otherwise return sPath
        If mPath.Contains("%") Then
            ' Each PathReplace call handles only the first pair of percent signs; the recursion
            ' below deals with any later pairs.
            sReturnPath = PathReplace(mPath)
        End If

        ' Recursion continues only while the string both changed and still holds a %, which ends
        ' the loop once nothing more can be replaced; for example, %TEMP%\%DESKTOP% expands in two
        ' passes.
        If sReturnPath <> mPath AndAlso sReturnPath.Contains("%") Then
            sReturnPath = CheckPath(sReturnPath)
        End If
        Return sReturnPath
    End Function

    ''' <summary>
    ''' Replaces the first pair of percent signs and the name between them with a folder path; a
    ''' name not in the list stays as bare text with its signs removed, so %FOO%\x becomes FOO\x.
    ''' </summary>
    Private Function PathReplace(ByVal mPath As String) As String
        Dim sReturnPath As String = ""
        Dim iStart As Integer
        Dim iEnd As Integer
        Dim Tmp As String = ""

        iStart = mPath.IndexOf("%")   ' find the front % sign
        ' The search starts at iStart + 1, so the closing sign is a different one from the opening
        ' sign; when there is no closing sign, IndexOf returns -1.
        iEnd = mPath.IndexOf("%", iStart + 1)  'find the 2nd % sign after the first
        ' if there is a 2nd %, get the substring, if none stop here
        If iEnd > 2 Then
            ' The iEnd > 2 test also rejects very short names at the start: in %A%x, iEnd is 2, so
            ' the string comes back unchanged, while %TEMP% gives iStart 0, iEnd 5 and Tmp TEMP.
            Tmp = mPath.Substring(iStart + 1, iEnd - iStart - 1)
        Else
            Return mPath
        End If

        ' replace any special names with proper names
        Select Case Tmp.ToUpper
            Case "TMP", "TEMP"
                ' The temp path is expanded to its long form, so a short-name form of that folder
                ' does not end up in the result.
                Tmp = GetLongPath(IO.Path.GetTempPath)
            Case "COMMONAPPLICATIONDATA"
                Tmp = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
            Case "LOCALAPPLICATIONDATA"
                Tmp = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
            Case "COMMONDESKTOP"
                Tmp = Environment.GetFolderPath(Environment.SpecialFolder.CommonDesktopDirectory)
            Case "DESKTOP"
                Tmp = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
            Case "COMMONDOCUMENTS"
                Tmp = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments)
            Case "APPLICATIONDATA"
                Tmp = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        End Select

        ' Text before the first % is kept only when some exists; the part after the closing % is
        ' then appended unchanged, separators included.
        If iStart > 0 Then
            sReturnPath = mPath.Substring(0, iStart)
        End If
        ' For %TEMP%\log.txt, iEnd is 5, so the tail is everything from index 6, that is \log.txt,
        ' placed directly after the replacement.
        sReturnPath = sReturnPath & Tmp & mPath.Substring((iEnd + 1), mPath.Length - iEnd - 1)
        Return sReturnPath

    End Function

    Public Function FolderExistsMessage(ByVal ObjSender As Object) As Boolean
        ' Uses the same colouring as FileExistsMessage but for folders, and here an empty box
        ' always counts as valid.
        If System.IO.Directory.Exists(ObjSender.text) Or ObjSender.text.length = 0 Then
            ObjSender.backcolor = Color.White
        Else
            ObjSender.backcolor = Color.LightCoral
        End If
    End Function

    Public Function CreatePath(ByVal mPath As String) As Boolean
        ' CreateDirectory also creates any missing parent folders; existence is checked again
        ' afterwards, so the result tells whether the folder is now there.
        If Not System.IO.Directory.Exists(mPath) Then System.IO.Directory.CreateDirectory(mPath)
        Return System.IO.Directory.Exists(mPath)
    End Function

    Public Function SafeFileName(ByVal mPath As String) As String
        'Checks for the existence of a file and if necessary appends a number to create a safe file Name
        If FileExists(mPath) Then
            ' Each candidate keeps the original folder and extension and inserts a counter before
            ' the extension: for C:\T\a.txt the tries are C:\T\a(1).txt, then C:\T\a(2).txt, and
            ' so on until a name is free.
            Dim sFolder As String = AddBackSlash(GetPathOnly(mPath))
            Dim sExt As String = "." & GetFileExtension(mPath)
            Dim sName As String = GetFileNameOnly(mPath, False)
            Dim n As Integer = 1
            Dim sFile As String = sFolder & sName & "(" & n & ")" & sExt
            Do Until FileExists(sFile) = False
                n = n + 1
                sFile = sFolder & sName & "(" & n & ")" & sExt
            Loop
            Return sFile
        Else
            Return mPath
        End If
    End Function

    Public Function SafeFolderName(ByVal mPath As String) As String
        'Checks for the existence of a folder and if necessary appends a number to create a safe folder Name
        If FolderExists(mPath) Then
            ' GetPathOnly yields the parent folder and GetFileNameOnly the last folder name, so
            ' C:\T\Data is tried as C:\T\Data (1), then C:\T\Data (2); unlike SafeFileName, a
            ' space precedes the counter.
            Dim sFolder As String = AddBackSlash(GetPathOnly(mPath))
            Dim sName As String = GetFileNameOnly(mPath, False)
            Dim n As Integer = 1
            Dim sThisFolder As String = sFolder & sName & " (" & n & ")"
            Do Until FolderExists(sThisFolder) = False
                n = n + 1
                sThisFolder = sFolder & sName & " (" & n & ")"
            Loop
            Return sThisFolder
        Else
            Return mPath
        End If
    End Function

#End Region

#Region "Path & File Naming"

    Public Function GetSpecialFolder(ByVal mFolder As Environment.SpecialFolder) As String
        Return Environment.GetFolderPath(mFolder)
    End Function

    Public Function GetWindowsFolder(Optional ByVal LongPath As Boolean = False) As String
        ' The ANSI API writes the path into this preallocated 200-character buffer and ends it
        ' with a null; StripTerminator then cuts the padding off at that null.
        Dim buffer As String = New String(" "c, 200)
        GetWindowsDirectory(buffer, 200)
        If LongPath Then
            ' LongPath expands any short-name components; both branches drop one trailing
            ' backslash, so the results combine consistently with AddBackSlash.
            Return RemoveBackSlash(GetLongPath(StripTerminator(buffer)))
        Else
            Return RemoveBackSlash(StripTerminator(buffer))
        End If
    End Function

    Public Function GetSystemFolder(Optional ByVal LongPath As Boolean = False) As String
        Dim buffer As String = New String(" "c, 200)
        GetSystemDirectory(buffer, 200)
        If LongPath Then
            Return RemoveBackSlash(GetLongPath(StripTerminator(buffer)))
        Else
            Return RemoveBackSlash(StripTerminator(buffer))
        End If
    End Function

    Public Function GetTempFolder(Optional ByVal LongPath As Boolean = False) As String
        If LongPath Then
            ' Path.GetTempPath ends with a backslash, which both branches remove.
            Return RemoveBackSlash(GetLongPath(IO.Path.GetTempPath))
        Else
            Return RemoveBackSlash(IO.Path.GetTempPath)
        End If
    End Function

    ''' <summary>
    ''' AlternateTempPath defaults to the short form of the temp folder, and mPrefix is passed to
    ''' the API as the name prefix.
    ''' </summary>
    Public Function GetTempFile(Optional ByVal mPrefix As String = "bb", Optional ByVal AlternateTempPath As String = "") As String
        Dim tempFilename As String = New String(" "c, 255)

        If AlternateTempPath = "" Then
            AlternateTempPath = GetTempFolder(False)
        End If

        ' With wUnique set to 0, the API makes up a unique name in that folder and creates an
        ' empty file under it, so the returned path already exists on disk.
        GetTempFileName(AlternateTempPath, mPrefix, 0, tempFilename)
        Return StripTerminator(tempFilename)

    End Function
    Public Function GetShortPath(ByVal LongPath As String) As String
        Dim shortPath As String
        Dim bufsize As Integer = LongPath.Length + 1
        ' The buffer is filled with nulls and sized to the long path plus one character;
        ' StripTerminator then cuts it at the first null after the written name.
        shortPath = New String(Chr(0), LongPath.Length + 1)
        GetShortPathName(LongPath, shortPath, LongPath.Length + 1)
        Return StripTerminator(shortPath)
    End Function

    Public Function GetLongPath(ByVal sShortFilename As String) As String
        Dim lBuffer As Integer
        Dim sLongFilename As String
        Dim sNewBuffer As String
        sNewBuffer = New String(" "c, 1024)
        ' The API copies the long form into the 1024-character space-filled buffer and ends it
        ' with a null; StripTerminator keeps only the text before that null.
        lBuffer = GetLongPathName(sShortFilename, sNewBuffer, sNewBuffer.Length)
        sLongFilename = StripTerminator(sNewBuffer)
        GetLongPath = sLongFilename
    End Function

    Public Function GetFileNameOnly(ByVal mPath As String, Optional ByVal WithExtension As Boolean = True) As String
        Dim mReturnString As String = mPath
        ' Path.GetFileName keeps the extension and GetFileNameWithoutExtension drops it; neither
        ' method checks whether the file exists.
        If WithExtension Then
            'C:\Temp\sample.exe
            mReturnString = Path.GetFileName(mPath)
        Else
            'C:\Temp\sample.exe
            mReturnString = Path.GetFileNameWithoutExtension(mPath)
        End If
        Return mReturnString
    End Function

    Public Function GetPathOnly(ByVal mPath As String, Optional ByVal WithBackslash As Boolean = True) As String
        Dim mReturnString As String = mPath
        ' Both branches take the directory part of mPath; they differ only in whether one trailing
        ' backslash is ensured or one is removed.
        If WithBackslash Then
            'C:\TEMP\
            mReturnString = AddBackSlash(Path.GetDirectoryName(mPath))
        Else
            'C:\TEMP
            mReturnString = RemoveBackSlash(Path.GetDirectoryName(mPath))
        End If
        Return mReturnString
    End Function

    ''' <summary>
    ''' Removing the trailing backslash first makes the last folder look like a file name, so
    ''' GetPathOnly cuts it off: C:\Temp\New Folder\ becomes C:\Temp\.
    ''' </summary>
    Public Function FolderNameOnly(ByVal mPath As String) As String
        ' return C:\Temp\
        ' FilePath C:\Temp\New Folder
        Return GetPathOnly(RemoveBackSlash(mPath))
    End Function

    Public Function AddBackSlash(ByVal mPath As String) As String
        If mPath.EndsWith("\") Then
            Return mPath
        Else
            Return mPath & "\"
        End If
    End Function

    ''' <summary>
    ''' Removes at most one trailing backslash.
    ''' </summary>
    Public Function RemoveBackSlash(ByVal mPath As String) As String
        If mPath.EndsWith("\") Then
            Return mPath.Remove(mPath.Length - 1, 1)
        Else
            Return mPath
        End If
    End Function

    Public Function ChangeExt(ByVal mPath As String, Optional ByVal NewExt As String = "") As String
        ' With the default empty NewExt, Path.ChangeExtension keeps the dot, so a.txt becomes a.;
        ' passing Nothing instead removes the extension and its dot.
        Return Path.ChangeExtension(mPath, NewExt)
    End Function


    Public Function CleanFilename(ByVal sFilename As String, Optional ByVal sChar As String = "", Optional ByVal bIsPath As Boolean = False, Optional ByVal bIsFolder As Boolean = False) As String
        '  Remove any Illegal characters (\/:*?"<>|^) in filename
        '  Replace with sChar if specified
        Dim sReturnFile As String = sFilename

        ' In path mode the name and the folder are cleaned separately, and the folder pattern
        ' leaves backslashes and colons alone, so drive letters and separators survive.
        If bIsPath Then
            sReturnFile = GetFileNameOnly(sFilename)
            ' Every match is replaced by sChar, which defaults to deleting it; in plain name mode,
            ' for example, a:b?.txt with _ becomes a_b_.txt.
            sReturnFile = Regex.Replace(sReturnFile, "[\\/:?*^""<>|]", sChar)
            Dim sPath As String = GetPathOnly(sFilename)
            sPath = Regex.Replace(sPath, "[/?*^""<>|]", sChar)
            sReturnFile = sPath & sReturnFile
        Else
            If bIsFolder Then
                ' Folder mode keeps backslashes, so nested folder names survive, but it still
                ' removes colons.
                sReturnFile = Regex.Replace(sReturnFile, "[/:?*^""<>|]", sChar)
            Else
                sReturnFile = Regex.Replace(sReturnFile, "[\\/:?*^""<>|]", sChar)
            End If
        End If

        Return sReturnFile

    End Function

#End Region

#Region "file & Folder Manipulation"

    Private Function PerformShellAction(ByVal sSource As String, _
                                        ByVal sDestination As String, _
                                        ByVal FO_FUNC As Integer) As Integer
        ' SHFileOperation reads pFrom as a list of names ended by an empty entry, so the source
        ' gets two trailing nulls.
        sSource = sSource & vbNullChar & vbNullChar
        Dim FileOp As SHFILEOPSTRUCT
        Dim Result As Integer

        With FileOp
            .wFunc = FO_FUNC
            .pFrom = sSource
            .pTo = sDestination
            .fFlags = &H14
        End With

        Try
            ' Zero means success; any exception from the call becomes 1, so the wrappers, which
            ' treat only zero as success, report a failure.
            Result = SHFileOperation(FileOp)
        Catch
            Result = 1
        End Try
        Return Result
    End Function


    Public Function CopyFile(ByVal source As String, ByVal dest As String) As Boolean
        Dim res As Boolean
        res = PerformShellAction(source, dest, FO_COPY)
        ' Maps the shell result to True only when it is zero.
        CopyFile = IIf(res = 0, True, False)
    End Function

    Public Function MoveFile(ByVal source As String, ByVal dest As String) As Boolean
        ' CBool of the result is False only for zero, so Not yields True exactly on success;
        ' RenameFile and DeleteFile work the same way.
        Return Not CBool(PerformShellAction(source, dest, FO_MOVE))
    End Function

    Public Function RenameFile(ByVal source As String, ByVal dest As String) As Boolean
        Return Not CBool(PerformShellAction(source, dest, FO_RENAME))
    End Function

    Public Function DeleteFile(ByVal source As String) As Boolean
        ' Deletes through the shell rather than File.Delete; FileSave, SaveResource,
        ' SaveSerializedObject and DeleteFileAfterXDays all delete by way of this method.
        Return Not CBool(PerformShellAction(source, "", FO_DELETE))
    End Function

    Public Function DeleteFileAfterXDays(ByVal iDaysOlder As Integer, ByVal sFolder As String, ByVal sFileExtension As String, Optional ByVal bInclSubFolder As Boolean = False, Optional ByRef dy_ListDeletedFiles As List(Of String) = Nothing) As Double

        '  Delete file after x days unused
        Dim ErrorReport As System.Text.StringBuilder
        Dim bDeleted As Boolean
        ' The list is passed ByRef and created only when missing, so entries already in a caller's
        ' list are kept and are included in the returned count.
        If dy_ListDeletedFiles Is Nothing Then dy_ListDeletedFiles = New List(Of String)
10:     ErrorReport = New System.Text.StringBuilder
20:     ErrorReport.Append("Form1.DeleteFileAfterXDays").AppendLine()
30:     ErrorReport.Append(sFolder).AppendLine()
40:
        Try
            Dim iDateOlderThan As Double
            Dim mySearchOption As System.IO.SearchOption
            Dim foundFiles As System.IO.FileInfo()

50:         If Not System.IO.Directory.Exists(sFolder) Then
60:             Return -1
            End If

80:         mySearchOption = System.IO.SearchOption.TopDirectoryOnly
90:         If bInclSubFolder Then
                ' AllDirectories extends the search to every subfolder.
                mySearchOption = System.IO.SearchOption.AllDirectories
            End If
100:        If Not sFileExtension.Substring(0, 2) = "*." Then
                ' A bare extension becomes a search pattern: log turns into *.log, while *.log is
                ' left unchanged.
                sFileExtension = "*." & sFileExtension
            End If
110:        iDateOlderThan = -iDaysOlder
            '  loop thru the folder and find all
            '  files which we can delete
120:        bDeleted = False
130:        foundFiles = (New System.IO.DirectoryInfo(sFolder)).GetFiles(sFileExtension, mySearchOption)
            ' iDateOlderThan is the negated day count, so with 30 the cutoff is thirty days before
            ' now, and only files last written before that moment are selected.
            Dim files = (From file In foundFiles Where file.LastWriteTime < System.DateTime.Now.AddDays(iDateOlderThan) Select file.FullName).ToArray()

            For Each sEachFile In files
                ' The write time is read before the file is deleted so the log entry can still
                ' show it; each entry holds the path, a tab, that time, a tab, and Delete:
                ' followed by the shell result.
                Dim dLastWrite As Date = File.GetLastWriteTime(sEachFile)
140:            bDeleted = DeleteFile(sEachFile)
150:            dy_ListDeletedFiles.Add(sEachFile & vbTab & dLastWrite & vbTab & "Delete:" & bDeleted.ToString)
160:
            Next
170:
        Catch ex As Exception
180:        ErrorReport.Append("Error line: " & Err.Erl).AppendLine()
190:        ErrorReport.Append(ex.ToString).AppendLine()
200:        clsLog.Eventlog(ErrorReport, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
210:
        End Try
220:    Return dy_ListDeletedFiles.Count
    End Function

#End Region

#Region "Open ayy file with its associated program"

    Public Function OpenDocument(ByVal DocumentFile As String, Optional ByVal ProgramFile As String = "") As Boolean
        Try

            ' Comparing a string with Nothing using = treats Nothing as empty, so the default
            ' empty string also takes this branch, and the document opens with its associated
            ' program.
            If ProgramFile = Nothing Then

                Process.Start(DocumentFile)
            Else
                ' When a program is given, it starts with the document as a single quoted
                ' argument, so a path containing spaces stays one argument.
                Dim startInfo As New ProcessStartInfo()
                With startInfo
                    If Not ProgramFile = Nothing Then .FileName = ProgramFile
                    '  add Quotes around the filename as is also recognized
                    '  by the command line.
                    .Arguments = Chr(34) & DocumentFile & Chr(34)
                    ' start program with command and file
                    ' chr(34) temporary to avoid the issue with "" character
                    .Verb = "open"
                End With
                Process.Start(startInfo)
            End If
            Return True
        Catch ex As Exception
            ' Any failure is shown to the user along with both paths, and the method reports
            ' False.
            MsgBox(ex.Message & vbNewLine & DocumentFile & vbNewLine & ProgramFile)
            Return False
        End Try
    End Function

#End Region

#Region "Image manipulation"

    Public Sub DrawImageTransparently(ByVal g As Graphics, ByVal SourceImg As System.Drawing.Image, ByVal Transcolor As System.Drawing.Color)

        Dim ia As New ImageAttributes()
        ' Because the low and high keys are equal, only pixels of exactly Transcolor become
        ' transparent.
        ia.SetColorKey(Transcolor, Transcolor, ColorAdjustType.Default)
        Dim SourceBitmap As New Bitmap(SourceImg)
        Dim rect As New Rectangle(0, 0, SourceBitmap.Width, SourceBitmap.Height)
        Dim bitmapData As BitmapData = SourceBitmap.LockBits(rect, ImageLockMode.[ReadOnly], SourceBitmap.PixelFormat)
        ' This bitmap wraps the locked pixel memory of SourceBitmap instead of copying it and
        ' reads that memory as 32bpp ARGB, so the stride and layout only line up when
        ' SourceBitmap's pixels are in that format.
        Dim TransparentBitmap As New Bitmap(bitmapData.Width, bitmapData.Height, bitmapData.Stride, PixelFormat.Format32bppArgb, bitmapData.Scan0)
        g.DrawImage(TransparentBitmap, _
                    New Rectangle(0, 0, SourceBitmap.Width, SourceBitmap.Height), _
                    0, 0, SourceBitmap.Width, SourceBitmap.Height, GraphicsUnit.Pixel, ia)
        ' The wrapper is disposed before UnlockBits because its pixels live in the locked buffer,
        ' which stops being valid once it is unlocked.
        TransparentBitmap.Dispose()
        SourceBitmap.UnlockBits(bitmapData)
        SourceBitmap.Dispose()
        ia.Dispose()
    End Sub

    Public Sub FitImageToPicturebox(ByVal mImage As Image, ByVal Pic As PictureBox, ByVal WH As Integer)
        If mImage Is Nothing Then
            Pic.Image = Nothing
        Else
            Dim VertBorder As Integer = 0
            Dim HorBorder As Integer = 0
            Dim ResizedImage As Bitmap = Nothing
            If mImage.Width > mImage.Height Then
                ' The longer side becomes WH and the shorter side keeps the aspect ratio: a
                ' 400x200 image at WH 100 becomes 100x50, and VertBorder (100 - 50) / 2 = 25
                ' centres it vertically.
                ResizedImage = New Bitmap(mImage, WH, WH * (mImage.Height / mImage.Width))
                VertBorder = (WH - ResizedImage.Height) / 2
            ElseIf mImage.Width < mImage.Height Then
                ResizedImage = New Bitmap(mImage, WH * (mImage.Width / mImage.Height), WH)
                HorBorder = (WH - ResizedImage.Width) / 2
            ElseIf mImage.Width = mImage.Height Then
                ResizedImage = New Bitmap(mImage, WH, WH)
            End If
            ' The PictureBox gets a fresh WH by WH canvas cleared to white, and the resized image
            ' is drawn on it at the border offsets.
            Pic.Image = New Bitmap(WH, WH)
            Dim gr As Graphics = Graphics.FromImage(Pic.Image)
            gr.Clear(Color.White)
            gr.DrawImage(ResizedImage, New Point(HorBorder, VertBorder))
            gr.Dispose()
            ResizedImage.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Scales and centres the image the same way as FitImageToPicturebox but returns the square
    ''' bitmap; a Nothing image yields a plain white WH by WH square.
    ''' </summary>
    Public Function ResizeImagetoSquare(ByVal mImage As Image, ByVal WH As Integer) As Image

        Dim VertBorder As Integer = 0
        Dim HorBorder As Integer = 0
        Dim ResizedImage As Bitmap = Nothing
        Dim rr As New Bitmap(WH, WH)
        Dim ggg As Graphics = Graphics.FromImage(rr)
        ggg.Clear(Color.White)
        If Not mImage Is Nothing Then

            If mImage.Width > mImage.Height Then
                ResizedImage = New Bitmap(mImage, WH, WH * (mImage.Height / mImage.Width))
                VertBorder = (WH - ResizedImage.Height) / 2
            ElseIf mImage.Width < mImage.Height Then
                ResizedImage = New Bitmap(mImage, WH * (mImage.Width / mImage.Height), WH)
                HorBorder = (WH - ResizedImage.Width) / 2
            ElseIf mImage.Width = mImage.Height Then
                ResizedImage = New Bitmap(mImage, WH, WH)
            End If
            ggg.DrawImage(ResizedImage, New Point(HorBorder, VertBorder))
        End If
        ggg.Dispose()

        ' ResizedImage stays Nothing when mImage is Nothing, which is why it is checked before
        ' being disposed.
        If ResizedImage IsNot Nothing Then ResizedImage.Dispose()
        Return rr

    End Function

    Public Sub EnsureImage(ByVal Pic As PictureBox)
        ' A missing image, or one whose size differs from the control, is replaced by a blank
        ' bitmap of the control's size; nothing drawn on the old image carries over.
        If Pic.Image Is Nothing Then
            Pic.Image = New Bitmap(Pic.Width, Pic.Height)
        Else
            If Pic.Width <> Pic.Image.Width Or Pic.Height <> Pic.Image.Height Then
                Pic.Image = New Bitmap(Pic.Width, Pic.Height)
            End If
        End If
    End Sub
#End Region

#Region "Resource file functions"

    Public Function StringFromResource(ByVal ResFileName As String) As String
        Dim strContents As String
        Try
            Dim stmReader As IO.Stream
            Dim thisAsm As Assembly = Assembly.GetExecutingAssembly()
            ' Manifest resource names carry the assembly name as a prefix, so callers pass only
            ' the part after it; for example, help.txt is looked up as the assembly name, a dot
            ' and help.txt.
            ResFileName = thisAsm.GetName.Name & "." & ResFileName
            stmReader = thisAsm.GetManifestResourceStream(ResFileName)
            Dim tmpReader As New IO.StreamReader(stmReader)
            strContents = tmpReader.ReadToEnd()
            tmpReader.Close()
            stmReader.Close()
        Catch ex As Exception
            ' Any failure, including a resource that cannot be found, gives an empty string.
            strContents = ""
        End Try

        Return strContents
    End Function

    Public Function ImageFromResource(ByVal ResFileName As String) As Image
        Dim returnIcon As Image
        Dim thisAsm As Assembly = Assembly.GetExecutingAssembly()
        ResFileName = thisAsm.GetName.Name & "." & ResFileName
        Dim stmReader As Stream = thisAsm.GetManifestResourceStream(ResFileName)
        Using tmpImage As Image = Image.FromStream(stmReader)
            ' Copying into a new Bitmap detaches the result from the stream, because an Image
            ' loaded with FromStream needs its stream to stay open for its whole lifetime; the
            ' stream can then be closed.
            returnIcon = New Bitmap(tmpImage)
        End Using
        stmReader.Close()
        Return returnIcon
    End Function

    Public Function IconFromResource(ByVal ResFileName As String) As Icon
        Dim returnIcon As Icon
        Dim thisAsm As Assembly = Assembly.GetExecutingAssembly()
        ResFileName = thisAsm.GetName.Name & "." & ResFileName
        Dim stmReader As Stream = thisAsm.GetManifestResourceStream(ResFileName)
        returnIcon = New Icon(stmReader)
        stmReader.Close()
        Return returnIcon
    End Function

    Public Function BytesFromResource(ByVal ResFileName As String) As Byte()
        Dim thisAsm As Assembly = Assembly.GetExecutingAssembly()
        ResFileName = thisAsm.GetName.Name & "." & ResFileName
        ' There is no handler here: a missing resource leaves stmReader as Nothing, and reading
        ' its Length then throws.
        Dim stmReader As Stream = thisAsm.GetManifestResourceStream(ResFileName)

        ' VB array bounds are upper bounds, so Length - 1 allocates exactly Length bytes for the
        ' single Read call.
        Dim returnBytes(stmReader.Length - 1) As Byte
        stmReader.Read(returnBytes, 0, stmReader.Length)
        stmReader.Close()
        Return returnBytes
    End Function

    Public Sub PlayResourceWav(ByVal ResFileName As String)
        Dim thisAsm As Assembly = Assembly.GetExecutingAssembly()
        ResFileName = thisAsm.GetName.Name & "." & ResFileName
        Dim stmReader As Stream = thisAsm.GetManifestResourceStream(ResFileName)
        Dim returnBytes(stmReader.Length - 1) As Byte
        stmReader.Read(returnBytes, 0, stmReader.Length)
        ' The buffer is pinned so its address stays fixed while PlaySound may still be reading it
        ' from memory.
        Dim hWav As GCHandle = GCHandle.Alloc(returnBytes, GCHandleType.Pinned)
        If PlaySound(returnBytes, 0, 8215) Then
            ' Only once a new sound is accepted is the previously pinned buffer released and
            ' replaced; a rejected sound frees its own handle immediately.
            If mWavHandle.IsAllocated Then mWavHandle.Free()
            mWavHandle = hWav
        Else
            hWav.Free()
        End If
        stmReader.Close()
    End Sub

    Public Function SaveResource(ByVal ResFileName As String, ByVal filename As String)
        ' The target is deleted first and then written through FileSave, which repeats the
        ' existence check before it creates the file.
        If FileExists(filename) Then DeleteFile(filename)
        Dim thisAsm As Assembly = Assembly.GetExecutingAssembly()
        ResFileName = thisAsm.GetName.Name & "." & ResFileName
        Dim stmReader As Stream = thisAsm.GetManifestResourceStream(ResFileName)
        Dim returnBytes(stmReader.Length - 1) As Byte
        stmReader.Read(returnBytes, 0, stmReader.Length)
        stmReader.Close()
        FileSave(filename, returnBytes)
    End Function

#End Region

#Region "String/Byte array/Hash manipulation"


    Public Function StringToBytes(ByVal Data As String) As Byte()
        ' ASCII turns any character above 127 into a question mark, so only plain ASCII text
        ' round-trips through BytesToString.
        Dim mEncoding As System.Text.Encoding = System.Text.Encoding.ASCII
        Return mEncoding.GetBytes(Data)
    End Function

    Public Function BytesToString(ByVal mBytes() As Byte) As String
        Dim mEncoding As System.Text.Encoding = System.Text.Encoding.ASCII
        Return mEncoding.GetString(mBytes)
    End Function

    Public Function UnicodeBytesToString(ByVal mBytes() As Byte) As String
        Dim mEncoding As System.Text.Encoding = System.Text.Encoding.Unicode
        ' Decodes UTF-16 little-endian and drops everything from the first null onward, which
        ' suits fixed-size buffers filled by API calls.
        Return StripTerminator(mEncoding.GetString(mBytes))
    End Function

    Public Function ImageToBytes(ByVal mImg As Image) As Byte()
        If Not mImg Is Nothing Then
            Dim mIn As MemoryStream = New IO.MemoryStream
            ' The image is always encoded as JPEG, so the bytes are a lossy re-encoding and not
            ' the original file; a Nothing image makes the function return Nothing.
            mImg.Save(mIn, ImageFormat.Jpeg)
            Dim imgBytes(mIn.Length - 1) As Byte
            imgBytes = mIn.ToArray

            Return imgBytes

        End If
        '  No case, return nothing
    End Function

    Public Function BytesToImage(ByVal mBytes As Byte()) As Image
        If mBytes.Length <> 0 Then
            ' The stream is left open because an Image built with FromStream needs it for its
            ' lifetime; empty or undecodable bytes give Nothing.
            Dim mereto As New System.IO.MemoryStream(mBytes)
            Try
                BytesToImage = Image.FromStream(mereto)
            Catch
                'Do nothing
            End Try
        End If
        '  No case, return nothing
    End Function

    Public Function GetHash(ByVal mBytes As Byte()) As Byte()
        ' Returns the 16-byte MD5 digest of the bytes.
        Dim mCrypto As New MD5CryptoServiceProvider
        Return mCrypto.ComputeHash(mBytes)
    End Function

    Public Function CompareHashes(ByVal mHash1 As Byte(), ByVal mHash2 As Byte()) As Boolean
        ' Equal Base64 strings mean equal byte arrays, so this compares the two hashes byte for
        ' byte, including their lengths.
        Dim mStr1 As String = Convert.ToBase64String(mHash1)
        Dim mStr2 As String = Convert.ToBase64String(mHash2)
        Return mStr1.Equals(mStr2)
    End Function

    Public Function MakeBase64(ByVal Text As String) As String
        Dim mEncoding As System.Text.Encoding = System.Text.Encoding.ASCII
        ' The text is ASCII-encoded first, so abc becomes the bytes 97, 98 and 99, which encode to
        ' YWJj.
        Dim Bytes As Byte() = mEncoding.GetBytes(Text)
        Return Convert.ToBase64String(Bytes)
    End Function

#End Region

#Region "Generic application functions"

    Public Function IsControlPressed() As Boolean
        ' GetKeyState sets the high bit of its result while the key is down, which makes the Short
        ' negative.
        Return GetKeyState(VK_CONTROL) < 0
    End Function

    Public Sub HandleNumberDecimalOnlyKeyPress(ByRef e As KeyPressEventArgs)
        ' Marking the event as handled discards the key, so only digits, the period and Backspace
        ' get through; a second period is not blocked.
        If Char.IsNumber(e.KeyChar) = False And e.KeyChar.Equals("."c) = False And e.KeyChar.Equals(ControlChars.Back) = False Then
            e.Handled = True
        End If
    End Sub

    Public Sub HandleNumberOnlyKeyPress(ByRef e As KeyPressEventArgs)
        ' The same filter without the period: only digits and Backspace get through.
        If Char.IsNumber(e.KeyChar) = False And e.KeyChar.Equals(ControlChars.Back) = False Then
            e.Handled = True
        End If
    End Sub

    Public Function GetFileSizeString(ByVal zLen As Integer) As String
        If zLen < 1024 Then
            ' The thresholds are powers of 1024: 1536 gives 1.50 KB and 5242880 gives 5.00 MB,
            ' with the decimal separator taken from the current culture.
            GetFileSizeString = Format(zLen, "") & " bytes"
        ElseIf zLen < 1048576 Then
            GetFileSizeString = Format(zLen / 1024, "0.00") & " KB"
        Else
            ' The GB branch applies only above 1024 MB, that is, above 1073741824 bytes; because
            ' zLen is an Integer, it reaches at most about 2 GB.
            If zLen / 1048576 > 1024 Then
                GetFileSizeString = Format(zLen / 1073741824, "0.00") & " GB"
            Else
                GetFileSizeString = Format(zLen / 1048576, "0.00") & " MB"
            End If
        End If
    End Function

    Public Function IsValidEmail(ByVal strIn As String) As Boolean
        Return Regex.IsMatch(strIn, "^([\w-\.]+)@((\[[0-9]{1,3}\.[0-9]{1,3}\.[0-9]{1,3}\.)|(([\w-]+\.)+))([a-zA-Z]{2,4}|[0-9]{1,3})(\]?)$")
    End Function

    Public Function CleanCash(ByVal Cash As String) As String
        ' Non-numeric input gives Nothing; otherwise the text is brought to exactly two decimals
        ' by truncating, not rounding.
        If Not IsNumeric(Cash) Then Return vbNullString
        Dim retval As String = ""
        If Cash.IndexOf(".") = -1 Then
            retval = Cash & ".00"
        Else
            Dim splt() As String = Split(Cash, ".")
            ' Extra decimals are cut, so 12.345 becomes 12.34; a single decimal is padded, so 7.5
            ' becomes 7.50; and a trailing dot gets 00.
            If splt(1).Length > 2 Then
                splt(1) = splt(1).Remove(2, splt(1).Length - 2)
            ElseIf splt(1).Length = 1 Then
                splt(1) = splt(1) & "0"
            ElseIf splt(1).Length = 0 Then
                splt(1) = "00"
            End If
            retval = Join(splt, ".")

        End If
        ' Leading zeros are trimmed, and a leading dot gets one zero back: 007.5 ends as 7.50, and
        ' 0 goes through 0.00 and .00 to end as 0.00.
        retval = retval.TrimStart("0")
        If retval.StartsWith(".") Then
            retval = "0" & retval
        End If
        Return retval
    End Function

    ''' <summary>
    ''' Returns Nothing for non-numeric input; a DecPlaces above zero fixes the decimal count by
    ''' truncating or zero padding, while zero drops the fraction without rounding.
    ''' </summary>
    Public Function CleanNumber(ByVal Num As String, Optional ByVal DecPlaces As Integer = 0) As String
        If Not IsNumeric(Num) Then Return vbNullString
        Dim retval As String = ""
        If DecPlaces > 0 Then
            'number MUST have decimal places to pad
            If Num.IndexOf(".") > -1 Then
                Dim splt() As String = Split(Num, ".")
                If splt(1).Length > DecPlaces Then
                    splt(1) = Left(splt(1), DecPlaces)
                ElseIf splt(1).Length < DecPlaces Then
                    splt(1) = splt(1).PadRight(DecPlaces, "0")
                End If
                retval = Join(splt, ".")
            Else
                ' A whole number gets a dot and DecPlaces zeros: 3 with 2 places pads to a length
                ' of 1 + 1 + 2 = 4, giving 3.00.
                retval = (Num & ".").PadRight(Num.Length + 1 + DecPlaces, "0")
            End If
        Else
            If Num.IndexOf(".") > -1 Then
                Dim splt() As String = Split(Num, ".")
                ' With no decimal places only the integer part is kept, so 12.9 gives 12.
                retval = splt(0)
            Else
                retval = Num
            End If
        End If
        retval = retval.TrimStart("0")
        ' Trimming can leave nothing, as with 0, or 0.5 at zero places; in that case the result is
        ' 0.
        If retval.Trim.Length = 0 Then
            retval = "0"
        End If
        If retval.StartsWith(".") Then
            retval = "0" & retval
        End If
        Return retval
    End Function

    Public Function SQLString(ByVal InPutString As String) As String
        ' Doubles each single quote so the text can sit inside a quoted SQL literal: it's becomes
        ' it''s.
        SQLString = Replace(InPutString, "'", "''")
    End Function

    Public Function AreStringArraysIdentical(ByVal Array1() As String, ByVal Array2() As String) As Boolean
        ' Arrays of different lengths differ; otherwise every position must hold an equal string,
        ' so order matters.
        If Array1.Length <> Array2.Length Then Return False
        For i As Integer = 0 To Array1.Length - 1
            If Array1(i) <> Array2(i) Then Return False
        Next
        Return True
    End Function

#End Region

#Region "Version Functions"
    Public Function VersionString() As String
        Dim fvi As FileVersionInfo = FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly.Location)
        ' Built from the file version resource of the executing assembly, as
        ' major.minor.build.private.
        Return fvi.FileMajorPart & "." & fvi.FileMinorPart & "." & fvi.FileBuildPart & "." & fvi.FilePrivatePart
    End Function


#End Region

#Region "INI Files"

    Public Sub INIWrite(ByVal FileName As String, ByVal Section As String, ByVal Key As String, ByVal Text As String)
        WritePrivateProfileString(Section, Key, Text, FileName)
    End Sub

    Public Function INIRead(ByVal FileName As String, ByVal Section As String, ByVal Key As String, Optional ByVal DefaultValue As String = "") As String
        Dim lString As String
        ' A 255-space buffer receives the value; the API returns the number of characters it
        ' copied, and Left keeps just those.
        lString = Space(255)
        Dim lstring_size As Long
        lstring_size = GetPrivateProfileString(Section, Key, "", _
        lString, Len(lString), FileName)

        lString = Left(lString, lstring_size)
        ' An empty result, whether the key is missing or holds an empty value, is replaced by
        ' DefaultValue.
        If lString.Length = 0 Then lString = DefaultValue
        Return lString
    End Function

    Public Sub INIDeleteSection(ByVal FileName As String, ByVal Section As String)
        DeletePrivateProfileSection(Section, 0, 0, FileName)
    End Sub

    Public Sub INIDeleteKey(ByVal FileName As String, ByVal Section As String, ByVal Key As String)
        ' Passing Nothing as the value deletes the key from the section instead of writing an
        ' empty value.
        WritePrivateProfileString(Section, Key, Nothing, FileName)
    End Sub

    ''' <summary>
    ''' Reads the file line by line: with no Section, each nonblank line, headers included, is
    ''' returned as the upper-cased current section name, the split character and the line; with a
    ''' Section, only key lines are returned, as the key, the split character and the value.
    ''' </summary>
    Public Function INIReadAllSection(ByVal FileName As String, Optional ByVal Section As String = "") As List(Of String)
        Dim tmpLine As String
        Dim sSection As String = ""
        Dim FoundMatch As Boolean
        Dim TmpData As String
        Dim ConfigFile As IO.StreamReader
        ' Because it starts as a match, lines before the first header are also collected, even
        ' when a Section is requested.
        FoundMatch = True '  WE reading all the data, so it's a match

        IniData = New List(Of String)
        ConfigFile = New IO.StreamReader(FileName)

        While ConfigFile.EndOfStream = False

            tmpLine = ConfigFile.ReadLine().Trim
            ' Length And a Boolean is nonzero only when the line is nonempty and the header test
            ' is True, since True converts to a value with all bits set.
            If tmpLine.Length And IsSelection(tmpLine) Then

                sSection = RemoveBrackets(tmpLine)
                ' Section names are compared case-insensitively; a matching header turns
                ' collection on until the next header that does not match.
                If Section.Length > 0 And sSection.ToUpper <> Section.ToUpper Then
                    FoundMatch = False
                Else
                    FoundMatch = True
                End If
            End If

            If tmpLine.Length And FoundMatch Then
                '  Matching data so add to the collection
                If Section.Length > 0 Then
                    If Not IsSelection(tmpLine) Then
                        ' Only the first = separates key from value, and later ones are put back,
                        ' so k=a=b becomes k, the split character, then a=b; a line with no =
                        ' becomes the key followed by the split character alone.
                        Dim parts() As String = tmpLine.Split(CChar(AssignChar))
                        TmpData = parts(0) & SplitChar
                        If parts.Length > 1 Then
                            TmpData = TmpData & parts(1)
                            For i As Integer = 2 To parts.Length - 1
                                TmpData = TmpData & AssignChar & parts(i)
                            Next
                        End If
                        IniData.Add(TmpData)
                    End If
                Else
                    ' Lines before any header get an empty section part.
                    IniData.Add(sSection.ToUpper & SplitChar & tmpLine)
                End If
            End If
        End While

        ConfigFile.Close()
        Return IniData
    End Function

    Public Function INIReadSectionExist(ByVal FileName As String, ByVal sSection As String) As Boolean
        INIReadSectionExist = False
        Dim tmpLine As String
        Dim sSection2 As String = ""
        Dim ConfigFile As IO.StreamReader
        Dim FoundMatch As Boolean = True '  WE reading all the data, so it's a match

        ConfigFile = New IO.StreamReader(FileName)
        While ConfigFile.EndOfStream = False
            tmpLine = ConfigFile.ReadLine().Trim
            If tmpLine.Length And IsSelection(tmpLine) Then
                sSection2 = RemoveBrackets(tmpLine)
                ' Stops at the first header whose name matches case-insensitively; an empty
                ' sSection never matches, so it yields False.
                If sSection.Length > 0 And sSection2.ToUpper = sSection.ToUpper Then
                    INIReadSectionExist = True
                    Exit While
                End If
            End If
        End While
        ConfigFile.Close()

        Return INIReadSectionExist
    End Function

    Private Function GetSelection(ByVal TmpLine As String) As String
        '  Look for a selection within a line
        Dim lDelimPosn As Integer

        ' Returns the text before the split character, which reads the section or key part back
        ' out of an INIReadAllSection entry; an entry that starts with the split character gives
        ' an empty string.
        lDelimPosn = TmpLine.IndexOf(SplitChar)
        If lDelimPosn = 0 Then
            Return ""
        Else
            Return TmpLine.Substring(0, lDelimPosn)
        End If
    End Function

    Private Function IsMatch(ByVal Source As String, ByVal FindStr As String) As Boolean
        ' CompareMethod.Text makes this equality test case-insensitive.
        Return (StrComp(Source, FindStr, CompareMethod.Text) = 0)
    End Function

    Private Function IsSelection(ByVal TempLine As String) As Boolean
        Return (TempLine.StartsWith(SelectionStart) And TempLine.EndsWith(SelectionEnd))
    End Function
    Private Function RemoveBrackets(ByVal TempLine As String) As String
        ' Drops the first and last characters, so [Main] gives Main.
        Return TempLine.Substring(1, TempLine.Length - 2)
    End Function

#End Region

#Region "Listview Find"

    Public Function ListviewFind(ByVal LV As ListView, ByVal FindWhat As String, Optional ByVal WholeItemText As Boolean = False) As Integer
        Dim iRetVal As Integer = -1

        Dim lvF As LVFINDINFO = Nothing
        If WholeItemText Then
            ' LVFI_STRING asks for an exact label match and LVFI_PARTIAL for labels that begin
            ' with FindWhat; the native control searches case-insensitively in both cases.
            lvF.flags = LVFI_STRING
        Else
            lvF.flags = LVFI_PARTIAL
        End If

        lvF.psz = FindWhat
        lvF.lParam = 0
        lvF.pt.X = 0
        lvF.pt.Y = 0
        lvF.vkDirection = 0

        '  Perform the search...
        iRetVal = SendMessage(LV.Handle, LVM_FINDITEM, -1, lvF)
        ' Holds the zero-based index of the first matching item, or -1 when nothing matches; the
        ' wParam of -1 makes the search start at the first item.
        Return iRetVal
    End Function

    Public Function ListviewFindEx(ByVal LV As ListView, ByVal FindWhat As String) As Integer
        ' use in case of multi columns
        Dim iRetVal As Integer = -1

        ' FindItemWithText searches from the start index to the end and includes subitems, so the
        ' last pass, with i = 0, covers the whole list; the first hit ends the loop.
        For i As Integer = LV.Items.Count - 1 To 0 Step -1
            ' Loop through the items in this ListView
            ' Get the item whose label contains 'some text'
            Dim item As ListViewItem = LV.FindItemWithText(FindWhat, True, i)
            If item IsNot Nothing Then
                ' Reports 1 for found rather than the item's index, and -1 otherwise.
                iRetVal = 1
                Exit For
            End If
        Next i
        Return iRetVal
    End Function


#End Region

#Region "Listbox Find"
    Public Function ListboxFind(ByVal LV As ListBox, ByVal FindWhat As String, Optional ByVal WholeItemText As Boolean = False) As Integer
        Dim iRetVal As Integer = -1

        ' An empty FindWhat skips the search; the Length is used here as a Boolean.
        If FindWhat.Length Then
            ' Both exits leave after the first search, so this is a single call: a start index of
            ' -1 searches from the first item, and the result is the match index or -1.
            Do
                If WholeItemText Then
                    iRetVal = LV.FindStringExact(FindWhat, iRetVal)
                Else
                    iRetVal = LV.FindString(FindWhat, iRetVal)
                End If
                If iRetVal <> -1 Then Exit Do
            Loop While iRetVal <> -1

        End If
        Return iRetVal
    End Function

#End Region

#Region "No listview horizontal scrollbar"

    Public Sub NoListviewHScrollbar(ByVal mLV As ListView)
        ' Width only if have vert scroll
        Dim mWidth As Long
        Dim mResult As Long
        ' LVM_GETCOUNTPERPAGE gives how many items fit fully in the visible area; more items than
        ' that means a vertical scroll bar, so its width is subtracted.
        mResult = SendMessage(mLV.Handle, LVM_GETCOUNTPERPAGE, 0, 0)
        If mResult < mLV.Items.Count Then
            mWidth = mLV.Width - SystemInformation.VerticalScrollBarWidth
        Else
            mWidth = mLV.Width
        End If
        ' only do only once
        If mLV.Columns(0).Width <> mWidth Then
            ' Only the first column is sized, so the ListView must have at least one column.
            mLV.Columns(0).Width = mWidth
        End If
    End Sub

#End Region

#Region "Treeview node find at x y"

    Public Function GetNodeAtPoint(ByVal mTV As TreeView, ByVal e As MouseEventArgs) As TreeNode
        Dim Result As TreeNode = Nothing
        Dim hittest As TVHITTESTINFO
        Dim hitTestLocation As Integer
        ' e must carry coordinates relative to the TreeView's client area, as the tree's own mouse
        ' events provide.
        hittest.pt.x = e.X
        hittest.pt.y = e.Y
        hitTestLocation = SendMessage(mTV.Handle, TVM_HITTEST, _
                                      0, hittest)
        ' TVM_HITTEST returns the node handle, or zero when the point is not over any node.
        If (hitTestLocation <> 0) Then
            ' Only hits on the icon, label or state icon count, so a point in the indentation or
            ' to the right of the label yields Nothing.
            If (hittest.flags And TVHT_ONITEM) Then
                Result = TreeNode.FromHandle(mTV, New IntPtr(hitTestLocation))
            End If
        End If
        Return Result
    End Function


#End Region

#Region "Serialization"

    Public Function LoadSerializedObject(ByVal mPath As String) As Object
        ' returns an object 
        ' must then be converted to proper type using DirectCast 

        Dim obj As Object = Nothing

        ' A missing file, an empty file or a failed deserialization all give Nothing.
        If File.Exists(mPath) Then
            '   Is file, now try to deserialize the object
            '   return nothing if error
            Dim binFormatter As New BinaryFormatter
            Dim fs As New FileStream(mPath, FileMode.Open, FileAccess.Read)

            If fs.Length Then
                Try
                    obj = binFormatter.Deserialize(fs)
                Catch ex As Exception
                    'Do nothing
                End Try
            End If
            fs.Close()
        End If

        Return obj
    End Function

    Public Sub SaveSerializedObject(ByVal mPath As String, ByVal obj As Object)
        ' Serialized in memory first: an object that can't be serialized throws and the old file stays.
        Dim binFormatter As New BinaryFormatter
        Dim mBuffer As New MemoryStream
        binFormatter.Serialize(mBuffer, obj)
        ' Deletion goes through the shell; FileMode.Create below would truncate an existing file
        ' in any case.
        If File.Exists(mPath) Then DeleteFile(mPath)

        Dim fs As New FileStream(mPath, FileMode.Create, FileAccess.ReadWrite)
        Try
            ' The Finally block closes the file even when writing the buffer fails.
            mBuffer.WriteTo(fs)
        Finally
            fs.Close()
        End Try
    End Sub

#End Region

    Public Function StripTerminator(ByVal mString As String) As String
        ' Everything from the first null character onward is removed, so a buffer holding a path,
        ' a null and padding keeps only the path; a string with no null comes back unchanged.
        Dim mPos As Integer = mString.IndexOf(ControlChars.NullChar)

        If mPos > -1 Then
            Return mString.Remove(mPos, mString.Length - mPos)
        Else
            Return mString
        End If

    End Function

    Public Function RandomNumber(ByVal Max As Double, ByVal min As Double)
        Randomize()
        ' Rnd lies in [0, 1), so for min 1 and Max 6 the expression spans [1, 7) and Int gives 1
        ' to 6, both ends included; Randomize reseeds on every call.
        Return CInt(Int((Max - min + 1) * Rnd() + min))
    End Function

    Public Function PlainBoboIt(ByVal ToBobo As String) As String
        '*** boboitifying a string.
        Dim BoboIt As String, Crypt As String
        ' Each character code is combined by XOR with the key character at the same position, and
        ' the key wraps around when the input is longer than the key.
        Dim Bobo As Long, Boboit2 As Long
        Crypt = "CryptKeyPlaceholder"
        BoboIt = Space(Len(ToBobo))
        Boboit2 = 1
        For Bobo = 1 To Len(ToBobo)
            ' Resetting the key index after its last character reuses the key cyclically.
            If Boboit2 > Len(Crypt) Then Boboit2 = 1
            Mid(BoboIt, Bobo, 1) = Chr(Asc(Mid(ToBobo, Bobo, 1)) Xor Asc(Mid(Crypt, Boboit2, 1)))
            ' A character equal to its key character would turn into a null, so it is kept
            ' unchanged instead; since XOR undoes itself and this rule applies again on the way
            ' back, running the output through a second time restores the input.
            If Asc(Mid(BoboIt, Bobo, 1)) = 0 Then Mid(BoboIt, Bobo, 1) = Mid(ToBobo, Bobo, 1)
            Boboit2 = Boboit2 + 1
        Next
        PlainBoboIt = BoboIt
    End Function

#Region "Network Access"

    ' Returns True if internet connection present
    ' Returns False if no internet connection present
    Public Function IsNetAvailable() As Boolean
        ' The request object is built only to take the host name from a fixed URL; no HTTP request
        ' is sent.
        Dim oReq As System.Net.HttpWebRequest

        oReq = DirectCast(System.Net.WebRequest.Create("http://www.welbetor.com"), System.Net.HttpWebRequest)

        Dim strHostName As String = oReq.Address.Host
        Try
            ' Availability here means the host name resolves through DNS to at least one address;
            ' a failed lookup or an empty address list throws, which gives False.
            Dim IP As System.Net.IPHostEntry = System.Net.Dns.GetHostByName(strHostName)
            Dim ipaddress As String = IP.AddressList.GetValue(0).ToString
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

#End Region

#Region "Thread Wait"
    Public Sub Wait(ByVal PMillseconds As Integer)
        ' Create a future time at positive offset
        ' from the current time.
        Dim FutureDateTime As DateTime = Now
        ' The end time is fixed once at the start, and the loop below polls the clock against it.
        FutureDateTime = FutureDateTime.AddMilliseconds(PMillseconds)
        Dim CurrentDateTime As DateTime
        Dim Expired As Boolean = False

        ' Loop until time expires.  
        While Expired = False
            CurrentDateTime = Now
            ' The comparison below becomes true upon 
            ' the future time intervening (arriving).
            If CurrentDateTime > FutureDateTime Then
                Expired = True
            End If
            ' DoEvents keeps window messages flowing while the loop spins, so the UI stays
            ' responsive, but event handlers, including ones that call back into this code, can
            ' run before Wait returns.
            Application.DoEvents()
        End While
        ' Reclaim CLR resources by clearing DateTime structs to the default value.
        CurrentDateTime = New DateTime
        FutureDateTime = New DateTime
    End Sub

#End Region

    Public Function isAdministrator() As Boolean
        If My.User.IsAuthenticated Then
            ' The check uses the group name Administrators for the current user as reported by
            ' My.User, and only after that user counts as authenticated.
            If My.User.IsInRole("Administrators") Then
                Return True
            End If
        End If
        Return False
    End Function
End Class
