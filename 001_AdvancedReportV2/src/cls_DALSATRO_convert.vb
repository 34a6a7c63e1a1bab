Imports System.Globalization

Public Class cls_DALSATRO_convert

	Dim i As Integer = 0

	Public Function ArrayToString(ByVal ar() As String, Optional ByVal Seperator As String = ", ") As String

		Dim sb As New Text.StringBuilder

		For x As Integer = 0 To ar.Length - 1
			sb.Append(ar(x))
			' The separator goes only between items, so an empty array gives "".
			If x <> ar.Length - 1 Then sb.Append(Seperator)
		Next

		Return sb.ToString
	End Function
	Public Function ArrayToString(ByVal ar() As Integer, Optional ByVal Seperator As String = ", ") As String

		Dim sb As New Text.StringBuilder

		For x As Integer = 0 To ar.Length - 1
			sb.Append(ar(x).ToString)
			If x <> ar.Length - 1 Then sb.Append(Seperator)
		Next

		Return sb.ToString
	End Function
	Public Function ConvListObject2String(ByVal lst As List(Of String), Optional ByVal Seperator As String = ", ") As String

		Dim sb As New System.Text.StringBuilder

		For i As Integer = 0 To lst.Count - 1
			' Unlike ArrayToString, the separator is appended after every item, including the last
			' one. For example, {"a","b"} gives "a, b, ", and an empty list gives "".
			sb.AppendFormat("{0}{1}", lst(i), Seperator)
		Next
		Return sb.ToString
	End Function

	Public Function ConvListObject2Array(ByVal lst As List(Of String)) As String()

		Dim arrReturn As String() = lst.ToArray

		Return arrReturn

	End Function

	Public Function ConvArray2ListObject(ByVal ar() As String) As List(Of String)

		Dim List As New List(Of String)
		List.AddRange(ar)

		Return List

	End Function
	Public Function ConvListObject2ListOfString(ByRef lst As ListBox) As List(Of String)

		Dim list As New List(Of String)
		For i As Integer = 0 To lst.Items.Count - 1
			list.Add(lst.Items(i))
		Next

		Return list
	End Function
	Public Function ConvListObject2ListOfString(ByRef lst As ComboBox) As List(Of String)

		Dim list As New List(Of String)
		For i As Integer = 0 To lst.Items.Count - 1
			list.Add(lst.Items(i))
		Next

		Return list
	End Function

	Public Function DateDiffEx(ByRef StartTime As DateTime, ByRef EndTime As DateTime) As String

		Try

			Dim tmpTimeSpan As TimeSpan = EndTime.Subtract(StartTime)

			' Hours stays in the range 0 to 23, so full days have to be written in front. For
			' example, 26h 3m 4s gives "1 02:03:04".
			If tmpTimeSpan.Days > 0 Then
				Return tmpTimeSpan.Days.ToString & " " & tmpTimeSpan.Hours.ToString("0#") & ":" & tmpTimeSpan.Minutes.ToString("0#") & ":" & tmpTimeSpan.Seconds.ToString("0#")
			Else
				Return tmpTimeSpan.Hours.ToString("0#") & ":" & tmpTimeSpan.Minutes.ToString("0#") & ":" & tmpTimeSpan.Seconds.ToString("0#")
			End If

		Catch ex As Exception
			' "99:99:99" is a marker value that can never come from a real span.
			Return "99:99:99"
		End Try

	End Function

	Public Enum TimeSpanTotalValues
		TotalDays = 1
		TotalHours = 2
		TotalMinutes = 3
		TotalSeconds = 4
		TotalMilliseconds = 5
	End Enum

	Public Function DateDiffEx(ByRef StartTime As DateTime, ByRef EndTime As DateTime, ByVal TotalValue As TimeSpanTotalValues) As Double

		Try
			Dim tmpTimeSpan As TimeSpan = EndTime.Subtract(StartTime)

			Select Case TotalValue
				Case TimeSpanTotalValues.TotalDays
					Return tmpTimeSpan.TotalDays
				Case TimeSpanTotalValues.TotalHours
					Return tmpTimeSpan.TotalHours
				Case TimeSpanTotalValues.TotalMinutes
					Return tmpTimeSpan.TotalMinutes
				Case TimeSpanTotalValues.TotalSeconds
					Return tmpTimeSpan.TotalSeconds
				Case TimeSpanTotalValues.TotalMilliseconds
					Return tmpTimeSpan.TotalMilliseconds
				Case Else
					' Nothing converted to Double is 0, so an unknown TotalValue cannot be told
					' apart from an empty span.
					Return Nothing
			End Select
		Catch ex As Exception
			Return Nothing
		End Try

	End Function

	Friend Function UnixTimestampToDateTime(ByVal _UnixTimeStamp As Long) As DateTime

		' The epoch DateTime has Unspecified kind and no time zone conversion is done. The result
		' is only correct if the timestamp is read as UTC and the value is treated as UTC.
		Dim dtValue As DateTime = New DateTime(1970, 1, 1, 0, 0, 0)
		dtValue = dtValue.AddSeconds(_UnixTimeStamp)
		Return dtValue

	End Function

	Friend Function UnixTimestampToDateTimeMsec(ByVal _UnixTimeStampMsec As Long) As DateTime

		Dim dtValue As DateTime = New DateTime(1970, 1, 1, 0, 0, 0)
		dtValue = dtValue.AddMilliseconds(_UnixTimeStampMsec)
		Return dtValue

	End Function
	Friend Function DateTimeToUnixTimestamp(ByVal _DateTime As DateTime) As Long

		' CLng rounds TotalSeconds to the nearest whole number, and exact halves go to the even
		' number. So 1.5 s gives 2 and 0.5 s gives 0.
		Return CLng(_DateTime.Subtract(New DateTime(1970, 1, 1, 0, 0, 0)).TotalSeconds)

	End Function

	Friend Function DateTimeToUnixTimestampMsec(ByVal _DateTime As DateTime) As Long

		Return CLng(_DateTime.Subtract(New DateTime(1970, 1, 1, 0, 0, 0, 0)).TotalMilliseconds)

	End Function

	Public Function ReplaceDec(ByRef sValue As String, Optional ByVal sDecSeparator As String = "") As String

		'In sValue wird der Dezimalseparator der mit Kultur "" gebildet wird auf den 
		'Dezimalseparator der CurrentCulture umgesetzt und zurück gegeben (auf einem deutschen
		'Rechner "." auf ",", auf einem engl. Rechner ", auf ".").

		'Falls Separator keine Kultur hat "" als Separator mitgeben
		If sDecSeparator.Length = 0 Then sDecSeparator = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
		'"." und "," aus sValue entfernen und durch DecSeparator ersetzen
		sValue = sValue.Replace(".", sDecSeparator)
		' Both "." and "," are replaced, so grouping marks become separators too. With "." as the
		' target, "1,234.5" becomes "1.234.5". Because sValue is ByRef, the caller's variable is
		' also changed.
		sValue = sValue.Replace(",", sDecSeparator)
		Return sValue
	End Function

	Public Function SetCommaAndFormat(ByRef iValue As Integer, ByVal iNachKommastellen As Integer, Optional ByVal iVorkommazahlen As Integer = 0) As String


		'iNachkommastellen wird weiter gegeben, Bsp. 2.
		'iValue=1556 wird umgerechnet in 1556/10^2 => 15,56
		Dim value As Decimal = iValue / Math.Pow(10, iNachKommastellen)
		'"Format" sorgt dafür, das 15,56 auch dann erscheint, wenn iValue=1550 ist.
		Dim sValue As String = String.Format("{0:F" & iNachKommastellen.ToString & "}", value)
		'Especially in English environment a point as comma is separator.
		'In German environment a comma as comma is separator.
		If iVorkommazahlen > 0 Then

			'Get the current decimal separator for the current number format in chosen culture.
			Dim sCommaSeparator As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
			'Split at comma
			Dim sSplit() As String = sValue.Split(sCommaSeparator)
			'get first part of split array and fill with leading zeros
			Dim sVorKommaZahlen As String = String.Format("{0:D" & iVorkommazahlen.ToString & "}", Convert.ToInt32(sSplit(0)))
			'Get the original string together with leading zero in vorkommazahlen
			sValue = sVorKommaZahlen & If(sSplit.Length > 1, sCommaSeparator & sSplit(1), "")

		End If
		Return sValue

	End Function

	Public Function ConvListOfString2ListObject(ByRef lst As ListBox, ByVal strngList As List(Of String)) As ListBox

		For i As Integer = 0 To strngList.Count - 1
			' Existing items are kept and the new ones are appended. The same control is returned.
			lst.Items.Add(strngList(i))
		Next

		Return lst
	End Function
	Public Function ConvListOfString2ListObject(ByRef lst As ListBox, ByVal strngList() As String) As ListBox

		For i As Integer = 0 To strngList.Length - 1
			lst.Items.Add(strngList(i))
		Next

		Return lst
	End Function
	Public Function ConvListOfString2ListObject(ByRef lst As ToolStripComboBox, ByVal strngList As List(Of String)) As ToolStripComboBox

		For i As Integer = 0 To strngList.Count - 1
			lst.Items.Add(strngList(i))
		Next

		Return lst
	End Function
	Public Function ConvListOfString2ListObject(ByRef lst As ToolStripComboBox, ByVal strngList() As String) As ToolStripComboBox

		For i As Integer = 0 To strngList.Length - 1
			lst.Items.Add(strngList(i))
		Next

		Return lst
	End Function
	Public Function ConvListOfString2ListObject(ByRef lst As ComboBox, ByVal strngList As List(Of String)) As ComboBox

		For i As Integer = 0 To strngList.Count - 1
			lst.Items.Add(strngList(i))
		Next

		Return lst
	End Function
	Public Function ConvListOfString2ListObject(ByRef lst As ComboBox, ByVal strngList() As String) As ComboBox

		For i As Integer = 0 To strngList.Length - 1
			lst.Items.Add(strngList(i))
		Next

		Return lst
	End Function

	Public Function AddArray(ByRef SmallArray() As Long, ByRef BigArray() As Long) As Boolean

		'Die Summe SmallArray ist das kleine Array mit "length1", das große Array ist
		'mit "length1+lenght2" und wird um das kleinere Array "length1" erweitert.
		'DimensionArray=(length1)+(length2)-1
		'BigArray wird um die SummenDimension "DimensionArray" erweitert

		'Save the length of the original Arrax
		Dim lLength2 As Integer = BigArray.Length
		'Save the length of the original Array
		Dim lLength1 As Integer = SmallArray.Length
		'Resize the original Array
		ReDim Preserve BigArray(BigArray.Length + SmallArray.Length - 1)
		'Copy all of the Array to the resized array
		System.Array.Copy(SmallArray, 0, BigArray, lLength2, lLength1)
		' Always True; failures surface only as exceptions.
		Return True

	End Function

	Public Function ConvertArray1DTo2D(ByRef Array1D() As Double, ByRef Array2D(,) As Double) As Boolean

		' The caller's Array2D is replaced, so any earlier contents are lost. For a length of 3
		' the new array is 3 by 2, and column 1 keeps its default value.
		ReDim Array2D(Array1D.Length - 1, 1)

		For i = 0 To Array1D.Length - 1
			Array2D(i, 0) = Array1D(i)
		Next

		Return True

	End Function
	Public Function ConvertArray1DTo2D(ByRef Array1D() As String, ByRef Array2D(,) As String) As Boolean

		ReDim Array2D(Array1D.Length - 1, 1)

		For i = 0 To Array1D.Length - 1
			Array2D(i, 0) = Array1D(i)
		Next

		Return True

	End Function

End Class
