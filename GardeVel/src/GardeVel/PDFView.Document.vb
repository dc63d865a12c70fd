' Loads PDF documents into the hosted browser control from a file path or from a stream, then
' applies page, zoom, toolbar and tab settings to the loaded document. Both open paths run the
' same sequence. The browser is hidden and may be covered by the mouse blocker, a WatchDialogs
' thread may be started, and the control navigates. It then waits on IsBusy while pumping
' messages, and checks m_bStopEvents before committing m_Path and Path. Stream content is first
' copied to a temporary file named in m_TempOpenFile, which UnloadPDF, the next stream open or the
' next path open deletes. Page, zoom and toolbar changes first poll GetStatus over the control's
' window tree until modGlobals.IsDocumentReady is set.
Imports System.IO

Namespace GardeVel
Partial Public Class PDFView
    Inherits UserControl

#Region "Methods"

    ''' <summary>
    ''' Reloads the current document and replays the toolbar and tab states recorded by the last
    ''' open. It uses the temporary copy when that file still exists and otherwise uses m_Path. It
    ''' returns at once when neither is set.
    ''' </summary>
    Public Sub GoHome()
        ' Any failing step is skipped and the rest still runs, so the blocker is hidden and the
        ' browser shown again at the end even when a toolbar call fails.
        On Error Resume Next
        If (m_Path = "") AndAlso (m_TempOpenFile = "") Then Exit Sub

        PdfBrowser().Visible = False
        Me.BackColor = Color.FromName(StringData.StringTable.GetString(2724))

        ' The blocker takes the browser's exact bounds, so clicks land on it instead of the viewer
        ' while the document loads and the toolbars are changed.
        If m_BlockMouse Then
            MouseBlocker().Top = PdfBrowser().Top
            MouseBlocker().Left = PdfBrowser().Left
            MouseBlocker().Height = PdfBrowser().Height
            MouseBlocker().Width = PdfBrowser().Width
            MouseBlocker().Visible = True
        End If

        ' WatchDialogs runs on its own thread because the UI thread stays inside the IsBusy loop
        ' below until navigation finishes.
        If Trim(m_WatchText) <> "" Then
            Dim Domino As New Threading.Thread(AddressOf WatchDialogs)
            Domino.Start()
        End If

        ' Prefers the copy written by the stream overload of OpenPDF and falls back to m_Path if
        ' that copy is gone.
        If (Len(m_TempOpenFile) <> 0) AndAlso (File.Exists(m_TempOpenFile)) Then
            PdfBrowser.Navigate(m_TempOpenFile)
        Else
            PdfBrowser.Navigate(m_Path)
        End If

        ' Application.DoEvents lets events and user input be handled during the wait, so other
        ' members of this control can run before the wait ends.
        Do While PdfBrowser().IsBusy
            Application.DoEvents()
        Loop

        If m_InitialToolbarDisabled Then
            DisableToolbar()
        End If

        If m_InitialToolbarClosed Then
            CloseToolbar()
        End If

        If m_InitialTabDisabled Then
            DisableTabs(m_TabClass)
        End If

        If m_InitialTabClosed Then
            CloseTabs(m_TabClass)
        End If

        If _is_page_view_disabled Then
            DisablePageView()
        End If

        ' m_IsNewVersion is set by GetStatus when it matches the newer viewer window. For each
        ' toolbar pair below, closing takes priority: when both flags are set, only the Close call
        ' runs.
        If m_IsNewVersion Then

            If m_FileReserve Then
                CloseFileToolbar()
            ElseIf m_FileReserve2 Then
                DisableFileToolbar()
            End If

            If m_MenuReserve Then
                CloseMenu()
            ElseIf m_MenuReserve2 Then
                DisableMenu()
            End If

            If m_PropertReserve Then
                ClosePropertiesToolbar()
            ElseIf m_PropertReserv2 Then
                DisablePropertiesToolbar()
            End If

            If m_CommentAndM Then
                CloseCommentAndMarkupToolbar()
            ElseIf m_CommentAndM2 Then
                DisableCommentAndMarkupToolbar()
            End If

            If _is_launch_document_toolbar_closed Then
                CloseLaunchDocumentToolbar()
            ElseIf _is_launch_document_toolbar_disabled Then
                DisableLaunchDocumentToolbar()
            End If

            If m_PagesLayoutReserve Then
                ClosePagesLayoutToolbar()
            ElseIf m_PagesLayoutReserve2 Then
                DisablePagesLayoutToolbar()
            End If

            If m_PagesNavigatReserve Then
                ClosePagesNavigationToolbar()
            ElseIf m_PagesNavigatReserve2 Then
                DisablePagesNavigationToolbar()
            End If

            If m_DocumentOptiReserve Then
                CloseDocumentOptionsToolbar()
            ElseIf m_DocumentOptiReserve2 Then
                DisableDocumentOptionsToolbar()
            End If

            If _is_links_toolbar_closed Then
                CloseLinksToolbar()
            ElseIf _is_links_toolbar_disabled Then
                DisableLinksToolbar()
            End If

            If _is_measuring_toolbar_closed Then
                CloseMeasuringToolbar()
            ElseIf _is_measuring_toolbar_disabled Then
                DisableMeasuringToolbar()
            End If

            If m_FindReserve Then
                CloseFindToolbar()
            ElseIf _is_find_toolbar_disabled Then
                DisableFindToolbar()
            End If

            If m_ZoomReserve Then
                CloseZoomToolbar()
            ElseIf _is_zoom_toolbar_disabled Then
                DisableZoomToolbar()
            End If

            If m_StandardReserve Then
                CloseStandardToolbar()
            ElseIf _is_standard_toolbar_disabled Then
                DisableStandardToolbar()
            End If

            If m_RotateReserve Then
                CloseRotateViewToolbar()
            ElseIf _is_rotate_view_toolbar_disabled Then
                Call DisableRotateViewToolbar()
            End If
        End If

        MouseBlocker().Visible = False
        PdfBrowser().Visible = True
    End Sub

    ''' <summary>
    ''' Steps back in the browser's history; errors such as an empty history are suppressed.
    ''' </summary>
    Public Sub GoPrevious()
        On Error Resume Next

        PdfBrowser().GoBack()
    End Sub

    Public Sub GoNext()
        On Error Resume Next

        PdfBrowser().GoForward()
    End Sub

    ''' <summary>
    ''' Refreshes both this control and the hosted browser.
    ''' </summary>
    Public Overrides Sub Refresh()
        On Error Resume Next

        MyBase.Refresh()
        PdfBrowser().Refresh()
    End Sub

    ''' <summary>
    ''' Returns the control to an empty state. The browser is blanked, the zoom factor goes back to
    ''' 1, the page and zoom counters go to 0, and any temporary stream copy is deleted.
    ''' </summary>
    Public Sub UnloadPDF()
        On Error Resume Next

        PdfBrowser().Visible = False

        If m_BlockMouse Then
            MouseBlocker().Top = PdfBrowser().Top
            MouseBlocker().Left = PdfBrowser().Left
            MouseBlocker().Height = PdfBrowser().Height
            MouseBlocker().Width = PdfBrowser().Width
            MouseBlocker().Visible = True
        End If

        ' Navigating to an empty string clears the displayed document. The wait that follows
        ' ensures the reset and the file deletion happen only after the browser is no longer busy.
        PdfBrowser.Navigate("")
        Do While PdfBrowser().IsBusy
            Application.DoEvents()
        Loop
        SetZoomFactor(1)
        m_TotalPDFPages = 0
        iPage = 0
        iZoomPct = 0
        If (Len(m_TempOpenFile) <> 0) Then
            If File.Exists(m_TempOpenFile) Then
                File.Delete(m_TempOpenFile)
            End If
            ' Clearing the name makes the next stream open create a fresh temporary file instead
            ' of calling UnloadPDF again.
            m_TempOpenFile = ""
        End If
    End Sub

    ''' <summary>
    ''' Stops the browser's current navigation; errors are ignored.
    ''' </summary>
    Public Sub StopOpening()
        On Error Resume Next
        PdfBrowser().Stop()
    End Sub

    ''' <summary>
    ''' Prints the currently opened path and returns False without calling the shell when no path is
    ''' set.
    ''' </summary>
    Public Function PrintPDF() As Boolean
        If m_Path = "" Then
            PrintPDF = False
            Exit Function
        End If

        PrintPDF = PrintPDF(m_Path)
    End Function

    ''' <summary>
    ''' Asks the shell to run a verb from the string table on the file, with no owner window and
    ''' show command 1. ShellExecute signals success with a value above 32, so a return of 42 gives
    ''' True and 2 gives False. If the call raises an error, lngR stays 0 and the result is False.
    ''' </summary>
    Public Function PrintPDF(ByVal strFile As String) As Boolean
        On Error Resume Next

        Dim lngR As Integer
        Dim lngHWnd As Integer
        Dim strOp As String
        strOp = StringData.StringTable.GetString(2742)
        lngHWnd = 0
        lngR = ShellExecute(lngHWnd, strOp, strFile, vbNullString, vbNullString, 1)

        If (lngR <= 32) Then
            PrintPDF = False
        Else
            PrintPDF = True
        End If
    End Function

    ''' <summary>
    ''' Creates a COM object from a ProgID in the string table and calls a named method on it with
    ''' the printer name through late binding. Any exception, including a failed CreateObject, gives
    ''' False.
    ''' </summary>
    Public Function SetDefPrinter(ByVal strPrinter As String) As Boolean
        Dim objPr
        Try
            objPr = CreateObject(StringData.StringTable.GetString(2756))
            CallByName(objPr, StringData.StringTable.GetString(2790), CallType.Method, strPrinter)
            objPr = Nothing
            SetDefPrinter = True
        Catch
            objPr = Nothing
            SetDefPrinter = False
        End Try
    End Function

    ''' <summary>
    ''' Each shorter overload passes 0 or False for the omitted arguments, which the full overload
    ''' reads as leaving page, zoom and toolbars unchanged.
    ''' </summary>
    Public Function OpenPDF() As Boolean
        'Open the PDF file
        OpenPDF = OpenPDF(Path, 0, 0, False, False)
    End Function

    Public Function OpenPDF(ByVal strPath As String) As Boolean
        'Open the PDF file
        OpenPDF = OpenPDF(strPath, 0, 0, False, False)
    End Function

    Public Function OpenPDF(ByVal strPath As String, ByVal intPageNumber As Integer) As Boolean
        'Open the PDF file
        OpenPDF = OpenPDF(strPath, intPageNumber, 0, False, False)
    End Function

    Public Function OpenPDF(ByVal strPath As String, ByVal intPageNumber As Integer, ByVal shtZoomPercentage As Short) As Boolean
        'Open the PDF file
        OpenPDF = OpenPDF(strPath, intPageNumber, shtZoomPercentage, False, False)
    End Function

    Public Function OpenPDF(ByVal strPath As String, ByVal intPageNumber As Integer, ByVal shtZoomPercentage As Short, ByVal blnCloseToolbar As Boolean) As Boolean
        'Open the PDF file
        OpenPDF = OpenPDF(strPath, intPageNumber, shtZoomPercentage, blnCloseToolbar, False)
    End Function

    ''' <summary>
    ''' The full path overload. It returns True only after navigation has finished without an error
    ''' or a stop request. On success it records the path in both m_Path and Path.
    ''' </summary>
    Public Function OpenPDF(ByVal strPath As String, ByVal intPageNumber As Integer, ByVal shtZoomPercentage As Short, ByVal blnCloseToolbar As Boolean, ByVal blnDisableToolbar As Boolean) As Boolean
        'Open the PDF file
        On Error Resume Next
        Dim sw As Threading.Thread

        ' An empty or blank argument falls back to the Path property. If Path is also blank, the
        ' open fails before anything is touched.
        If Trim(strPath) = "" Then
            If Trim(Path) = "" Then
                OpenPDF = False
                Exit Function
            Else
                strPath = Path
            End If
        End If

        strPath = NormalizePath(strPath)
        strPath = Trim(strPath)

        ' Paths whose first four characters, lowercased, match neither string-table prefix are
        ' treated as local files and checked. Other paths skip every check and go straight to the
        ' browser.
        If LCase(Strings.Left(strPath, 4)) <> StringData.StringTable.GetString(2828) AndAlso LCase(Strings.Left(strPath, 4)) <> StringData.StringTable.GetString(2840) Then
            Dim strTest As String
            ' Files with one of the three listed endings only need to pass IsValidFile. Any other
            ' file must also have a first line whose first five characters, lowercased, equal a
            ' string-table value.
            If LCase(Strings.Right(strPath, 4)) = StringData.StringTable.GetString(2852) OrElse LCase(Strings.Right(strPath, 5)) = StringData.StringTable.GetString(2864) OrElse LCase(Strings.Right(strPath, 4)) = StringData.StringTable.GetString(2878) Then
                If Not IsValidFile(strPath) Then
                    OpenPDF = False
                    Exit Function
                End If

                m_TotalPDFPages = GetTotalPages(strPath)
            Else
                'Check for PDF file
                If IsValidFile(strPath) Then
                    Dim lngFile As Integer
                    lngFile = FreeFile()
                    ' Only the first line is read, using a handle from FreeFile that is closed
                    ' immediately after.
                    FileOpen(lngFile, strPath, OpenMode.Input, OpenAccess.Read)
                    strTest = LineInput(lngFile)
                    FileClose(lngFile)
                    If LCase(Strings.Left(strTest, 5)) <> StringData.StringTable.GetString(2890) Then
                        OpenPDF = False
                        Exit Function
                    End If
                    m_TotalPDFPages = GetTotalPages(strPath)
                Else
                    OpenPDF = False
                    Exit Function
                End If
            End If
        End If

        PdfBrowser().Visible = False

        If m_BlockMouse Then
            MouseBlocker().Top = PdfBrowser().Top
            MouseBlocker().Left = PdfBrowser().Left
            MouseBlocker().Height = PdfBrowser().Height
            MouseBlocker().Width = PdfBrowser().Width
            MouseBlocker().Visible = True
        End If

        Application.DoEvents()
        ' Cleared before navigating so that only a stop requested during this open counts. When it
        ' is set during the wait, the open returns False and m_Path keeps its previous value.
        m_bStopEvents = False

        If Trim(m_WatchText) <> "" Then
            sw = New Threading.Thread(AddressOf WatchDialogs)
            sw.Start()
        End If

        PdfBrowser.Navigate(strPath)

        ' The error flag is checked right after Navigate because On Error Resume Next would
        ' otherwise let a failed navigation continue.
        If Err.Number <> 0 Then
            OpenPDF = False
            Exit Function
        End If

        Do While PdfBrowser().IsBusy
            Application.DoEvents()
        Loop

        If m_bStopEvents Then
            m_bStopEvents = False
            OpenPDF = False
            Exit Function
        End If

        m_Path = strPath
        ' The browser stays disabled while page, zoom and toolbar settings are applied, and is
        ' enabled again as the last step.
        PdfBrowser().Enabled = False
        PdfBrowser().Visible = True
        Toolbar().Visible = False

        ' Zero or negative values mean the argument was omitted, so the current page and zoom are
        ' left alone.
        If intPageNumber > 0 Then SetPageNo(intPageNumber)
        If shtZoomPercentage > 0 Then SetZoomPct(shtZoomPercentage)
        If blnDisableToolbar Then DisableToolbar()
        If blnCloseToolbar Then CloseToolbar()

        Path = strPath
        ' Tab settings do not carry over to a new document. The toolbar choices are stored so that
        ' GoHome can apply them again.
        m_InitialTabDisabled = False
        m_InitialTabClosed = False
        m_TabClass = False
        m_InitialToolbarClosed = blnCloseToolbar
        m_InitialToolbarDisabled = blnDisableToolbar
        MouseBlocker().Visible = False

        ' A temporary copy left by an earlier stream open is no longer needed once a path document
        ' has loaded.
        If (Len(m_TempOpenFile) <> 0) Then
            If File.Exists(m_TempOpenFile) Then
                File.Delete(m_TempOpenFile)
            End If
            m_TempOpenFile = ""
        End If

        PdfBrowser().Enabled = True
        OpenPDF = True
    End Function

    Public Function OpenPDF(ByVal SourceStream As Stream) As Boolean
        'Open the PDF file
        OpenPDF = OpenPDF(SourceStream, 0, 0, False, False)
    End Function

    Public Function OpenPDF(ByVal SourceStream As Stream, ByVal intPageNumber As Integer) As Boolean
        'Open the PDF file
        OpenPDF = OpenPDF(SourceStream, intPageNumber, 0, False, False)
    End Function

    Public Function OpenPDF(ByVal SourceStream As Stream, ByVal intPageNumber As Integer, ByVal shtZoomPercentage As Short) As Boolean
        'Open the PDF file
        OpenPDF = OpenPDF(SourceStream, intPageNumber, shtZoomPercentage, False, False)
    End Function

    Public Function OpenPDF(ByVal SourceStream As Stream, ByVal intPageNumber As Integer, ByVal shtZoomPercentage As Short, ByVal blnCloseToolbar As Boolean) As Boolean
        'Open the PDF file
        OpenPDF = OpenPDF(SourceStream, intPageNumber, shtZoomPercentage, blnCloseToolbar, False)
    End Function

    ''' <summary>
    ''' The full stream overload. It copies the stream to a temporary file and then follows the same
    ''' load sequence as the path overload.
    ''' </summary>
    Public Function OpenPDF(ByVal SourceStream As Stream, ByVal intPageNumber As Integer, ByVal shtZoomPercentage As Short, ByVal blnCloseToolbar As Boolean, ByVal blnDisableToolbar As Boolean) As Boolean
        'Open the PDF file
        On Error Resume Next

        ' A previous stream document is unloaded first, which deletes its temporary file and
        ' resets the counters.
        If m_TempOpenFile.Length > 0 Then
            UnloadPDF()
        End If

        Dim FileStream As Stream
        Dim BinR As BinaryReader
        Dim BinW As BinaryWriter

        ' The name is the temp folder, a random name and an extension from the string table; a
        ' file already at that name is replaced.
        m_TempOpenFile = m_TempFolder & RandomFileName() & StringData.StringTable.GetString(2904)
        If File.Exists(m_TempOpenFile) Then
            File.Delete(m_TempOpenFile)
        End If

        FileStream = File.Create(m_TempOpenFile)
        BinR = New BinaryReader(SourceStream)
        BinW = New BinaryWriter(FileStream)

        ' ReadBytes reads Length bytes from the stream's current position, so a 1,000-byte stream
        ' at position 0 yields all 1,000 bytes. Closing the reader also closes SourceStream, so
        ' the caller's stream cannot be used after this call.
        BinW.Write(BinR.ReadBytes(CInt(SourceStream.Length)))
        BinW.Flush()
        BinW.Close()
        BinR.Close()

        ' The validity check and page count run only when the temporary path starts with neither
        ' string-table prefix.
        If LCase(Strings.Left(m_TempOpenFile, 4)) <> StringData.StringTable.GetString(2916) AndAlso LCase(Strings.Left(m_TempOpenFile, 4)) <> StringData.StringTable.GetString(2928) Then
            If IsValidFile(m_TempOpenFile) Then
                m_TotalPDFPages = GetTotalPages(m_TempOpenFile)
            Else
                OpenPDF = False
                Exit Function
            End If
        End If

        PdfBrowser().Visible = False

        If m_BlockMouse Then
            MouseBlocker().Top = PdfBrowser().Top
            MouseBlocker().Left = PdfBrowser().Left
            MouseBlocker().Height = PdfBrowser().Height
            MouseBlocker().Width = PdfBrowser().Width
            MouseBlocker().Visible = True
        End If

        Application.DoEvents()
        m_bStopEvents = False

        If Trim(m_WatchText) <> "" Then
            Dim Domino As New Threading.Thread(AddressOf WatchDialogs)
            Domino.Start()
        End If

        PdfBrowser.Navigate(m_TempOpenFile)

        If Err.Number <> 0 Then
            OpenPDF = False
            Exit Function
        End If

        Do While PdfBrowser().IsBusy
            Application.DoEvents()
        Loop

        If m_bStopEvents Then
            m_bStopEvents = False
            OpenPDF = False
            Exit Function
        End If

        ' m_Path gets a fixed string-table value instead of a file path. The temporary file stays
        ' in m_TempOpenFile so that GoHome can reload it.
        m_Path = StringData.StringTable.GetString(2940)
        PdfBrowser().Enabled = False
        PdfBrowser().Visible = True
        Toolbar().Visible = False

        If intPageNumber > 0 Then SetPageNo(intPageNumber)
        If shtZoomPercentage > 0 Then SetZoomPct(shtZoomPercentage)
        If blnDisableToolbar Then DisableToolbar()
        If blnCloseToolbar Then CloseToolbar()

        Path = m_Path
        m_InitialTabDisabled = False
        m_InitialTabClosed = False
        m_TabClass = False
        m_InitialToolbarClosed = blnCloseToolbar
        m_InitialToolbarDisabled = blnDisableToolbar
        MouseBlocker().Visible = False

        PdfBrowser().Enabled = True
        OpenPDF = True
    End Function

    ''' <summary>
    ''' Walks the window tree depth first from hWndParent and returns the first non-empty result.
    ''' Setting ScanState.Completed is what ends the wait loops in SetZoomPct, SetPageNo and
    ''' DisableToolbar, unless modGlobals' wait runs out first.
    ''' </summary>
    Private Function GetStatus(ByRef hWndParent As IntPtr) As String
        ' Errors are suppressed, so a failed call leaves strBuffer and ThreeD unmatched and the
        ' search simply continues.
        On Error Resume Next
        Const MaximumLength As Short = 256
        Dim nRet As Integer

        Dim strBuffer As String
        nRet = MaximumLength

        ' The buffer holds 255 characters, and GetWindowText returns the number of characters
        ' copied. For a three-character title, nRet is 3 and the buffer is cut to those three
        ' characters.
        strBuffer = Space(MaximumLength - 1)
        nRet = GetWindowText(hWndParent, strBuffer, nRet)
        strBuffer = Strings.Left(strBuffer, nRet)

        Dim hWndChild As IntPtr
        Dim hWndChildren() As IntPtr
        Dim iCounter As Integer
        Dim intChildren As Short

        Dim strText As String

        Dim ThreeD As String
        ' The window class name is compared together with the title to identify which window is
        ' being examined.
        ThreeD = GetClassText(hWndParent)

        ' A match on this title marks the newer viewer. That flag later decides how GoHome and
        ' DisableToolbar handle toolbars.
        If strBuffer = StringData.StringTable.GetString(2970) Then
            m_IsNewVersion = True
            modGlobals.IsDocumentReady = True
            Return StringData.StringTable.GetString(3018)

        Else
            If strBuffer = StringData.StringTable.GetString(3024) AndAlso ThreeD = StringData.StringTable.GetString(3048) Then
                SearchingProgress = True
                modGlobals.IsDocumentReady = True
                Return ThreeD
            End If

            ' For versions above 8, m_MatchCount persists across polling calls and the title must
            ' be seen five times before readiness is signalled. On the fifth match the counter
            ' resets to 0 and the class name is returned.
            If iReaderVersion > 8 Then
                If strBuffer = StringData.StringTable.GetString(3084) Then
                    m_MatchCount = m_MatchCount + 1
                    If m_MatchCount = 5 Then
                        m_MatchCount = 0
                        modGlobals.IsDocumentReady = True
                        m_BlockMouse = True
                        Return ThreeD
                    End If
                End If
            ElseIf strBuffer = StringData.StringTable.GetString(3096) Then

                modGlobals.IsDocumentReady = True
                m_BlockMouse = True

                Select Case iReaderVersion
                    Case 8
                        If ThreeD = StringData.StringTable.GetString(3120) Then
                            Return ThreeD
                        End If
                    Case 6, 7
                        If ThreeD = StringData.StringTable.GetString(3150) Then
                            Return ThreeD
                        End If
                    Case 4, 5
                        If ThreeD = StringData.StringTable.GetString(3174) Then
                            Return ThreeD
                        End If
                    Case Else
                        If ThreeD = StringData.StringTable.GetString(3196) Then
                            Return ThreeD
                        End If
                End Select
            End If
        End If

        'Get number of children
        intChildren = 0
        ' GetWindow with 5 fetches the first child and with 2 the next sibling. The children are
        ' collected into a 1-based array and then searched recursively in order. The first
        ' non-empty trimmed result ends the search.
        hWndChild = GetWindow(hWndParent, 5)

        While hWndChild.ToInt32() <> 0
            intChildren = intChildren + 1
            ReDim Preserve hWndChildren(intChildren)
            hWndChildren(intChildren) = hWndChild

            hWndChild = GetWindow(hWndChild, 2)
        End While

        For iCounter = 1 To intChildren
            strText = GetStatus(hWndChildren(iCounter))
            strText = Trim(strText)
            If Len(strText) Then
                Exit For
            End If
        Next

        ' Returns an empty string or Nothing when no descendant matched.
        Return strText
    End Function

    ''' <summary>
    ''' Only versions above 7 wait for readiness before SetStartPageAtDot receives the percentage.
    ''' </summary>
    Public Sub SetZoomPct(ByVal shtPercentage As Short)
        On Error Resume Next
        Dim lngR As Integer
        Dim strText As String
        If iReaderVersion > 7 Then
            ' Clearing the flag first forces a fresh GetStatus match instead of reusing one left
            ' by an earlier call. Clearing it again after the loop makes the next caller wait as
            ' well.
            modGlobals.IsDocumentReady = False
            Do While modGlobals.IsDocumentReady = False
                Application.DoEvents()
                strText = GetStatus(Me.Handle)
            Loop
            modGlobals.IsDocumentReady = False
        End If

        lngR = SetStartPageAtDot(Me.Handle, shtPercentage)
    End Sub

    ''' <summary>
    ''' Advances by one only while below PageTotal. Page 4 of 10 moves to 5; on page 10 nothing
    ''' happens.
    ''' </summary>
    Public Sub NextPage()
        Dim intTemp As Integer
        intTemp = Page
        If intTemp < PageTotal() Then
            intTemp = intTemp + 1
            SetPageNo(intTemp)
        End If
    End Sub

    ''' <summary>
    ''' Goes back one page unless already on page 1.
    ''' </summary>
    Public Sub PreviousPage()
        Dim intTemp As Integer
        intTemp = Page
        If intTemp > 1 Then
            intTemp = intTemp - 1
            SetPageNo(intTemp)
        End If
    End Sub

    Public Sub FirstPage()
        If Page <> 1 Then
            SetPageNo(1)
        End If
    End Sub

    ''' <summary>
    ''' Calls SetPageNo even when the last page is already shown.
    ''' </summary>
    Public Sub LastPage()
        SetPageNo(PageTotal)
    End Sub

    ''' <summary>
    ''' Always waits for readiness, whatever the version, and passes the number to SetStartPage
    ''' without a range check. Only NextPage and PreviousPage bound it.
    ''' </summary>
    Public Sub SetPageNo(ByVal intPage As Integer)
        'Set the current page in the PDF document
        On Error Resume Next
        Dim lngR As Integer
        Dim strText As String

        modGlobals.IsDocumentReady = False
        Do While modGlobals.IsDocumentReady = False
            Application.DoEvents()
            strText = GetStatus(Me.Handle)
        Loop

        modGlobals.IsDocumentReady = False
        lngR = SetStartPage(Me.Handle, intPage)
    End Sub

    ''' <summary>
    ''' Disables toolbars after the document is ready. With the newer viewer, the nine toolbars
    ''' below are disabled one by one, with m_ToolbarNotify off until they are all done. Otherwise
    ''' the whole control window is disabled through SetWindowEnabled. Both branches set
    ''' m_InitialToolbarDisabled so that GoHome repeats this.
    ''' </summary>
    Public Sub DisableToolbar()
        On Error Resume Next

        Dim lngR As Integer
        Dim strText As String
        modGlobals.IsDocumentReady = False
        Do While modGlobals.IsDocumentReady = False

            Application.DoEvents()
            strText = GetStatus(Me.Handle)
        Loop
        modGlobals.IsDocumentReady = False

        If m_IsNewVersion Then
            m_ToolbarNotify = False
            DisableCommentAndMarkupToolbar()
            DisableFileToolbar()
            DisableFindToolbar()
            DisableLinksToolbar()
            DisableMeasuringToolbar()
            DisablePropertiesToolbar()
            DisableRotateViewToolbar()
            DisableStandardToolbar()
            DisableZoomToolbar()
            m_InitialToolbarDisabled = True
            m_ToolbarNotify = True
            Exit Sub
        Else
            lngR = SetWindowEnabled(Me.Handle, 0)
            m_InitialToolbarDisabled = True
        End If

        Exit Sub
    End Sub

#End Region

End Class

End Namespace
