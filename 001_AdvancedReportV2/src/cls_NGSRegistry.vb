Imports Microsoft.Win32

''' <summary>
''' Reads and writes registry keys and values below one of the roots in ERegistryPossibleRoots.
''' Key paths are given below the root, e.g. "Software\Microsoft\Office\16.0\Excel". Errors of the
''' registry (no access, ...) reach the caller.
''' </summary>
Public Class cls_NGSRegistry

    Public Enum ERegistryPossibleRoots
        HKEY_CURRENT_USER
    End Enum

    Private Function fkt_RootKey(ByVal eRoot As ERegistryPossibleRoots) As RegistryKey
        Select Case eRoot
            Case ERegistryPossibleRoots.HKEY_CURRENT_USER
                Return Registry.CurrentUser
            Case Else
                Throw New ArgumentOutOfRangeException("eRoot")
        End Select
    End Function

    Public Function DoesKeyExist(ByVal eRoot As ERegistryPossibleRoots, ByVal sKey As String) As Boolean
        Using rk As RegistryKey = fkt_RootKey(eRoot).OpenSubKey(sKey)
            Return rk IsNot Nothing
        End Using
    End Function

    ''' <summary>
    ''' The value's data, or oDefault when the key or the value does not exist.
    ''' </summary>
    Public Function QueryValue(ByVal eRoot As ERegistryPossibleRoots, ByVal sKey As String, ByVal sValueName As String, Optional ByVal oDefault As Object = Nothing) As Object
        Using rk As RegistryKey = fkt_RootKey(eRoot).OpenSubKey(sKey)
            If rk Is Nothing Then Return oDefault
            Return rk.GetValue(sValueName, oDefault)
        End Using
    End Function

    ''' <summary>
    ''' Creates the key with any missing parent keys; an existing key stays as it is.
    ''' </summary>
    Public Sub CreateKey(ByVal eRoot As ERegistryPossibleRoots, ByVal sKey As String)
        Using rk As RegistryKey = fkt_RootKey(eRoot).CreateSubKey(sKey)
        End Using
    End Sub

    ''' <summary>
    ''' Writes the value, creating the key if needed. An Integer is written as a DWORD, a String as
    ''' a string value.
    ''' </summary>
    Public Sub CreateValue(ByVal eRoot As ERegistryPossibleRoots, ByVal sKey As String, ByVal sValueName As String, ByVal oValue As Object)
        Using rk As RegistryKey = fkt_RootKey(eRoot).CreateSubKey(sKey)
            rk.SetValue(sValueName, oValue)
        End Using
    End Sub

    ''' <summary>
    ''' Deletes the key; with bDeleteSubKeys its subkeys too, else a key with subkeys raises an
    ''' error. A missing key is no error.
    ''' </summary>
    Public Sub DeleteKey(ByVal eRoot As ERegistryPossibleRoots, ByVal sKey As String, Optional ByVal bDeleteSubKeys As Boolean = False)
        If bDeleteSubKeys Then
            fkt_RootKey(eRoot).DeleteSubKeyTree(sKey, False)
        Else
            fkt_RootKey(eRoot).DeleteSubKey(sKey, False)
        End If
    End Sub

End Class
