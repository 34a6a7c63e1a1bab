' Stand-in for the maker's recorder-file reader library yadvdata, which is not to be had.
' This part of cls_data: the measured values of [Data], the CC1 points of [CC1], and the Shared
' helpers of the furnace survey report that search a list of measured values.
Imports yadvdata.RecorderFile

Partial Public Class cls_data

#Region "measured values"

    ''' <summary>
    ''' The channel numbers of aChannels; Nothing (all channels) when aChannels is Nothing, empty
    ''' or starts with "0", as the program's "all channels" selection does.
    ''' </summary>
    Private Shared Function Selection(ByVal aChannels As String()) As HashSet(Of Integer)
        If aChannels Is Nothing OrElse aChannels.Length = 0 OrElse Val(aChannels(0)) = 0 Then Return Nothing
        Dim numbers As New HashSet(Of Integer)
        For Each s As String In aChannels
            Dim no As Integer
            If Integer.TryParse(If(s, "").Trim(), no) Then numbers.Add(no)
        Next
        Return numbers
    End Function

    ''' <summary>
    ''' One item per [Data] row and selected channel, row by row, channels in [Channels] order. The
    ''' four arrays get the rows' dates, times with milliseconds, times and milliseconds.
    ''' </summary>
    Private Shared Function MeasList(ByVal f As RecorderFile, ByRef aDates As String(), ByRef aTimes As String(), ByRef aTimesEasy As String(), ByRef aTimesMsec As String(),
                                     ByVal aChannels As String()) As List(Of cls_ListMeasurementValues)
        Dim wanted As HashSet(Of Integer) = Selection(aChannels)
        Dim list As New List(Of cls_ListMeasurementValues)
        aDates = f.Samples.ConvertAll(Function(s) s.DateText).ToArray()
        aTimes = f.Samples.ConvertAll(Function(s) s.TimeWithMsec).ToArray()
        aTimesEasy = f.Samples.ConvertAll(Function(s) s.TimeText).ToArray()
        aTimesMsec = f.Samples.ConvertAll(Function(s) s.MsecText).ToArray()
        For r As Integer = 0 To f.Samples.Count - 1
            Dim s As Sample = f.Samples(r)
            For c As Integer = 0 To f.Channels.Count - 1
                Dim ch As Dictionary(Of String, String) = f.Channels(c)
                Dim no As Integer = CellInt(ch, "No")
                Dim v As Double() = Nothing
                If (wanted IsNot Nothing AndAlso Not wanted.Contains(no)) OrElse Not s.Values.TryGetValue(no, v) Then Continue For
                list.Add(New cls_ListMeasurementValues With {
                    .Channel = no, .ChannelIndex = c, .sChannelName = CellText(ch, "Name"), .DecPoint = CellInt(ch, "DecPoint"), .MeasurementIndex = r + 1,
                    .sDate = s.DateText, .sTime = s.TimeWithMsec, .sTimeEasy = s.TimeText, .sTimeMsec = s.MsecText, .sDateTime = s.DateTimeText,
                    .lTimeInSec = s.Seconds, .ValueMin = v(0), .ValueMax = v(1), .AlarmStatus = CInt(v(2))})
            Next
        Next
        Return list
    End Function

    ' The ...MeasDataEx readers: oReserved is Nothing or left out by every caller and is not used;
    ' the demo flag is not used either (the program marks demo rows itself).

    Public Function cDXGetMeasDataEx(ByVal lHandle As Integer, ByVal sFile As String, ByRef aDates As String(), ByRef aTimes As String(), ByRef aTimesEasy As String(), ByRef aTimesMsec As String(),
                                     Optional ByVal aChannels As String() = Nothing, Optional ByVal oReserved As Object = Nothing, Optional ByVal bDemoVersion As Boolean = False) As List(Of cls_ListMeasurementValues)
        Return MeasList(Load(sFile, "DX"), aDates, aTimes, aTimesEasy, aTimesMsec, aChannels)
    End Function

    Public Function cDXADVGetMeasDataEx(ByVal lHandle As Integer, ByVal sFile As String, ByRef aDates As String(), ByRef aTimes As String(), ByRef aTimesEasy As String(), ByRef aTimesMsec As String(),
                                        Optional ByVal aChannels As String() = Nothing, Optional ByVal oReserved As Object = Nothing, Optional ByVal bDemoVersion As Boolean = False) As List(Of cls_ListMeasurementValues)
        Return MeasList(Load(sFile, "DXADV"), aDates, aTimes, aTimesEasy, aTimesMsec, aChannels)
    End Function

    Public Function cDXPGetMeasDataEx(ByVal lHandle As Integer, ByVal sFile As String, ByRef aDates As String(), ByRef aTimes As String(), ByRef aTimesEasy As String(), ByRef aTimesMsec As String(),
                                      Optional ByVal aChannels As String() = Nothing, Optional ByVal oReserved As Object = Nothing, Optional ByVal bDemoVersion As Boolean = False) As List(Of cls_ListMeasurementValues)
        Return MeasList(Load(sFile, "DXP"), aDates, aTimes, aTimesEasy, aTimesMsec, aChannels)
    End Function

    Public Function cMXGetMeasDataEx(ByVal lHandle As Integer, ByVal sFile As String, ByRef aDates As String(), ByRef aTimes As String(), ByRef aTimesEasy As String(), ByRef aTimesMsec As String(),
                                     Optional ByVal aChannels As String() = Nothing, Optional ByVal oReserved As Object = Nothing, Optional ByVal bDemoVersion As Boolean = False) As List(Of cls_ListMeasurementValues)
        Return MeasList(Load(sFile, "MX"), aDates, aTimes, aTimesEasy, aTimesMsec, aChannels)
    End Function

    Public Function cCXGetMeasDataEx(ByVal lHandle As Integer, ByVal sFile As String, ByRef aDates As String(), ByRef aTimes As String(), ByRef aTimesEasy As String(), ByRef aTimesMsec As String(),
                                     Optional ByVal aChannels As String() = Nothing, Optional ByVal oReserved As Object = Nothing, Optional ByVal bDemoVersion As Boolean = False) As List(Of cls_ListMeasurementValues)
        Return MeasList(Load(sFile, "CX"), aDates, aTimes, aTimesEasy, aTimesMsec, aChannels)
    End Function

    Public Function cGXGetMeasDataEx(ByVal lHandle As Integer, ByVal sFile As String, ByRef aDates As String(), ByRef aTimes As String(), ByRef aTimesEasy As String(), ByRef aTimesMsec As String(),
                                     Optional ByVal aChannels As String() = Nothing, Optional ByVal oReserved As Object = Nothing, Optional ByVal bDemoVersion As Boolean = False) As List(Of cls_ListMeasurementValues)
        Return MeasList(Load(sFile, "GX"), aDates, aTimes, aTimesEasy, aTimesMsec, aChannels)
    End Function

    ''' <summary>
    ''' The older array readers fill the caller's arrays: row r (from 0) of [Data] goes to index r of
    ''' the time arrays and to row r + 1 of the value arrays, whose column c holds the channel whose
    ''' number is aChannelNo(c) (c from 1; aChannelNo(0) is a caption). At most lCount rows; arrays
    ''' too small for them are made larger. The decimal points, data types, scale flags and the
    ''' event-file flag that callers pass describe what they expect and are not used.
    ''' </summary>
    Private Shared Sub FillArrays(ByVal f As RecorderFile, ByVal aChannelNo As String(), ByVal lCount As Integer,
                                  ByRef aDates As String(), ByRef aTimes As String(), ByRef aTimesEasy As String(), ByRef aTimesMsec As String(),
                                  ByRef aMin As Double(,), ByRef aMax As Double(,), ByRef aAlarm As String(,))
        Dim n As Integer = Math.Min(Math.Max(lCount, 0), f.Samples.Count)
        Dim cols As Integer = If(aChannelNo Is Nothing, 0, aChannelNo.Length - 1)
        Fit(aDates, n) : Fit(aTimes, n) : Fit(aTimesEasy, n) : Fit(aTimesMsec, n)
        Fit2(aMin, n, cols) : Fit2(aMax, n, cols) : Fit2(aAlarm, n, cols)
        For r As Integer = 0 To n - 1
            Dim s As Sample = f.Samples(r)
            aDates(r) = s.DateText : aTimes(r) = s.TimeWithMsec : aTimesEasy(r) = s.TimeText : aTimesMsec(r) = s.MsecText
            For c As Integer = 1 To cols
                Dim v As Double() = Nothing
                If Not s.Values.TryGetValue(CInt(Val(aChannelNo(c))), v) Then Continue For
                aMin(r + 1, c) = v(0) : aMax(r + 1, c) = v(1) : aAlarm(r + 1, c) = CInt(v(2)).ToString()
            Next
        Next
    End Sub

    ''' <summary>Makes a (rows + 1) x (cols + 1) array when a is Nothing or smaller.</summary>
    Private Shared Sub Fit2(Of T)(ByRef a As T(,), ByVal rows As Integer, ByVal cols As Integer)
        If a Is Nothing OrElse a.GetUpperBound(0) < rows OrElse a.GetUpperBound(1) < cols Then a = New T(rows, cols) {}
    End Sub

    Public Sub cCXGetMeasData(ByVal lHandle As Integer, ByVal sFile As String, ByRef aChannelNo As String(), ByVal lCount As Integer, ByRef aDecPoint As Integer(),
                              ByRef aDates As String(), ByRef aTimes As String(), ByRef aTimesEasy As String(), ByRef aTimesMsec As String(),
                              ByRef aMin As Double(,), ByRef aMax As Double(,), ByRef aDataType As Integer(), ByRef aAlarmStatus As String(,), ByRef aLinScale As Integer(), ByVal bEventFile As Boolean)
        FillArrays(Load(sFile, "CX"), aChannelNo, lCount, aDates, aTimes, aTimesEasy, aTimesMsec, aMin, aMax, aAlarmStatus)
    End Sub

    Public Sub cDXPGetMeasData(ByVal lHandle As Integer, ByVal sFile As String, ByRef aChannelNo As String(), ByVal lCount As Integer, ByRef aDecPoint As Integer(),
                               ByRef aDates As String(), ByRef aTimes As String(), ByRef aTimesEasy As String(), ByRef aTimesMsec As String(),
                               ByRef aMin As Double(,), ByRef aMax As Double(,), ByVal bEventFile As Boolean)
        Dim aAlarmStatus As String(,) = Nothing
        FillArrays(Load(sFile, "DXP"), aChannelNo, lCount, aDates, aTimes, aTimesEasy, aTimesMsec, aMin, aMax, aAlarmStatus)
    End Sub

    Public Sub cMXGetMeasData(ByVal lHandle As Integer, ByVal sFile As String, ByRef aChannelNo As String(), ByVal lCount As Integer, ByRef aDecPoint As Integer(),
                              ByRef aDates As String(), ByRef aTimes As String(), ByRef aTimesEasy As String(), ByRef aTimesMsec As String(),
                              ByRef aMin As Double(,), ByRef aDataType As Integer(), ByRef aAlarmStatus As String(,), ByVal bEventFile As Boolean)
        Dim aMax As Double(,) = Nothing
        FillArrays(Load(sFile, "MX"), aChannelNo, lCount, aDates, aTimes, aTimesEasy, aTimesMsec, aMin, aMax, aAlarmStatus)
    End Sub

    ''' <summary>The [CC1] points of the selected channels (all for Nothing or "0").</summary>
    Private Shared Function CC1List(ByVal f As RecorderFile, ByVal aChannels As String()) As List(Of cls_ListCC1Data)
        Dim wanted As HashSet(Of Integer) = Selection(aChannels)
        Return f.Rows("CC1").FindAll(Function(r) wanted Is Nothing OrElse wanted.Contains(CellInt(r, "Channel"))).ConvertAll(Function(r) New cls_ListCC1Data With {
            .ChannelNo = CellInt(r, "Channel"), .SETCount = CellInt(r, "Set"), .MeasuredValue = CellDbl(r, "Measured"), .TrueValue = CellDbl(r, "True")})
    End Function

    Public Function cDXADVGetCC1Data(ByVal lHandle As Integer, ByVal sFile As String, ByVal aChannels As String(), ByVal oReserved As Object, ByVal bDemoVersion As Boolean) As List(Of cls_ListCC1Data)
        Return CC1List(Load(sFile, "DXADV"), aChannels)
    End Function

    Public Function cGXGetCC1Data(ByVal lHandle As Integer, ByVal sFile As String, ByVal aChannels As String(), ByVal oReserved As Object, ByVal bDemoVersion As Boolean) As List(Of cls_ListCC1Data)
        Return CC1List(Load(sFile, "GX"), aChannels)
    End Function

#End Region

#Region "furnace survey helpers"

    ''' <summary>A copy of the list with copies of its items, so the caller may change both freely.</summary>
    Public Shared Function CloneMeasurementValues(Of T As cls_ListMeasurementValues)(ByVal list As IEnumerable(Of T)) As List(Of T)
        Dim copy As New List(Of T)
        For Each item As T In list
            copy.Add(DirectCast(CObj(item.Copy()), T))
        Next
        Return copy
    End Function

    ''' <summary>
    ''' The highest ValueMax from lStartSec to lStartSec + lPeriodSec (the overshoot during the
    ''' stabilisation period); item gets its sample, Nothing and 0 when there is none.
    ''' </summary>
    Public Shared Function OverShootWertBisEndeStabilisierungsPeriodeInSec(ByVal list As List(Of cls_ListMeasurementValues), ByVal lStartSec As Long, ByVal lPeriodSec As Long, ByRef item As cls_ListMeasurementValues) As Double
        item = Extreme(list.FindAll(Function(y) y.lTimeInSec >= lStartSec AndAlso y.lTimeInSec <= lStartSec + lPeriodSec), True)
        Return If(item Is Nothing, 0, item.ValueMax)
    End Function

    ''' <summary>The highest ValueMax from lStartSec + lPeriodSec on; item gets its sample.</summary>
    Public Shared Function MaxWertAbZeitpunktInSec(ByVal list As List(Of cls_ListMeasurementValues), ByVal lStartSec As Long, ByVal lPeriodSec As Long, ByRef item As cls_ListMeasurementValues) As Double
        item = Extreme(list.FindAll(Function(y) y.lTimeInSec >= lStartSec + lPeriodSec), True)
        Return If(item Is Nothing, 0, item.ValueMax)
    End Function

    ''' <summary>The lowest ValueMin from lStartSec + lPeriodSec on; item gets its sample.</summary>
    Public Shared Function MinWertAbZeitpunktInSec(ByVal list As List(Of cls_ListMeasurementValues), ByVal lStartSec As Long, ByVal lPeriodSec As Long, ByRef item As cls_ListMeasurementValues) As Double
        item = Extreme(list.FindAll(Function(y) y.lTimeInSec >= lStartSec + lPeriodSec), False)
        Return If(item Is Nothing, 0, item.ValueMin)
    End Function

    ''' <summary>The first sample with the highest ValueMax (bMax) or the lowest ValueMin; Nothing for none.</summary>
    Private Shared Function Extreme(ByVal list As List(Of cls_ListMeasurementValues), ByVal bMax As Boolean) As cls_ListMeasurementValues
        Dim best As cls_ListMeasurementValues = Nothing
        For Each y As cls_ListMeasurementValues In list
            If best Is Nothing OrElse (bMax AndAlso y.ValueMax > best.ValueMax) OrElse (Not bMax AndAlso y.ValueMin < best.ValueMin) Then best = y
        Next
        Return best
    End Function

    ''' <summary>
    ''' The first sample from lStartSec on that starts a run of at least iMinCount samples with
    ''' ValueMin within dMin..dMax, each differing from the one before by at most dTolerance;
    ''' Nothing when the list has no such run.
    ''' </summary>
    Public Shared Function ErsterWertImStabilisierungsBereichInSec(ByVal list As List(Of cls_ListMeasurementValues), ByVal lStartSec As Long, ByVal dMin As Double, ByVal dMax As Double,
                                                                   ByVal dTolerance As Double, ByVal iMinCount As Integer) As cls_ListMeasurementValues
        Dim runStart As Integer = -1
        Dim samples As List(Of cls_ListMeasurementValues) = list.FindAll(Function(y) y.lTimeInSec >= lStartSec)
        For i As Integer = 0 To samples.Count - 1
            Dim v As Double = samples(i).ValueMin
            If v < dMin OrElse v > dMax Then
                runStart = -1
            ElseIf runStart < 0 OrElse Math.Abs(v - samples(i - 1).ValueMin) > dTolerance Then
                runStart = i
            End If
            If runStart >= 0 AndAlso i - runStart + 1 >= Math.Max(iMinCount, 1) Then Return samples(runStart)
        Next
        Return Nothing
    End Function

    ''' <summary>The first sample from lStartSec on whose ValueMin lies outside dMin..dMax; Nothing when none does.</summary>
    Public Shared Function ErsterWertAusserhalbBereichAbZeitpunktInSec(ByVal list As List(Of cls_ListMeasurementValues), ByVal lStartSec As Long, ByVal dMin As Double, ByVal dMax As Double) As cls_ListMeasurementValues
        Return list.Find(Function(y) y.lTimeInSec >= lStartSec AndAlso (y.ValueMin < dMin OrElse y.ValueMin > dMax))
    End Function

#End Region

End Class
