' Helper routines for a WebBrowser-based PDF viewer control: reading Win32 window captions into
' iPage and iZoomPct, zooming, printing and saving through PdfBrowser, counting pages and checking
' PDF headers. The window walkers read a window's class with GetClassName and its text with
' MyGetWindowText, and test both against iReaderVersion. When no test matches, they recurse
' through the handles fN969p5AKi yields and return the first non-empty caption. Three timers find
' top-level windows by caption fields and close those of the standard dialog class "#32770". Zoom
' blocks with DoEvents until modGlobals.IsDocumentReady turns True; browser DocumentCompleted and
' Navigated events are forwarded unchanged.
Option Explicit On

Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Threading


Namespace GardeVel
Partial Public Class PDFView
    Inherits UserControl


    ''' <summary>
    ''' Member order gives FIT_PAGE 0 through FIT_VISIBLE 3; Zoom accepts only 0 to 3 and passes the
    ''' number on to SendViewKeys, so reordering or inserting members changes which view each caller
    ''' gets.
    ''' </summary>
    Public Enum ZoomType
        FIT_PAGE
        ACTUAL_SIZE
        FIT_WIDTH
        FIT_VISIBLE
    End Enum

    ''' <summary>
    ''' The signature mirrors the WebBrowser event so OnDocumentCompleted can forward the browser's
    ''' sender and arguments unchanged; NavigatedEventHandler does the same for OnNavigated.
    ''' </summary>
    Public Delegate Sub DocumentCompletedEventHandler(ByVal sender As Object, ByVal e As WebBrowserDocumentCompletedEventArgs)
    Public Delegate Sub NavigatedEventHandler(ByVal sender As Object, ByVal e As WebBrowserNavigatedEventArgs)

    Private oVk6opBYPn As Integer
    Private dR26VMK85p As Short
    ''' <summary>
    ''' Must be True together with YysqsCl9B6 before OnPositionOverlay lays the toolbar over the
    ''' browser.
    ''' </summary>
    Private IE2qxGFKDL As Boolean
    Private i7XquZ9KTc As String
    Private iPQqO1739d As String
    Private DC2qAEu5w8 As String
    Private ELXqTCmO3J As String
    ''' <summary>
    ''' Counter kept across calls of GetWindowOwner, including its recursive calls; reader version 9
    ''' acts on every fifth matching window, versions above 9 on every second, resetting to 0 after
    ''' each.
    ''' </summary>
    Private m As Byte


    ''' <summary>
    ''' Laid out as the Win32 RECT that GetWindowRect fills: four 32-bit integers in left, top,
    ''' right, bottom order, so the field order must not change.
    ''' </summary>
    Private Structure RECT
        Dim LEFT As Integer
        Dim TOP As Integer
        Dim RIGHT As Integer
        Dim Bottom As Integer
    End Structure


