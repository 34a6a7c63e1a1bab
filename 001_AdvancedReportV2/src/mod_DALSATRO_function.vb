' Filters a string by a character set, either keeping only those characters or removing them.
Imports System.Linq
Imports System.Text.RegularExpressions

Module mod_DALSATRO_function




    Friend Function fkt_StrFilter(ByVal text As String, ByVal Chars As String, Optional ByVal PassThru As Boolean = False) As String
        Dim result As String = ""

        If PassThru = True Then
            For lLoop As Integer = 1 To Len(text)
                If InStr(1, Chars, Mid$(text, lLoop, 1)) Then
                    result = result & Mid$(text, lLoop, 1)
                    ' Trimming after each append drops any whitespace just added, so the kept
                    ' result never contains whitespace.
                    result = result.Trim
                End If
            Next
        Else
            If Chars = "" Then
                result = text
            Else
                result = Regex.Replace(text, "[" & String.Concat(Chars.Select(Function(c) "\u" & AscW(c).ToString("X4"))) & "]", "")
            End If
        End If

        Return result

    End Function


End Module
