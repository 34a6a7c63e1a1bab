''' <summary>
''' Reports whether the OS is 64-bit and maps Environment.OSVersion to a short Windows name.
''' GetOSVersion checks the platform first, then looks up the major and minor numbers; any
''' combination not listed gives an empty string.
''' </summary>
Public Class cls_os
    Private oSystem As OperatingSystem

    Public Sub New()
        oSystem = Environment.OSVersion
    End Sub

    Public Function Is64BitOS() As Boolean

        Try
            If System.Environment.Is64BitOperatingSystem Then
                Return True
            Else
                Return False

            End If
        Catch ex As Exception
            Return False

        End Try

    End Function

    Public Function GetOSVersion() As String
        Dim os = System.Environment.OSVersion

        ' Main Platform running under .NET
        Console.WriteLine(os.Platform.ToString())
        ' Get SP number or .NET Version
        Console.WriteLine(os.VersionString)

        Dim v As OperatingSystem = Environment.OSVersion
        Dim vers As Version = v.Version
        Dim sOS As String = ""

        ' For NT versions 6.x, a minor version of 3 or higher yields "Win8.1"; major versions
        ' above 6 match no case and give "".
        If (v.Platform = PlatformID.Win32NT) Then

            Select Case vers.Major
                Case 3
                    sOS = IIf(vers.Minor = 51, "WinNT3.51", "WinNT3")
                Case 4
                    sOS = "WinNT4"
                Case 5
                    sOS = IIf(vers.Minor = 0, "Win2000", "WinXP")
                Case 6
                    sOS = IIf(vers.Minor = 0, "WinVista", IIf(vers.Minor = 1, "Win7", IIf(vers.Minor = 2, "Win8", "Win8.1")))
            End Select

        ElseIf (v.Platform = PlatformID.Win32Windows) Then

            ' The 9x family is told apart by minor version only: 0, 10 and 90.
            Select Case vers.Minor
                Case 0
                    sOS = "Win95"
                Case 10
                    sOS = "Win98"
                Case "90"
                    sOS = "WinME"
            End Select

        End If
        Return sOS
    End Function

End Class
