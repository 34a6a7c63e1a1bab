Imports System.Threading

''' <summary>
''' Show a "Please Wait" message for your application
''' </summary>
Public Class PleaseWait
    Implements IDisposable

    Private waitSplash As Form
    Private waitLocation As Point
    Private handleReady As New ManualResetEvent(False)

    ''' <summary>
    ''' Pops up a "Please Wait" message with the specified location.
    ''' </summary>
    ''' <param name="theWaitingForm">A form containing the info you want to show. This form will be displayed </param>
    ''' <param name="x">The X coordinate of where you want the message to show up. 0 (default) to center on screen</param>
    ''' <param name="y">The Y coordinate of where you want the message to show up. 0 (default)to center on screen</param>
    Public Sub New(ByVal theWaitingForm As Form, Optional ByVal x As Integer = 0, Optional ByVal y As Integer = 0)
        ' The form is created by the caller but shown and closed on the splash thread.
        Me.waitSplash = theWaitingForm
        Me.waitLocation = New Point(x, y)

        ' A background thread does not keep the process alive if the splash is never disposed.
        Dim waitDisplay As New Thread(AddressOf workerThread)
        With waitDisplay
            .IsBackground = True
            ' Windows Forms windows need a single-threaded apartment.
            .SetApartmentState(ApartmentState.STA)
            .Start()
        End With
    End Sub

    ''' <summary>
    ''' Close down the "Please Wait..." screen when done.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Close must run on the thread that owns the window, so it is marshalled there. Invoke
        ' needs the form's handle to exist, so Dispose waits until the splash thread has created it.
        Me.handleReady.WaitOne()
        Me.waitSplash.Invoke(New MethodInvoker(AddressOf Me.stopThread))
        Me.handleReady.Close()
    End Sub

    Private Sub stopThread()
        Me.waitSplash.Close()
    End Sub

    ''' <summary>
    ''' This runs in the new thread managed by the PleaseWait.
    ''' </summary>
    Private Sub workerThread()
        With Me.waitSplash
            ' (0, 0) means centre on screen, so the exact top-left corner of the screen cannot
            ' be requested.
            If Me.waitLocation = New Point(0, 0) Then
                .StartPosition = FormStartPosition.CenterScreen
            Else
                .Location = Me.waitLocation
            End If
            ' Keeps the splash above the caller's window while that window is busy.
            .TopMost = True
            ' Create the window handle on this thread so Dispose can marshal to it.
            Dim createdHandle As IntPtr = .Handle
        End With
        Me.handleReady.Set()
        'Once this method is setup, simply run the form
        Application.Run(Me.waitSplash)
    End Sub
End Class
