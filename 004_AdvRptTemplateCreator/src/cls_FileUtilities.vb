''' <summary>
''' Provides a grab-bag of instance helpers for file and folder operations, image scaling,
''' embedded-resource loading, string and number formatting, INI access, list and tree control
''' lookups, binary serialization and a few Win32 calls. Many helpers build on each other: FileSave,
''' SaveResource and SaveSerializedObject call FileExists or DeleteFile before writing, and the path
''' helpers (GetPathOnly, AddBackSlash, GetFileNameOnly, GetFileExtension) feed SafeFileName,
''' SafeFolderName, CopyFile and MoveFile. Win32 calls that fill a string buffer get a pre-filled
''' string, and the result then goes through StripTerminator to cut it at the first NUL. The only
''' shared mutable state is IniData, which INIReadAllSection replaces on every call.
''' </summary>
Public Class cls_FileUtilities

    'Windows functions
    Private Const VK_CONTROL As Short = &H11S
    Private Declare Function GetKeyState Lib "user32" (ByVal nVirtKey As Integer) As Short

    'Sounds
    Private Declare Function PlaySound Lib "winmm.dll" (ByVal pszSound As Byte(), ByVal hMod As Short, ByVal fdwSound As Long) As Boolean

    'Ini stuff
    Private Const SplitChar As String = "€"
    Private Const AssignChar As String = "="
    ''' <summary>
    ''' SelectionStart and SelectionEnd mark a section header line, as tested by IsSelection.
    ''' </summary>
    Private Const SelectionStart As String = "["
    Private Const SelectionEnd As String = "]"
    Private mFilename As String       ' Declare mFilename as a String variable.
    ''' <summary>
    ''' Result list of the most recent INIReadAllSection call; each call assigns a fresh list, so a
    ''' list returned earlier is not changed by later reads.
    ''' </summary>
    Private IniData As List(Of String)

    'LV functions
    Private Const LVM_FIRST As Integer = &H1000
    ''' <summary>
    ''' Asks a list view for the number of fully visible rows, used by NoListviewHScrollbar.
    ''' </summary>
    Private Const LVM_GETCOUNTPERPAGE As Integer = (LVM_FIRST + 40)
    ''' <summary>
    ''' Equals LVM_FIRST + 13; ListviewFind sends it with an LVFINDINFO passed by reference.
    ''' </summary>
    Private Const LVM_FINDITEM As Integer = 4096 + 13
    Private Const LVFI_PARTIAL As Integer = 8
    Private Const LVFI_STRING As Integer = 2
    ''' <summary>
    ''' Overload that passes an LVFINDINFO by reference for LVM_FINDITEM.
    ''' </summary>
    Private Declare Function SendMessage Lib "user32" Alias "SendMessageA" ( _
            ByVal hwnd As IntPtr, ByVal wMsg As Integer, _
            ByVal wParam As Integer, ByRef lParam As LVFINDINFO) _
            As Integer
    ''' <summary>
    ''' Overload for messages whose lParam is a plain integer, as in NoListviewHScrollbar.
    ''' </summary>
    Private Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByRef lParam As Integer) As Integer
    ''' <summary>
    ''' Marshaled field by field to the list view, so the field order and types here fix the layout
    ''' the control reads.
    ''' </summary>
    Public Structure LVFINDINFO
        Dim flags As Integer
        Dim psz As String
        Dim lParam As Integer
        Dim pt As Drawing.Point 'x,y As Single
        Dim vkDirection As Integer

    End Structure

#Region "Messy Stuff"

    'locks a window. use 0 on the window to unlock
    Declare Function LockWindowUpdate Lib "user32" (ByVal hwndLock As Integer) As Integer

    'runs something
    Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hWnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer

    'gets a temp file name
    Private Declare Function GetTempFileName Lib "kernel32" Alias "GetTempFileNameA" (ByVal lpszPath As String, ByVal lpPrefixString As String, ByVal wUnique As Integer, ByVal lpTempFilename As String) As Integer

    ''' <summary>
    ''' Both fill a caller-supplied string buffer of the given size; GetWindowsFolder and
    ''' GetSystemFolder cut off the unused rest.
    ''' </summary>
    Private Declare Function GetSystemDirectory Lib "kernel32" Alias "GetSystemDirectoryA" (ByVal lpBuffer As String, ByVal nSize As Integer) As Integer
    Private Declare Function GetWindowsDirectory Lib "kernel32" Alias "GetWindowsDirectoryA" (ByVal lpBuffer As String, ByVal nSize As Integer) As Integer

#End Region

    'converts a short filename to its long counterpart
    Private Declare Function GetLongPathName Lib "kernel32" Alias "GetLongPathNameA" (ByVal lpszShortPath As String, ByVal lpszLongPath As String, ByVal cchBuffer As Integer) As Integer
    'converts a long filename to its short counterpart
    Private Declare Function GetShortPathName Lib "kernel32" Alias "GetShortPathNameA" (ByVal lpszLongPath As String, ByVal lpszShortPath As String, ByVal cchBuffer As Long) As Integer


#Region "File Stuff"

    ''' <summary>
    ''' Returns the whole text of the file, or an empty string if it cannot be opened or read; the
    ''' Finally block closes the reader on both paths.
    ''' </summary>
    Public Function OneGulp(ByVal mFile As String) As String
        Dim rdr As System.IO.StreamReader = Nothing   'The reader object
        Dim s As String 'The result
        s = ""
        Try
            rdr = System.IO.File.OpenText(mFile)      'Attempt to open the file
            s = rdr.ReadToEnd       'Read the whole file and put it all in s
        Catch ex As Exception
            'File not found
        Finally
            If Not rdr Is Nothing Then
                rdr.Close()
            End If
        End Try
        Return s
    End Function


    ''' <summary>
    ''' An existing file is deleted first (to the Recycle Bin), so OpenOrCreate starts from an empty
    ''' file and no bytes of a longer old file remain after the new data.
    ''' </summary>
    Public Sub FileSave(ByVal mFile As String, ByVal mBytes() As Byte)
        If FileExists(mFile) Then DeleteFile(mFile, True)
        Dim mStream As New System.IO.FileStream(mFile, IO.FileMode.OpenOrCreate)
        Dim mWriter As New System.IO.BinaryWriter(mStream)
        mWriter.Write(mBytes)
        mWriter.Close()
        mStream.Close()
    End Sub

    ''' <summary>
    ''' Same delete-then-create order as the byte overload; the StreamWriter uses its default
    ''' encoding, and Flush pushes buffered text out before the streams close.
    ''' </summary>
    Public Sub FileSave(ByVal mFile As String, ByVal mText As String)
        If FileExists(mFile) Then DeleteFile(mFile, True)
        Dim mStream As New System.IO.FileStream(mFile, IO.FileMode.OpenOrCreate)
        Dim mWriter As New System.IO.StreamWriter(mStream)
        mWriter.Write(mText)
        mWriter.Flush()
        mWriter.Close()
        mStream.Close()
    End Sub

    ''' <summary>
    ''' A missing file is created through FileSave; otherwise Append mode opens at the end, so the
    ''' existing content is kept.
    ''' </summary>
    Public Sub FileAppend(ByVal mFile As String, ByVal mText As String)
        If FileExists(mFile) = False Then
            FileSave(mFile, mText)
        Else
            Dim mStream As New System.IO.FileStream(mFile, IO.FileMode.Append)
            Dim mWriter As New System.IO.StreamWriter(mStream)
            mWriter.BaseStream.Seek(0, IO.SeekOrigin.End)
            mWriter.Write(mText)
            mWriter.Flush()
            mWriter.Close()
            mStream.Close()
        End If
    End Sub

    'returns a line from a file
    Public Function ReadLine(ByVal mfile As String, ByVal line As Integer) As String
        Try
            ' Splits on CRLF only. Positive numbers count from 1 at the top, negative ones from
            ' the bottom: text "a" CRLF "b" CRLF splits to {"a","b",""}, so -1 gives index 1, "b".
            ' Out-of-range numbers throw and fall to the Catch, which returns an empty string.
            Dim s() As String = My.Computer.FileSystem.ReadAllText(mfile, System.Text.Encoding.Default).Split(New String() {vbCrLf}, StringSplitOptions.None)
            If line > 0 Then
                Return s(line - 1)
            ElseIf line < 0 Then
                Return s(s.Length + line - 1)
            Else
                Return ""
            End If
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Function SearchInFile(ByVal mFile As String, ByVal sSearchText As String) As Boolean
        ' Reads the entire file and uses a case-sensitive IndexOf; an empty search text always
        ' counts as found.
        Dim strTextFile As String = IO.File.ReadAllText(mFile)
        If strTextFile.IndexOf(sSearchText) < 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    Public Function FileExists(ByVal mPath As String) As Boolean
        Return IO.File.Exists(mPath)
    End Function

    Public Function GetFileExtension(ByVal mPath As String) As String
        Dim mInfo As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(mPath)
        ' FileInfo.Extension includes the dot; trimming it gives "txt" for "a.txt" and an empty
        ' string for a name with no extension.
        Dim retStr As String = mInfo.Extension.TrimStart("."c)
        Return retStr
    End Function

    Public Function FolderExists(ByVal mPath As String) As Boolean
        Return IO.Directory.Exists(mPath)
    End Function

    ''' <summary>
    ''' Returns True when the folder exists afterwards, whether it was already there or was just
    ''' created; CreateDirectory also builds missing parent folders.
    ''' </summary>
    Public Function CreatePath(ByVal mPath As String) As Boolean
        If IO.Directory.Exists(mPath) = False Then
            IO.Directory.CreateDirectory(mPath)
        End If
        Return IO.Directory.Exists(mPath)
    End Function

    ''' <summary>
    ''' For an existing "C:\out\report.txt" it tries "C:\out\report(1).txt", then "(2)" and so on,
    ''' and returns the first name not on disk; a path that does not exist is returned unchanged.
    ''' </summary>
    Public Function SafeFileName(ByVal mPath As String) As String
        If FileExists(mPath) = True Then
            Dim mFolder As String = AddBackSlash(GetPathOnly(mPath))
            Dim mExt As String = GetFileExtension(mPath)
            Dim mFile As String = GetFileNameOnly(mPath, False)
            Dim i As Integer = 1
            Dim sRet As String = mFolder & mFile & "(" & i & ")." & mExt
            Do While FileExists(sRet) = True
                i += 1 : sRet = mFolder & mFile & "(" & i & ")." & mExt
            Loop
            Return sRet
        Else
            Return mPath
        End If
    End Function

    ''' <summary>
    ''' Works like SafeFileName but puts a space before the counter and uses no extension: an
    ''' existing "C:\out\data" becomes "C:\out\data (1)", then "data (2)".
    ''' </summary>
    Public Function SafeFolderName(ByVal mPath As String) As String
        If FolderExists(mPath) = True Then
            Dim mFolder As String = AddBackSlash(GetPathOnly(mPath))

            Dim mDir As String = GetFileNameOnly(mPath, False)
            Dim i As Integer = 1
            Dim sRet As String = mFolder & mDir & " (" & i & ")"
            Do While FolderExists(sRet) = True
                i += 1 : sRet = mFolder & mDir & " (" & i & ")"
            Loop
            Return sRet
        Else
            Return mPath
        End If
    End Function

    Public Function GetSpecialFolder(ByVal mFolder As Environment.SpecialFolder) As String
        Return Environment.GetFolderPath(mFolder)
    End Function

    ''' <summary>
    ''' The API writes the path and a NUL into the 200-space buffer; StripTerminator cuts at the NUL
    ''' and RemoveBackSlash drops any trailing separator. With LongPath the result also goes through
    ''' GetLongPath.
    ''' </summary>
    Public Function GetWindowsFolder(Optional ByVal LongPath As Boolean = False) As String
        Dim sFolder As String = New String(Convert.ToChar(" "), 200)
        Call GetWindowsDirectory(sFolder, 200)
        If LongPath Then
            Return RemoveBackSlash(GetLongPath(StripTerminator(sFolder)))
        Else
            Return RemoveBackSlash(StripTerminator(sFolder))
        End If
    End Function

    ''' <summary>
    ''' Same buffer handling as GetWindowsFolder, for the system folder.
    ''' </summary>
    Public Function GetSystemFolder(Optional ByVal LongPath As Boolean = False) As String
        Dim sFolder As String = New String(Convert.ToChar(" "), 200)
        Call GetSystemDirectory(sFolder, 200)
        If LongPath Then
            Return RemoveBackSlash(GetLongPath(StripTerminator(sFolder)))
        Else
            Return RemoveBackSlash(StripTerminator(sFolder))
        End If
    End Function

    ''' <summary>
    ''' Path.GetTempPath ends with a separator, which RemoveBackSlash removes so that callers can
    ''' append their own.
    ''' </summary>
    Public Function GetTempFolder(Optional ByVal LongPath As Boolean = False) As String
        If LongPath Then
            Return RemoveBackSlash(GetLongPath(System.IO.Path.GetTempPath))
        Else
            Return RemoveBackSlash(System.IO.Path.GetTempPath)
        End If
    End Function

    ''' <summary>
    ''' With wUnique 0 the API creates an empty, uniquely named file in the folder and writes its
    ''' full name into the 255-space buffer, so the returned path already exists on disk. An empty
    ''' AlternateTempPath falls back to the temp folder.
    ''' </summary>
    Public Function GetTempFile(Optional ByVal mPrefix As String = "bb", Optional ByVal AlternateTempPath As String = "") As String
        Dim tmpPath As String = New String(Convert.ToChar(" "), 255)
        If AlternateTempPath = "" Then AlternateTempPath = GetTempFolder(False)
        Call GetTempFileName(AlternateTempPath, mPrefix, 0, tmpPath)
        Return StripTerminator(tmpPath)
    End Function

    ''' <summary>
    ''' The buffer holds the input length plus one for the terminator; StripTerminator trims it to
    ''' the name the API wrote.
    ''' </summary>
    Public Function GetShortPath(ByVal LongPath As String) As String
        Dim lLen As Integer, sShortPath As String
        lLen = LongPath.Length + 1
        sShortPath = New String(ControlChars.NullChar, LongPath.Length + 1)
        Call GetShortPathName(LongPath, sShortPath, LongPath.Length + 1)
        Return StripTerminator(sShortPath)
    End Function

    ''' <summary>
    ''' The API writes the long form and a NUL into the 1024-space buffer; StripTerminator keeps the
    ''' text before the NUL.
    ''' </summary>
    Public Function GetLongPath(ByVal sShortFilename As String) As String
        Dim lLen As Integer, sLongFilename As String
        sLongFilename = New String(Convert.ToChar(" "), 1024)
        lLen = GetLongPathName(sShortFilename, sLongFilename, sLongFilename.Length)
        Return StripTerminator(sLongFilename)
    End Function

    Public Function GetFileNameOnly(ByVal mPath As String, Optional ByVal WithExtension As Boolean = True) As String
        Dim mRet As String = mPath
        If WithExtension = True Then mRet = System.IO.Path.GetFileName(mPath) Else mRet = System.IO.Path.GetFileNameWithoutExtension(mPath)
        Return mRet
    End Function

    ''' <summary>
    ''' For "C:\a\b.txt" this returns "C:\a\", or "C:\a" when WithBackslash is False.
    ''' </summary>
    Public Function GetPathOnly(ByVal mPath As String, Optional ByVal WithBackslash As Boolean = True) As String
        Dim mRet As String = mPath
        If WithBackslash Then
            mRet = AddBackSlash(System.IO.Path.GetDirectoryName(mPath))
        Else
            mRet = RemoveBackSlash(System.IO.Path.GetDirectoryName(mPath))
        End If
        Return mRet
    End Function
    ''' <summary>
    ''' A trailing backslash is dropped first so that the last folder counts as the name: "C:\a\b\"
    ''' gives "C:\a\", the parent folder with a trailing backslash.
    ''' </summary>
    Public Function FolderNameOnly(ByVal mPath As String) As String
        Return GetPathOnly(RemoveBackSlash(mPath))
    End Function

    Public Function AddBackSlash(ByVal mPath As String) As String
        If mPath.EndsWith("\") = True Then Return mPath
        Return mPath & "\"
    End Function

    Public Function RemoveBackSlash(ByVal mPath As String) As String
        If mPath.EndsWith("\") Then
            Return mPath.Remove(mPath.Length - 1, 1)
        Else
            Return mPath
        End If
    End Function

    Public Function ChangeExt(ByVal mPath As String, Optional ByVal NewExt As String = "") As String
        Return System.IO.Path.ChangeExtension(mPath, NewExt)
    End Function

    ''' <summary>
    ''' Replaces each character of the class with sChar, or removes it when sChar is empty:
    ''' "a:b?.txt" becomes "ab.txt". In path mode the name part is cleaned with the full class,
    ''' while the folder part keeps the backslash and colon so that drive letters and separators
    ''' survive; GetPathOnly's trailing backslash joins the two parts.
    ''' </summary>
    Public Function CleanFilename(ByVal sFilename As String, Optional ByVal sChar As String = "", Optional ByVal bIsPath As Boolean = False) As String
        Dim s As String = sFilename
        If bIsPath Then
            s = GetFileNameOnly(sFilename)
            s = System.Text.RegularExpressions.Regex.Replace(s, "[\\/:?*^""<>|]", sChar)
            Dim spath As String = GetPathOnly(sFilename)
            spath = System.Text.RegularExpressions.Regex.Replace(spath, "[/?*^""<>|]", sChar)
            Return spath & s
        Else
            Return System.Text.RegularExpressions.Regex.Replace(s, "[\\/:?*^""<>|]", sChar)
        End If
    End Function

    ''' <summary>
    ''' Returns False if any target file already exists, because overwrite is off; any other error
    ''' also gives False.
    ''' </summary>
    Public Function CopyDirectory(ByVal source As String, ByVal dest As String) As Boolean
        Try
            My.Computer.FileSystem.CopyDirectory(source, dest, False)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' strSource is a folder plus one of four pattern kinds: "*.*" matches every file, "name.*" any
    ''' extension of one name, "*.ext" one extension, and anything else an exact name. Names are
    ''' upper-cased before comparing, so matching ignores case, and existing targets are
    ''' overwritten. strDestination is a folder that is created if missing.
    ''' </summary>
    Public Function CopyFile(ByVal strSource As String, ByVal strDestination As String) As Boolean
10:
        Try
20:
            If My.Computer.FileSystem.DirectoryExists(strDestination) = False Then
30:
                My.Computer.FileSystem.CreateDirectory(strDestination)
40:
            End If

50:
            Dim sPath As String = GetPathOnly(strSource)

60:
            Dim sSearchString1 As String = GetFileNameOnly(strSource).ToUpper

70:
            Dim sFileName As String = GetFileNameOnly(strSource, False).ToUpper

80:

            Dim sExt As String

90:
            ' A trailing ".*" marks the any-extension case; this Substring needs the source to be
            ' at least two characters long.
            If strSource.Substring(strSource.Length - 2, 2) = ".*" Then

100:
                sExt = "*"

110:
            Else

120:
                sExt = GetFileExtension(strSource).ToUpper

130:
            End If


140:

            Dim sFName As String
            Dim sSearchString As String
            Dim sFExt As String


150:
160:
170:
            Dim folder As New System.IO.DirectoryInfo(sPath)
            ' Only the top folder is scanned; subfolders are not visited.
            For Each file As System.IO.FileInfo In folder.GetFiles()

180:
                ' Files named exactly Thumbs.db are skipped.
                If file.Name <> "Thumbs.db" Then

190:
                    sSearchString = GetFileNameOnly(file.Name).ToUpper

200:
                    sFName = GetFileNameOnly(file.Name, False).ToUpper

210:
                    sFExt = GetFileExtension(file.Name).ToUpper
220:
                    ' The order of the branches matters: "*.*" is tested first, so its "*" name
                    ' and "*" extension are never compared field by field. For the pattern
                    ' "*.TXT", sFileName is "*" and sExt is "TXT", so REPORT.TXT matches the third
                    ' branch.
                    If sSearchString1 = "*.*" Then
230:
                        file.CopyTo(strDestination & "\" & file.Name, True)
240:
                    ElseIf sExt = "*" And sFileName = sFName Then
250:
                        file.CopyTo(strDestination & "\" & file.Name, True)

260:
                    ElseIf sFileName = "*" And sExt = sFExt Then
270:
                        file.CopyTo(strDestination & "\" & file.Name, True)

280:
                    ElseIf sSearchString1 = sSearchString Then
290:
                        file.CopyTo(strDestination & "\" & file.Name, True)

300:
                    End If
310:

                End If

320:
            Next

330:

            ' Any exception stops the loop and returns False; files copied before it stay in
            ' place.
            Return True
        Catch ex As Exception
350:
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Uses the same pattern rules as CopyFile, but moves the files instead of copying them.
    ''' </summary>
    Public Function MoveFile(ByVal strSource As String, ByVal strDestination As String) As Boolean
