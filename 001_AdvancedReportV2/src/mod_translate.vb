''' <summary>
''' Translates user-visible text through the INI file named by gl_sLanguageFile, using one shared
''' cls_FileUtilities instance. Translate looks up single messages in the MSG section. TranslateForm
''' reads one section per form, keyed by control name. TranslateFormSet writes the controls' current
''' texts back into that same section, so the two form methods mirror each other. Both walk the
''' complete control tree produced by CollectedControls, so they also reach controls nested inside
''' containers.
''' </summary>
Module mod_translate

    Private clsINI As New cls_FileUtilities

    Public Function Translate(ByVal sName As String, Optional ByVal sDefaultName As String = "") As String
        ' An empty default is replaced by the key, so the key is passed as the fallback value. For
        ' example, Translate("ErrorlogOK") with no default passes "ErrorlogOK" as the fallback.
        If sDefaultName.Length = 0 Then sDefaultName = sName
        Return clsINI.INIRead(gl_sLanguageFile, "MSG", sName, sDefaultName)
    End Function


    Public Function TranslateForm(ByVal frm As Form) As Boolean
10:
        Dim sb As New System.Text.StringBuilder
20:
        sb.Append("mod_translate.TranslateForm").AppendLine()
30:

        Dim sForm As String
        Dim sText As String

        Try
40:
            ' The form's Name property selects the INI section, so every form needs a distinct
            ' Name.
            sForm = frm.Name
50:

60:
            ' Nested controls are included, for example labels inside a group box.
            For Each singleControl As Control In CollectedControls(frm)

70:
                ' Both the prefix and the control type must match. StartsWith is case-sensitive
                ' here, so a Label named "Lbl1" or a TextBox named "lblX" is skipped.
                If singleControl.Name.StartsWith("lbl") AndAlso TypeOf singleControl Is Label Then
80:
                    sText = clsINI.INIRead(gl_sLanguageFile, sForm, singleControl.Name, "")
90:
                    ' An empty lookup result leaves the control's current text unchanged.
                    If sText.Length > 0 Then
100:
                        singleControl.Text = sText
110:
                    End If
120:
                ElseIf singleControl.Name.StartsWith("cmd") AndAlso TypeOf singleControl Is Button Then
130:
                    sText = clsINI.INIRead(gl_sLanguageFile, sForm, singleControl.Name, "")
140:
                    If sText.Length > 0 Then
150:
                        singleControl.Text = sText
160:
                    End If
170:
                ElseIf singleControl.Name.StartsWith("cbx") AndAlso TypeOf singleControl Is CheckBox Then
180:
                    sText = clsINI.INIRead(gl_sLanguageFile, sForm, singleControl.Name, "")
190:
                    If sText.Length > 0 Then
200:
                        singleControl.Text = sText
210:
                    End If
220:
                ElseIf singleControl.Name.StartsWith("opt") AndAlso TypeOf singleControl Is RadioButton Then
230:
                    sText = clsINI.INIRead(gl_sLanguageFile, sForm, singleControl.Name, "")
240:
                    If sText.Length > 0 Then
250:
                        singleControl.Text = sText
260:
                    End If
270:
                ElseIf singleControl.Name.StartsWith("gbx") AndAlso TypeOf singleControl Is GroupBox Then
280:
                    sText = clsINI.INIRead(gl_sLanguageFile, sForm, singleControl.Name, "")
290:
                    If sText.Length > 0 Then
300:
                        singleControl.Text = sText
310:
                    End If
320:
                End If

330:
            Next
            Return True

340:
        Catch ex As Exception
350:
            sb.Append("Error line: " & CStr(Err.Erl)).AppendLine()
360:
            sb.Append(ex.ToString()).AppendLine()
370:
            ' After logging, execution reaches End Function, so the Boolean result is its default,
            ' False.
            clsLog.Eventlog(sb, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
380:
        End Try

    End Function

    ''' <summary>
    ''' Writes each matching control's current text under the form's section, using the same prefix
    ''' and type rules that TranslateForm reads with.
    ''' </summary>
    Public Function TranslateFormSet(ByVal frm As Form) As Boolean
10:
        Dim sb As New System.Text.StringBuilder
20:
        sb.Append("mod_translate.TranslateFormSet").AppendLine()
30:

        Dim sForm As String
        Try
40:
            sForm = frm.Name
50:

            For Each singleControl As Control In CollectedControls(frm)
60:
                If singleControl.Name.StartsWith("lbl") AndAlso TypeOf singleControl Is Label Then
70:
                    ' Controls with empty text are not written, so they create no entry.
                    If singleControl.Text.Length > 0 Then
                        clsINI.INIWrite(gl_sLanguageFile, sForm, singleControl.Name, singleControl.Text)
                    End If
80:
                ElseIf singleControl.Name.StartsWith("cmd") AndAlso TypeOf singleControl Is Button Then
90:
                    If singleControl.Text.Length > 0 Then
                        clsINI.INIWrite(gl_sLanguageFile, sForm, singleControl.Name, singleControl.Text)
                    End If
100:
                ElseIf singleControl.Name.StartsWith("cbx") AndAlso TypeOf singleControl Is CheckBox Then
110:
                    If singleControl.Text.Length > 0 Then
                        clsINI.INIWrite(gl_sLanguageFile, sForm, singleControl.Name, singleControl.Text)
                    End If
120:
                ElseIf singleControl.Name.StartsWith("opt") AndAlso TypeOf singleControl Is RadioButton Then
130:
                    If singleControl.Text.Length > 0 Then
                        clsINI.INIWrite(gl_sLanguageFile, sForm, singleControl.Name, singleControl.Text)
                    End If
140:
                ElseIf singleControl.Name.StartsWith("gbx") AndAlso TypeOf singleControl Is GroupBox Then
150:
                    If singleControl.Text.Length > 0 Then
                        clsINI.INIWrite(gl_sLanguageFile, sForm, singleControl.Name, singleControl.Text)
                    End If
160:
                End If
170:
            Next
            Return True
180:
        Catch ex As Exception
190:
            sb.Append("Error line: " & CStr(Err.Erl)).AppendLine()
200:
            sb.Append(ex.ToString()).AppendLine()
210:
            ' As in TranslateForm, the function returns False after a logged exception.
            clsLog.Eventlog(sb, cls_Nlog.EventFunction.Events0Main, EventLogEntryType.Error, True)
220:
        End Try

    End Function

    Private Function CollectedControls(ByVal frmForm As Form) As ArrayList
        Dim tmpCol As ArrayList = New ArrayList()
        AddContainedControls(DirectCast(frmForm, Control), tmpCol)
        Return tmpCol
    End Function

    ''' <summary>
    ''' Adds controls depth-first, each parent before its children. For example, a form holding
    ''' gbx1, which contains lbl1, followed by cmdOK gives [gbx1, lbl1, cmdOK].
    ''' </summary>
    Private Sub AddContainedControls(ByVal Container As Control, ByVal CollControls As ArrayList)
        ' add controls to the arraylist
        For Each C As Control In Container.Controls
            CollControls.Add(C)

            ' recursive call in order to dig down each single branch
            AddContainedControls(C, CollControls)
        Next C
    End Sub

End Module
