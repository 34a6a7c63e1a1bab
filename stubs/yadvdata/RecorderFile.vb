' Stand-in for the maker's recorder-file reader library yadvdata, which is not to be had.
' Reads the plain text recorder file that README.md defines: [Header] values, then tables
' ([Channels], [Data], [Alarms], ...) whose first line names the columns. One format serves all
' six families; the family is told by the file extension, as the engine tells it.
Imports System.Globalization
Imports System.IO

Friend NotInheritable Class RecorderFile

    Private Shared ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture

    ''' <summary>The extensions of each family, as the engine's Select Case groups them.</summary>
    Private Shared ReadOnly Families As New Dictionary(Of String, String())(StringComparer.OrdinalIgnoreCase) From {
        {"DX", {"DEV", "DDS"}}, {"DXADV", {"DSE", "DSD", "DAE", "DAD"}}, {"DXP", {"DBD", "DBE"}},
        {"MX", {"MXD", "MXS", "MXC"}}, {"CX", {"CEV", "CDS"}}, {"GX", {"GEV", "GDS", "GSE", "GSD"}}}

    ''' <summary>The columns each table may have; ":i" marks whole numbers, ":d" decimal numbers.</summary>
    Private Shared ReadOnly Layout As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
        {"Channels", "No:i Kind Name Tag Unit Type:i DecPoint:i Color:i Min:d Max:d yAxis:i LinScale:i LogMin:i LogMax:i DataType:i OriginMin:d OriginMax:d RangeMin:d RangeMax:d"},
        {"Groups", "Name Channels"},
        {"Data", "Date Time Msec:i"},
        {"Alarms", "Channel:i Level:i Type TypeShort Action StartNo:i StartDate StartTime EndNo:i EndDate EndTime AckNo:i AckDate AckTime AckAction AckUser AckUserFlag:i OnValue:d OffValue:d"},
        {"Events", "ScanNo:i Date Time Msec:i DataType MessageNo:i UserInfo:i Message User Group:i Color:i ActDate ActTime ActMsec:i ActDataType"},
        {"Log", "No:i Serial:i ConfigSerial:i DataNo:i Date Time Msec:i User Action ActionShort Factor Text SubText"},
        {"Signatures", "No:i User Status Comment Date Time Hardware"},
        {"BatchComments", "No:i User Date Time Comment"},
        {"BatchTexts", "No:i Title Text"},
        {"CtrlEvents", "DataNo:i Date Time ProgRun Hold Wait Adv ProgExist LoopNo:i Run ChangeMode Status Tag Comment Remote"},
        {"PVEvents", "OnNo:i OnDate OnTime OffNo:i OffDate OffTime Type Level:i LoopNo:i Kind"},
        {"CC1", "Channel:i Set:i Measured:d True:d"}}

    ''' <summary>One row of [Data]: its time stamp and, per channel number, {min, max, alarm status}.</summary>
    Friend NotInheritable Class Sample
        Friend DateText As String
        Friend TimeText As String
        Friend Msec As Integer
        Friend Seconds As Long
        Friend ReadOnly Values As New Dictionary(Of Integer, Double())

        Friend ReadOnly Property MsecText As String
            Get
                Return Msec.ToString("000", Inv)
            End Get
        End Property

        Friend ReadOnly Property TimeWithMsec As String
            Get
                Return TimeText & "." & MsecText
            End Get
        End Property

        Friend ReadOnly Property DateTimeText As String
            Get
                Return DateText & " " & TimeText
            End Get
        End Property
    End Class

    ''' <summary>Empty when the file was read; otherwise why it could not be.</summary>
    Friend ErrorText As String = ""
    Friend ReadOnly HeaderKeys As New List(Of String)
    Friend ReadOnly Samples As New List(Of Sample)
    Private ReadOnly Header As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly Tables As New Dictionary(Of String, List(Of Dictionary(Of String, String)))(StringComparer.OrdinalIgnoreCase)

    Private Shared cachePath As String = ""
    Private Shared cacheStamp As DateTime
    Private Shared cacheFile As RecorderFile

    ''' <summary>
    ''' Reads sPath as a file of the family. Never Nothing: a missing file, an extension of another
    ''' family or a format error gives an empty file whose ErrorText says why (lCRCStatus 1).
    ''' The last file read is kept until it changes on disk or ClearCache is called.
    ''' </summary>
    Friend Shared Function Load(ByVal sPath As String, ByVal sFamily As String) As RecorderFile
        Dim f As New RecorderFile
        Try
            Dim ext As String = Path.GetExtension(If(sPath, "")).TrimStart("."c).ToUpperInvariant()
            If Array.IndexOf(Families(sFamily), ext) < 0 Then
                Throw New FormatException("'" & ext & "' is not a " & sFamily & " file extension")
            End If
            If Not File.Exists(sPath) Then Throw New FileNotFoundException("File not found: " & sPath)
            Dim stamp As DateTime = File.GetLastWriteTimeUtc(sPath)
            If cacheFile IsNot Nothing AndAlso cachePath = sPath AndAlso cacheStamp = stamp Then Return cacheFile
            f.Parse(File.ReadAllLines(sPath))
            cachePath = sPath : cacheStamp = stamp : cacheFile = f
            Return f
        Catch ex As Exception
            Return New RecorderFile With {.ErrorText = ex.Message}
        End Try
    End Function

    Friend Shared Sub ClearCache()
        cacheFile = Nothing
        cachePath = ""
    End Sub

    Private Shared Sub Fail(ByVal sWhere As String, ByVal sWhat As String)
        Throw New FormatException("Not a yadvdata text recorder file (" & sWhere & "): " & sWhat)
    End Sub

    Private Shared Function Cells(ByVal sLine As String) As String()
        Dim parts As String() = sLine.Split(";"c)
        For i As Integer = 0 To parts.Length - 1
            parts(i) = parts(i).Trim()
        Next
        Return parts
    End Function

    Private Shared Function IsNumber(ByVal sText As String, ByVal sKind As String) As Boolean
        Dim i As Integer, d As Double
        If sText.Length = 0 Then Return True
        If sKind = "i" Then Return Integer.TryParse(sText, NumberStyles.Integer, Inv, i)
        Return Double.TryParse(sText, NumberStyles.Float, Inv, d)
    End Function

    ''' <summary>The kind ("", "i" or "d") of a column of a table, or Nothing for an unknown column.</summary>
    Private Shared Function ColumnKind(ByVal sTable As String, ByVal sColumn As String) As String
        For Each spec As String In Layout(sTable).Split(" "c)
            Dim p As Integer = spec.IndexOf(":"c)
            Dim name As String = If(p < 0, spec, spec.Substring(0, p))
            If name.Equals(sColumn, StringComparison.OrdinalIgnoreCase) Then Return If(p < 0, "", spec.Substring(p + 1))
        Next
        Return Nothing
    End Function

    Private Sub Parse(ByVal lines As String())
        Dim section As String = Nothing
        Dim columns As String() = Nothing
        For n As Integer = 0 To lines.Length - 1
            Dim line As String = lines(n).Trim()
            Dim where As String = "line " & (n + 1).ToString(Inv)
            If line.Length = 0 OrElse line.StartsWith("#") Then Continue For
            If line.StartsWith("[") AndAlso line.EndsWith("]") Then
                section = line.Substring(1, line.Length - 2).Trim()
                columns = Nothing
                If Not section.Equals("Header", StringComparison.OrdinalIgnoreCase) Then
                    If Not Layout.ContainsKey(section) Then Fail(where, "unknown section [" & section & "]")
                    If Not Tables.ContainsKey(section) Then Tables(section) = New List(Of Dictionary(Of String, String))
                End If
            ElseIf section Is Nothing Then
                Fail(where, "text before the first section")
            ElseIf section.Equals("Header", StringComparison.OrdinalIgnoreCase) Then
                Dim p As Integer = line.IndexOf("="c)
                If p < 1 Then Fail(where, "a header line must read key=value")
                Dim key As String = line.Substring(0, p).Trim()
                Dim value As String = line.Substring(p + 1).Trim()
                ' Keys named like the engine's whole-number outputs (lTriggerNo, lBatchNo, ...)
                ' must hold whole numbers.
                If key.Length > 1 AndAlso key(0) = "l"c AndAlso Char.IsUpper(key(1)) AndAlso Not IsNumber(value, "i") Then
                    Fail(where, key & " must be a whole number")
                End If
                If Not Header.ContainsKey(key) Then HeaderKeys.Add(key)
                Header(key) = value
            ElseIf columns Is Nothing Then
                columns = Cells(line)
                For Each c As String In columns
                    Dim isChannel As Boolean = section.Equals("Data", StringComparison.OrdinalIgnoreCase) AndAlso IsNumber(c, "i") AndAlso c.Length > 0
                    If Not isChannel AndAlso ColumnKind(section, c) Is Nothing Then Fail(where, "unknown column '" & c & "' in [" & section & "]")
                Next
            Else
                Dim parts As String() = Cells(line)
                If parts.Length > columns.Length Then Fail(where, "more cells than columns")
                Dim row As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                For c As Integer = 0 To columns.Length - 1
                    Dim cell As String = If(c < parts.Length, parts(c), "")
                    Dim kind As String = ColumnKind(section, columns(c))
                    If Not String.IsNullOrEmpty(kind) AndAlso Not IsNumber(cell, kind) Then Fail(where, "'" & cell & "' in column " & columns(c) & " is not a number")
                    row(columns(c)) = cell
                Next
                Dim rows As List(Of Dictionary(Of String, String)) = Tables(section)
                ' A table with a number column (but [Channels], whose No is needed) numbers its rows 1, 2, ... where the cell is empty.
                If ColumnKind(section, "No") IsNot Nothing AndAlso Not section.Equals("Channels", StringComparison.OrdinalIgnoreCase) AndAlso CellText(row, "No").Length = 0 Then row("No") = (rows.Count + 1).ToString(Inv)
                rows.Add(row)
            End If
        Next
        If Not Tables.ContainsKey("Channels") OrElse Tables("Channels").Count = 0 Then Fail("[Channels]", "no channels")
        Dim numbers As New HashSet(Of Integer)
        For Each ch As Dictionary(Of String, String) In Tables("Channels")
            If CellText(ch, "No").Length = 0 OrElse Not numbers.Add(CellInt(ch, "No")) Then Fail("[Channels]", "every channel needs its own No")
            Dim kind As String = CellText(ch, "Kind").ToUpperInvariant()
            If kind.Length = 0 Then kind = "MEAS"
            If Array.IndexOf({"MEAS", "MATH", "EXT", "CTRL"}, kind) < 0 Then Fail("[Channels]", "Kind must be MEAS, MATH, EXT or CTRL")
            ch("Kind") = kind
            If CellText(ch, "Tag").Length = 0 Then ch("Tag") = CellText(ch, "Name")
        Next
        Dim r As Integer = 0
        For Each row As Dictionary(Of String, String) In Rows("Data")
            r += 1
            Samples.Add(ToSample(row, numbers, "[Data] row " & r.ToString(Inv)))
        Next
    End Sub

    Private Shared Function ToSample(ByVal row As Dictionary(Of String, String), ByVal numbers As HashSet(Of Integer), ByVal sWhere As String) As Sample
        Dim s As New Sample With {.DateText = CellText(row, "Date"), .TimeText = CellText(row, "Time"), .Msec = CellInt(row, "Msec")}
        Dim stamp As DateTime
        If Not DateTime.TryParseExact(s.DateTimeText, {"yyyy/MM/dd HH:mm:ss", "yyyy/M/d H:mm:ss"}, Inv, DateTimeStyles.None, stamp) AndAlso
           Not DateTime.TryParse(s.DateTimeText, Inv, DateTimeStyles.None, stamp) Then
            Fail(sWhere, "'" & s.DateTimeText & "' is not a date and time")
        End If
        s.Seconds = CLng((stamp - New DateTime(1970, 1, 1)).TotalSeconds)
        For Each cell As KeyValuePair(Of String, String) In row
            Dim no As Integer
            If Not Integer.TryParse(cell.Key, NumberStyles.Integer, Inv, no) Then Continue For
            If Not numbers.Contains(no) Then Fail(sWhere, "channel " & cell.Key & " is not in [Channels]")
            ' A value cell reads "value", "min/max" or "min/max/alarm status".
            Dim parts As String() = cell.Value.Split("/"c)
            Dim v(2) As Double
            If parts.Length > 3 Then Fail(sWhere, "'" & cell.Value & "' is not value, min/max or min/max/alarm")
            For i As Integer = 0 To parts.Length - 1
                If parts(i).Trim().Length = 0 OrElse Not Double.TryParse(parts(i).Trim(), NumberStyles.Float, Inv, v(i)) Then
                    Fail(sWhere, "'" & cell.Value & "' for channel " & cell.Key & " is not a number")
                End If
            Next
            If parts.Length = 1 Then v(1) = v(0)
            s.Values(no) = v
        Next
        Return s
    End Function

    ' ---- reading ------------------------------------------------------------------------------

    ''' <summary>The rows of a table in file order; an empty list when the file has none.</summary>
    Friend Function Rows(ByVal sTable As String) As List(Of Dictionary(Of String, String))
        Dim list As List(Of Dictionary(Of String, String)) = Nothing
        If Tables.TryGetValue(sTable, list) Then Return list
        Return New List(Of Dictionary(Of String, String))
    End Function

    ''' <summary>Row iIndex (from 0) of a table; an empty row, whose cells read "" and 0, past the end.</summary>
    Friend Function Row(ByVal sTable As String, ByVal iIndex As Integer) As Dictionary(Of String, String)
        Dim list As List(Of Dictionary(Of String, String)) = Rows(sTable)
        If iIndex >= 0 AndAlso iIndex < list.Count Then Return list(iIndex)
        Return New Dictionary(Of String, String)
    End Function

    Friend Shared Function CellText(ByVal row As Dictionary(Of String, String), ByVal sColumn As String) As String
        Dim value As String = Nothing
        If row IsNot Nothing AndAlso row.TryGetValue(sColumn, value) Then Return value
        Return ""
    End Function

    Friend Shared Function CellInt(ByVal row As Dictionary(Of String, String), ByVal sColumn As String) As Integer
        Dim value As String = CellText(row, sColumn)
        Return If(value.Length = 0, 0, Integer.Parse(value, NumberStyles.Integer, Inv))
    End Function

    Friend Shared Function CellDbl(ByVal row As Dictionary(Of String, String), ByVal sColumn As String) As Double
        Dim value As String = CellText(row, sColumn)
        Return If(value.Length = 0, 0, Double.Parse(value, NumberStyles.Float, Inv))
    End Function

    Friend ReadOnly Property Channels As List(Of Dictionary(Of String, String))
        Get
            Return Rows("Channels")
        End Get
    End Property

    ''' <summary>The [Channels] row of a channel number, or Nothing.</summary>
    Friend Function Channel(ByVal iNo As Integer) As Dictionary(Of String, String)
        Return Channels.Find(Function(c) CellInt(c, "No") = iNo)
    End Function

    ''' <summary>The channel numbers of a group's "Channels" cell, e.g. "1, 2,3" gives 1,2,3.</summary>
    Friend Shared Function GroupChannels(ByVal group As Dictionary(Of String, String)) As String()
        Return Array.ConvertAll(CellText(group, "Channels").Split({","c}, StringSplitOptions.RemoveEmptyEntries), Function(s) s.Trim())
    End Function

    Private Function Count(ByVal sKind As String) As Integer
        Return Channels.FindAll(Function(c) CellText(c, "Kind") = sKind).Count
    End Function

    ''' <summary>
    ''' A header value under the engine's output name (sFileType, lTriggerNo, ...). Counts come
    ''' from the tables; start/end times, the group name and the batch flag come from the data when
    ''' the header does not give them; any other key missing from the header reads "".
    ''' </summary>
    Friend Function Value(ByVal sKey As String) As String
        Dim k As String = sKey.ToLowerInvariant()
        Select Case k
            Case "lcrcstatus" : If ErrorText.Length > 0 Then Return "1"
            Case "sfilemessage" : If ErrorText.Length > 0 Then Return ErrorText
            Case "lmeaschannelcount" : Return Count("MEAS").ToString(Inv)
            Case "lmathchannelcount" : Return Count("MATH").ToString(Inv)
            Case "lextchannelcount" : Return Count("EXT").ToString(Inv)
            Case "lctrlchannelcount" : Return Count("CTRL").ToString(Inv)
            Case "lvaliddatacount", "svaliddatacount" : Return Samples.Count.ToString(Inv)
            Case "lgroupnum" : Return Rows("Groups").Count.ToString(Inv)
            Case "lchingrpnum" : Return GroupChannels(Row("Groups", 0)).Length.ToString(Inv)
            Case "lalarmnum" : Return Rows("Alarms").Count.ToString(Inv)
            Case "leventnum" : Return Rows("Events").Count.ToString(Inv)
            Case "llognum", "loperatinglognum" : Return Rows("Log").Count.ToString(Inv)
            Case "lsignaturenum" : Return Rows("Signatures").Count.ToString(Inv)
            Case "lctrleventnum" : Return Rows("CtrlEvents").Count.ToString(Inv)
            Case "lpveventnum" : Return Rows("PVEvents").Count.ToString(Inv)
            Case "lbatchcommentcount", "lcommentnumbers" : Return Rows("BatchComments").Count.ToString(Inv)
        End Select
        Dim sHeader As String = Nothing
        If Header.TryGetValue(sKey, sHeader) Then Return sHeader
        Dim first As Sample = If(Samples.Count > 0, Samples(0), Nothing)
        Dim last As Sample = If(Samples.Count > 0, Samples(Samples.Count - 1), Nothing)
        Select Case k
            Case "lcrcstatus" : Return "0"
            Case "sgroupname" : Return CellText(Row("Groups", 0), "Name")
            Case "lbatchflag"
                Return If(Value("sBatchName").Length > 0 OrElse Rows("BatchComments").Count > 0 OrElse Rows("BatchTexts").Count > 0, "1", "0")
            Case "sstarttime" : If first IsNot Nothing Then Return first.DateTimeText
            Case "sendtime" : If last IsNot Nothing Then Return last.DateTimeText
            Case "sstartdate" : If first IsNot Nothing Then Return first.DateText
            Case "senddate" : If last IsNot Nothing Then Return last.DateText
            Case "sstarttimemsec" : If first IsNot Nothing Then Return first.TimeWithMsec
            Case "sendtimemsec" : If last IsNot Nothing Then Return last.TimeWithMsec
            Case "sstarttimeeasy" : If first IsNot Nothing Then Return first.TimeText
            Case "sendtimeeasy" : If last IsNot Nothing Then Return last.TimeText
        End Select
        Return ""
    End Function

    ''' <summary>Value as a whole number (0 when empty).</summary>
    Friend Function Number(ByVal sKey As String) As Integer
        Dim sText As String = Value(sKey)
        Return If(sText.Length = 0, 0, Integer.Parse(sText, NumberStyles.Integer, Inv))
    End Function

End Class