10:
        Try
20:
            If My.Computer.FileSystem.DirectoryExists(strDestination) = False Then
30:
                My.Computer.FileSystem.CreateDirectory(strDestination)
40:
            End If

50:
            Dim sPath As String = GetPathOnly(strSource)

60:
            Dim sSearchString1 As String = GetFileNameOnly(strSource).ToUpper

70:
            Dim sFileName As String = GetFileNameOnly(strSource, False).ToUpper

80:

            Dim sExt As String

90:
            If strSource.Substring(strSource.Length - 2, 2) = ".*" Then

100:
                sExt = "*"

110:
            Else

120:
                sExt = GetFileExtension(strSource).ToUpper

130:
            End If


140:

            Dim sFName As String
            Dim sSearchString As String
            Dim sFExt As String


150:
160:
170:
            Dim folder As New System.IO.DirectoryInfo(sPath)
            For Each file As System.IO.FileInfo In folder.GetFiles()

180:
                If file.Name <> "Thumbs.db" Then

190:
                    sSearchString = GetFileNameOnly(file.Name).ToUpper

200:
                    sFName = GetFileNameOnly(file.Name, False).ToUpper

210:
                    sFExt = GetFileExtension(file.Name).ToUpper
220:
                    If sSearchString1 = "*.*" Then
