''' <summary>
''' The program's files that a test changes, kept from its start: Dispose gives their contents
''' back (or deletes a file that was not there) and takes from the day's error log what the test
''' added; LogAdded reads that part.
''' </summary>
Friend Class ProgramFiles
    Implements IDisposable

    Friend Shared ReadOnly sAppData As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "AdvancedReportV2")
    Private ReadOnly sLog As String = Path.Combine(sAppData, "err_" & Date.Now.ToString("yyyyMMdd") & ".txt")
    Private ReadOnly lLogLength As Long = -1
    Private ReadOnly dicFiles As New Dictionary(Of String, String)

    Friend Sub New(ByVal ParamArray sFiles() As String)
        Directory.CreateDirectory(sAppData)
        For Each sFile As String In sFiles
            dicFiles(sFile) = If(File.Exists(sFile), File.ReadAllText(sFile), Nothing)
        Next
        If File.Exists(sLog) Then lLogLength = New FileInfo(sLog).Length
    End Sub

    Friend Function LogAdded() As String
        If Not File.Exists(sLog) Then Return ""
        Using fs As New FileStream(sLog, FileMode.Open, FileAccess.Read, FileShare.ReadWrite), sr As New StreamReader(fs)
            fs.Seek(Math.Max(lLogLength, 0), SeekOrigin.Begin)
            Return sr.ReadToEnd
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each kv In dicFiles
            If kv.Value Is Nothing Then File.Delete(kv.Key) Else File.WriteAllText(kv.Key, kv.Value)
        Next
        If lLogLength < 0 Then
            File.Delete(sLog)
        ElseIf File.Exists(sLog) Then
            Using fs As New FileStream(sLog, FileMode.Open, FileAccess.Write, FileShare.ReadWrite)
                fs.SetLength(lLogLength)
            End Using
        End If
    End Sub
End Class

''' <summary>
''' Mono's file dialog opens in the folder it used last (kept in memory, and written to
''' ~/.mono/mwf_config when the program ends) and stops on a message when that folder is gone, as
''' an earlier run's is. A test's dialogs open in the folder given here (or to Open, as a user
''' browses there); Dispose gives the old folder back while it still exists.
''' </summary>
Friend Class DialogFolder
    Implements IDisposable

    Private Shared ReadOnly tConfig As Type = GetType(Form).Assembly.GetType("System.Windows.Forms.MWFConfig")
    Private ReadOnly oLastFolder As Object = tConfig.GetMethod("GetValue").Invoke(Nothing, {"FileDialog", "LastFolder"})

    Friend Sub New(ByVal sFolder As String)
        Open(sFolder)
    End Sub

    Friend Shared Sub Open(ByVal sFolder As String)
        tConfig.GetMethod("SetValue").Invoke(Nothing, {"FileDialog", "LastFolder", sFolder})
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If oLastFolder Is Nothing OrElse Not Directory.Exists(CStr(oLastFolder)) Then
            tConfig.GetMethod("RemoveClassValue").Invoke(Nothing, {"FileDialog", "LastFolder"})
        Else
            Open(CStr(oLastFolder))
        End If
    End Sub
End Class
