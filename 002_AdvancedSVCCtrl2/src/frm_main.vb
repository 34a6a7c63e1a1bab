' Main window that controls one Windows service on the local computer. It shows the service status
' on a timer and starts, stops, pauses, continues, installs and uninstalls the service through
' ClsServiceCheck, and it keeps the service account credentials. On load it reads the stored
' credentials, lets credentials passed on the command line take precedence, and enables the
' control buttons only when the process is in the Administrators role. Each control action builds
' a fresh ClsServiceCheck for gl_sLocalPCName and reports failure by showing lbl_serviceerror.
' Exceptions in handlers are written to the event log through clsLog.
Imports System.Security.Principal
Imports System.Text

Public Class frm_main
  Dim gl_bCbx_prglockChanged As Boolean = True
  Dim gl_bFormInit As Boolean = True


  ''' <summary>
  ''' Connects to the service controller of gl_sLocalPCName, not of sHosts, which appears only in
  ''' the error text. When ConnError is set, no action is tried and False is returned; otherwise the
  ''' result of the chosen Start, Stop, Pause or Continue call is returned. A status outside those
  ''' four leaves bService at its default of False. Any exception is logged with host, status and
  ''' Err details and also yields False.
  ''' </summary>
  Public Function fkt_SetServiceStatus(ByVal sServiceName As String, ByVal sHosts As String, ByVal sStatus As ClsServiceCheck.EServiceStatus) As Boolean
    'Return false on error or if connection to service controller fails

    Dim iProgramCount As Int32 = 30
    Dim sIP As String = gl_sLocalPCName

    iProgramCount = 10
    Try
      iProgramCount = 20

      iProgramCount = 65

      iProgramCount = 70

      iProgramCount = 160
      Dim rntClsService As ClsServiceCheck = New ClsServiceCheck(sIP)
      Dim bService As Boolean


      iProgramCount = 170
      'Service kann nicht erreicht werden
      If rntClsService.ConnError = False Then
        iProgramCount = 180
        Select Case sStatus
          Case ClsServiceCheck.EServiceStatus.SStart
            bService = rntClsService.StartService(sServiceName)
          Case ClsServiceCheck.EServiceStatus.SStop
            bService = rntClsService.StopService(sServiceName)
          Case ClsServiceCheck.EServiceStatus.SPause
            bService = rntClsService.PauseService(sServiceName)
          Case ClsServiceCheck.EServiceStatus.SContinuose
            bService = rntClsService.ContinueService(sServiceName)
        End Select

        iProgramCount = 250
        rntClsService = Nothing
        iProgramCount = 260
      Else
        iProgramCount = 270
        bService = False
        iProgramCount = 280
      End If

      iProgramCount = 290
      Return bService
    Catch ex As Exception
      iProgramCount = 310
      ' The message combines the classic Err fields with ex.ToString below, so both views of the
      ' failure reach the event log.
      dy_sErrorMessage = vbCrLf & " - sHosts: " & sHosts & " - sIP: " & sIP & " - sStatus: " & sStatus.ToString() & vbCrLf & " - Line: " & Err.Erl & vbCrLf & " - Number:" & Err.Number & vbCrLf & " - Source:" & Err.Source & vbCrLf & " - Description:" & Err.Description
      iProgramCount = 320
      clsLog.Eventlog("modMain.fkt_SetServiceStatus", dy_sErrorMessage & vbCrLf & ex.ToString, cls_LogEvents.EventPriority.Events0Main, EventLogEntryType.Error, True)
      iProgramCount = 325
      Return False
    End Try
  End Function

  Private Sub cmd_installservice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_installservice.Click
    ' iProgramCount holds a progress marker set before each step. s starts with the method name,
    ' so the logged entry says where the error happened, followed by Err.Erl and the exception
    ' text.
    Dim iProgramCount As Int32 = 10
    Dim s As New StringBuilder()
    iProgramCount = 20
    s.Append("frm_main.cmd_installservice_Click").AppendLine()

    iProgramCount = 30
    Try
      iProgramCount = 40
      iProgramCount = 50
      Dim rntClsService As ClsServiceCheck = New ClsServiceCheck(gl_sLocalPCName)

      iProgramCount = 60
      Dim readwritesetting As New frm_username

      iProgramCount = 70
      ' Credentials given on the command line take precedence over stored ones. A command-line
      ' password containing "****" is treated as a placeholder and replaced by the stored
      ' gl_sPassword, so a passed "****" fills the dialog with whatever gl_sPassword holds;
      ' gl_sCommandPasswort itself is overwritten too.
      If gl_sCommandUsername.Length > 0 Then
        iProgramCount = 80
        readwritesetting.txt_Username.Text = gl_sCommandUsername

        iProgramCount = 90
        If gl_sCommandPasswort.Contains("****") Then
          iProgramCount = 100
          gl_sCommandPasswort = gl_sPassword
          iProgramCount = 110
        End If

        iProgramCount = 120
        readwritesetting.txt_Password.Text = gl_sCommandPasswort
        iProgramCount = 130
      Else
        iProgramCount = 140
        readwritesetting.txt_Username.Text = gl_sUsername

        iProgramCount = 150
        readwritesetting.txt_Password.Text = gl_sPassword
        iProgramCount = 160
      End If

      iProgramCount = 170
      ' The dialog is modal and only an OK result installs anything, so Cancel leaves the stored
      ' credentials and the service untouched.
      Dim lDialogResult As Int32 = readwritesetting.ShowDialog
      iProgramCount = 180
      If lDialogResult = DialogResult.OK Then

        iProgramCount = 190
        ' The values come from gl_sFormUsername and gl_sFormPasswort rather than the dialog's text
        ' boxes, so whatever those globals hold when the dialog returns OK is what gets installed
        ' and saved.
        gl_sUsername = gl_sFormUsername

        iProgramCount = 200
        gl_sPassword = gl_sFormPasswort

        iProgramCount = 210
        ' The service name is passed as both name arguments with an empty third argument. The
        ' label and the saved credentials are updated only if this call returns without throwing.
        rntClsService.InstallService(gl_sServiceName, gl_sServiceName, "", gl_sUsername, gl_sPassword)

        iProgramCount = 220
        lbl_serviceusernameset.Text = gl_sUsername

        iProgramCount = 230
        fkt_ServiceUserSave(gl_sUsername, gl_sPassword)

        iProgramCount = 240
      End If

      iProgramCount = 250
      rntClsService = Nothing
      iProgramCount = 260
    Catch ex As Exception
      iProgramCount = 270
      s.Append("Error line: " & Err.Erl).AppendLine()
      iProgramCount = 280
      s.Append(ex.ToString).AppendLine()
      iProgramCount = 290
      clsLog.Eventlog(s, cls_LogEvents.EventPriority.Events0Main, EventLogEntryType.Error, True)
      iProgramCount = 300
    End Try
  End Sub

  Private Sub tm_service_Tick(sender As Object, e As System.EventArgs) Handles tm_service.Tick
    ' Runs on every tick once Load enables the timer, so the label follows the service state
    ' without user action.
    lbl_StatusService.Text = fkt_getServiceStatus(gl_sServiceName, gl_sLocalPCName, "")
  End Sub

  Private Sub cmd_svcstart_Click(sender As System.Object, e As System.EventArgs) Handles cmd_svcstart.Click
    ' The error label is shown on failure and hidden again on the next success, so it reflects the
    ' most recent control action.
    lbl_serviceerror.Visible = Not Me.fkt_SetServiceStatus(gl_sServiceName, gl_sLocalPCName, ClsServiceCheck.EServiceStatus.SStart)
  End Sub
  Private Sub cmd_svcstop_Click(sender As System.Object, e As System.EventArgs) Handles cmd_svcstop.Click
    lbl_serviceerror.Visible = Not Me.fkt_SetServiceStatus(gl_sServiceName, gl_sLocalPCName, ClsServiceCheck.EServiceStatus.SStop)
  End Sub
  Private Sub cmd_svcpause_Click(sender As System.Object, e As System.EventArgs) Handles cmd_svcpause.Click
    lbl_serviceerror.Visible = Not Me.fkt_SetServiceStatus(gl_sServiceName, gl_sLocalPCName, ClsServiceCheck.EServiceStatus.SPause)
  End Sub
  Private Sub cmd_svccont_Click(sender As System.Object, e As System.EventArgs) Handles cmd_svccont.Click
    lbl_serviceerror.Visible = Not Me.fkt_SetServiceStatus(gl_sServiceName, gl_sLocalPCName, ClsServiceCheck.EServiceStatus.SContinuose)
  End Sub

  Private Sub cmd_showservices_Click(sender As System.Object, e As System.EventArgs) Handles cmd_showservices.Click
    ' Opens the Windows Services console so the user can inspect the service outside this program.
    OpenDocument("services.msc", "")
  End Sub

  Private Sub frm_main_Deactivate(sender As Object, e As System.EventArgs) Handles Me.Deactivate

  End Sub

  Private Sub frm_main_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
    Dim iProgramCount As Int32 = 10
    Dim s As New StringBuilder()
    iProgramCount = 20
    s.Append("frm_main.frm_main_Load").AppendLine()


    iProgramCount = 30
    Try
      iProgramCount = 40
      ' Appending the Windows user name shows which account the window runs under, which matters
      ' for the admin check below.
      Me.Text &= " [" & Environment.UserName & "]"
      iProgramCount = 50
      tslbl_Service.Text = gl_sServiceName

      iProgramCount = 60
      lbl_thisPC.Text = gl_sLocalPCName

      iProgramCount = 70
      tm_service.Enabled = True

      iProgramCount = 80
      tslbl_Version.Text = gl_sExeVersion

      iProgramCount = 90
      lbl_servicenameset.Text = gl_sServiceName


      ' Stored credentials are read before the command-line check, because a "****" placeholder
      ' there is replaced with the gl_sPassword loaded here.
      iProgramCount = 100
      'Username und Passwort einlesen
      fkt_ServiceUserRead(gl_sUsername, gl_sPassword)

      iProgramCount = 110
      ' The label shows the command-line user when one was passed and otherwise the stored one,
      ' matching the precedence used by the install dialog.
      If gl_sCommandUsername.Length > 0 Then
        iProgramCount = 120
        lbl_serviceusernameset.Text = gl_sCommandUsername

        iProgramCount = 130
        If gl_sCommandPasswort.Contains("****") = True Then
          iProgramCount = 140
          gl_sCommandPasswort = gl_sPassword
          iProgramCount = 150
        End If
        iProgramCount = 160
      Else
        iProgramCount = 170
        lbl_serviceusernameset.Text = gl_sUsername
        iProgramCount = 180
      End If

      iProgramCount = 190
      ' Membership in the built-in Administrators role decides whether install and the four
      ' control buttons are usable; the uninstall button is not toggled here. gl_bAdmin records
      ' the outcome, and the run-as-admin button is visible only when it is False.
      Dim identity = WindowsIdentity.GetCurrent()
      iProgramCount = 200
      Dim principal = New WindowsPrincipal(identity)
      iProgramCount = 210
      If principal.IsInRole(WindowsBuiltInRole.Administrator) Then
        iProgramCount = 220
        lbl_Admin.Text = ""
        iProgramCount = 230
        gl_bAdmin = True
        iProgramCount = 240
        btn_RunAsAdmin.Visible = Not gl_bAdmin
        iProgramCount = 250
        cmd_installservice.Enabled = True
        iProgramCount = 260
        cmd_svcstart.Enabled = True
        iProgramCount = 270
        cmd_svcstop.Enabled = True
        iProgramCount = 280
        cmd_svcpause.Enabled = True
        iProgramCount = 290
        cmd_svccont.Enabled = True
        iProgramCount = 300
      Else
        iProgramCount = 310
        lbl_Admin.Text = "Admin Rights are Neccessary"
        iProgramCount = 320
        gl_bAdmin = False
        iProgramCount = 330
        btn_RunAsAdmin.Visible = Not gl_bAdmin

        iProgramCount = 340
        cmd_installservice.Enabled = False
        iProgramCount = 350
        cmd_svcstart.Enabled = False
        iProgramCount = 360
        cmd_svcstop.Enabled = False
        iProgramCount = 370
        cmd_svcpause.Enabled = False
        iProgramCount = 380
        cmd_svccont.Enabled = False
        iProgramCount = 390
      End If


      iProgramCount = 400
    Catch ex As Exception
      iProgramCount = 410
      s.Append("Error line: " & Err.Erl).AppendLine()
      iProgramCount = 420
      s.Append(ex.ToString).AppendLine()
      iProgramCount = 430
      clsLog.Eventlog(s, cls_LogEvents.EventPriority.Events0Main, EventLogEntryType.Error, True)
      iProgramCount = 440
    End Try
  End Sub

  Private Sub cmd_uninstallservice_Click(sender As System.Object, e As System.EventArgs) Handles cmd_uninstallservice.Click
    ' The connection object is created before the confirmation. Nothing is stopped or removed
    ' unless the user answers Yes.
    Dim rntClsService As ClsServiceCheck = New ClsServiceCheck(gl_sLocalPCName)
    If MsgBox("Do you realy want to uninstall the service?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
      ' StopService is called once, so uninstalling starts only after a stop
      ' has succeeded.
      Dim bStopped As Boolean = rntClsService.StopService(gl_sServiceName)

      ' AndAlso skips the installed check when the stop failed, so a service that could not be
      ' stopped stays installed.
      If bStopped AndAlso rntClsService.ServiceInstalled(gl_sServiceName) = True Then
        rntClsService.UninstallService(gl_sServiceName)
      End If
      rntClsService = Nothing
    End If

  End Sub

  Private Sub cmd_exit_Click(sender As System.Object, e As System.EventArgs) Handles cmd_exit.Click
    Me.Close()
  End Sub

  Private Sub btn_RunAsAdmin_Click(sender As System.Object, e As System.EventArgs) Handles btn_RunAsAdmin.Click
    Dim sFilename As String = gl_sExeName
    ' The new process receives gl_sCommandsALL, so command-line credentials and options carry
    ' over. This window closes once fkt_startandwait returns.
    Dim sCommandline As String = gl_sCommandsALL
    Dim iRetMSG As Integer = fkt_startandwait(sFilename, sCommandline, 0, True, "", "", "")
    Me.Close()
  End Sub
End Class
