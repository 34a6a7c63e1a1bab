''' <summary>
''' Collects controls whose names are a shared prefix followed by a number and returns them as an
''' array indexed by that number. GatherAllControls first flattens the form's control tree. Each
''' public method then scans that list once for the highest numeric suffix and fetches every index
''' from zero up to it through getControlFromName, so missing numbers leave Nothing in their slots.
''' Name matching ignores case throughout.
''' </summary>
Public Class cls_DALSATRO_ControlArrayUtils

    Public Shared Function getControlArray(ByVal frm As Form, ByVal controlName As String) As System.Array
        Dim ctr As Short
        Dim sTempName As String
        Dim ctl As Control
        Dim maxIndex As Short = -1
        Dim tempIndex As Short
        Dim ctlArr As New ArrayList
        Dim allControls As ArrayList
        Dim controlType As Type = GetType(Control)

        allControls = GatherAllControls(frm)

        For Each ctl In allControls
            ' IndexOf returning 0 means the name starts with the prefix, compared in lower case.
            ' TextBox1 passes here for prefix Text but fails the digit test on its suffix Box1.
            tempIndex = CType(ctl.Name.ToLower.IndexOf(controlName.ToLower), Short)
            If tempIndex = 0 Then
                sTempName = ctl.Name.Substring(controlName.Length)
                If IsInteger(sTempName) Then
                    If Val(sTempName) > maxIndex Then
                        maxIndex = CShort(Val(sTempName))
                    End If
                End If
            End If
        Next

        If maxIndex > -1 Then
            For ctr = 0 To maxIndex
                Dim tmpControl As Control = getControlFromName(allControls, controlName, ctr)
                If Not tmpControl Is Nothing Then
                    ' The element type comes from the last control found. For Text0 and Text2 of
                    ' one type the result is a typed array of length 3 with Nothing at index 1;
                    ' with no match it is an empty Control array.
                    controlType = tmpControl.GetType
                End If
                ctlArr.Add(tmpControl)
            Next
        End If

        Return ctlArr.ToArray(controlType)
    End Function

    Public Shared Function GatherAllControls(ByVal cntrl As Control) As ArrayList
        Dim controls As New ArrayList

        ' Form instances are left out at every level, but their children are still walked, giving
        ' a depth-first list with each parent before its children.
        If Not TypeOf cntrl Is Form Then
            controls.Add(cntrl)
        End If
        If cntrl.HasChildren Then
            For Each ctl As Control In cntrl.Controls
                Dim subControls As ArrayList = GatherAllControls(ctl)
                controls.AddRange(subControls)
            Next
        End If

        Return controls
    End Function

    Public Shared Function getMixedControlArray(ByVal frm As Form, ByVal controlName As String, Optional ByVal separator As String = "") As Control()
        Dim ctr As Short
        Dim sTempName As String
        Dim ctl As Control
        Dim maxIndex As Short = -1
        Dim tempIndex As Short
        Dim ctlArr As New ArrayList
        Dim allControls As ArrayList

        allControls = GatherAllControls(frm)

        For Each ctl In allControls
            ' The separator sits between prefix and number, so prefix lbl with separator _ matches
            ' lbl_0 and lbl_5. The element type here is always Control, so differently typed
            ' controls can share a name.
            tempIndex = CType(ctl.Name.ToLower.IndexOf(controlName.ToLower & separator), Short)
            If tempIndex = 0 Then
                sTempName = ctl.Name.Substring((controlName & separator).Length)
                If IsInteger(sTempName) Then
                    If Val(sTempName) > maxIndex Then
                        maxIndex = CShort(Val(sTempName))
                    End If
                End If
            End If
        Next

        If maxIndex > -1 Then
            For ctr = 0 To maxIndex
                Dim tmpControl As Control = getControlFromName(allControls, controlName & separator, ctr)
                ctlArr.Add(tmpControl)
            Next
        End If

        Return CType(ctlArr.ToArray(GetType(Control)), Control())
    End Function

    Private Shared Function getControlFromName(ByRef frm As Form, ByVal controlName As String, ByVal index As Short) As Control
        controlName += CStr(index)
        For Each ctl As Control In frm.Controls
            If String.Compare(ctl.Name, controlName, True) = 0 Then ' "Text1"
                Return ctl
            End If
        Next
        Return Nothing
    End Function

    Private Shared Function getControlFromName(ByVal allControls As ArrayList, ByVal controlName As String, ByVal index As Short) As Control
        ' The index is appended without padding, so index 1 looks for Text1, never Text01; the
        ' first case-insensitive match in list order wins.
        controlName += CStr(index)
        For Each ctl As Control In allControls
            If String.Compare(ctl.Name, controlName, True) = 0 Then ' "Text1"
                Return ctl
            End If
        Next
        Return Nothing
    End Function

    Private Shared Function IsInteger(ByVal Value As String) As Boolean
        ' An empty suffix, as for a control named exactly the prefix, does not count as an index.
        If Value = "" Then
            Return False
        End If
        Dim tempChar As Char

        For Each tempChar In Value
            If Char.IsDigit(tempChar) = False Then
                'Non-digit found
                Return False
            End If
        Next
        'All digits
        Return True
    End Function
End Class
