' Stand-in for the INI functions of the Windows kernel32 library, which Mono does not have.
' The parts call these in place of their Declare lines. They do the real work on real INI
' files as Windows does: sections and keys are matched without regard to case, a value is
' written in place of the old one, a new key goes to the end of its section and a new section
' to the end of the file.
Imports System.IO
Imports System.Text
Imports System.Linq

Public Module Kernel32

    Private Function ReadLines(ByVal lpFileName As String) As List(Of String)
        If Not File.Exists(lpFileName) Then Return New List(Of String)
        Return New List(Of String)(File.ReadAllLines(lpFileName, Encoding.Default))
    End Function

    Private Function SectionName(ByVal sLine As String) As String
        Dim s As String = sLine.Trim
        If s.StartsWith("[") AndAlso s.IndexOf("]") > 0 Then Return s.Substring(1, s.IndexOf("]") - 1).Trim
        Return Nothing
    End Function

    Private Function KeyName(ByVal sLine As String) As String
        Dim i As Integer = sLine.IndexOf("=")
        If i < 0 Then Return Nothing
        Return sLine.Substring(0, i).Trim
    End Function

    ''' <summary>
    ''' Finds the first and last line index of a section's body; -1 when the section is absent.
    ''' </summary>
    Private Function FindSection(ByVal lines As List(Of String), ByVal sSection As String, ByRef iEnd As Integer) As Integer
        Dim iStart As Integer = -1
        For i As Integer = 0 To lines.Count - 1
            Dim s As String = SectionName(lines(i))
            If s Is Nothing Then Continue For
            If iStart >= 0 Then
                iEnd = i - 1
                Return iStart
            End If
            If String.Equals(s, sSection, StringComparison.OrdinalIgnoreCase) Then iStart = i + 1
        Next
        iEnd = lines.Count - 1
        Return iStart
    End Function

    Private Function FindKey(ByVal lines As List(Of String), ByVal iStart As Integer, ByVal iEnd As Integer, ByVal sKey As String) As Integer
        For i As Integer = iStart To iEnd
            If String.Equals(KeyName(lines(i)), sKey, StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Copies the value of the key (or the default) into the buffer and returns its length,
    ''' cut to nSize - 1 characters. Surrounding white space and one pair of quotes are dropped.
    ''' </summary>
    Public Function GetPrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByRef lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
        Dim sValue As String = If(lpDefault, "").Trim
        Try
            Dim lines As List(Of String) = ReadLines(lpFileName)
            Dim iEnd As Integer
            Dim iStart As Integer = FindSection(lines, lpApplicationName, iEnd)
            If iStart >= 0 Then
                Dim iKey As Integer = FindKey(lines, iStart, iEnd, lpKeyName)
                If iKey >= 0 Then
                    sValue = lines(iKey).Substring(lines(iKey).IndexOf("=") + 1).Trim
                    If sValue.Length >= 2 AndAlso (sValue(0) = """"c Or sValue(0) = "'"c) AndAlso sValue(sValue.Length - 1) = sValue(0) Then
                        sValue = sValue.Substring(1, sValue.Length - 2)
                    End If
                End If
            End If
        Catch ex As Exception When TypeOf ex Is IOException Or TypeOf ex Is UnauthorizedAccessException
        End Try
        If sValue.Length > nSize - 1 Then sValue = sValue.Substring(0, Math.Max(nSize - 1, 0))
        lpReturnedString = sValue & vbNullChar
        Return sValue.Length
    End Function

    ''' <summary>
    ''' Writes key=value into the section. With no key the whole section is deleted, with no
    ''' value the key. Returns 0 when the file can't be written.
    ''' </summary>
    Public Function WritePrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
        If lpApplicationName Is Nothing Then Return 1
        Try
            Dim lines As List(Of String) = ReadLines(lpFileName)
            Dim iEnd As Integer
            Dim iStart As Integer = FindSection(lines, lpApplicationName, iEnd)
            If lpKeyName Is Nothing Then
                If iStart < 0 Then Return 1
                lines.RemoveRange(iStart - 1, iEnd - iStart + 2)
            ElseIf iStart < 0 Then
                If lpString Is Nothing Then Return 1
                lines.Add("[" & lpApplicationName & "]")
                lines.Add(lpKeyName & "=" & lpString)
            Else
                Dim iKey As Integer = FindKey(lines, iStart, iEnd, lpKeyName)
                If lpString Is Nothing Then
                    If iKey < 0 Then Return 1
                    lines.RemoveAt(iKey)
                ElseIf iKey >= 0 Then
                    lines(iKey) = lpKeyName & "=" & lpString
                Else
                    Dim iLast As Integer = iEnd
                    While iLast >= iStart AndAlso lines(iLast).Trim.Length = 0
                        iLast -= 1
                    End While
                    lines.Insert(iLast + 1, lpKeyName & "=" & lpString)
                End If
            End If
            File.WriteAllText(lpFileName, String.Concat(lines.Select(Function(l) l & vbCrLf)), If(Encoding.Default.CodePage = 65001, New UTF8Encoding(False), Encoding.Default))
            Return 1
        Catch ex As Exception When TypeOf ex Is IOException Or TypeOf ex Is UnauthorizedAccessException
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' The parts declare this name for WritePrivateProfileString with two null pointers,
    ''' which deletes the whole section.
    ''' </summary>
    Public Function DeletePrivateProfileSection(ByVal Section As String, ByVal NoKey As Integer, ByVal NoSetting As Integer, ByVal FileName As String) As Integer
        Return WritePrivateProfileString(Section, Nothing, Nothing, FileName)
    End Function

End Module
