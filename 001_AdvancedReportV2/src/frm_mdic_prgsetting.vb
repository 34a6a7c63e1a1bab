' A settings form that shows and edits the program's licence, language, password lock, service
' control and logging options, stored in INI files. Activated fills the controls, checks admin
' rights and the service-profile desktop folders, and finishes by loading the INI values through
' fkt_readinistettings. Value and index change handlers set gl_bSettingsChange.
' fkt_readinistettings and fkt_writeinistettings clear it, and Deactivate uses it to ask whether
' to save. While the form is active, a timer polls the service status and the label's context menu
' starts, stops, pauses or continues the service. A toolbar exports, imports, prints or previews
' the settings.
Option Explicit On

Imports System.IO
Imports System.Collections
Imports System.Text
Imports System.Security.Principal
Imports AdvancedReportV2.ClsServiceCheck
Imports System.ServiceProcess
Imports System.Drawing.Printing

Public Class frm_mdic_prgsetting
    ''' <summary>
    ''' Starts True. Code sets it to False just before it reverts cbx_prglock.Checked itself, so the
    ''' CheckedChanged event that this raises is swallowed once, and the handler sets it back to
    ''' True.
    ''' </summary>
    Private gl_bCbx_prglockChanged As Boolean = True             ' ist der Wert des Settings prglock verändert
    ''' <summary>
    ''' Stays True until the end of Load. While it is True, cbx_prglock_CheckedChanged exits at
    ''' once, so Load can set the checkbox from AppStatus.PasswordLocked without opening any
    ''' password dialog.
    ''' </summary>
    Private gl_bFormInit As Boolean = True
    ''' <summary>
    ''' Set by the change handlers of the language, counter, timeout and event-log controls. Cleared
    ''' only when fkt_readinistettings or fkt_writeinistettings finishes without an exception.
    ''' Deactivate reads it to decide whether to ask about saving.
    ''' </summary>
    Private gl_bSettingsChange As Boolean = False
    ''' <summary>
    ''' Each of the four service menu items passes one EServiceStatus for gl_sServiceName on
    ''' gl_sLocalPCName to fkt_SetServiceStatus, and the Boolean it returns is ignored.
    ''' </summary>
    Private Sub mnu_start_Click(sender As Object, e As System.EventArgs) Handles mnu_start.Click
        fkt_SetServiceStatus(gl_sServiceName, gl_sLocalPCName, EServiceStatus.SStart)
    End Sub

    Private Sub mnu_stop_Click(sender As System.Object, e As System.EventArgs) Handles mnu_stop.Click
        fkt_SetServiceStatus(gl_sServiceName, gl_sLocalPCName, EServiceStatus.SStop)
    End Sub

    Private Sub mnu_pause_Click(sender As System.Object, e As System.EventArgs) Handles mnu_pause.Click
        fkt_SetServiceStatus(gl_sServiceName, gl_sLocalPCName, EServiceStatus.SPause)
    End Sub

    Private Sub mnu_conti_Click(sender As System.Object, e As System.EventArgs) Handles mnu_conti.Click
        fkt_SetServiceStatus(gl_sServiceName, gl_sLocalPCName, EServiceStatus.SContinuose)
    End Sub

    ''' <summary>
    ''' Only a right click opens the menu. MousePosition is in screen coordinates, and those are
    ''' what Show(x, y) takes.
    ''' </summary>
    Private Sub lbl_StatusService_MouseClick(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles lbl_StatusService.MouseClick
        If e.Button = MouseButtons.Right Then
            mnu_service.Show(MousePosition.X, MousePosition.Y)
        End If
    End Sub

    ''' <summary>
    ''' Returns the result of the one ClsServiceCheck method chosen by sStatus. It returns False
    ''' when the connection reports an error, when the call throws, or when sStatus matches none of
    ''' the four cases, because bback keeps its default of False. The log builder is filled with the
    ''' arguments first, so the catch block can report them.
    ''' </summary>
    Public Function fkt_SetServiceStatus(ByVal sServiceName As String, ByVal sHosts As String, ByVal sStatus As ClsServiceCheck.EServiceStatus) As Boolean
        Dim bback As Boolean
        Dim sLog As New System.Text.StringBuilder
        sLog.Append("frm_mdic_prgsetting.fkt_SetServiceStatus").AppendLine()
        sLog.Append(sServiceName).AppendLine()
        sLog.Append(sHosts).AppendLine()
        sLog.Append(sStatus.ToString).AppendLine()

30:

        Dim sService As String

10:
        Dim clsSvcCtrl As ClsServiceCheck

        Try
20:

65:

70:
160:
            ' Built for the host whose service is changed.
            clsSvcCtrl = New ClsServiceCheck(sHosts)
170:
            ' ConnError is checked before any service call, so a failed connection only returns
            ' False and logs nothing.
            If clsSvcCtrl.ConnError() = False Then
180:
                sService = sServiceName
                ' The four enum values map one to one onto Start, Pause, Continue and Stop.
                Select Case sStatus
                    Case ClsServiceCheck.EServiceStatus.SStart
                        bback = clsSvcCtrl.StartService(sService)
                    Case ClsServiceCheck.EServiceStatus.SPause
                        bback = clsSvcCtrl.PauseService(sService)
                    Case ClsServiceCheck.EServiceStatus.SContinuose
                        bback = clsSvcCtrl.ContinueService(sService)
                    Case ClsServiceCheck.EServiceStatus.SStop
                        bback = clsSvcCtrl.StopService(sService)
                End Select

250:
                clsSvcCtrl = Nothing
260:

            Else
270:
                bback = False
280:
            End If
290:
            Return bback

        Catch ex As System.Exception

            ' Err.Erl gives the last numeric label passed before the exception. For example, when
            ' the ClsServiceCheck constructor throws, it reports 160.
            sLog.Append("Error line: " & CStr(Err.Erl)).AppendLine()
            sLog.Append(ex.ToString).AppendLine()

            ' After the error is logged, the method returns False and nothing is retried.
            clsLog.Eventlog(sLog, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' On each tick the service state is shown as text in lbl_StatusService. A positive return code
    ''' switches the timer off, so polling stops until Activated enables it again.
    ''' </summary>
    Private Sub tm_service_Tick(sender As System.Object, e As System.EventArgs) Handles tm_service.Tick
        Dim sStatus As String = ""

        Dim iRC As Integer = fkt_getServiceStatus(gl_sServiceName, gl_sLocalPCName, sStatus, "")
        If iRC > 0 Then
            tm_service.Enabled = False
        End If
        lbl_StatusService.Text = sStatus
        ' This is the same rule as in cbx_prglock_CheckedChanged: without an installed service,
        ' ExitVerboten follows the password lock.
        If AppStatus.ServiceInstalled = False Then
            AppStatus.ExitVerboten = AppStatus.PasswordLocked
        End If

    End Sub

    ''' <summary>
    ''' Runs on every activation, not only the first. Each time it refills the language list, checks
    ''' admin rights again, checks the desktop folders again and reloads the INI values. Deactivate
    ''' deals with unsaved edits before this reload replaces them.
    ''' </summary>
    Private Sub frm_mdic_prgsetting_Activated(sender As System.Object, e As System.EventArgs) Handles MyBase.Activated
