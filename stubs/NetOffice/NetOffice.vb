' Stand-in for NetOffice's Excel library (NetOffice.ExcelApi), which is not to be had. Excel is not
' on this machine: these classes are the Excel stand-in of stubs/ExcelInterop under NetOffice's
' names, with the few members that only NetOffice has (Dispose, write password,
' the sheet's Comments). Workbooks are read and written through EPPlus as there.
Imports System.Globalization
Imports OfficeOpenXml

Namespace NetOffice

    ''' <summary>Library settings; ThreadCulture is the culture the machine formats numbers in.</summary>
    Public Class Settings

        Private Shared ReadOnly _default As New Settings

        Public Shared ReadOnly Property [Default] As Settings
            Get
                Return _default
            End Get
        End Property

        Public Property ThreadCulture As CultureInfo = CultureInfo.CurrentCulture

    End Class

End Namespace

Namespace NetOffice.ExcelApi

    Public Class Application
        Inherits Microsoft.Office.Interop.Excel.Application
        Implements IDisposable

        Public Shadows ReadOnly Property ActiveWorkbook As Workbook
            Get
                Return DirectCast(MyBase.ActiveWorkbook, Workbook)
            End Get
        End Property

        Protected Overrides Function NewWorkbook(package As ExcelPackage, path As String) As Microsoft.Office.Interop.Excel.Workbook
            Return New Workbook(Me, package, path)
        End Function

        Protected Overrides Function NewWorksheet(book As Microsoft.Office.Interop.Excel.Workbook, sheet As ExcelWorksheet) As Microsoft.Office.Interop.Excel.Worksheet
            Return New Worksheet(book, sheet)
        End Function

        Protected Overrides Function NewName(book As Microsoft.Office.Interop.Excel.Workbook, definedName As ExcelNamedRange, scope As ExcelWorksheet) As Microsoft.Office.Interop.Excel.Name
            Return New Name(book, definedName, scope)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

    End Class

    Public Class Workbook
        Inherits Microsoft.Office.Interop.Excel.Workbook
        Implements IDisposable

        Friend Sub New(app As Application, package As ExcelPackage, path As String)
            MyBase.New(app, package, path)
        End Sub

        ''' <summary>Kept, not written: protection is not rebuilt.</summary>
        Public Property WritePassword As String

        ''' <summary>False: this stand-in opens no write-reserved files.</summary>
        Public ReadOnly Property WriteReserved As Boolean
            Get
                Return False
            End Get
        End Property

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

    End Class

    Public Class Worksheet
        Inherits Microsoft.Office.Interop.Excel.Worksheet
        Implements IDisposable

        Friend Sub New(book As Microsoft.Office.Interop.Excel.Workbook, sheet As ExcelWorksheet)
            MyBase.New(book, sheet)
        End Sub

        Public ReadOnly Property Comments As Comments
            Get
                Return New Comments()
            End Get
        End Property

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

    End Class

    Public Class Name
        Inherits Microsoft.Office.Interop.Excel.Name

        Friend Sub New(book As Microsoft.Office.Interop.Excel.Workbook, definedName As ExcelNamedRange, scope As ExcelWorksheet)
            MyBase.New(book, definedName, scope)
        End Sub

    End Class

    ''' <summary>The comments of a sheet; Remove deletes the given comment (Nothing is left alone).</summary>
    Public Class Comments

        Public Sub Remove(comment As Object)
            If comment IsNot Nothing Then DirectCast(comment, Microsoft.Office.Interop.Excel.Comment).Delete()
        End Sub

    End Class

End Namespace

Namespace NetOffice.ExcelApi.Enums

    Public Enum XlFixedFormatType
        xlTypePDF = 0
    End Enum

    Public Enum XlFixedFormatQuality
        xlQualityStandard = 0
    End Enum

End Namespace
