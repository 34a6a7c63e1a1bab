' Part of the main wizard form: it holds the toolbar and checkbox fields, the form's disposal, a
' cue-banner helper for text boxes, and the routine that fills panel_infos with one row of input
' controls per info text field. fkt_createInfoFieldControlls first disposes whatever the panel
' holds. It then builds a label, a text box and two checkboxes for each field and wires them to
' shared change handlers. The number of rows comes from stt.gl_iInfoTextFieldCount, so that value
' must be set before the routine is called.
Imports System.Text
Imports System.Windows.Forms

Imports stt = AdvancedReportV2.mod_DALSATRO_globalvariable
Imports glob = AdvancedReportV2.mod_globalvariable
Partial Public Class frm_mdic_tusmain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Designer-created toolbar items; being WithEvents lets Handles clauses elsewhere in the
    ''' partial class bind to their Click and SelectedIndexChanged events.
    ''' </summary>
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmd_saveprojecttemplate As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsb_back_1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsb_next_1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsb_back_3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsb_next_3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbar3 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsb_back_4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsb_next_4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsb_help As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip6 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsb_back_2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsb_next_2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsl_furnacertemplates1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cmb_projects1 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmd_saveprojecttemplate1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cbx_footerall As System.Windows.Forms.CheckBox
    Friend WithEvents cbx_overviewall As System.Windows.Forms.CheckBox
    Friend WithEvents lbl_furnacertemplates As System.Windows.Forms.Label
    Friend WithEvents lbl_correctionfactor As System.Windows.Forms.Label
    Friend WithEvents tsl_furnacertemplates3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cmb_projects3 As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmd_saveprojecttemplate3 As System.Windows.Forms.ToolStripButton

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The wizard step shown (tab_menu's index), the tab returned to by Back, and the guard that
    ''' keeps the three synced project boxes from re-entering their SelectedIndexChanged.
    ''' </summary>
    Private dy_iActiveTab As Integer
    Private dy_sActiveBox As String
    Private dy_bcmb_projects_SelectedIndexChanged As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base form is disposed even if disposing the component
        ' container throws.
        Try
            ' When disposing is False the call comes from the finalizer, so managed components are
            ' left alone and only the base cleanup runs.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ''' <summary>
    ''' Win32 edit-control message that sets the grey hint text shown while a text box is empty.
    ''' </summary>
    Private Const EM_SETCUEBANNER As Integer = &H1501

    ''' <summary>
    ''' Auto together with LPWStr marshals the hint as a Unicode string, which is the form the cue
    ''' banner message takes.
    ''' </summary>
    Private Declare Auto Function SendMessage Lib "user32.dll" _
      (ByVal hWnd As IntPtr, ByVal msg As Int32, ByVal wParam As Int32,
      <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> ByVal lParam As String) As Int32

    Private Sub SetHintText(control As Control, text As String)
        ' wParam 0 hides the hint as soon as the box gets focus. Reading control.Handle forces the
        ' window handle to exist, so this also works before the control is shown.
        SendMessage(control.Handle, EM_SETCUEBANNER, 0, text)
    End Sub

    ''' <summary>
    ''' Rebuilds the info-field rows and always returns 0, even after an error. On failure, Err.Erl
    ''' reports the last numeric line label reached, so the log shows which step broke. ResumeLayout
    ''' in Finally runs in every case, so the panel is never left with layout suspended.
    ''' </summary>
    Public Function fkt_createInfoFieldControlls() As Integer
10:     Dim strDebugText As New StringBuilder
20:     strDebugText.Append("frm_furnace.fkt_createInfoFieldControlls").AppendLine()
30:     Try
40:         Dim startY As Integer = 23
50:
60:         Dim i, anzahl As Integer
            ' Row i occupies indices 1 to anzahl and index 0 stays unused. With a count of 0 the
            ' loop is skipped and the panel is left empty. Each row sits at Top = 23 * i, so a
            ' count of 3 places rows at 23, 46 and 69. The columns start at Left 1, 230, 550 and
            ' 670. Rows after the 16th start with both checkboxes cleared: with 20 fields, rows 17
            ' to 20 come up unchecked.
            anzahl = stt.gl_iInfoTextFieldCount

70:         Dim fieldlabel(anzahl) As Label
80:         Dim infotextFieldinput(anzahl) As TextBox
90:         Dim infotextVisible(anzahl) As CheckBox
100:        Dim infotextFooterVisible(anzahl) As CheckBox
110:        With panel_infos
120:            .SuspendLayout()
                'löschen
                For k As Integer = .Controls.Count - 1 To 0 Step -1
                    ' Disposing a child also removes it from Controls, so the loop runs backwards
                    ' to keep the remaining indices valid. A forward loop would skip every other
                    ' control. The Clear that follows only empties what is left, and Clear alone
                    ' would not free the handles of the old rows.
                    .Controls(k).Dispose()
                Next k
130:            .Controls.Clear()
140:
            End With

150:        For i = 1 To anzahl
160:            ReDim Preserve fieldlabel(i)
170:            ReDim Preserve infotextFieldinput(i)
180:            ReDim Preserve infotextVisible(i)
190:            ReDim Preserve infotextFooterVisible(i)

200:            fieldlabel(i) = New Label
210:            fieldlabel(i).Name = "lbl_fieldlabel" & i.ToString
220:            fieldlabel(i).Text = "Label " & i
230:            fieldlabel(i).Left = 1
240:            fieldlabel(i).Width = 220
250:            fieldlabel(i).Top = startY * i
260:            fieldlabel(i).TextAlign = ContentAlignment.TopRight
270:            panel_infos.Controls.Add(fieldlabel(i))
280:            infotextFieldinput(i) = New TextBox
290:            infotextFieldinput(i).Name = "txt_fieldtext" & i.ToString
300:            infotextFieldinput(i).Text = ""
310:            infotextFieldinput(i).Left = 230
320:            infotextFieldinput(i).Width = 300
330:            infotextFieldinput(i).Top = startY * i
340:            panel_infos.Controls.Add(infotextFieldinput(i))
350:            AddHandler infotextFieldinput(i).TextChanged, AddressOf mtxt_fieldtext_TextChanged
360:            infotextVisible(i) = New CheckBox()
370:            infotextVisible(i).Name = "cbx_infotextVisible" & i.ToString
380:            infotextVisible(i).Checked = True
390:            If i > 16 Then infotextVisible(i).Checked = False
400:            infotextVisible(i).Text = lbl_infotextVisible.Text
410:            infotextVisible(i).Left = 550
420:            infotextVisible(i).Width = 100
430:            infotextVisible(i).Top = startY * i
440:            panel_infos.Controls.Add(infotextVisible(i))
450:            AddHandler infotextVisible(i).CheckedChanged, AddressOf mcbx_infotextVisible1_CheckedChanged
460:            infotextFooterVisible(i) = New CheckBox()
470:            infotextFooterVisible(i).Name = "cbx_infotextFooterVisible" & i.ToString
480:            infotextFooterVisible(i).Checked = True
490:            If i > 16 Then infotextFooterVisible(i).Checked = False
500:            infotextFooterVisible(i).Text = lbl_infotextVisible.Text
510:            infotextFooterVisible(i).Left = 670
520:            infotextFooterVisible(i).Width = 100
530:            infotextFooterVisible(i).Top = startY * i
540:            panel_infos.Controls.Add(infotextFooterVisible(i))
550:            AddHandler infotextFooterVisible(i).CheckedChanged, AddressOf mcbx_infotextVisible1_CheckedChanged
560:
            Next i
570:

        Catch ex As Exception

580:        strDebugText.Append("Error line: " & Err.Erl).AppendLine()
590:        strDebugText.Append(ex.ToString).AppendLine()
600:        mod_globalvariable.clsLog.Eventlog(strDebugText, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
610:

        Finally
620:        Me.panel_infos.ResumeLayout()
630:

        End Try
640:    Return 0
    End Function

End Class
