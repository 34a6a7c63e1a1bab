' Licence data is kept in the INI file "<gl_sPrgName>.crc" under gl_sPathAllUserApplication,
' section "crypt": key c1 holds the password, c2 the serial and c3 the name. Every save also
' writes savetogglesvc=1 to the Settings section of gl_sIniFile. fkt_SerialCheckOK checks a serial
' against each program ID through cls_mainLic.checklic. It then unpacks the option bits into
' AppStatus and, for a 90-day licence, applies the date limit. fkt_decrype and fkt_vercrype wrap
' Delic and Verlic and turn results reporting "Error in" into an empty string.
Imports yadvlic

Module mod_serialno

    Public Function fkt_PasswortSave(dy_sPassword As String) As Boolean
        Dim sS As String
        '' Save to Userfile
        sS = gl_sPathAllUserApplication & gl_sPrgName & ".crc"
        clsFU.INIWrite(sS, "crypt", "c1", dy_sPassword)

        clsFU.INIWrite(gl_sIniFile, "Settings", "savetogglesvc", "1")
        Return True
    End Function
    Public Function fkt_PasswortRead() As Boolean
        Dim bRetrunWert As Boolean = False
        Dim sS As String

        sS = gl_sPathAllUserApplication & gl_sPrgName & ".crc"
        gl_sPassword = clsFU.INIRead(sS, "crypt", "c1", "")

        ' A missing key reads back as the default "", so False means that no password is stored.
        If gl_sPassword.Length > 0 Then bRetrunWert = True
        Return bRetrunWert

    End Function

    Public Function fkt_SerialSave(dy_sSerial As String, dy_sName As String) As Boolean
        Dim sS As String

        '' Save to User file
        sS = gl_sPathAllUserApplication & gl_sPrgName & ".crc"
        clsFU.INIWrite(sS, "crypt", "c2", dy_sSerial)
        clsFU.INIWrite(sS, "crypt", "c3", dy_sName)
        clsFU.INIWrite(gl_sIniFile, "Settings", "savetogglesvc", "1")

        Return True

    End Function
    Public Function fkt_SerialRead() As Boolean
        Dim bRetrunWert As Boolean = False
        Dim sS As String

        ' Serial number to crypt
        sS = gl_sPathAllUserApplication & gl_sPrgName & ".crc"
        ' If the file is missing, the globals keep their previous values and the function returns
        ' False.
        If clsFU.FileExists(sS) Then
            gl_sLicenceSerialno = clsFU.INIRead(sS, "crypt", "c2", "")
            gl_sLicenceName = clsFU.INIRead(sS, "crypt", "c3", "")
            If gl_sLicenceSerialno.Length > 0 Then bRetrunWert = True
        End If

        Return bRetrunWert

    End Function

    Public Function fkt_SerialCheckOK(dDate As Date, Optional ByVal sSerial As String = "", Optional ByVal sName As String = "") As Boolean
        '' Read settings
        '' ------------------------------
        Dim iFormat As Integer
        Dim bRetrunWert As Boolean = False
        '
        Dim iSize As Integer
        Dim iCount As Integer
        Dim dtOldDate As Date

        ' If either argument is empty, the stored values are loaded, and the check fails at once
        ' when nothing usable is stored. For example, if only sName is empty, the stored name is
        ' used but the passed serial is kept.
        If sSerial.Length = 0 Or sName.Length = 0 Then
            If fkt_SerialRead() = False Then Return False
        End If

        If sSerial.Length = 0 Then sSerial = gl_sLicenceSerialno
        If sName.Length = 0 Then sName = gl_sLicenceName

        Dim MyLic As cls_mainLic = New cls_mainLic

        ' A success for any program ID sets the result to True, and later failures do not reset
        ' it. The options and date read below are whatever the globals hold after the final
        ' iteration.
        For iFormat = 0 To gl_sLicenceProgID.Length - 1
            iSize = MyLic.checklic(sName, gl_sLicenceProgID(iFormat), sSerial, gl_sLicenceSerialnoCry, gl_iLicenceOptionen, gl_sLicenceDate)
            If iSize = 0 Then bRetrunWert = True
        Next iFormat

        '' ######### Licence options
        Dim bits As BitArray = New BitArray(New Integer() {gl_iLicenceOptionen})
        ' A BitArray built from one Integer has 32 bits, with bit 0 least significant, and only
        ' bits 0 to 5 are mapped. Each mapped flag is overwritten. For example, options 6 (binary
        ' 110) give bLicence90Days False, bLicenceOneProject True, bLicenceDALSATROReport True,
        ' and the other three False.
        For iCount = 0 To bits.Count - 1
            Select Case iCount
                Case 0      ' 1. Bit
                    AppStatus.bLicence90Days = bits(iCount)
                Case 1      ' 2. Bit
                    AppStatus.bLicenceOneProject = bits(iCount)
                Case 2      ' 3. Bit
                    AppStatus.bLicenceDALSATROReport = bits(iCount)
                Case 3      ' 4 Bit
                    AppStatus.bLicenceOption4 = bits(iCount)
                Case 4      ' 5 Bit
                    AppStatus.bLicenceOption5 = bits(iCount)
                Case 5      ' 6 Bit
                    AppStatus.bLicenceWelbetorOnly = bits(iCount)
            End Select
        Next

        '' 90 days demo version read licence
        If AppStatus.bLicence90Days = True Then
            ' gl_sLicenceDate must have at least six characters, read as YYMMDD with "20"
            ' prefixed; a shorter value makes Substring throw. The date is formatted as a
            ' short-date string and converted back to a Date on assignment, so the conversion
            ' depends on the current culture.
            dtOldDate = (format((CDate("20" & gl_sLicenceDate.Substring(0, 2) & "/" & gl_sLicenceDate.Substring(2, 2) & "/" &
                gl_sLicenceDate.Substring(4, 2))) _
                    , "short date"))
            ' DateDiff returns dtOldDate minus dDate in days, so any value of 0 or more means the
            ' limit has not passed yet. One day past the limit gives -1 and False. When the 90-day
            ' bit is set, this result replaces the serial result.
            If DateDiff(DateInterval.Day, dDate, dtOldDate) > -1 Then
                bRetrunWert = True
            Else
                bRetrunWert = False
            End If
        End If

        Return bRetrunWert

    End Function

    ''' <summary>
    ''' An error text from Delic is turned into "", so callers must treat an empty result as a
    ''' failure.
    ''' </summary>
    Friend Function fkt_decrype(ByRef TextCRY As String, ByRef sKey As String) As String

        Dim dy_sResult As String = ""
        Dim MyLic As cls_mainLic = New cls_mainLic
        dy_sResult = MyLic.Delic(TextCRY, sKey)
        If dy_sResult.Contains("Error in") Then
            dy_sResult = ""
        End If
        Return dy_sResult
    End Function

    ''' <summary>
    ''' As with decryption, a Verlic result that contains "Error in" becomes "".
    ''' </summary>
    Friend Function fkt_vercrype(ByRef PlainText As String, ByRef sKey As String) As String

        Dim dy_sResult As String = ""
        Dim MyLic As cls_mainLic = New cls_mainLic
        dy_sResult = MyLic.Verlic(PlainText, sKey)
        If dy_sResult.Contains("Error in") Then
            dy_sResult = ""
        End If
        Return dy_sResult
    End Function

End Module