10:
        Dim sLog As New System.Text.StringBuilder
20:
        sLog.Append("frm_mdic_prgsetting.frm_mdic_prgsetting_Activated").AppendLine()
30:
        Try
40:
            tm_service.Enabled = True
50:
            TranslateForm(Me)

60:
            lbl_thisPC.Text = gl_sLocalPCName

70:
            tm_service.Enabled = True
80:
            txt_LicenceName.Text = gl_sLicenceName
90:
            ' In demo mode the serial boxes keep whatever text they have. Otherwise they are
            ' masked.
            If AppStatus.bDemoVersion Then
100:
                lbl_version.Text = "DEMO VERSION"
110:
            Else
120:
                lbl_version.Text = "FULL VERSION"
130:
                Dim listSerial() As String = gl_sLicenceSerialno.Split("-"c)
140:
                ' The masks hide the serial. pic_pw_MouseDown shows the decoded value and
                ' pic_pw_MouseLeave masks it again. cmd_serialno_Click refuses any key that
                ' contains '*', so masked text is never checked as a serial.
                txt_LicenceSerial1.Text = "*********"
150:
                txt_LicenceSerial2.Text = "*********"
160:
                txt_LicenceSerial3.Text = "**********"
170:
                ' The first six characters of gl_sLicenceDate are read as YYMMDD, prefixed with
                ' "20" and joined with "/" before CDate. A shorter string makes Substring throw,
                ' and the outer catch logs it. The Format pattern has no placeholders, so the
                ' label shows the date as CStr renders it for the current culture.
                If AppStatus.bLicence90Days Then
180:
                    lbl_version.Text = String.Format(CStr(CDate("20" & gl_sLicenceDate.Substring(0, 2) & "/" & gl_sLicenceDate.Substring(2, 2) & _
                                                 "/" & gl_sLicenceDate.Substring(4, 2))), "short date")
190:
                End If
200:
            End If

210:
            ' The list is cleared first because this runs on every activation, so entries would
            ' otherwise pile up.
            cmb_language.Items.Clear()
220:
            Dim sLangfile As String
            Dim listlng As New ArrayList          ' get file names of the sub dirs
230:
            ' Only files with the .lng extension directly in the application folder are listed.
            ' fkt_writeinistettings turns the chosen entry back into a path by adding
            ' gl_sPathApplication in front and ".lng" after it.
            listlng.AddRange(Directory.GetFiles(gl_sPathApplication, "*.lng", SearchOption.TopDirectoryOnly))
240:
250:
            For Each sLangfile In CType(listlng, ICollection)
260:
                cmb_language.Items.Add(clsFU.GetFileNameOnly(sLangfile, False))
270:
            Next
280:
            ' Selecting the current language may raise SelectedIndexChanged and set
            ' gl_bSettingsChange. The fkt_readinistettings call at the end of this method clears
            ' the flag again.
            cmb_language.Text = clsFU.GetFileNameOnly(gl_sLanguageFile, False)

290:
            ' Get current Windows user
            Dim identity As WindowsIdentity = WindowsIdentity.GetCurrent()
300:
            ' Get the identity's principal
            Dim principal As WindowsPrincipal = New WindowsPrincipal(identity)
310:
            ' Check if user is a member of the administrator group
            If principal.IsInRole(WindowsBuiltInRole.Administrator) Then
320:
                ' gl_bAdmin later decides whether cmd_createpath_Click creates the folders itself
                ' or only opens the config folders in the shell.
                lbl_Admin.Visible = False
330:
                gl_bAdmin = True
340:
            Else
350:
                lbl_Admin.Visible = True
360:
                gl_bAdmin = False
370:
            End If

380:
            ' These are the Desktop folders under the system profile, one below System32 and one
            ' below SysWOW64.
            Dim sWinDir As String = clsFU.GetSpecialFolder(Environment.SpecialFolder.Windows)
390:
            Dim sDesktopService As String = sWinDir & "\System32\config\systemprofile\Desktop"
400:
            Dim sDesktopServiceSysWOW64 As String = sWinDir & "\SysWOW64\config\systemprofile\Desktop"
410:
            Dim sCheckPaths As String = ""
420:
            ' The gray colours and the hidden button are reset before the check, so a red state
            ' left from an earlier activation clears once the folders exist.
            lbl_checkpathMessage.ForeColor = Color.DarkGray
430:
            lbl_checkpath.ForeColor = Color.DarkGray
440:
            cmd_createpath.Visible = False

450:
            ' A 64-bit system checks both folders. They are joined with " & " for the message and
            ' split apart again in the loop below.
            If clsOS.Is64BitOS Then
460:
                sCheckPaths = sDesktopService & " & " & sDesktopServiceSysWOW64
470:
            Else
480:
                sCheckPaths = sDesktopService
490:

            End If
500:
            Try
510:
                ' A failed create or an exception both show the path in dark red and offer
                ' cmd_createpath. sCheckPaths joins the folders for the message; each is checked
                ' on its own.
                For Each sCheckPath As String In sCheckPaths.Split({" & "}, StringSplitOptions.None)
                ' Only a missing folder is created, and only a failed create turns the labels red.
                If clsFU.FolderExists(sCheckPath) = False Then
520:
                    If clsFU.CreatePath(sCheckPath) = False Then
530:
                        lbl_checkpathMessage.Text = sCheckPaths
540:
                        lbl_checkpathMessage.ForeColor = Color.DarkRed
550:
                        lbl_checkpath.ForeColor = Color.DarkRed
560:
                        cmd_createpath.Visible = True
570:
                    End If
580:
                End If
                Next
590:
            Catch ex As Exception
600:
                ' Any exception from the folder check shows the same red state, and the rest of
                ' Activated still runs.
                lbl_checkpathMessage.Text = sCheckPaths
