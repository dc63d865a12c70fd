Imports System.IO
Imports System.Runtime.InteropServices
Imports GardeVel

''' <summary>
''' A shown form that hosts a PDFView, as a program does, beside the sample document.
''' </summary>
Friend Class Host
    Implements IDisposable

    Public Shared ReadOnly Sample As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "pdfvnet.pdf")
    Public ReadOnly Form As New Form
    Public ReadOnly View As New PDFView

    Public Sub New()
        Form.Controls.Add(View)
        Form.Show()
    End Sub

    ''' <summary>
    ''' Lets the form's timers tick for the given time.
    ''' </summary>
    Public Sub Pump(ByVal milliseconds As Integer)
        Dim stopAt = Date.Now.AddMilliseconds(milliseconds)
        Do While Date.Now < stopAt
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Form.Dispose()
    End Sub
End Class

''' <summary>
''' Reads the reader's windows that the control drives, through the Windows functions stand-in.
''' </summary>
Friend Module Reader
    <DllImport("libwinapi.so")>
    Private Function GetWindow(ByVal hwnd As IntPtr, ByVal cmd As Integer) As IntPtr
    End Function

    <DllImport("libwinapi.so")>
    Private Function IsWindowEnabled(ByVal hwnd As IntPtr) As Integer
    End Function

    <DllImport("libwinapi.so")>
    Private Function GetClassNameA(ByVal hwnd As IntPtr, ByVal text As Text.StringBuilder, ByVal max As Integer) As Integer
    End Function

    <DllImport("libwinapi.so")>
    Private Function GetWindowText(ByVal hwnd As IntPtr, ByVal text As Text.StringBuilder, ByVal max As Integer) As Integer
    End Function

    <DllImport("libwinapi.so")>
    Private Function FindWindow(ByVal cls As String, ByVal name As String) As IntPtr
    End Function

    ''' <summary>
    ''' The reader's trackbar, the first of its windows under the control.
    ''' </summary>
    Public Function TrackbarEnabled(ByVal view As PDFView) As Boolean
        Return IsWindowEnabled(GetWindow(view.Handle, 5)) <> 0
    End Function

    ''' <summary>
    ''' The text of the reader's zoom box, found among its windows under the control by its class.
    ''' </summary>
    Public Function ZoomText(ByVal view As PDFView) As String
        Dim text As New Text.StringBuilder(256)
        Dim box = GetWindow(view.Handle, 5)
        Do While box <> IntPtr.Zero
            GetClassNameA(box, text, 256)
            If text.ToString() = "PAGE_CLASS" Then
                GetWindowText(box, text, 256)
                Return text.ToString()
            End If
            box = GetWindow(box, 2)
        Loop
        Return Nothing
    End Function

    Public Function DialogOpen(ByVal caption As String) As Boolean
        Return FindWindow("#32770", caption) <> IntPtr.Zero
    End Function
End Module