230:
                        ' MoveTo has no overwrite option, so an existing target throws and ends
                        ' the loop with False, while files already moved stay moved.
                        file.MoveTo(strDestination & "\" & file.Name)
240:
                    ElseIf sExt = "*" And sFileName = sFName Then
250:
                        file.MoveTo(strDestination & "\" & file.Name)

260:
                    ElseIf sFileName = "*" And sExt = sFExt Then
270:
                        file.MoveTo(strDestination & "\" & file.Name)

280:
                    ElseIf sSearchString1 = sSearchString Then
290:
                        file.MoveTo(strDestination & "\" & file.Name)
300:
                    End If
310:

                End If

320:
            Next

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Only the file name of dest is used, so the file keeps its folder: ("C:\a\x.txt",
    ''' "D:\b\y.txt") gives "C:\a\y.txt".
    ''' </summary>
    Public Function RenameFile(ByVal source As String, ByVal dest As String) As Boolean
        Try
            Dim Filename As String = GetFileNameOnly(dest)
            My.Computer.FileSystem.RenameFile(source, Filename)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns False instead of throwing on any error, including a cancelled dialog, because
    ''' ThrowException turns the cancel into an exception that is caught here.
    ''' </summary>
    Public Function DeleteFile(ByVal source As String, Optional ByVal bSendToRecycleBin As Boolean = True) As Boolean
        Try
            If bSendToRecycleBin Then
                My.Computer.FileSystem.DeleteFile(source, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.SendToRecycleBin, FileIO.UICancelOption.ThrowException)
            Else
                My.Computer.FileSystem.DeleteFile(source, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently, FileIO.UICancelOption.ThrowException)
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region

#Region "Image Stuff"

    ''' <summary>
    ''' Copies the image into a Bitmap, wraps the locked pixel memory in a second Bitmap read as
    ''' 32-bit ARGB, and draws that with a colour key so that pixels of exactly Transcolor are left
    ''' undrawn.
    ''' </summary>
    Public Sub DrawImageTransparently(ByVal g As Graphics, ByVal SourceImg As Image, ByVal Transcolor As Color)
        Dim drawAttr As New System.Drawing.Imaging.ImageAttributes
        drawAttr.SetColorKey(Transcolor, Transcolor, System.Drawing.Imaging.ColorAdjustType.Default)
        Dim bmp As New Bitmap(SourceImg)
        Dim Rect As New Rectangle(0, 0, bmp.Width, bmp.Height)
        Dim bmpdata As Imaging.BitmapData = bmp.LockBits(Rect, Imaging.ImageLockMode.ReadOnly, bmp.PixelFormat)
        Dim bp As New Bitmap(bmpdata.Width, bmpdata.Height, bmpdata.Stride, Imaging.PixelFormat.Format32bppArgb, bmpdata.Scan0)
        g.DrawImage(bp, New Rectangle(0, 0, bmp.Width, bmp.Height), _
                                            0, 0, bmp.Width, bmp.Height, GraphicsUnit.Pixel, drawAttr)
        ' bp shares the locked memory through Scan0, so it is disposed before UnlockBits releases
        ' that memory.
        bp.Dispose()
        bmp.UnlockBits(bmpdata)
        bmp.Dispose()
        drawAttr.Dispose()
    End Sub

    ''' <summary>
    ''' Scales the longer side to WH, keeps the aspect ratio and centres the result on a white WH by
    ''' WH canvas: a 400 by 200 image with WH 100 becomes 100 by 50, drawn at y 25. A Nothing image
    ''' clears the box.
    ''' </summary>
    Public Sub FitImageToPicturebox(ByVal mImage As Image, ByVal Pic As PictureBox, ByVal WH As Integer)
        If mImage Is Nothing Then
            Pic.Image = Nothing
            Exit Sub
        End If
        Dim dst_x As Integer = 0, dst_y As Integer = 0
        Dim bm As Bitmap = Nothing

        If mImage.Width > mImage.Height Then
            bm = New Bitmap(mImage, WH, Convert.ToInt32(WH * (mImage.Height / mImage.Width)))
            ' The division yields a Double that is rounded to an Integer on assignment, so an odd
            ' margin of 67 gives 34.
            dst_y = (WH - bm.Height) / 2
        ElseIf mImage.Width < mImage.Height Then
            bm = New Bitmap(mImage, Convert.ToInt32(WH * (mImage.Width / mImage.Height)), WH)
            dst_x = (WH - bm.Width) / 2
        ElseIf mImage.Width = mImage.Height Then
            bm = New Bitmap(mImage, WH, WH)
        End If
        ' A fresh canvas is made on each call, so the previous picture is never drawn over.
        Pic.Image = New Bitmap(WH, WH)

        Dim gr As Graphics = Graphics.FromImage(Pic.Image)
        gr.Clear(Color.White)
        gr.DrawImage(bm, New Point(dst_x, dst_y))
        gr.Dispose()
        bm.Dispose()
    End Sub

    ''' <summary>
    ''' Same scaling and centring as FitImageToPicturebox, but it returns a new image; a Nothing
    ''' input gives a plain white square.
    ''' </summary>
    Public Function ResizeImagetoSquare(ByVal mImage As Image, ByVal WH As Integer) As Image
        Dim dst_x As Integer = 0, dst_y As Integer = 0
        Dim bm As Bitmap = Nothing
        Dim NewImg As New Bitmap(WH, WH)
        Dim gr As Graphics = Graphics.FromImage(NewImg)
        gr.Clear(Color.White)
        If Not mImage Is Nothing Then
            If mImage.Width > mImage.Height Then
                bm = New Bitmap(mImage, WH, Convert.ToInt32(WH * (mImage.Height / mImage.Width)))
                dst_y = (WH - bm.Height) / 2
            ElseIf mImage.Width < mImage.Height Then
                bm = New Bitmap(mImage, Convert.ToInt32(WH * (mImage.Width / mImage.Height)), WH)
                dst_x = (WH - bm.Width) / 2
            ElseIf mImage.Width = mImage.Height Then
                bm = New Bitmap(mImage, WH, WH)
            End If
            gr.DrawImage(bm, New Point(dst_x, dst_y))
        End If
        gr.Dispose()
        If bm IsNot Nothing Then bm.Dispose()
        Return NewImg
    End Function

    ''' <summary>
    ''' Puts in a blank bitmap of the box size when there is no image or its size differs, so
    ''' drawing code gets a surface that matches the control.
    ''' </summary>
    Public Sub EnsureImage(ByVal Pic As PictureBox)
        If Pic.Image Is Nothing Then
            Pic.Image = New Bitmap(Pic.Width, Pic.Height)
        ElseIf Not Pic.Width = Pic.Image.Width Or Not Pic.Height = Pic.Image.Height Then
            Pic.Image = New Bitmap(Pic.Width, Pic.Height)
        End If
    End Sub

#End Region

#Region "Resource Management"

    ''' <summary>
    ''' Manifest resource names are prefixed with the assembly name: for an assembly named App,
    ''' "help.txt" is looked up as "App.help.txt". Any failure, including a missing resource,
    ''' returns an empty string.
    ''' </summary>
    Public Function StringFromResource(ByVal ResFileName As String) As String
        Try
            Dim mAsm As System.Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()
            ResFileName = mAsm.GetName.Name & "." & ResFileName
            Dim mStream As System.IO.Stream = mAsm.GetManifestResourceStream(ResFileName)
            Dim mReader As New IO.StreamReader(mStream)
            Dim mRet As String = mReader.ReadToEnd
            mReader.Close()
            mStream.Close()

            Return mRet
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' There is no Try here, so a missing resource throws. The bytes go into a separate
    ''' MemoryStream because Image.FromStream needs its stream for the image's lifetime, which lets
    ''' ResStream be closed.
    ''' </summary>
    Public Function ImageFromResource(ByVal ResFileName As String) As Image
        Dim ResAsm As System.Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()
        ResFileName = ResAsm.GetName.Name & "." & ResFileName
        Dim ResStream As System.IO.Stream = ResAsm.GetManifestResourceStream(ResFileName)
        Dim mBytes(Convert.ToInt32(ResStream.Length) - 1) As Byte
        ResStream.Read(mBytes, 0, Convert.ToInt32(ResStream.Length))
        ImageFromResource = Image.FromStream(New IO.MemoryStream(mBytes))
        ResStream.Close()
    End Function

    ''' <summary>
    ''' Same name prefixing; the icon is built straight from the resource stream before that stream
    ''' is closed.
    ''' </summary>
    Public Function IconFromResource(ByVal ResFileName As String) As Icon
        Dim ResAsm As System.Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()
        ResFileName = ResAsm.GetName.Name & "." & ResFileName
        Dim ResStream As System.IO.Stream = ResAsm.GetManifestResourceStream(ResFileName)
        IconFromResource = New Icon(ResStream)
        ResStream.Close()
    End Function

    ''' <summary>
    ''' Reads the whole resource into an array sized from the stream length; a missing resource
    ''' throws.
    ''' </summary>
    Public Function BytesFromResource(ByVal ResFileName As String) As Byte()
        Dim ResAsm As System.Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()
        ResFileName = ResAsm.GetName.Name & "." & ResFileName
        Dim ResStream As System.IO.Stream = ResAsm.GetManifestResourceStream(ResFileName)
        Dim mRet(Convert.ToInt32(ResStream.Length) - 1) As Byte
        ResStream.Read(mRet, 0, Convert.ToInt32(ResStream.Length))
        ResStream.Close()
        Return mRet
    End Function

    ''' <summary>
    ''' Loads the resource bytes as BytesFromResource does and hands the buffer to PlaySound with a
    ''' fixed flag value.
    ''' </summary>
    Public Sub PlayResourceWav(ByVal ResFileName As String)
        Dim ResAsm As System.Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()
        ResFileName = ResAsm.GetName.Name & "." & ResFileName
        Dim ResStream As System.IO.Stream = ResAsm.GetManifestResourceStream(ResFileName)
        Dim mRet(Convert.ToInt32(ResStream.Length) - 1) As Byte
        ResStream.Read(mRet, 0, Convert.ToInt32(ResStream.Length))
        PlaySound(mRet, 0, 8214)
        ResStream.Close()
    End Sub

    ''' <summary>
    ''' Writes through FileSave after removing any old file; returns True whenever no exception is
    ''' thrown.
    ''' </summary>
    Public Function SaveResource(ByVal ResFileName As String, ByVal filename As String) As Boolean
        If FileExists(filename) Then DeleteFile(filename, True)
        Dim mAssembly As System.Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()
        ResFileName = mAssembly.GetName.Name & "." & ResFileName
        Dim mStream As System.IO.Stream = mAssembly.GetManifestResourceStream(ResFileName)
        Dim mByte(Convert.ToInt32(mStream.Length) - 1) As Byte
        mStream.Read(mByte, 0, Convert.ToInt32(mStream.Length))
        mStream.Close()
        FileSave(filename, mByte)
        Return True
    End Function

    ''' <summary>
    ''' Uses ASCII encoding, so characters above 127 become '?'.
    ''' </summary>
    Public Function StringToBytes(ByVal Data As String) As Byte()
        Dim enc As System.Text.Encoding = System.Text.Encoding.ASCII
        Return enc.GetBytes(Data)
    End Function

    Public Function BytesToString(ByVal mBytes As Byte()) As String
        Dim enc As System.Text.Encoding = System.Text.Encoding.ASCII
        Return enc.GetString(mBytes)
    End Function

    ''' <summary>
    ''' Decodes UTF-16 and keeps only the text before the first NUL, the way Win32 buffers are
    ''' returned.
    ''' </summary>
    Public Function UnicodeBytesToString(ByVal mBytes As Byte()) As String
        Dim enc As System.Text.Encoding = System.Text.Encoding.Unicode
        Return StripTerminator(enc.GetString(mBytes))
    End Function

    ''' <summary>
    ''' Re-encodes the image as JPEG whatever its source format, so transparency and exact pixel
    ''' values are not kept.
    ''' </summary>
    Public Function ImageToBytes(ByVal mImg As Image) As Byte()
        If Not mImg Is Nothing Then
            Dim mStream As New System.IO.MemoryStream
            mImg.Save(mStream, System.Drawing.Imaging.ImageFormat.Jpeg)
            Dim mRet(Convert.ToInt32(mStream.Length) - 1) As Byte
            mRet = mStream.ToArray
            Return mRet
        Else
            ImageToBytes = Nothing
        End If

    End Function

    ''' <summary>
    ''' Returns Nothing for an empty array or for bytes that are not an image. The MemoryStream is
    ''' left open because the image keeps reading from it.
    ''' </summary>
    Public Function BytesToImage(ByVal mBytes() As Byte) As Image
        If mBytes.Length <> 0 Then
            Dim mStream As New System.IO.MemoryStream(mBytes)
            Try
                Return Image.FromStream(mStream)
            Catch ex As Exception

            End Try
            Return Nothing
        Else
            BytesToImage = Nothing
        End If
    End Function

    ''' <summary>
    ''' Computes an MD5 digest, which is always 16 bytes.
    ''' </summary>
    Public Function GetHash(ByVal mBytes() As Byte) As Byte()
        Dim md5 As New Security.Cryptography.MD5CryptoServiceProvider
        Return md5.ComputeHash(mBytes)
    End Function

    Public Function CompareHashes(ByVal mHash1() As Byte, ByVal mHash2() As Byte) As Boolean
        ' Compares the hyphenated hex text of both arrays, such as "0A-FF", which is equal only
        ' when the lengths and every byte match.
        Return BitConverter.ToString(mHash1).Equals(BitConverter.ToString(mHash2))
    End Function

    ''' <summary>
    ''' Encodes the text as ASCII and then as Base64: "Hi" gives "SGk=".
    ''' </summary>
    Public Function MakeBase64(ByVal Text As String) As String
        Dim enc As System.Text.Encoding = System.Text.Encoding.ASCII
        Dim b() As Byte = enc.GetBytes(Text)
        Return Convert.ToBase64String(b)
    End Function

#End Region

#Region "Messy Stuff"

    'checks if ctrl is pressed
    Public Function IsControlPressed() As Boolean
        ' The high bit of the returned Short marks the key as down, which makes the value
        ' negative.
        Return (GetKeyState(VK_CONTROL) < 0)
    End Function

    ''' <summary>
    ''' Cancels any keystroke that is not a digit, a period or Backspace.
    ''' </summary>
    Public Sub HandleNumberDecimalOnlyKeyPress(ByRef e As KeyPressEventArgs)
        If Char.IsNumber(e.KeyChar) = False _
            And e.KeyChar.Equals("."c) = False _
            And e.KeyChar.Equals(ControlChars.Back) = False Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Allows only digits and Backspace; Char.IsNumber also accepts other Unicode numeric
    ''' characters.
    ''' </summary>
    Public Sub HandleNumberOnlyKeyPress(ByRef e As KeyPressEventArgs)
        If Char.IsNumber(e.KeyChar) = False _
            And e.KeyChar.Equals(ControlChars.Back) = False Then
            e.Handled = True
        End If
    End Sub

    '  LEN IS IN BYTES ( ie, 1,000,000 would be a long sent here when there is 1 meg of data
    Public Function GetFileSizeString(ByVal zLen As Integer) As String
        ' For example, 1536 gives "1.50 KB" and 5242880 gives "5.00 MB"; above 1024 MB the value
        ' is shown in GB. The Integer parameter limits the input to just under 2 GB.
        If zLen < 1024 Then
            GetFileSizeString = Format(zLen) & " bytes"
        ElseIf zLen < 1024 * 1024 Then
            GetFileSizeString = Format((zLen / 1024), "0.00") & " KB"
        Else
            If (zLen / (1024 * 1024)) > 1024 Then
                GetFileSizeString = Format((zLen / (1024 * 1024 * 1024)), "0.00") & " GB"
            Else
                GetFileSizeString = Format((zLen / (1024 * 1024)), "0.00") & " MB"
            End If
        End If
    End Function

    Public Function IsValidEmail(ByVal strIn As String) As Boolean
        ' Return true if strIn is in valid e-mail format.
        Return Text.RegularExpressions.Regex.IsMatch(strIn, _
               "^([\w-\.]+)@((\[[0-9]{1,3}\.[0-9]{1,3}\.[0-9]{1,3}\.)|(([\w-]+\.)+))([a-zA-Z]{2,4}|[0-9]{1,3})(\]?)$")
    End Function

    ''' <summary>
    ''' Non-numeric text gives an empty string. Otherwise the value gets exactly two decimals by
    ''' truncation, not rounding, and leading zeros are trimmed: "007.5" gives "7.50", "12" gives
    ''' "12.00", "1.999" gives "1.99", and "0" becomes ".00" and then "0.00".
    ''' </summary>
    Public Function CleanCash(ByVal Cash As String) As String
        If IsNumeric(Cash) = False Then Return ""

        Dim strTmp As String = ""
        If Cash.IndexOf(".") = -1 Then
            strTmp = Cash & ".00"
        Else
            Dim A() As String = Split(Cash, ".")
            If A(1).Length > 2 Then
                A(1) = A(1).Remove(2, A(1).Length - 2)
            ElseIf A(1).Length = 1 Then
                A(1) &= "0"
            ElseIf A(1).Length = 0 Then
                A(1) = "00"
            End If
            strTmp = Join(A, ".")
        End If
        strTmp = strTmp.TrimStart(Convert.ToChar("0"))
        If strTmp.StartsWith(".") Then strTmp = "0" & strTmp
        Return strTmp
    End Function

    ''' <summary>
    ''' Works like CleanCash with a chosen number of decimals, truncating or zero-padding:
    ''' ("3.14159", 2) gives "3.14" and ("5", 3) gives "5.000". ("0.7", 0) gives "0", because the
    ''' all-zero integer part is trimmed to empty and then replaced by "0".
    ''' </summary>
    Public Function CleanNumber(ByVal Num As String, Optional ByVal DecPlaces As Integer = 0) As String
        If IsNumeric(Num) = False Then Return ""

        Dim strTmp As String = ""
        If DecPlaces > 0 Then
            If Num.IndexOf(".") > -1 Then
                Dim A() As String = Split(Num, ".")
                If A(1).Length > DecPlaces Then
                    A(1) = Left(A(1), DecPlaces)
                ElseIf A(1).Length < DecPlaces Then
                    A(1) = A(1).PadRight(DecPlaces, Convert.ToChar("0"))
                End If
                strTmp = Join(A, ".")
            Else
                strTmp = (Num & ".").PadRight(Num.Length + 1 + DecPlaces, Convert.ToChar("0"))
            End If
        Else
            If Num.IndexOf(".") > -1 Then
                Dim A() As String = Split(Num, ".")
                strTmp = A(0)
            Else
                strTmp = Num
            End If
        End If
        strTmp = strTmp.TrimStart(Convert.ToChar("0"))
        If strTmp.Trim.Length = 0 Then strTmp = "0"
        If strTmp.StartsWith(".") Then strTmp = "0" & strTmp
        Return strTmp
    End Function

    ''' <summary>
    ''' Doubles each apostrophe for use inside a quoted SQL literal: "it's" becomes "it''s".
    ''' </summary>
    Public Function SQLString(ByVal InPutString As String) As String
        Return Replace(InPutString, "'", "''")
    End Function

    ''' <summary>
    ''' Compares element by element, in order, after a length check.
    ''' </summary>
    Public Function AreStringArraysIdentical(ByVal Array1() As String, ByVal Array2() As String) As Boolean
        If Array1.Length <> Array2.Length Then Return False
        For i As Integer = 0 To Array1.Length - 1
            If Array1(i) <> Array2(i) Then Return False
        Next
        Return True
    End Function

    Public Function VersionString() As String
        ' Reads the file version of the running assembly and formats its four parts as
        ' major.minor.build.private.
        Dim versionInfo As System.Diagnostics.FileVersionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location)
        Return versionInfo.FileMajorPart & "." & versionInfo.FileMinorPart & "." & versionInfo.FileBuildPart & "." & versionInfo.FilePrivatePart
    End Function
#End Region

#Region "Ini File Management"

    ''' <summary>
    ''' Writes Text under Section and Key in FileName through the Win32 profile API.
    ''' </summary>
    Public Sub INIWrite(ByVal FileName As String, _
                       ByVal Section As String, _
                       ByVal Key As String, _
                       ByVal Text As String)

        Call WritePrivateProfileString(Section, Key, Text, FileName)

    End Sub

    Public Function INIRead(ByVal FileName As String, _
                           ByVal Section As String, _
                           ByVal Key As String, _
                           Optional ByVal DefaultValue As String = "") As String

        Dim lngChars As Long
        Dim strResult As String

        ' Uses a 255-space buffer; the API returns the number of characters written, and Left uses
        ' it to cut away the padding. An empty result, whether the key is missing or its value is
        ' empty, yields DefaultValue.
        strResult = Space(255)

        lngChars = GetPrivateProfileString(Section, Key, "", strResult, Len(strResult), FileName)

        strResult = Left(strResult, Convert.ToInt32(lngChars))

        If strResult.Length = 0 Then strResult = DefaultValue

        INIRead = strResult

    End Function

    Public Sub INIDeleteSection(ByVal FileName As String, _
                     ByVal Section As String)

        Call DeletePrivateProfileSection(Section, 0, 0, FileName)

    End Sub

    Public Sub INIDeleteKey(ByVal FileName As String, _
                   ByVal Section As String, _
                   ByVal Key As String)

        Dim s As String = Nothing
        ' Passing a Nothing value makes the profile API remove the key instead of writing it.
        Call WritePrivateProfileString(Section, Key, s, FileName)
    End Sub

    ''' <summary>
    ''' Reads the file line by line, trimming each line, and tracks the current [section]. When
    ''' Section is given, only lines inside sections of that name (case-insensitive) are kept,
    ''' header lines excluded, each stored as key, SplitChar and value. With no Section, every
    ''' non-blank line, headers included, is stored as its upper-cased section name, SplitChar and
    ''' the whole line.
    ''' </summary>
    Public Function INIReadAllSection(ByVal FileName As String, _
                                    Optional ByVal Section As String = "") As List(Of String)
        Dim Backet As String = "", strTmp As String, i As Integer, Line As String, sr As System.IO.StreamReader, canRead As Boolean
        canRead = True
        IniData = New List(Of String)
        sr = New System.IO.StreamReader(FileName)
        While Not sr.EndOfStream
            Line = sr.ReadLine.Trim
            If Line.Length > 0 And IsSelection(Line) = True Then
                Backet = RemoveBrackets(Line)
                If Section.Length > 0 And Backet.ToUpper <> Section.ToUpper Then
                    canRead = False
                Else
                    canRead = True
                End If
            End If
            If Line.Length > 0 And canRead Then
                If Section.Length > 0 Then
                    If Not IsSelection(Line) Then
                        ' Splitting on '=' and then rejoining the parts after the first keeps '='
                        ' signs inside values: "Path=a=b" gives key "Path" and value "a=b". A line
                        ' with no '=' keeps its key with an empty value.
                        Dim temp As String() = Line.Split(Convert.ToChar(AssignChar))
                        strTmp = temp(0) & SplitChar
                        If temp.Length > 1 Then
                            strTmp &= temp(1)
                            For i = 2 To temp.Length - 1
                                strTmp &= AssignChar & temp(i)
                            Next
                        End If
                        IniData.Add(strTmp)
                    End If
                Else
                    ' Lines before the first header carry an empty section, so their entry starts
                    ' with SplitChar, which GetSelection reports as an empty string.
                    IniData.Add(Backet.ToUpper & SplitChar & Line)
                End If
            End If
        End While
        sr.Close()
        Return IniData
    End Function

    ''' <summary>
    ''' Reverses the prefix added by INIReadAllSection: returns the part before SplitChar, or an
    ''' empty string when the entry has no section.
    ''' </summary>
    Private Function GetSelection(ByVal TmpLine As String) As String
        Dim indxSplit As Integer = TmpLine.IndexOf(SplitChar)
        If indxSplit = 0 Then
            'the key is selection key
            Return ""
        Else
            Return TmpLine.Substring(0, indxSplit)
        End If
    End Function

    Private Function IsMatch(ByVal Source As String, ByVal FindStr As String) As Boolean
        ' vbTextCompare makes the comparison case-insensitive.
        Return StrComp(Source, FindStr, vbTextCompare) = 0
    End Function

    Private Function IsSelection(ByVal TempLine As String) As Boolean
        ' True for "[General]"; any line that passes is at least two characters long, which
        ' RemoveBrackets relies on.
        Return TempLine.StartsWith(SelectionStart) And TempLine.EndsWith(SelectionEnd)
    End Function

    Private Function RemoveBrackets(ByVal TempLine As String) As String
        ' Drops the first and last character: "[General]" becomes "General".
        Return TempLine.Substring(1, TempLine.Length - 2)
    End Function

#End Region

#Region "Control Stuff"

    ''' <summary>
    ''' A start index of -1 makes the control search from the first item, and the call returns the
    ''' matching index or -1. Partial mode matches items whose text begins with FindWhat.
    ''' </summary>
    Public Function ListviewFind(ByVal LV As ListView, ByVal FindWhat As String, Optional ByVal WholeItemText As Boolean = False) As Integer
        Dim foundItem As Integer = -1
        Dim lvfi As LVFINDINFO

        If WholeItemText Then
            lvfi.flags = LVFI_STRING
        Else
            lvfi.flags = LVFI_PARTIAL
        End If

        lvfi.psz = FindWhat
        lvfi.lParam = 0
        lvfi.pt.X = 0
        lvfi.pt.Y = 0
        lvfi.vkDirection = 0

        foundItem = SendMessage(LV.Handle, LVM_FINDITEM, -1, lvfi)

        Return foundItem


    End Function

    ''' <summary>
    ''' A start index of -1 searches from the first item; the loop exits on the first result or on
    ''' -1, so this is a single search that returns the index or -1. Empty text returns -1 without
    ''' searching.
    ''' </summary>
    Public Function ListboxFind(ByVal LV As ListBox, ByVal FindWhat As String, Optional ByVal WholeItemText As Boolean = False) As Integer

        Dim lastIndex As Integer = -1

        If FindWhat.Length <> 0 Then
            Do
                If WholeItemText Then
                    lastIndex = LV.FindStringExact(FindWhat, lastIndex)
                Else
                    lastIndex = LV.FindString(FindWhat, lastIndex)
                End If
                If lastIndex <> -1 Then
                    Exit Do
                End If
            Loop Until lastIndex = -1
        End If
        Return lastIndex

    End Function

    ''' <summary>
    ''' Sizes the first column to fill the view; when there are more items than fit on a page, a
    ''' vertical scrollbar is assumed and its width is subtracted. A width of 300, 20 items, 10 rows
    ''' per page and a 17-pixel bar give 283.
    ''' </summary>
    Public Sub NoListviewHScrollbar(ByVal mLV As ListView)
        Dim visibleCount As Long
        visibleCount = SendMessage(mLV.Handle, LVM_GETCOUNTPERPAGE, 0, 0)
        Dim myWidth As Long
        If visibleCount < mLV.Items.Count Then
            myWidth = mLV.Width - SystemInformation.VerticalScrollBarWidth
        Else
            myWidth = mLV.Width
        End If
        If Not mLV.Columns(0).Width = myWidth Then

            mLV.Columns(0).Width = CInt(myWidth)
        End If

    End Sub

#End Region

#Region "TreeView stuff"
    ' obtains node clicked without node being selected
    Private Declare Function SendMessage Lib "user32" Alias "SendMessageA" ( _
            ByVal hwnd As IntPtr, ByVal wMsg As Integer, _
            ByVal wParam As Integer, ByRef lParam As TVHITTESTINFO _
            ) As Integer


    Private Const TVHT_ONITEMICON As Integer = 2
    Private Const TVHT_ONITEMLABEL As Integer = 4
    Private Const TVHT_ONITEMSTATEICON As Integer = &H40
    ''' <summary>
    ''' Sum of the icon, label and state-icon bits (0x46); any one of them set counts as a hit on
    ''' the item.
    ''' </summary>
    Private Const TVHT_ONITEM As Integer = TVHT_ONITEMICON + _
    TVHT_ONITEMLABEL + TVHT_ONITEMSTATEICON
    Private Const TV_FIRST As Integer = &H1100
    Private Const TVM_HITTEST As Integer = (TV_FIRST + 17)
    ''' <summary>
    ''' This layout must match what the tree view reads and writes: the point goes in, and the flags
    ''' and item handle come back.
    ''' </summary>
    Private Structure TVHITTESTINFO
        Dim pt As POINTAPI
        Dim flags As Integer
        Dim hItem As IntPtr
    End Structure
    Private Structure POINTAPI
        Dim x As Integer
        Dim y As Integer
    End Structure

    ''' <summary>
    ''' Runs a hit test at e's client coordinates without changing the selection. It returns the
    ''' node only when the hit falls on its icon, label or state icon; clicks in the indent or past
    ''' the label return Nothing.
    ''' </summary>
    Public Function GetNodeAtPoint(ByVal mTV As TreeView, ByVal e As System.Windows.Forms.MouseEventArgs) As TreeNode
        Dim myNode As TreeNode = Nothing
        Dim iHandle As Integer
        Dim hti As New TVHITTESTINFO
        hti.pt.x = e.X
        hti.pt.y = e.Y
        iHandle = SendMessage(mTV.Handle, _
                  TVM_HITTEST, 0, hti)

        ' A zero return means no item was hit; otherwise the handle is turned back into the
        ' managed TreeNode.
        If iHandle Then
            If (hti.flags And TVHT_ONITEM) Then
                myNode = TreeNode.FromHandle( _
                 mTV, New System.IntPtr(iHandle))
            End If
        End If
        GetNodeAtPoint = myNode
    End Function

#End Region

#Region "Object Serializing"

    ''' <summary>
    ''' Returns Nothing when the file is missing or empty or cannot be deserialized; the stream is
    ''' closed in each of those cases.
    ''' </summary>
    Public Function LoadSerializedObject(ByVal mPath As String) As Object
        Dim Obj As Object = Nothing
        If IO.File.Exists(mPath) Then
            Dim mBinary As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
            Dim mStream As New IO.FileStream(mPath, IO.FileMode.Open, IO.FileAccess.Read)
            If mStream.Length > 0 Then
                Try
                    Obj = mBinary.Deserialize(mStream)
                Catch ex As Exception
                End Try
            End If
            mStream.Close()
        End If
        Return Obj
    End Function

    ''' <summary>
    ''' Serializes into memory first, so a failure there throws before the existing file is touched.
    ''' Only then is the old file sent to the Recycle Bin and the buffer written to a new file.
    ''' </summary>
    Public Sub SaveSerializedObject(ByVal mPath As String, ByVal obj As Object)
        Dim mBinary As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter
        Dim mBuffer As New IO.MemoryStream
        mBinary.Serialize(mBuffer, obj)
        If IO.File.Exists(mPath) Then DeleteFile(mPath, True)
        Dim mStream As New IO.FileStream(mPath, IO.FileMode.Create, IO.FileAccess.ReadWrite)
        Try
            mBuffer.WriteTo(mStream)
        Finally
            mStream.Close()
        End Try
    End Sub

#End Region

#Region "Messy Functions"

    ''' <summary>
    ''' Cuts the string at the first NUL, which turns a filled Win32 buffer into its text; without a
    ''' NUL the input comes back unchanged.
    ''' </summary>
    Public Function StripTerminator(ByVal mString As String) As String
        Dim tPos As Integer = mString.IndexOf(ControlChars.NullChar)
        If tPos > -1 Then
            Return mString.Remove(tPos, mString.Length - tPos)
        Else
            Return mString
        End If
    End Function

    ''' <summary>
    ''' Max comes first in the parameter list. The generator is reseeded from the timer on each
    ''' call, and the result is an integer from min to Max inclusive: min 1 and Max 6 give Int(6 *
    ''' Rnd() + 1), one of 1 to 6.
    ''' </summary>
    Public Function RandomNumber(ByVal Max As Short, ByVal min As Short) As Short
        Call Randomize()
        Return Convert.ToInt16(Int(((Max - min) + 1) * Rnd() + min))
    End Function

    Public Function PlainBoboIt(ByVal ToBobo As String) As String
        'return plain,
        'make sure to return the encrypted version

        Dim index, key As Short

        Const XorKey As String = "XOR_KEY_PLACEHOLDER"

        ' The output starts as spaces of the input's length and is overwritten one character at a
        ' time.
        PlainBoboIt = Space(Len(ToBobo))

        key = 1

        For index = 1 To CShort(Len(ToBobo))
            If key > Len(XorKey) Then key = 1
            ' XORs each character with the key character at the same cycling position, wrapping to
            ' the first key character after the last. Since XOR undoes itself, calling this again
            ' on the output restores the input.
            Mid(PlainBoboIt, CInt(index), 1) = Chr(Asc(Mid(ToBobo, CInt(index), 1)) Xor Asc(Mid(XorKey, CInt(key), 1)))
            ' When the XOR gives a NUL, meaning the input character equals the key character, the
            ' input character is kept instead.
            If Asc(Mid(PlainBoboIt, CInt(index), 1)) = 0 Then Mid(PlainBoboIt, CInt(index), 1) = Mid(ToBobo, CInt(index), 1)
            key += 1
        Next


    End Function

#End Region

    ''' <summary>
    ''' Only checks that DNS resolves the host of the fixed address to at least one IP; no HTTP
    ''' request is sent, and any resolution error gives False.
    ''' </summary>
    Public Function IsNetAvailable() As Boolean
        Dim request As System.Net.HttpWebRequest = System.Net.WebRequest.Create("http://www.welbetor.com")
        Dim hostname As String = request.Address.Host
        Try

            Dim resolveresult As System.Net.IPHostEntry = System.Net.Dns.GetHostEntry(hostname)
            Dim ipaddress As String = resolveresult.AddressList.GetValue(0).ToString
            Return True
        Catch

        End Try
        Return False
    End Function
End Class
