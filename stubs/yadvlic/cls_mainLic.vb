' Stand-in for the maker's licence library, which is not to be had. checklic refuses every
' licence, so the programs run in their own demo mode; it makes no key and no serial.
' Verlic and Delic are an inverse pair of this stand-in's own (the text XORed with the key,
' as Base64), so that a value stored with Verlic reads back with Delic.
Imports System.Text

Public Class cls_mainLic

    Private Const DefaultKey As String = "yadvlic"

    ''' <summary>
    ''' Always refuses (a non-zero result) and sets no licence option.
    ''' </summary>
    Public Function checklic(ByVal sName As String, ByVal sProgID As String, ByVal sSerial As String, ByRef sSerialCry As String, ByRef iOptions As Integer, ByRef sDate As String) As Integer
        iOptions = 0
        Return 1
    End Function

    Private Function Mix(ByVal data As Byte(), ByVal sKey As String) As Byte()
        Dim key As Byte() = Encoding.UTF8.GetBytes(If(String.IsNullOrEmpty(sKey), DefaultKey, sKey))
        Dim result(data.Length - 1) As Byte
        For i As Integer = 0 To data.Length - 1
            result(i) = data(i) Xor key(i Mod key.Length)
        Next
        Return result
    End Function

    Public Function Verlic(ByVal sText As String, Optional ByVal sKey As String = "") As String
        Return Convert.ToBase64String(Mix(Encoding.UTF8.GetBytes(If(sText, "")), sKey))
    End Function

    ''' <summary>
    ''' Reverses Verlic; a text that Verlic did not make gives "Error in Delic".
    ''' </summary>
    Public Function Delic(ByVal sText As String, Optional ByVal sKey As String = "") As String
        Try
            Return Encoding.UTF8.GetString(Mix(Convert.FromBase64String(If(sText, "")), sKey))
        Catch ex As FormatException
            Return "Error in Delic: " & ex.Message
        End Try
    End Function

End Class