#Region "CLASS - FUNCTIONS"
    '*********************************************************************************************
    'Description: Retrieves the text of the window or of the first owner window that has text.
    'Parameters:
    '	[In]  wnd As IntPtr : Handle of window
    'Returns:
    '	Window text
    '*********************************************************************************************
    Private Function GetWindowOwner(ByRef wnd As IntPtr) As String
        ' Errors from the API calls or string slicing are skipped, so a failed step leaves earlier
        ' values in place and the function still returns whatever text it holds.
        On Error Resume Next
        Dim lngWndOwner As IntPtr
        Dim intLength As Integer
        Dim bWndArray() As IntPtr
        Dim intWndCount As Short
        Dim strWnd As String
        Dim rctSize As RECT
        Dim intHeight As Short
        intLength = 256

        strWnd = Space(255)

        ' GetClassName returns the number of characters copied, which Left then uses to cut the
        ' space padding off the buffer.
        intLength = GetClassName(wnd, strWnd, intLength)

        strWnd = Microsoft.VisualBasic.Left(strWnd, intLength)
        ' The window's own caption is the default result; every early Exit Function below returns
        ' it.
        GetWindowOwner = MyGetWindowText(wnd)


        ' Windows of the standard dialog class return their own caption at once, without walking
        ' any further handles.
        If strWnd = "#32770" Then

            Exit Function

        End If

        If strWnd = "bosa_sdm_msword" Then


            If GetWindowOwner = "Dialog" Then
                Exit Function

            End If

        End If

        ' Version 9 skips this block entirely; for other versions a GOSYNC_NOTIFY_WND window
        ' returns at once only when its caption equals the value listed for that version.
        If iReaderVersion <> 9 Then
            If strWnd = "GOSYNC_NOTIFY_WND" Then

                Select Case iReaderVersion

                    Case 8, 10, 11
                        If GetWindowOwner = "Print" Then
                            Exit Function
                        End If

                    Case 6, 7
                        If GetWindowOwner = "Open" Then

                            Exit Function
                        End If

                    Case 4, 5
                        If GetWindowOwner = "" Then
                            Exit Function
                        End If

                    Case 1, 2, 3
                        If GetWindowOwner = "" Then
                            Exit Function
                        End If

                End Select

            End If
        End If

        ' For a command bar only an extent of exactly 60 from LEFT to RIGHT counts; the caption is
        ' then stored in iPage as well as returned.
        If strWnd = "MsoCommandBar" Then

            GetWindowRect(wnd, rctSize)
            intHeight = rctSize.RIGHT - rctSize.LEFT

            If intHeight = 60 Then

                iPage = GetWindowOwner
                Exit Function

            End If

        ElseIf strWnd = "Afx:0000000000400000:8:10011:0000000000000000:00000000" Or strWnd = "macromediaFlashPlayerActiveX" Then

            ' A caption such as "3 - Doc" has " - " at position 2, so Left keeps one character and
            ' iPage becomes "3".
            If InStr(1, GetWindowOwner, " - ") Then

                iPage = Microsoft.VisualBasic.Left(GetWindowOwner, (InStr(1, GetWindowOwner, " - ") - 1))

                Exit Function
            ElseIf iReaderVersion = 8 Then

                ' With no separator to split on, version 8 takes an extent from 26 to 40 inclusive
                ' as the mark of the window whose whole caption goes to iPage.
                GetWindowRect(wnd, rctSize)
                intHeight = rctSize.RIGHT - rctSize.LEFT

                If intHeight >= 26 And intHeight <= 40 Then

                    iPage = GetWindowOwner
                    Exit Function

                End If

            ElseIf iReaderVersion = 9 Then

                ' The counter survives between calls, so with version 9 only the fifth matching
                ' window reached sets iPage; m then restarts at 0.
                m = m + 1
                If m = 5 Then

                    iPage = GetWindowOwner
                    m = 0

                    Exit Function

                End If

            ElseIf iReaderVersion > 9 Then

                ' Above version 9 the same counting picks every second matching window.
                m = m + 1
                If m = 2 Then

                    iPage = GetWindowOwner
                    m = 0

                    Exit Function

                End If

            ElseIf InStr(1, GetWindowOwner, " - ") Then

                iPage = Microsoft.VisualBasic.Left(GetWindowOwner, (InStr(1, GetWindowOwner, " - ") - 1))
                Exit Function

            End If

        End If

        intWndCount = 0
        ' Collects the handle chain: fN969p5AKi is called with 5 on this window, then with 2 on
        ' each handle it returns, until it gives zero.
        lngWndOwner = fN969p5AKi(wnd, 5)

        Do While lngWndOwner.ToInt32 <> 0

            ' The array is grown before each store, so handles sit at indexes 1 to intWndCount and
            ' index 0 stays empty.
            intWndCount = intWndCount + 1
            'Re-Dimension the Array...
            ReDim Preserve bWndArray(intWndCount)
            'Add the latest window-handle to our Array...
            bWndArray(intWndCount) = lngWndOwner
            'Try to find another owner...
            lngWndOwner = fN969p5AKi(lngWndOwner, 2)

        Loop

        Dim intCount As Integer
        Dim intX As Short
        Dim strOwner As String
        Dim intBandered As Short

        intCount = 1
        intBandered = intWndCount

        ' Recursion applies the same class checks to each collected handle in order and returns
        ' the first non-empty trimmed caption; those recursive calls can also set iPage and
        ' advance m.
        For intX = intCount To intBandered
            strOwner = GetWindowOwner(bWndArray(intX))
            strOwner = Trim(strOwner)
            If Len(strOwner) Then GetWindowOwner = strOwner : Exit Function
        Next

        ' Reached when no collected window had a caption or none were collected; either way the
        ' window's own caption is overwritten with the last, empty or unset, strOwner.
        GetWindowOwner = strOwner

    End Function

    ''' <summary>
    ''' Follows the same walk as GetWindowOwner, but for the three listed classes it can store the
    ''' caption's part before " - " in iZoomPct rather than in iPage.
    ''' </summary>
    Private Function GetWindowClass(ByRef wnd As IntPtr) As String

        Dim bWndArray() As IntPtr
        Dim strOwner As String

        On Error Resume Next

        Dim lngWndOwner As IntPtr
        Dim intLength As Integer
        Dim intWndCount As Short
        Dim strWnd As String

        intLength = 256

        strWnd = Space(255)

        intLength = GetClassName(wnd, strWnd, intLength)

        strWnd = Microsoft.VisualBasic.Left(strWnd, intLength)
        GetWindowClass = MyGetWindowText(wnd)

        If strWnd = "#32770" Then

            Exit Function

        End If

        If strWnd = "bosa_sdm_msword" Then

            If GetWindowClass = "Dialog" Then

                Exit Function
            End If

        End If


        ' Unlike GetWindowOwner, only versions below 9 check GOSYNC_NOTIFY_WND, and only version 8
        ' matches "Print".
        If iReaderVersion < 9 Then
            If strWnd = "GOSYNC_NOTIFY_WND" Then

                Select Case iReaderVersion

                    Case 8
                        If GetWindowClass = "Print" Then
                            Exit Function
                        End If

                    Case 6, 7

                        If GetWindowClass = "Open" Then

                            Exit Function
                        End If

                    Case 4, 5
                        If GetWindowClass = "" Then
                            Exit Function
                        End If

                    Case 1, 2, 3
                        If GetWindowClass = "" Then
                            Exit Function
                        End If

                End Select

            End If
        End If

        If strWnd = "MsoCommandBar" OrElse strWnd = "Afx:0000000000400000:8:10011:0000000000000000:00000000" OrElse strWnd = "macromediaFlashPlayerActiveX" Then

            If Microsoft.VisualBasic.Right(GetWindowClass, 1) = "" Then

                iZoomPct = Microsoft.VisualBasic.Left(GetWindowClass, (InStr(1, GetWindowClass, " - ") - 1))
                Exit Function

            End If

        End If

        intWndCount = 0
        ' Same handle chain as in GetWindowOwner: 5 on the starting window, then 2 on each result
        ' until zero.
        lngWndOwner = fN969p5AKi(wnd, 5)

        Do While lngWndOwner.ToInt32 <> 0

            intWndCount = intWndCount + 1

            ReDim Preserve bWndArray(intWndCount)

            bWndArray(intWndCount) = lngWndOwner

            lngWndOwner = fN969p5AKi(lngWndOwner, 2)

        Loop

        Dim intCount As Integer
        Dim intX As Short
        Dim intBandered As Short

        intCount = 1
        intBandered = intWndCount

        For intX = intCount To intBandered

            ' Each recursive call may itself set iZoomPct before the first non-empty caption is
            ' returned.
            strOwner = GetWindowClass(bWndArray(intX))
            strOwner = Trim(strOwner)

            If Len(strOwner) Then GetWindowClass = strOwner : Exit Function

        Next

        GetWindowClass = strOwner

    End Function


    Private Function MyGetWindowText(ByVal wnd As IntPtr) As String

        Dim strReturnValue As String
        Dim intLength As Integer
        Dim intWindowTextLength As Integer

        ' Asks for the text length, then reads into a buffer one longer so the terminating null
        ' fits; for "Print" that is 5, a 6-character buffer and Left keeping 5.
        intLength = SendMessage(wnd, WM_GETTEXTLENGTH, 0, 0)
        intLength = intLength + 1

        strReturnValue = Space(intLength)
        intWindowTextLength = SendMessage(wnd, WM_GETTEXT, intLength, strReturnValue)

        MyGetWindowText = Microsoft.VisualBasic.Left(strReturnValue.ToString, intLength - 1)

    End Function
    ''' <summary>
    ''' Returns the class name of a window: the read that every walker repeats.
    ''' </summary>
    Private Function GetClassText(ByVal hwnd As IntPtr) As String
        Dim intLength As Integer = 256
        Dim strClass As String = Space(255)
        ' GetClassName reports how many characters it copied, so Left trims the padding; a failed
        ' call reports 0 and yields an empty string.
        intLength = GetClassName(hwnd, strClass, intLength)
        Return Microsoft.VisualBasic.Left(strClass, intLength)
    End Function

    ''' <summary>
    ''' Generating random file name.
    ''' </summary>
    ''' <returns>String</returns>
    ''' <remarks>This function will generate the random file name to save PDF temporarily.</remarks>
    Private Function RandomFileName() As String
        On Error Resume Next
        Dim lngFilename As Long
