' Holds one application's status as plain Friend fields: how the program was started, which
' project operation was requested and for which project, whether the service is installed, the
' help, error-log, debug and config switches, and the licence flags. The fields have no logic of
' their own; other code sets them and reads them. The constructor fills in their starting values.
Option Compare Binary
Option Explicit On
Option Strict On

Public Class cls_ApplicationStatus

    Friend ExitVerboten As Boolean
    Friend PasswordLocked As Boolean
    Friend StartFromSystray As Boolean
    Friend StartFromService As Boolean
    Friend StartFromCommand As Boolean
    ''' <summary>
    ''' The PROJECT flags are independent Booleans, so nothing here stops more than one from being
    ''' True at once.
    ''' </summary>
    Friend PROJECTENABLE As Boolean
    Friend PROJECTDISABLE As Boolean
    Friend PROJECTMOVE As Boolean
    Friend PROJECTINDEX As Boolean
    Friend PROJECTDELETE As Boolean
    Friend Project As String

    Friend ServiceInstalled As Boolean

    Friend Help As Boolean
    Friend ErrorLog As Boolean
    Friend Debug As Boolean
    Friend Config As Boolean


    'Licencesperrung zurückgesetzt
    Friend bOnlyReadAccess As Boolean
    Friend bDemoVersion As Boolean
    Friend bLicence90Days As Boolean
    Friend bLicenceOneProject As Boolean
    Friend bLicenceDALSATROReport As Boolean
    Friend bLicenceOption4 As Boolean
    Friend bLicenceOption5 As Boolean
    Friend bLicenceWelbetorOnly As Boolean

    ''' <summary>
    ''' ErrorLog is not assigned here, so it keeps the Boolean default of False.
    ''' </summary>
    Friend Sub New()
        ExitVerboten = False
        PasswordLocked = False
        StartFromSystray = False
        StartFromService = False
        StartFromCommand = False
        PROJECTENABLE = False
        PROJECTDISABLE = False
        PROJECTMOVE = False
        PROJECTINDEX = False
        PROJECTDELETE = False

        ' Project starts as an empty string rather than Nothing.
        Project = ""

        ServiceInstalled = False

        Help = False
        Debug = False
        Config = False

        ' Licencesperrung zurückgesetzt
        Me.bOnlyReadAccess = False
        ' Licence defaults: demo, 90-day, DALSATROReport and options 4 and 5 start enabled; read-only,
        ' one-project and WelbetorOnly start disabled.
        Me.bDemoVersion = True
        Me.bLicence90Days = True
        Me.bLicenceOneProject = False
        Me.bLicenceDALSATROReport = True
        Me.bLicenceOption4 = True
        Me.bLicenceOption5 = True
        Me.bLicenceWelbetorOnly = False

    End Sub
    Private Sub Init()

    End Sub
End Class
