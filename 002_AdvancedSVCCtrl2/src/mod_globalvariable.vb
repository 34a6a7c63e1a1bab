''' <summary>
''' 002's own globals: the service it controls, the service account, the command line and the
''' login dialog. The program-wide globals (paths, names, version, PC name, clsFU, gl_bAdmin) are
''' 004's mod_globalvar. Strings start as "", because their Length is read before anything sets
''' them.
''' </summary>
Module mod_globalvariable
    Public gl_sServiceName As String = ""

    'Service account, as stored by fkt_ServiceUserSave
    Public gl_sUsername As String = ""
    Public gl_sPassword As String = ""

    'Entries of the login dialog frm_username
    Public gl_sFormUsername As String = ""
    Public gl_sFormPasswort As String = ""

    'Command line, set by ProcessCommandArgs
    Public gl_sCommandServiceName As String = ""
    Public gl_sCommandRemotePC As String = ""
    Public gl_sCommandUsername As String = ""
    Public gl_sCommandPasswort As String = ""
    Public gl_sCommandPathExeName As String = ""
    Public gl_sCommandCreatePath As String = ""
    ''' <summary>
    ''' The arguments as given, to start the program again with them (Run as Admin).
    ''' </summary>
    Public gl_sCommandsALL As String = ""
    Public gl_bCommandInstall As Boolean = False
    Public gl_bCommandUnInstall As Boolean = False
    Public gl_bCommandSTOP As Boolean = False
    Public gl_bCommandSTARTSVC As Boolean = False
    Public gl_bCommandRestart As Boolean = False
    Public gl_bCommandDebug As Boolean = False
    Public gl_bCommandCreateSystemDesktop As Boolean = False
    Public gl_CommandRunAsAdmin As Boolean = False

    Public clsLog As New cls_LogEvents
    Public clsOS As New cls_os
End Module