TryAgain:
        Randomize()
        ' Rnd lies in [0, 1), so Int of the scaled value plus 1 falls between 1 and about 1E12;
        ' Rnd near 0.25 gives roughly 2.5E11.
        lngFilename = Int((1.0E+12F * Rnd()) + 1.0F)
        If Dir(lngFilename) Then
            If Err.Number > 0 Then
                GoTo Found
            Else
                GoTo TryAgain
            End If
        End If
Found:
        ' Returns the number as text, with no directory or extension added here.
        RandomFileName = lngFilename
    End Function

    '------------------------------------------------------------------------------------------------------------
    'Function        : Zoom
    'Description     : Zoom PDF File
    'Parameters      : ByVal intZoom As ZoomType
    '------------------------------------------------------------------------------------------------------------
    Public Sub Zoom(ByVal intZoom As ZoomType)
        On Error Resume Next
        ' Clearing the flag makes the loop wait for a fresh ready signal; it ends only once
        ' modGlobals.IsDocumentReady turns True during GetStatus or a message DoEvents dispatches,
        ' otherwise Zoom never returns.
        modGlobals.IsDocumentReady = False
        Dim intResult As Integer
        Dim strResult As String
        Do While modGlobals.IsDocumentReady = False
            Application.DoEvents()
            strResult = GetStatus(Handle)
        Loop
        ' Cleared again so the next wait also starts from not ready.
        modGlobals.IsDocumentReady = False
        ' The bounds admit the four ZoomType values 0 to 3; FIT_WIDTH passes 2 to SendViewKeys,
        ' and any other number is ignored.
        If intZoom > -1 And intZoom < 4 Then intResult = SendViewKeys(Handle, intZoom)
    End Sub

    ''' <summary>
    ''' Scales the viewer by the given factor; 1 leaves it at its own size.
    ''' </summary>
    Private Sub SetZoomFactor(ByVal sngFactor As Single)
        ' Scale multiplies the browser's size and position in both directions, so 2 doubles it and
        ' repeated calls compound.
        PdfBrowser.Scale(New SizeF(sngFactor, sngFactor))
    End Sub

    'Print Adobe PDF file with Dialog
    Public Sub PrintPDFWithDialog()
        On Error Resume Next
        ' Any error from the browser call is swallowed, so callers get no sign of failure.
        PdfBrowser.ShowPrintDialog()
    End Sub

    'Save PDF As
    Public Sub SaveAsDialog()
        On Error Resume Next
        PdfBrowser.ShowSaveAsDialog()
    End Sub

#End Region

    '**********************************************************************************************
    'Description: Waits the given number of seconds while processing window messages.
    '*********************************************************************************************
    Private Sub RadianMax(ByVal Max As Single)
        Dim q, Max1, i As Single
        ' Seconds are scaled by 1000 before being compared with differences of GetTickCount. For
        ' example, 1.5 gives 1500.
        Max1 = Max * 1000
        q = GetTickCount()
        i = GetTickCount()
        ' Busy-waits while pumping messages, so the UI keeps responding and other handlers,
        ' including the timers here, can run during the wait.
        While i - q < Max1
            i = GetTickCount()
            Application.DoEvents()
        End While
    End Sub
    '********************************************************************************************
    'Description: Retrieves the total pages in PDF file.    
    'Parameters:
    '		[In]  strPath As String : PDF file path
    '		[Out] Integer : Total pages.
    '********************************************************************************************
    Public Function GetTotalPages(ByVal strPath As String) As Integer

        ' Errors are skipped, so if opening or reading fails the result falls back to intPages,
        ' which is still 0.
        On Error Resume Next

        ' A missing file gives -1, which callers can tell apart from a readable file with no page
        ' objects (0).
        If Not File.Exists(strPath) Then

            GetTotalPages = -1 : Exit Function

        End If

        Dim fs As FileStream

        Dim r As StreamReader

        Dim strall As String

        Dim rejz As Regex

        Dim matchez As MatchCollection

        Dim intPages As Integer = 0

        fs = New FileStream(strPath, FileMode.Open, FileAccess.Read)

        r = New StreamReader(fs)

        ' The whole file is read into one string, so memory use grows with file size.
        strall = r.ReadToEnd()

        ' Matches "/Type /Page" followed by any character but s, which leaves out "/Type /Pages";
        ' one /Pages and three /Page objects give 3.
        rejz = New Regex("/Type\s*/Page[^s]")

        matchez = rejz.Matches(strall)

        intPages = matchez.Count

        ' Closing the reader also closes fs.
        r.Close()

        GetTotalPages = intPages

    End Function

    ''' <summary>
    ''' Removes the quotes a path may be wrapped in.
    ''' </summary>
    Private Function NormalizePath(ByVal strPath As String) As String
        ' Chr(34) is the double quote; every one is removed, not only those at the ends.
        Return Replace(strPath, Chr(34), "")
    End Function

    Private Function IsValidFile(ByVal strPath As String) As Boolean
        ' File.Exists returns False for null, empty or inaccessible paths rather than throwing.
        Return File.Exists(strPath)
    End Function

    ''' <summary>
    ''' True when the file starts with the PDF header "%PDF-".
    ''' </summary>
    Private Function IsPDFFile(ByVal strFile As String) As Boolean
        If Not File.Exists(strFile) Then Return False
        ' An upper bound of 4 gives five bytes, the length of "%PDF-".
        Dim bytHeader(4) As Byte
        Using fs As New FileStream(strFile, FileMode.Open, FileAccess.Read)
            ' A file shorter than five bytes leaves the remaining bytes zero, so the comparison
            ' fails; an error opening the file is not caught here and reaches the caller.
            fs.Read(bytHeader, 0, 5)
        End Using
        Return System.Text.Encoding.ASCII.GetString(bytHeader) = "%PDF-"
    End Function

    '------------------------------------------------------------------------------------------------------------
    'Function        : OnDocumentCompleted
    'Description     : COM event handler.
    'Parameters      : (ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs)
    '------------------------------------------------------------------------------------------------------------
    Private Sub OnDocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles PdfBrowser.DocumentCompleted
        ' Forwards the browser's own sender rather than this control.
        RaiseEvent DocumentCompleted(sender, e)
    End Sub

    '------------------------------------------------------------------------------------------------------------
    'Function        : OnNavigated
    'Description     : COM event handler.
    'Parameters      : (ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserNavigatedEventArgs)
    '------------------------------------------------------------------------------------------------------------
    Private Sub OnNavigated(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserNavigatedEventArgs) Handles PdfBrowser.Navigated
        RaiseEvent Navigated(sender, e)
    End Sub

    Private Sub OnSaveAsTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer4.Tick
        Dim strClass As String
        Dim intLength As Integer = 0
        Dim hWnd As IntPtr
        Dim intHeight As Integer
        Dim rct As New RECT

        ' Each tick looks for a top-level window whose title equals sSaveAsCaption; nothing
        ' happens when none exists.
        hWnd = FindWindow(Nothing, sSaveAsCaption)

        If hWnd.ToInt32 Then

            intLength = 256

            strClass = Space(255)

            intLength = GetClassName(hWnd, strClass, intLength)

            strClass = strClass.Substring(0, intLength)

            ' Only the standard dialog class is acted on, so another window with the same title is
            ' left alone.
            If strClass = "#32770" Then
                GetWindowRect(hWnd, rct)
                intHeight = rct.RIGHT - rct.LEFT

                ' Above version 9 only a dialog whose RIGHT minus LEFT is exactly 746 is
                ' dismissed, by sending Escape to the active window; older versions get WM_CLOSE
                ' posted without waiting.
                If iReaderVersion > 9 Then

                    If intHeight = 746 Then

                        SendKeys.Send("{ESC}")

                    End If

                Else

                    PostMessage(hWnd, WM_CLOSE, 0, 0)
                End If

            End If
        End If

    End Sub

    Private Sub OnPrintTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        Dim strClass As String
        Dim intLength As Integer = 0
        Dim hWnd As IntPtr

        ' Closes a standard dialog titled sPrintCaption on each tick; PostMessage queues WM_CLOSE
        ' and returns before the dialog acts on it.
        hWnd = FindWindow(Nothing, sPrintCaption)

        If hWnd.ToInt32 Then


            intLength = 256

            strClass = Space(255)

            intLength = GetClassName(hWnd, strClass, intLength)

            strClass = strClass.Substring(0, intLength)

            If strClass = "#32770" Then

                PostMessage(hWnd, WM_CLOSE, 0, 0)


            End If

        End If


    End Sub


    '*****************************************************************************************************
    'Description: Thread method to wait for Adobe process and post appropriate
    '             message to the Adobe window.
    'Parameters:
    '	[in]  none
    '	[out] none
    'Returns:
    '	nothing
    '*****************************************************************************************************

    Private Sub WatchDialogs()

        On Error Resume Next
        ' wait for Adobe dialog to come up
        Thread.Sleep(2000)
        Dim hWnd As IntPtr
        hWnd = FindWindow("", Nothing)

        ' Only a positive handle is passed on, and GetAdobeWindowClass's return value is
        ' discarded.
        If hWnd.ToInt32 > 0 Then GetAdobeWindowClass(hWnd)
    End Sub
    '*****************************************************************************************************
    'Description: Retrieves window text of the adobe window or of its owner windows.
    'Parameters:
    '	[in]  window : handle of adobe window
    '	[out] none
    'Returns:
    '	window text (string)
    '*****************************************************************************************************
    Private Function GetAdobeWindowClass(ByRef wnd As IntPtr) As String
        On Error Resume Next
        Dim strReturnValue As String
        Dim intLength As Integer

        intLength = 256

        strReturnValue = Space(255)

        intLength = GetClassName(wnd, strReturnValue, intLength)

        ' Lowercasing lets the class test below ignore case.
        strReturnValue = LCase(Microsoft.VisualBasic.Left(strReturnValue, intLength))

        Dim lngWndOwner As IntPtr
        Dim bWndArray() As IntPtr
        Dim intWndCount As Short
        Dim retVal As Short

        GetAdobeWindowClass = MyGetWindowText(wnd)

        If strReturnValue = "" Or strReturnValue = "" Then
            SendMessage(wnd, WM_SETTEXT, 0, "")
            ' 13 is the virtual-key code for Enter.
            PostMessage(wnd, WM_KEYDOWN, 13, 0)
            ' With INFINITE there is no timeout, so this call blocks until WaitForSingleObject
            ' returns.
            retVal = WaitForSingleObject(wnd, INFINITE)
            Exit Function
        End If

        intWndCount = 0

        ' Same handle chain as the other walkers: 5 on this window, then 2 on each result until
        ' zero, with each handle then passed back through this function.
        lngWndOwner = fN969p5AKi(wnd, 5)

        Do While lngWndOwner.ToInt32 <> 0

            intWndCount = intWndCount + 1

            ReDim Preserve bWndArray(intWndCount)

            bWndArray(intWndCount) = lngWndOwner

            lngWndOwner = fN969p5AKi(lngWndOwner, 2)

        Loop

        Dim intCount As Integer
        Dim intX As Short
        Dim strOwner As String
        Dim intBandered As Short

        intCount = 1
        intBandered = intWndCount

        For intX = intCount To intBandered

            strOwner = GetAdobeWindowClass(bWndArray(intX))
            strOwner = Trim(strOwner)
            If Len(strOwner) Then GetAdobeWindowClass = strOwner : Exit Function

        Next

        GetAdobeWindowClass = strOwner

    End Function

    Private Sub OnPositionOverlay(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Lays the toolbar over the top 36 pixels of the browser at its position and width; when
        ' either flag is False nothing changes, even for a toolbar already shown.
        If YysqsCl9B6 AndAlso IE2qxGFKDL Then
            Toolbar.Top = PdfBrowser.Top
            Toolbar.Left = PdfBrowser.Left
            Toolbar.Width = PdfBrowser.Width
            Toolbar.Height = 36
            Toolbar.Visible = True
        End If
    End Sub

    Private Sub OnDocumentPropertiesTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer3.Tick
        Dim strClass As String
        Dim intLength As Integer = 0
        Dim hWnd As IntPtr

        ' Same title lookup as the other timers, here with sDocPropertiesCaption.
        hWnd = FindWindow(Nothing, sDocPropertiesCaption)

        If hWnd.ToInt32 Then

            intLength = 256

            strClass = Space(255)

            intLength = GetClassName(hWnd, strClass, intLength)

            strClass = strClass.Substring(0, intLength)

            If strClass = "" Then

                SendKeys.Send("")

            End If

        End If

    End Sub

    Private Sub OnFrmPrintToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim strClass As String
        Dim intLength As Integer = 0
        Dim hWnd As IntPtr

        ' This uses the same title field as OnSaveTimer_Tick, so both act on the same
        ' dialog.
        hWnd = FindWindow(Nothing, sSaveCaption)

        If hWnd.ToInt32 Then

            intLength = 256

            strClass = Space(255)

            intLength = GetClassName(hWnd, strClass, intLength)

            strClass = strClass.Substring(0, intLength)

            ' Closes only a standard dialog; PostMessage returns at once, so the dialog may still
            ' be open when this handler ends.
            If strClass = "#32770" Then

                PostMessage(hWnd, WM_CLOSE, 0, 0)

            End If

        End If

    End Sub


    Private Sub OnSaveTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick

        Dim strClass As String
        Dim intLength As Integer = 0
        Dim hWnd As IntPtr

        ' Each tick closes a standard dialog titled sSaveCaption; if the dialog stays open, later
        ' ticks post WM_CLOSE again.
        hWnd = FindWindow(Nothing, sSaveCaption)


        If hWnd.ToInt32 Then

            intLength = 256

            strClass = Space(255)

            intLength = GetClassName(hWnd, strClass, intLength)

            strClass = strClass.Substring(0, intLength)

            If strClass = "#32770" Then

                PostMessage(hWnd, WM_CLOSE, 0, 0)


            End If

        End If


    End Sub


End Class
End Namespace
