''' <summary>
''' The six licence flags keep these defaults until fkt_SerialCheckOK overwrites each one from
''' licence option bits 0 to 5.
''' </summary>
Public Class cls_ApplicationStatus
    Public Property bLicenceDALSATROReport As Boolean = False              ' True if the DALSATRO report is active
    Public Property bLicenceWelbetorOnly As Boolean = True
    Public Property bLicenceOneProject As Boolean = True
    Public Property bLicence90Days As Boolean = False              ' True if the licence is ok (Only valid for Demo version)
    Public Property bLicenceOption4 As Boolean = False
    Public Property bLicenceOption5 As Boolean = False
    ' Service control Status
    Public Property ServiceInstalled As Boolean = False              ' True if Service is installed
End Class
