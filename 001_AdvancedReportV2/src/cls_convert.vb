''' <summary>
''' The converters' array helpers (global clsConvert). cls_DALSATRO_convert holds the ones the
''' DALSATRO report shares; this class adds what the Excel converters call beside them: the
''' recorder's date and time texts as Date values, and 1-D arrays as one-column blocks (2-D arrays
''' for Range.Value, lists of rows for EPPlus' LoadFromArrays).
''' </summary>
Public Class cls_convert
    Inherits cls_DALSATRO_convert

    ''' <summary>Column 0 of Array2D gets Array1D, one row per element, as cls_DALSATRO_convert does.</summary>
    Public Overloads Function ConvertArray1DTo2D(Of T)(ByRef Array1D() As T, ByRef Array2D(,) As T) As Boolean
        ReDim Array2D(Array1D.Length - 1, 1)
        For i As Integer = 0 To Array1D.Length - 1
            Array2D(i, 0) = Array1D(i)
        Next
        Return True
    End Function

    ''' <summary>Date and time texts as a column of Date values.</summary>
    Public Overloads Function ConvertArray1DTo2D(ByRef Array1D() As String, ByRef Array2D(,) As Date) As Boolean
        Dim dArray() As Date = Nothing
        ConvertArrayStrToDateTime(Array1D, dArray)
        Return ConvertArray1DTo2D(dArray, Array2D)
    End Function

    ''' <summary>Each text read as date and/or time (a text that is none gives Date's zero value).</summary>
    Public Function ConvertArrayStrToDateTime(ByRef sArray() As String, ByRef dArray() As Date) As Boolean
        ReDim dArray(sArray.Length - 1)
        For i As Integer = 0 To sArray.Length - 1
            Date.TryParse(sArray(i), dArray(i))
        Next
        Return True
    End Function

    ''' <summary>Each date-time text with the milliseconds of the same element of sMsec added.</summary>
    Public Function ConvertArrayStrToDateTimeMSec(ByRef sDateTime() As String, ByRef sMsec() As String, ByRef dArray() As Date) As Boolean
        ConvertArrayStrToDateTime(sDateTime, dArray)
        For i As Integer = 0 To Math.Min(dArray.Length, sMsec.Length) - 1
            dArray(i) = dArray(i).AddMilliseconds(Val(sMsec(i)))
        Next
        Return True
    End Function

    Public Function ConvertArray1DTo2DDateTimeMSec(ByRef sDateTime() As String, ByRef sMsec() As String, ByRef Array2D(,) As Date) As Boolean
        Dim dArray() As Date = Nothing
        ConvertArrayStrToDateTimeMSec(sDateTime, sMsec, dArray)
        Return ConvertArray1DTo2D(dArray, Array2D)
    End Function

    ''' <summary>One row (of one value) per element.</summary>
    Public Function ConvArray2ListOfX(Of T)(ByVal Array1D() As T) As List(Of Object())
        Dim lRows As New List(Of Object())
        For Each vValue As T In Array1D
            lRows.Add(New Object() {vValue})
        Next
        Return lRows
    End Function

End Class