610:
                lbl_checkpathMessage.ForeColor = Color.DarkRed
620:
                lbl_checkpath.ForeColor = Color.DarkRed
630:
                cmd_createpath.Visible = True
640:
            End Try
650:

            ' This runs last, so the INI values overwrite the controls and gl_bSettingsChange is
            ' cleared after any change events raised above.
            fkt_readinistettings()
660:

        Catch ex As System.Exception

670:

            ' Err.Erl reports the last numeric label reached. For example, if GetFiles throws, it
            ' reports 230.
            sLog.Append("Error line: " & CStr(Err.Erl)).AppendLine()
680:
            sLog.Append(ex.ToString).AppendLine()

690:
            clsLog.Eventlog(sLog, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
700:
        End Try


    End Sub

    ''' <summary>
    ''' Yes writes the settings and reads them back. Cancel discards the edits by reloading from the
    ''' INI. No leaves the flag set, and the reload in the next Activated replaces the controls and
    ''' clears it. The status timer stops in every case.
    ''' </summary>
    Private Sub frm_mdic_prgsetting_Deactivate(sender As System.Object, e As System.EventArgs) Handles MyBase.Deactivate
        If gl_bSettingsChange Then
            Select Case MsgBox("Do you want to save changes?", MsgBoxStyle.Critical + MsgBoxStyle.YesNoCancel)
                Case MsgBoxResult.Yes
                    fkt_writeinistettings()
                    fkt_readinistettings()
                    gl_bSettingsChange = False
                Case MsgBoxResult.Cancel
                    fkt_readinistettings()
                    gl_bSettingsChange = False
                Case Else
                    gl_bSettingsChange = True
            End Select

        End If
        tm_service.Enabled = False
    End Sub

    ''' <summary>
    ''' Load runs before the first Activated. The tab captions and the header label are copied from
    ''' the texts of lbl_settingstab0 and lbl_settingstab1.
    ''' </summary>
    Private Sub frm_mdic_prgsetting_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        cmd_lng.Visible = AppStatus.Debug
        tab_0.Text = lbl_settingstab0.Text
        tab_1.Text = lbl_settingstab1.Text

        lbl_projectname.Text = lbl_settingstab0.Text
        clb_eventlograte.Items.Clear()
        ' The list order matters: index 0 is the default that is always checked, and indexes 1 to
        ' 4 are the numbers stored in EventlogRateBit.
        clb_eventlograte.Items.Add("minimum entrys and error [Default]")
        clb_eventlograte.Items.Add("Interessting events")
        clb_eventlograte.Items.Add("scan folder events")
        clb_eventlograte.Items.Add("convertion events")
        clb_eventlograte.Items.Add("program events")
        ' This raises ItemCheck and sets gl_bSettingsChange, which the reload in Activated clears.
        clb_eventlograte.SetItemChecked(0, True)
        tsb_settings.SelectedTab = tab_0
        ' This is set while gl_bFormInit is still True, so CheckedChanged returns without acting.
        cbx_prglock.Checked = AppStatus.PasswordLocked

        gl_bFormInit = False
    End Sub

    ''' <summary>
    ''' Enter moves focus to the next control, and SuppressKeyPress stops the key from reaching the
    ''' box. NumPad7 takes text from the clipboard, shows it in a message box, and fills the three
    ''' boxes from fixed positions only when the text is exactly 33 characters long. Any other
    ''' length only shows the message box.
    ''' </summary>
    Private Sub txt_LicenceSerial_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles txt_LicenceSerial1.KeyDown, txt_LicenceSerial2.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
        End If

        Dim bShift As Boolean = False
        If e.KeyCode = Keys.NumPad7 Then
            bShift = True
        End If


        If bShift Then

            If Clipboard.GetDataObject().GetDataPresent(DataFormats.Text) Then
                Dim ClipBoardText As String
                ClipBoardText = Clipboard.GetText()
                MsgBox(ClipBoardText)
                If ClipBoardText.Length = 33 Then
                    txt_LicenceSerial1.Text = ClipBoardText.Substring(0, 10)
                    txt_LicenceSerial2.Text = ClipBoardText.Substring(11, 10)
                    txt_LicenceSerial3.Text = ClipBoardText.Substring(21, 11)
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Character code 22 is the one Ctrl+V produces. The clipboard text is split on '-' and at most
    ''' three parts are used. For example, "AB-CD" fills the first two boxes and leaves the third as
    ''' it was, and any parts after the third are ignored.
    ''' </summary>
    Private Sub txt_LicenceSerial1_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txt_LicenceSerial1.KeyPress, txt_LicenceSerial2.KeyPress
        Dim iStep As Integer = 0

        If Asc(e.KeyChar) = 22 Then
            If Clipboard.GetDataObject().GetDataPresent(DataFormats.Text) Then
                Dim sSource As String
                Dim listSerial() As String
                sSource = Clipboard.GetText()
                listSerial = sSource.Split("-"c)
                Dim lst = Enumerable.Count(listSerial) - 1
                For iStep = 0 To lst
                    Select Case iStep
                        Case 0
                            txt_LicenceSerial1.Text = listSerial(0)
                        Case 1
                            txt_LicenceSerial2.Text = listSerial(1)
                        Case 2
                            txt_LicenceSerial3.Text = listSerial(2)
                    End Select

                Next

            End If
        End If

    End Sub

    ''' <summary>
    ''' Once a box holds MaxLength characters, focus moves on. The sender is late-bound, so this
    ''' only works for controls that have Text and MaxLength.
    ''' </summary>
    Private Sub txt_LicenceSerial1_KeyUp(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles txt_LicenceSerial1.KeyUp, txt_LicenceSerial2.KeyUp
        If (sender.text.length >= sender.MaxLength) Then
            e.SuppressKeyPress = True
            Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
        End If
    End Sub

    ''' <summary>
    ''' Checking the box asks for a new password and unchecking it asks for the current one. If the
    ''' dialog fails, the box is set back with the one-shot guard from gl_bCbx_prglockChanged. In
    ''' every case the password is saved and the lock icon on the main form is updated.
    ''' </summary>
    Private Sub cbx_prglock_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles cbx_prglock.CheckedChanged
        Dim sLog As New System.Text.StringBuilder

        sLog.Append("frm_mdic_prgsetting.cbx_prglock_CheckedChanged").AppendLine()

        Try
            ' During Load the checkbox is set from the stored state, which must not open a
            ' password dialog.
            If gl_bFormInit Then Exit Sub

            ' This swallows the event raised when the code below sets Checked itself, and re-arms
            ' the guard for the next user click.
            If gl_bCbx_prglockChanged = False Then
                gl_bCbx_prglockChanged = True
                Exit Sub
            End If


            If cbx_prglock.Checked Then
                ' Passwordschutz aktivieren
                Dim dialog_result As Integer = frm_passwordset.ShowDialog()
                ' Only OK copies gl_sPasswordTmp, which the dialog is expected to fill, into
                ' gl_sPassword.
                If dialog_result = DialogResult.OK Then
                    gl_sPassword = gl_sPasswordTmp
                    AppStatus.PasswordLocked = True
                Else
                    AppStatus.PasswordLocked = False
                    ' The guard must be cleared before Checked is assigned, because that
                    ' assignment raises CheckedChanged at once. In the other order, the handler
                    ' would run again and open the dialog a second time.
                    gl_bCbx_prglockChanged = False
                    cbx_prglock.Checked = False
                End If
            Else
                ' Passwordschutz deaktivieren
                If ShowPWDialog() = True Then
                    AppStatus.PasswordLocked = False
                    gl_sPassword = ""
                Else
                    AppStatus.PasswordLocked = True
                    gl_bCbx_prglockChanged = False
                    cbx_prglock.Checked = True
                End If
            End If
            If AppStatus.ServiceInstalled = False Then
                AppStatus.ExitVerboten = AppStatus.PasswordLocked
            End If

            ' The password is saved on every path, including the reverts, where gl_sPassword keeps
            ' the value it had before.
            fkt_PasswortSave(gl_sPassword)
            frm_mdi_main.pic_lock.Visible = AppStatus.PasswordLocked

        Catch ex As System.Exception

            sLog.Append("Error line: " & CStr(Err.Erl)).AppendLine()
            sLog.Append(ex.ToString).AppendLine()

            clsLog.Eventlog(sLog, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
        End Try

    End Sub

    ''' <summary>
    ''' The decoded serial is shown only while unlocked. Delic decodes gl_sLicenceSerialno and the
    ''' result is split on '-'. A result with fewer than three parts throws
    ''' IndexOutOfRangeException, which the catch logs.
    ''' </summary>
    Private Sub pic_pw_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles pic_pw.MouseDown
10:
        Dim sLog As New System.Text.StringBuilder
20:
        sLog.Append("frm_mdic_prgsetting.pic_pw_MouseDown").AppendLine()
40:

        Try
50:

            If AppStatus.PasswordLocked = False Then

60:
                Dim clsEncrypt As New yadvlic.cls_mainLic
70:
                Dim sSerialDec As String = clsEncrypt.Delic(gl_sLicenceSerialno)
80:
                Dim listSerial() As String = sSerialDec.Split("-"c)
90:
                txt_LicenceSerial1.Text = listSerial(0)
100:
                txt_LicenceSerial2.Text = listSerial(1)
110:
                txt_LicenceSerial3.Text = listSerial(2)
120:
            End If

130:
        Catch ex As System.Exception

140:

            sLog.Append("Error line: " & CStr(Err.Erl)).AppendLine()
150:
            sLog.Append(ex.ToString).AppendLine()

160:
            clsLog.Eventlog(sLog, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
170:
        End Try
    End Sub

    Private Sub pic_pw_Click(sender As System.Object, e As System.EventArgs) Handles pic_pw.Click
    End Sub


    ''' <summary>
    ''' Masks all three boxes again as soon as the pointer leaves the picture.
    ''' </summary>
    Private Sub pic_pw_MouseLeave(sender As System.Object, e As System.EventArgs) Handles pic_pw.MouseLeave
        Me.txt_LicenceSerial1.Text = "********"
        Me.txt_LicenceSerial2.Text = "********"
        Me.txt_LicenceSerial3.Text = "********"
    End Sub

    ''' <summary>
    ''' Works only while unlocked. The three boxes are upper-cased and joined with '-'. The key is
    ''' checked against today's date and the name, the result is shown in colour, and a valid key is
    ''' saved. The licence is then read back to confirm the stored name.
    ''' </summary>
    Private Sub cmd_serialno_Click(sender As System.Object, e As System.EventArgs) Handles cmd_serialno.Click
10:
        Dim sLog As New System.Text.StringBuilder
20:
        sLog.Append("frm_mdic_prgsetting.cmd_serialno_Click").AppendLine()
30:

        Try
40:
            If AppStatus.PasswordLocked = False Then
50:
                Dim sUsername As String = txt_LicenceName.Text
60:

                Dim sKey As String = txt_LicenceSerial1.Text.ToUpper & "-" & txt_LicenceSerial2.Text.ToUpper & "-" & txt_LicenceSerial3.Text.ToUpper
70:
                ' An asterisk means a box still holds its mask, so nothing is checked or saved.
                If sKey.IndexOf("*") >= 0 Then
                    Exit Sub
                End If

                ' prüfen, ob die Daten zum lizensieren in die Felder kopiert wurden
80:
                ' The second '=' is a comparison, so bDemoVersion becomes True exactly when
                ' fkt_SerialCheckOK returns False.
                AppStatus.bDemoVersion = fkt_SerialCheckOK(Now.Date, sKey, sUsername) = False
90:
                If AppStatus.bDemoVersion Then
100:
                    txt_LicenceName.BackColor = Color.LightCoral
110:
                    txt_LicenceSerial1.BackColor = Color.LightCoral
120:
                    txt_LicenceSerial2.BackColor = Color.LightCoral
130:
                    txt_LicenceSerial3.BackColor = Color.LightCoral
140:
                    pic_wrongkey.Visible = True
150:
                    lbl_version.Text = "DEMO"
160:
                    frm_mdi_main.lbl_DEMO.Visible = True
170:
                Else
180:
                    txt_LicenceName.BackColor = Color.White
190:
                    txt_LicenceSerial1.BackColor = Color.White
200:
                    txt_LicenceSerial2.BackColor = Color.White
210:
                    txt_LicenceSerial3.BackColor = Color.White
220:
                    pic_wrongkey.Visible = False
230:
                    ' fkt_SerialSave is called only for a key that passed the check.
                    fkt_SerialSave(sKey, sUsername)
240:
                    lbl_version.Visible = False
250:
                    frm_mdi_main.lbl_DEMO.Visible = False
260:
                End If
270:
                If AppStatus.bLicence90Days Then
280:
                    lbl_version.Text = String.Format(CStr(CDate("20" & gl_sLicenceDate.Substring(0, 2) & "/" & gl_sLicenceDate.Substring(2, 2) & _
                                                 "/" & gl_sLicenceDate.Substring(4, 2))), "short date")
290:
                End If
300:

                Dim bAdmin As Boolean = False
310:
                ' bAdmin becomes True only if reading the licence succeeds and the stored name
                ' equals the name box. Otherwise the message is shown, whether or not the key was
                ' valid.
                If fkt_SerialRead() Then
320:
                    If gl_sLicenceName = txt_LicenceName.Text Then
330:
                        bAdmin = True
340:
                    End If
350:
                End If
360:
                If bAdmin = False Then
370:
                    MessageBox.Show(Translate("NoAdminRights", "No administrative Rights!"), Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
380:
                End If

390:
            End If
400:

        Catch ex As System.Exception

410:

            sLog.Append("Error line: " & CStr(Err.Erl)).AppendLine()
420:
            sLog.Append(ex.ToString).AppendLine()

430:
            clsLog.Eventlog(sLog, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
440:
        End Try
    End Sub

    ''' <summary>
    ''' The button is visible only when AppStatus.Debug is set, as Load arranges.
    ''' </summary>
    Private Sub cmd_lng_Click(sender As Object, e As EventArgs) Handles cmd_lng.Click
        TranslateFormSet(Me)
    End Sub

    Private Sub cmb_language_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmb_language.SelectedIndexChanged
        gl_bSettingsChange = True
    End Sub

    ''' <summary>
    ''' The services console opens only when LockedPrg() returns True.
    ''' </summary>
    Private Sub cmd_showservices_Click(sender As System.Object, e As System.EventArgs) Handles cmd_showservices.Click
        If LockedPrg() Then
            OpenDocument("services.msc", "")
        End If

    End Sub

    Private Sub cmd_servicectrl_Click(sender As System.Object, e As System.EventArgs) Handles cmd_servicectrl.Click
        ' Runs only when LockedPrg() returns True. It passes the service name, program name and
        ' service account on the command line; the password is "****", which 002 replaces with the
        ' one it reads from the same .crc file, so no process listing shows it.
        If LockedPrg() Then
            ' The executable path is made by appending the name to gl_sPathApplication, so that
            ' value has to end with a path separator.
            Dim sCmd As String = gl_sPathApplication & "AdvancedSVCCtrl2.exe"
            Dim sArg As String = "/SERVICENAME:" & gl_sServiceName & " /APPLICATION:" & gl_sPrgName
            sArg &= " /USERNAME:" & gl_sServiceUserName & " /PASSWORT:****"
            Dim iRC As Integer = fkt_startandwait(sCmd, sArg, 0, "", "", "")
        End If

    End Sub

    ''' <summary>
    ''' An admin gets both desktop folders created: SysWOW64 first on 64-bit systems, then System32.
    ''' Each failure shows its path in red and shows the button again, so when both fail the message
    ''' holds the System32 path. A non-admin only gets the config folders opened in the shell.
    ''' </summary>
    Private Sub cmd_createpath_Click(sender As System.Object, e As System.EventArgs) Handles cmd_createpath.Click
10:
        Dim sLog As New System.Text.StringBuilder
20:
        sLog.Append("frm_mdic_prgsetting.cmd_createpath_Click").AppendLine()
30:

        Try
40:
            Dim sWinDir As String = clsFU.GetSpecialFolder(Environment.SpecialFolder.Windows)
50:
            Dim sDesktopService As String = sWinDir & "\System32\config\systemprofile\Desktop"
60:
            Dim sDesktopServiceSysWOW64 As String = sWinDir & "\SysWOW64\config\systemprofile\Desktop"
70:

            ' The error state is reset before the retry, so it shows again only if a create fails
            ' this time.
            lbl_checkpathMessage.ForeColor = Color.DarkGray
80:
            lbl_checkpath.ForeColor = Color.DarkGray

90:
            cmd_createpath.Visible = False

100:
            If gl_bAdmin Then
110:
                If clsOS.Is64BitOS() Then
120:
                    If clsFU.CreatePath(sDesktopServiceSysWOW64) = False Then
130:
                        lbl_checkpathMessage.Text = sDesktopServiceSysWOW64
140:
                        lbl_checkpathMessage.ForeColor = Color.DarkRed
150:
                        lbl_checkpath.ForeColor = Color.DarkRed
160:
                        cmd_createpath.Visible = True
170:
                    End If
180:
                End If
190:
                If clsFU.CreatePath(sDesktopService) = False Then
200:
                    lbl_checkpathMessage.Text = sDesktopService
210:
                    lbl_checkpathMessage.ForeColor = Color.DarkRed
220:
                    lbl_checkpath.ForeColor = Color.DarkRed
230:
                    cmd_createpath.Visible = True
240:
                End If
250:
            Else
260:
                If clsOS.Is64BitOS() Then
270:
                    OpenDocument(sWinDir & "\SysWOW64\config\", "")
280:
                End If
290:
                OpenDocument(sWinDir & "\System32\config\", "")
300:
            End If
310:


        Catch ex As System.Exception

320:

            sLog.Append("Error line: " & CStr(Err.Erl)).AppendLine()
330:
            sLog.Append(ex.ToString).AppendLine()

340:
            clsLog.Eventlog(sLog, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
350:
            ' When the folders cannot be created, the user sees a dialog as well as the event log
            ' entry.
            ShowMessageDialog("Could not set path. Access denied. Please check as Administrator!", "Fatal Error: " & ex.Source, "", cls_MessageWindowDialog.MessageWindowIcon.Error, cls_MessageWindowDialog.MessageWindowButton.OK, 20)
360:
        End Try
    End Sub

    Private Sub txt_InstanceCounterTotal_ValueChanged(sender As System.Object, e As System.EventArgs) Handles txt_InstanceCounterTotal.ValueChanged
        gl_bSettingsChange = True

    End Sub

    ''' <summary>
    ''' Reads the service account from gl_sCrcFile and the form values from gl_sIniFile. The
    ''' event-log string has the form "0|i|j"; for example, "0|2|4" leaves items 0, 2 and 4 checked.
    ''' An exception skips every later step, including clearing gl_sSettingsChange, and the method
    ''' returns 0 in every case.
    ''' </summary>
    Private Function fkt_readinistettings() As Integer
10:
        Dim sLog As New System.Text.StringBuilder
20:
        sLog.Append("frm_mdic_prgsetting.fkt_readinistettings").AppendLine()
30:
        Try
40:

            gl_sServiceUserName = clsFU.INIRead(gl_sCrcFile, "settings", "ServiceStartName", "")
50:
            gl_sServicePassword = clsFU.INIRead(gl_sCrcFile, "settings", "ServiceStartPW", "")
60:
            gl_sServicePasswordCrc = clsFU.INIRead(gl_sCrcFile, "settings", "ServiceStartPWCrc", "")
70:
            ' When an encrypted password is present, its decrypted value replaces the plain
            ' ServiceStartPW value.
            If gl_sServicePasswordCrc.Length > 0 Then
80:
                gl_sServicePassword = fkt_decrype(gl_sServicePasswordCrc, gl_sCryKey)
90:
            End If

100:
            ' The defaults 20 and 5 apply when a key is missing. Non-numeric text, or a number
            ' outside the NumericUpDown range, throws and ends the read.
            txt_ErrorCountMAXService.Value = Convert.ToInt32(clsFU.INIRead(gl_sIniFile, "Settings", "ErrorCountMAXService", "20"))
110:
            txt_TerminationTimeServiceMIN.Value = Convert.ToInt32(clsFU.INIRead(gl_sIniFile, "Settings", "TerminationTimeServiceMIN", "5"))


150:
            gl_sEventlogRate = clsFU.INIRead(gl_sIniFile, "Settings", "EventlogRateBit", "0")
140:
            ' The logger gets the raw string, including the leading "0".
            clsLog.EventlogRateBit = gl_sEventlogRate

160:
            Dim arrEv() As String = gl_sEventlogRate.Split(CChar("|"))
170:
            ' Item 0 is always on and is never stored as its own entry; the others are cleared
            ' first, so only the stored items stay ticked.
            clb_eventlograte.SetItemChecked(0, True)
            For i As Integer = 1 To clb_eventlograte.Items.Count - 1
                clb_eventlograte.SetItemChecked(i, False)
            Next
180:
            Dim lst = Enumerable.Count(arrEv) - 1
            ' Starting at 1 skips the leading "0", and a plain "0" runs no loop. An index past the
            ' last list item throws.
            For i As Integer = 1 To lst
190:
                ' Every part after the first has to be an integer index, or CInt throws.
                clb_eventlograte.SetItemChecked(CInt(arrEv(i)), True)
200:
            Next
210:
            ' The default is 1 when the key is missing.
            txt_InstanceCounterTotal.Value = Convert.ToInt32(clsFU.INIRead(gl_sIniFile, "Settings", "InstanceCounterTotal", "1"))
220:
            ' The flag is cleared only when every value above loaded without an exception.
            gl_bSettingsChange = False
230:
        Catch ex As System.Exception

240:
            sLog.Append("Error line: " & CStr(Err.Erl)).AppendLine()
250:
            sLog.Append(ex.ToString).AppendLine()


260:
            clsLog.Eventlog(sLog, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
270:
        End Try

280:
        Return (0)
    End Function

    ''' <summary>
    ''' Writes the language path and the form values to gl_sIniFile. It reads the language code from
    ''' the [Details] section of the chosen .lng file. Every save also writes savetogglesvc=1. The
    ''' method returns 0 even when it fails, and then gl_bSettingsChange stays set.
    ''' </summary>
    Private Function fkt_writeinistettings() As Integer
10:
        Dim sLog As New System.Text.StringBuilder
20:
        sLog.Append("frm_mdic_prgsetting.fkt_writeinistettings").AppendLine()

40:
        Try

50:
            ' For example, choosing an entry "de" gives gl_sPathApplication & "de.lng".
            gl_sLanguageFile = gl_sPathApplication & cmb_language.Text & ".lng"
60:
            clsFU.INIWrite(gl_sIniFile, "Settings", "Lang.File", gl_sLanguageFile)
            gl_sLanguageCode = clsFU.INIRead(gl_sLanguageFile, "Details", "code", "")
70:
            clsFU.INIWrite(gl_sIniFile, "Settings", "ErrorCountMAXService", txt_ErrorCountMAXService.Value.ToString)
80:
            clsFU.INIWrite(gl_sIniFile, "Settings", "TerminationTimeServiceMIN", txt_TerminationTimeServiceMIN.Value.ToString)


100:
            ' The string always starts with "0" because item 0 is always on, and
            ' fkt_readinistettings skips that first part. With items 1 and 3 checked, the result
            ' is "0|1|3".
            Dim sRateBit As String = "0"

110:
            For i As Integer = 1 To (clb_eventlograte.Items.Count - 1)
120:
                If clb_eventlograte.GetItemChecked(i) = True Then
130:
                    sRateBit &= "|" & i.ToString
140:
                End If
150:
            Next
160:
            clsFU.INIWrite(gl_sIniFile, "Settings", "EventlogRateBit", sRateBit)

170:
            clsFU.INIWrite(gl_sIniFile, "Settings", "InstanceCounterTotal", txt_InstanceCounterTotal.Value.ToString)

180:
            clsFU.INIWrite(gl_sIniFile, "Settings", "savetogglesvc", "1")

190:
            gl_bSettingsChange = False
200:
        Catch ex As System.Exception

210:
            sLog.Append("Error line: " & CStr(Err.Erl)).AppendLine()
220:
            sLog.Append(ex.ToString).AppendLine()

230:
            clsLog.Eventlog(sLog, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
240:
        End Try
250:
        Return (0)
    End Function

    ''' <summary>
    ''' Saving is allowed only when LockedPrg() returns True. Reading back afterwards shows what was
    ''' actually stored and clears the flag.
    ''' </summary>
    Private Sub tsb_save_Click(sender As System.Object, e As System.EventArgs) Handles tsb_save.Click
        If LockedPrg() Then
            fkt_writeinistettings()
            fkt_readinistettings()
        End If
    End Sub

    ''' <summary>
    ''' Unlike save and import, undo has no LockedPrg check. It only replaces the controls with the
    ''' stored values.
    ''' </summary>
    Private Sub tsb_undo_Click(sender As System.Object, e As System.EventArgs) Handles tsb_undo.Click
        ' Reloads from the INI.
        fkt_readinistettings()
    End Sub

    ''' <summary>
    ''' Copies the INI file as it is on disk, so edits not yet saved are not exported. The suggested
    ''' name is the current time as yyyyMMdd_HHmm, then "_", then the INI file name with its
    ''' extension.
    ''' </summary>
    Private Sub tsb_export_Click(sender As System.Object, e As System.EventArgs) Handles tsb_export.Click
10:
        Dim sLog As New System.Text.StringBuilder
20:
        sLog.Append("frm_mdic_prgsetting.tsb_export_Click").AppendLine()
30:

        Try
40:
            Dim sDate As String = Now.ToString("yyyyMMdd_HHmm")
50:
            Dim sFilename As String = sDate & "_" & clsFU.GetFileNameOnly(gl_sIniFile, True)
60:
            sLog.Append(sFilename).AppendLine()

70:
            Dim dlgResult As DialogResult

80:
            With SaveFileDialog1

90:
                .FileName = sFilename
100:
                .Filter = "*.ini|*.ini"
110:
                .DefaultExt = "*.ini"
120:
                .CheckPathExists = True
130:
                dlgResult = .ShowDialog
140:
                sFilename = .FileName
150:
            End With
160:
            If dlgResult = Windows.Forms.DialogResult.OK Then
170:
                clsFU.CopyFile(gl_sIniFile, sFilename)
180:
            End If
190:

        Catch ex As System.Exception

200:

            sLog.Append("Error line: " & CStr(Err.Erl)).AppendLine()
210:
            sLog.Append(ex.ToString).AppendLine()

220:
            clsLog.Eventlog(sLog, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
230:
        End Try
    End Sub

    ''' <summary>
    ''' Import is allowed only when LockedPrg() returns True. The current INI is renamed to ".old"
    ''' after any older ".old" is deleted, and the chosen file is copied in its place. The read
    ''' loads its values into the controls, and the write then stores them again together with
    ''' Lang.File from the current language selection, because the read does not change
    ''' cmb_language.
    ''' </summary>
    Private Sub tsb_import_Click(sender As System.Object, e As System.EventArgs) Handles tsb_import.Click
10:
        Dim sLog As New System.Text.StringBuilder
20:
        sLog.Append("frm_mdic_prgsetting.tsb_import_Click").AppendLine()
30:

        Try
40:
            If LockedPrg() Then
50:
60:

70:

80:
                Dim sFilename As String
                Dim bback As Boolean
                Dim dlgResult As DialogResult

                With OpenFileDialog1
90:
                    .Filter = "*.ini|*.ini"
100:
                    .FileName = ""
110:
                    .Multiselect = False
120:
                    dlgResult = .ShowDialog
130:
                    sFilename = .FileName
140:
                End With
150:
                If dlgResult = Windows.Forms.DialogResult.OK Then
160:
                    If clsFU.FileExists(gl_sIniFile) Then
170:
                        ' The old backup is deleted first so that the rename onto the ".old" name
                        ' can succeed.
                        bback = clsFU.DeleteFile(gl_sIniFile & ".old", True)
180:
                        bback = clsFU.RenameFile(gl_sIniFile, gl_sIniFile & ".old")
190:
                    End If
200:

                    bback = clsFU.CopyFile(sFilename, gl_sIniFile)
210:

                    fkt_readinistettings()
220:
                    fkt_writeinistettings()
230:
                End If
240:
            End If
250:

        Catch ex As System.Exception

260:

            sLog.Append("Error line: " & CStr(Err.Erl)).AppendLine()
270:
            sLog.Append(ex.ToString).AppendLine()

280:
            clsLog.Eventlog(sLog, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
290:
        End Try

    End Sub

    ''' <summary>
    ''' fkt_setprintvalues builds the page layout before the PrintDocument is created. Printing runs
    ''' only after OK in the print dialog, and print errors are shown in a message box, not logged.
    ''' </summary>
    Private Sub tsb_print_Click(sender As System.Object, e As System.EventArgs) Handles tsb_print.Click
        Dim dlgResult As DialogResult

        ' Print simple text
        fkt_setprintvalues()


        PieceOfPaper = New PrintDocument

        Dim dlgPrint As New PrintDialog

        dlgPrint.Document = PieceOfPaper
        dlgResult = dlgPrint.ShowDialog()
        If dlgResult = Windows.Forms.DialogResult.OK Then
            Try
                PieceOfPaper.Print()

            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The preview dialog is given a fixed 600×1000 size and is disposed once it closes. Its result
    ''' is not used.
    ''' </summary>
    Private Sub tsb_printpreview_Click(sender As System.Object, e As System.EventArgs) Handles tsb_printpreview.Click
        Dim dlgResult As DialogResult

        ' Print simple text
        fkt_setprintvalues()

        PieceOfPaper = New PrintDocument

        Dim dlgPrint As New PrintPreviewDialog

        dlgPrint.Size = New System.Drawing.Size(600, 1000)
        dlgPrint.Document = PieceOfPaper
        dlgResult = dlgPrint.ShowDialog()

        dlgPrint.Dispose()
    End Sub
    ''' <summary>
    ''' Each item is placed at an absolute position. ivPos starts at 60 and rises by 20 per line and
    ''' by 60 between sections. The licence heading is at 60, the language heading at 180, the lock
    ''' heading at 260, the settings heading at 340, and the five event-log items at 420 to 500. The
    ''' service heading is at 560 and the instance count at 620, and the footer lines are at 1100.
    ''' The serial line prints the first box as it stands, masked or not.
    ''' </summary>
    Private Function fkt_setprintvalues() As Integer
10:
        Dim sLog As New System.Text.StringBuilder
20:
        sLog.Append("frm_mdic_conversion.fkt_setprintvalues").AppendLine()
30:
        sLog.Append(lbl_projectname.Text).AppendLine()


40:
        Dim sLastPC As String = ""

        Dim ivPos As Integer

        Dim sPage As String

60:
        sPage = " 1 / 1 "
70:
        Try
80:
            xPrintInitialize()

90:
            'Text print
            xPrintText(Today. _
                       ToString("d"), 700, 20, MyFontStyles.Normal, "Tahoma", 12, MyColors.Black, 0, False)
100:
            xPrintText("AdvancedSQL", 300, 20, MyFontStyles.Bold, "Tahoma", 24, MyColors.Black, 0, False)

110:
            ivPos = 60
120:
            xPrintText(gbx_licence.Text, 60, ivPos, MyFontStyles.Bold, "Tahoma", 12, MyColors.Black, 0, False)
130:
            ivPos = ivPos + 20
140:
            xPrintText(lbl_licenceNo.Text & ": " & txt_LicenceSerial1.Text, 100, ivPos, MyFontStyles.Normal, "Tahoma", 12, MyColors.Black, 0, False)
150:
            ivPos = ivPos + 20
160:
            xPrintText(lbl_name.Text & ": " & txt_LicenceName.Text, 100, ivPos, MyFontStyles.Normal, "Tahoma", 12, MyColors.Black, 0, False)
170:
            ivPos = ivPos + 20
180:
            xPrintText(lbl_version.Text, 100, ivPos, MyFontStyles.Normal, "Tahoma", 12, MyColors.Black, 0, False)
190:
            ivPos = ivPos + 60
200:
            xPrintText(gbx_language.Text, 60, ivPos, MyFontStyles.Bold, "Tahoma", 12, MyColors.Black, 0, False)
210:
            ivPos = ivPos + 20
220:
            xPrintText(gbx_language.Text & ": " & cmb_language.Text, 100, ivPos, MyFontStyles.Normal, "Tahoma", 12, MyColors.Black, 0, False)
230:
            ivPos = ivPos + 60
240:
            xPrintText(gbx_prglock.Text, 60, ivPos, MyFontStyles.Bold, "Tahoma", 12, MyColors.Black, 0, False)
250:
            ivPos = ivPos + 20
260:
            xPrintText(gbx_prglock.Text & ": " & cbx_prglock.Checked.ToString, 100, ivPos, MyFontStyles.Normal, "Tahoma", 12, MyColors.Black, 0, False)
270:
            ivPos = ivPos + 60
280:
            xPrintText(gbx_settings.Text, 60, ivPos, MyFontStyles.Bold, "Tahoma", 12, MyColors.Black, 0, False)
290:
            ivPos = ivPos + 20
300:
            xPrintText(lbl_ErrorCountMAXService.Text & ": " & txt_ErrorCountMAXService.Value.ToString, 100, ivPos, MyFontStyles.Normal, "Tahoma", 12, MyColors.Black, 0, False)
310:
            ivPos = ivPos + 20
320:
            xPrintText(lbl_TerminationTimeService.Text & ": " & txt_TerminationTimeServiceMIN.Value.ToString, 100, ivPos, MyFontStyles.Normal, "Tahoma", 12, MyColors.Black, 0, False)
330:
            ivPos = ivPos + 20
340:
            ' ivPos is raised before each item is printed, so the first item sits 20 below the
            ' termination-time line plus its extra 20.
            For i As Integer = 0 To (clb_eventlograte.Items.Count - 1)
350:
                ivPos = ivPos + 20
360:
                xPrintText(lbl_eventloggingrate.Text & ": " & clb_eventlograte.Items(i).ToString & "= " & clb_eventlograte.GetItemChecked(i).ToString, 100, ivPos, MyFontStyles.Normal, "Tahoma", 12, MyColors.Black, 0, False)
370:
            Next
380:

            ivPos = ivPos + 60
390:
            xPrintText(gbx_service.Text, 60, ivPos, MyFontStyles.Bold, "Tahoma", 12, MyColors.Black, 0, False)
400:
            ivPos = ivPos + 20
410:
            xPrintText(lbl_thisPCLabel.Text & ": " & lbl_thisPC.Text, 100, ivPos, MyFontStyles.Normal, "Tahoma", 12, MyColors.Black, 0, False)
420:
            ivPos = ivPos + 20
430:
            xPrintText(lbl_StatusServiceLabel.Text & ": " & lbl_StatusService.Text, 100, ivPos, MyFontStyles.Normal, "Tahoma", 12, MyColors.Black, 0, False)
440:
            ivPos = ivPos + 20
450:
            xPrintText(lbl_InstanceCounterTotal.Text & ": " & txt_InstanceCounterTotal.Text, 100, ivPos, MyFontStyles.Normal, "Tahoma", 12, MyColors.Black, 0, False)

460:
            xPrintText(Translate("page", "Page") & sPage, 400, 1100, MyFontStyles.Normal, "Tahoma", 12, MyColors.Black, 0, False)
470:
            xPrintText("(c) Welbetor Deutschland GmbH", 60, 1100, MyFontStyles.Normal, "Tahoma", 10, MyColors.Black, 0, False)
480:
        Catch ex As System.Exception

490:

            sLog.Append("Error line: " & CStr(Err.Erl)).AppendLine()
500:
            sLog.Append(ex.ToString).AppendLine()

510:
            clsLog.Eventlog(sLog, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
520:
        End Try

    End Function

    ''' <summary>
    ''' Any change to a counter marks the settings as unsaved.
    ''' </summary>
    Private Sub txt_ErrorCountMAXService_ValueChanged(sender As System.Object, e As System.EventArgs) Handles txt_ErrorCountMAXService.ValueChanged
        gl_bSettingsChange = True
    End Sub

    Private Sub txt_TerminationTimeService_ValueChanged(sender As System.Object, e As System.EventArgs) Handles txt_TerminationTimeServiceMIN.ValueChanged
        gl_bSettingsChange = True
    End Sub

    Private Sub clb_eventlograte_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles clb_eventlograte.ItemCheck

    End Sub

    Private Sub clb_eventlograte_SelectedIndexChanged(sender As Object, e As EventArgs) Handles clb_eventlograte.SelectedIndexChanged

    End Sub


    Private Sub clb_eventlograte_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles clb_eventlograte.LostFocus
        Dim sEventRate As String = "0"
        For i As Integer = 1 To (clb_eventlograte.Items.Count - 1)
            If clb_eventlograte.GetItemChecked(i) = True Then
                sEventRate &= "|" & i.ToString
            End If
        Next
    End Sub

    ''' <summary>
    ''' ItemCheck fires before the item's state changes, so only the flag is set here.
    ''' GetItemChecked at this point would still return the old state.
    ''' </summary>
    Private Sub clb_eventlograte_ItemCheck(sender As Object, e As EventArgs) Handles clb_eventlograte.ItemCheck
        gl_bSettingsChange = True
    End Sub

    Private Sub clb_eventlograte_SelectedValueChanged(sender As Object, e As EventArgs) Handles clb_eventlograte.SelectedValueChanged

    End Sub

    ''' <summary>
    ''' The header label follows the selected tab. The sender is late-bound, and only the first two
    ''' tabs have a case.
    ''' </summary>
    Private Sub tsb_settings_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles tsb_settings.SelectedIndexChanged
        Select Case sender.SelectedIndex
            Case 0
                lbl_projectname.Text = lbl_settingstab0.Text
            Case 1
                lbl_projectname.Text = lbl_settingstab1.Text
        End Select
    End Sub

    Private Sub txt_LicenceSerial1_TextChanged(sender As System.Object, e As System.EventArgs) Handles txt_LicenceSerial1.TextChanged

    End Sub
End Class
