' Prints a text file page by page, lists installed printers and reads or changes the Windows
' default printer. PrintTextFile opens the file and font into the two fields, then calls Print;
' pd_PrintPage reads from those fields on each page until the stream runs out. The three
' SetDefaultSystemPrinter functions reach the same goal by different routes: WScript.Network with
' a validity check and rollback, the WMI Win32_Printer method, or the legacy profile entry plus a
' broadcast.
Imports System.IO
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices

Public Class cls_Printer

    REM SetDefaultSystemPrinter-------------------------------------------------------
    Private Declare Ansi Function WriteProfileString _
        Lib "kernel32" _
        Alias "WriteProfileStringA" ( _
        ByVal lpszSection As String, _
     ByVal lpszKeyName As String, _
     ByVal lpszString As String) As Integer

    Private Declare Ansi Function SendMessage _
        Lib "user32" _
        Alias "SendMessageA" ( _
        ByVal hwnd As IntPtr, _
     ByVal wMsg As Integer, _
     ByVal wParam As IntPtr, _
     ByVal lparam As String) As IntPtr

    ''' <summary>
    ''' Broadcast handle and the settings-changed message, so every top-level window is told to
    ''' reread the profile section.
    ''' </summary>
    Private Const HWND_BROADCAST As Long = &HFFFF&
    Private Const WM_WININICHANGE As Long = &H1A

    REM -----------------------------------------------------------------------------


    Private msrStreamToPrint As StreamReader
    ''' <summary>
    ''' Shared between PrintTextFile and pd_PrintPage; both must be set before Print starts, because
    ''' the handler has no other source.
    ''' </summary>
    Private mftPrintFont As Font

    Public Sub New()

    End Sub


    ''' <summary>
    ''' Called once per page. It draws as many lines as fit in the margin height, continuing from
    ''' wherever the previous page stopped reading.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
        Dim fH As Single = 0
        Dim fY As Single = 0
        Dim iCount As Integer = 0
        Dim fX As Single = 0
        Dim fTop As Single = 0
        Dim sNextLine As String = Nothing

        fX = ev.MarginBounds.Left
        fTop = ev.MarginBounds.Top
        ' Lines per page, e.g. a 1000-unit margin height and a 20-unit font give 50, so iCount
        ' runs from 0 to 49.
        fH = ev.MarginBounds.Height / mftPrintFont.GetHeight(ev.Graphics)

        While iCount < fH
            sNextLine = msrStreamToPrint.ReadLine()
            If sNextLine Is Nothing Then
                Exit While
            End If
            fY = fTop + iCount * mftPrintFont.GetHeight(ev.Graphics)
            ev.Graphics.DrawString(sNextLine, mftPrintFont, Brushes.Black, fX, fY, New StringFormat())
            iCount += 1
        End While

        ' A non-null last line means the page filled up before the file ended, so another
        ' PrintPage call is requested.
        If sNextLine IsNot Nothing Then
            ev.HasMorePages = True
        Else
            ev.HasMorePages = False
        End If
    End Sub

    ''' <summary>
    ''' Returns False if the file, font or print job throws. The printer defaults to the system
    ''' default, and landscape is the default orientation.
    ''' </summary>
    Public Function PrintTextFile(sFilename As String, Optional bPrintLandscape As Boolean = True, Optional sPrinter As String = "", Optional sFont As String = "Arial", Optional iFontSize As Integer = 10) As Boolean
        Dim dy_pdPrintDoc As PrintDocument

        Try

            Dim myfile As String = sFilename
            msrStreamToPrint = New StreamReader(myfile)
            mftPrintFont = New Font(sFont, iFontSize)

            Try
                dy_pdPrintDoc = New PrintDocument()
                AddHandler dy_pdPrintDoc.PrintPage, AddressOf Me.pd_PrintPage

                dy_pdPrintDoc.PrinterSettings.PrinterName = dy_pdPrintDoc.DefaultPageSettings.PrinterSettings.PrinterName
                If sPrinter.Length > 0 Then
                    dy_pdPrintDoc.PrinterSettings.PrinterName = sPrinter
                End If

                dy_pdPrintDoc.DefaultPageSettings.Landscape = bPrintLandscape
                ' Print raises every PrintPage event before it returns, so the stream closed in
                ' Finally is closed after the last page.
                dy_pdPrintDoc.Print()

            Finally
                msrStreamToPrint.Close()
            End Try

            Return True


        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Fills the combo box with every installed printer and selects the default one by name;
    ''' returns True on every path that doesn't throw.
    ''' </summary>
    Public Function GetSystemPrinter(ByRef ComboBoxName As ComboBox) As Boolean
        Dim strPrinter As String

        ComboBoxName.Items.Clear()

        For Each strPrinter In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            ComboBoxName.Items.Add(strPrinter)
        Next

        Dim objPrinterDocument As System.Drawing.Printing.PrintDocument

        objPrinterDocument = New System.Drawing.Printing.PrintDocument
        ComboBoxName.SelectedItem = objPrinterDocument.DefaultPageSettings.PrinterSettings.PrinterName

        Return True
    End Function

    Public Function GetDefaultSystemPrinter() As String
        ' A new PrintDocument's printer name is the current default printer; errors are skipped.
        On Error Resume Next

        Dim objPrinterDocument As System.Drawing.Printing.PrintDocument
        objPrinterDocument = New System.Drawing.Printing.PrintDocument

        Return objPrinterDocument.PrinterSettings.PrinterName

    End Function

    ''' <summary>
    ''' Remembers the current default and sets the new one. If the new name isn't a valid printer,
    ''' it restores the old default and returns False.
    ''' </summary>
    Public Function SetDefaultSystemPrinter1(ByVal strPrinterName As String) As Boolean
        Dim strOldPrinter As String = ""
        Dim objPrinterDocument As System.Drawing.Printing.PrintDocument = New System.Drawing.Printing.PrintDocument()
        Dim objDefaultPrinter As Object

        Try
            strOldPrinter = objPrinterDocument.PrinterSettings.PrinterName
            objDefaultPrinter = CreateObject("WScript.Network")
            objDefaultPrinter.SetDefaultPrinter(strPrinterName)
            objPrinterDocument.PrinterSettings.PrinterName = strPrinterName
            If objPrinterDocument.PrinterSettings.IsValid Then
                Return True
            Else
                objDefaultPrinter.SetDefaultPrinter(strOldPrinter)
                Return False
            End If
        Catch ex As Exception
            ' Without Windows Script Host there is no WScript.Network to put the old printer back with.
            If objDefaultPrinter IsNot Nothing Then objDefaultPrinter.SetDefaultPrinter(strOldPrinter)
            Return False
        Finally
            objDefaultPrinter = Nothing
            objPrinterDocument = Nothing
        End Try
    End Function

    Public Function SetDefaultSystemPrinter2(ByVal strPrinterName As String) As Boolean
        Dim objManagementObjectSearcher As System.Management.ManagementObjectSearcher = New System.Management.ManagementObjectSearcher("Select * from Win32_Printer")
        Dim objManagementObjectCollection As System.Management.ManagementObjectCollection
        Dim objManagementObject As System.Management.ManagementObject

        objManagementObjectCollection = objManagementObjectSearcher.Get()

        For Each objManagementObject In objManagementObjectCollection
            ' Names are compared trimmed and upper-cased, so " hp laser " matches "HP Laser"; the
            ' first match wins.
            If objManagementObject.Item("Name").ToString.Trim.ToUpper = strPrinterName.Trim.ToUpper Then
                objManagementObject.InvokeMethod("SetDefaultPrinter", Nothing)
                Return True
            End If
        Next

        Return False
    End Function

    Public Function SetDefaultSystemPrinter3(ByVal strPrinterName As String) As Boolean
        Dim strPrinterString As String
        Dim strDeviceString As String

        strPrinterString = strPrinterName + ",,"
        strDeviceString = "windows"

        ' Writes "name,," as the Device entry in the windows profile section, then broadcasts the
        ' change so running programs reread it; returns True whatever these calls return.
        WriteProfileString(strDeviceString, "Device", strPrinterString)
        SendMessage(HWND_BROADCAST, WM_WININICHANGE, 0, "windows")

        Return True
    End Function
End Class
