''' <summary>
''' Screen text comes from the language INI file gl_sLanguageFile. Translate looks up a key in the
''' MSG section. TranslateForm flattens all nested controls of a form and replaces the Text of
''' labels, buttons, check boxes, radio buttons and group boxes whose names start with lbl, cmd,
''' cbx, opt or gbx, reading from the section named after the form. TranslateFormSet writes the
''' current texts of the same controls under the same keys, producing the entries that TranslateForm
''' reads back.
''' </summary>
Module mod_translate


    ' Class for file access
    ' ---------------------------------
    Dim clsINI As New cls_FileUtilities

    '' tranlate text "Field", from MSG
    '' ------------------------------
    ''       MSG=(Name,Defaultcode)
    ''       dy_sText = Translate("Yes")
    Public Function Translate(sName As String, Optional sDefaultName As String = "") As String

        ' When no default is given, the key itself is the default, so Translate("Yes") returns
        ' "Yes" if the entry is missing.
        If sDefaultName.Length = 0 Then sDefaultName = sName
        Translate = clsINI.INIRead(gl_sLanguageFile, "MSG", sName, sDefaultName)
    End Function

    ''' <summary>
    ''' The function returns True only when the loop completes. On an exception it logs the error
    ''' and returns the default value, False.
    ''' </summary>
    Public Function TranslateForm(frm As Form) As Boolean
        Dim dy_sFormName As String
        Dim dy_sTxT As String
        Try
            dy_sFormName = frm.Name
            For Each ctrl As Control In CollectedControls(frm)
                ' Both the name prefix and the control type must match, so a TextBox named "lblX"
                ' is skipped. The StartsWith check is case-sensitive.
                If ctrl.Name.StartsWith("lbl") AndAlso TypeOf ctrl Is Label Then
                    dy_sTxT = clsINI.INIRead(gl_sLanguageFile, dy_sFormName, ctrl.Name, "")
                    ' An empty or missing entry leaves the text set in the designer unchanged.
                    If dy_sTxT.Length > 0 Then ctrl.Text = dy_sTxT
                ElseIf ctrl.Name.StartsWith("cmd") AndAlso TypeOf ctrl Is Button Then
                    dy_sTxT = clsINI.INIRead(gl_sLanguageFile, dy_sFormName, ctrl.Name, "")
                    If dy_sTxT.Length > 0 Then ctrl.Text = dy_sTxT
                ElseIf ctrl.Name.StartsWith("cbx") AndAlso TypeOf ctrl Is CheckBox Then
                    dy_sTxT = clsINI.INIRead(gl_sLanguageFile, dy_sFormName, ctrl.Name, "")
                    If dy_sTxT.Length > 0 Then ctrl.Text = dy_sTxT
                ElseIf ctrl.Name.StartsWith("opt") AndAlso TypeOf ctrl Is RadioButton Then
                    dy_sTxT = clsINI.INIRead(gl_sLanguageFile, dy_sFormName, ctrl.Name, "")
                    If dy_sTxT.Length > 0 Then ctrl.Text = dy_sTxT
                ElseIf ctrl.Name.StartsWith("gbx") AndAlso TypeOf ctrl Is GroupBox Then
                    dy_sTxT = clsINI.INIRead(gl_sLanguageFile, dy_sFormName, ctrl.Name, "")
                    If dy_sTxT.Length > 0 Then ctrl.Text = dy_sTxT
                End If
            Next
            TranslateForm = True
        Catch ex As Exception
            dy_sErrorMessage = "Error line: " & Err.Erl
            fkt_Eventlog("AdvancedReportV2.mod_translate.TranslateForm", dy_sErrorMessage & vbCrLf & ex.ToString, EventPriority.Events0Main, EventLogEntryType.Error, True)
        End Try
    End Function

    ''' <summary>
    ''' The key is the control name and the section is the form name, matching the lookups in
    ''' TranslateForm.
    ''' </summary>
    Public Function TranslateFormSet(frm As Form) As Boolean
        ' added reading the label fields and safe in ini file 

        Dim dy_sFormName As String

        Try
            dy_sFormName = frm.Name
            For Each ctrl As Control In CollectedControls(frm)
                If ctrl.Name.StartsWith("lbl") AndAlso TypeOf ctrl Is Label Then
                    ' Empty texts are not written, so existing entries for those controls keep
                    ' their values.
                    If ctrl.Text.Length > 0 Then clsINI.INIWrite(gl_sLanguageFile, dy_sFormName, ctrl.Name, ctrl.Text)
                ElseIf ctrl.Name.StartsWith("cmd") AndAlso TypeOf ctrl Is Button Then
                    If ctrl.Text.Length > 0 Then clsINI.INIWrite(gl_sLanguageFile, dy_sFormName, ctrl.Name, ctrl.Text)
                ElseIf ctrl.Name.StartsWith("cbx") AndAlso TypeOf ctrl Is CheckBox Then
                    If ctrl.Text.Length > 0 Then clsINI.INIWrite(gl_sLanguageFile, dy_sFormName, ctrl.Name, ctrl.Text)
                ElseIf ctrl.Name.StartsWith("opt") AndAlso TypeOf ctrl Is RadioButton Then
                    If ctrl.Text.Length > 0 Then clsINI.INIWrite(gl_sLanguageFile, dy_sFormName, ctrl.Name, ctrl.Text)
                ElseIf ctrl.Name.StartsWith("gbx") AndAlso TypeOf ctrl Is GroupBox Then
                    If ctrl.Text.Length > 0 Then clsINI.INIWrite(gl_sLanguageFile, dy_sFormName, ctrl.Name, ctrl.Text)
                End If
            Next
        Catch ex As Exception
            dy_sErrorMessage = "Error line: " & Err.Erl
            fkt_Eventlog("AdvancedReportV2.mod_translate.TranslateFormSet", dy_sErrorMessage & vbCrLf & ex.ToString, EventPriority.Events0Main, EventLogEntryType.Error, True)
        End Try
    End Function
    ''' <summary>
    ''' The returned list is depth-first: each parent comes before its children, in the order of the
    ''' Controls collection.
    ''' </summary>
    Private Function CollectedControls(frmForm As Form) As ArrayList
        Dim CollControls As New ArrayList()
        AddContainedControls(frmForm, CollControls)
        Return CollControls
    End Function

    ''' <summary>
    ''' Every control is added before recursing into its own children, so controls nested inside
    ''' panels or group boxes are also included.
    ''' </summary>
    Private Sub AddContainedControls(Container As Control, CollControls As ArrayList)
        For Each Ctl As Control In Container.Controls
            CollControls.Add(Ctl)
            AddContainedControls(Ctl, CollControls)
        Next
    End Sub

End Module
