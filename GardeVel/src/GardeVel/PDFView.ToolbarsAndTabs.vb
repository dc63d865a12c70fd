' Switches the hosted PDF viewer's toolbars, tabs and page-view status windows on, off or closed,
' and saves a copy of the open document. Each switch passes the control's window handle, plus a
' toolbar name or a 1/0 flag, to a helper, then records the requested state in a field. Before
' calling the helper, most methods pump Windows messages with DoEvents and poll GetStatus until
' the shared modGlobals.IsDocumentReady flag turns True. EnableToolbar and CloseToolbar either fan
' out to the per-toolbar methods, clearing _is_document_processing so those skip their own waits,
' or use one whole-window call. SaveCopy chooses a source, then copies or downloads it and checks
' the result.
Imports System.IO

Namespace GardeVel
Partial Public Class PDFView
    Inherits UserControl

#Region " Declarations "

    Dim _file_name_path_unlocked As String

    ''' <summary>
    ''' Each per-toolbar flag mirrors the last Enable, Disable or Close call below for that toolbar.
    ''' It is written after the helper call even when On Error Resume Next has swallowed an error,
    ''' so it records the request rather than a confirmed outcome.
    ''' </summary>
    Dim _is_launch_document_toolbar_disabled As Boolean
    Dim _is_launch_document_toolbar_closed As Boolean
    Dim _is_links_toolbar_disabled As Boolean
    Dim _is_links_toolbar_closed As Boolean
    Dim _is_measuring_toolbar_disabled As Boolean
    Dim _is_measuring_toolbar_closed As Boolean
    Dim _is_find_toolbar_disabled As Boolean
    Dim _is_zoom_toolbar_disabled As Boolean
    Dim _is_standard_toolbar_disabled As Boolean
    Dim _is_rotate_view_toolbar_disabled As Boolean

    Dim _is_toolbar_closed As Boolean
    Dim _is_toolbar_disabled As Boolean

    Dim _is_tabs_disabled As Boolean
    Dim _is_page_view_disabled As Boolean
    Dim _is_tabs_closed As Boolean
    Dim _tabs_bookmarks_disabled As Boolean
    ''' <summary>
    ''' CloseToolbar's older-version path reads this: VScrollBar1 is made visible for any value
    ''' below 8, negatives included since it is a Short, when the viewer is present and not
    ''' maximized.
    ''' </summary>
    Dim _current_view_mode As Short

    Dim CurrentFilePath As String
    Dim _is_viewer_present As Boolean
    ''' <summary>
    ''' When True, CloseToolbar's older-version path nudges PdfBrowser's height instead of showing
    ''' the scroll bar.
    ''' </summary>
    Dim _is_maximized As Boolean
    Dim _use_individual_toolbars As Boolean
    ''' <summary>
    ''' Gates the wait loop in each per-toolbar Enable, Disable and Close method here; when False
    ''' they call their helper at once. EnableToolbar and CloseToolbar clear it while fanning out,
    ''' then set it to True whatever it held before.
    ''' </summary>
    Dim _is_document_processing As Boolean

    ''' <summary>
    ''' The toolbar names that the Enable, Disable and Close methods below pass to the walkers.
    ''' </summary>
    Private NotInheritable Class _cTool
        ''' <summary>
        ''' Each string serves as the toolbar name given to VBEnableToolbar and as the caption given
        ''' to CloseWindowByCaption, so one constant drives both the enable/disable and the close
        ''' call for that toolbar.
        ''' </summary>
        Public Const CTOOL_LAUNCHWORD As String = "Launch Document"
        Public Const CTOOL_LINKS As String = "Links"
        Public Const CTOOL_MEASURING As String = "Measuring"
        Public Const CTOOL_FIND As String = "Find"
        Public Const CTOOL_ZOOM As String = "Zoom"
        Public Const CTOOL_STANDARD As String = "Standard"
        Public Const CTOOL_ROTATEVIEW As String = "Rotate View"
    End Class

#End Region

#Region " Toolbars "
#Region " Launch Document "
    ''' <summary>
    ''' Waits only while _is_document_processing is True, then passes flag 1 (on) for the Launch
    ''' Document toolbar.
    ''' </summary>
    Public Sub EnableLaunchDocumentToolbar()
        On Error Resume Next
        Dim strStatus As String

        If _is_document_processing Then
            'Program enters a loop which waits for the control to finish loading the PDF document.
            modGlobals.IsDocumentReady = False
            Do Until modGlobals.IsDocumentReady
                System.Windows.Forms.Application.DoEvents()
                strStatus = GetStatus(Me.Handle)
            Loop
            ' Reset again so the next caller must also wait for its own ready signal.
            modGlobals.IsDocumentReady = False
        End If

        ' Flag 1 enables and 0 disables; every Enable/Disable pair below repeats this
        ' wait-then-call pattern with a different CTOOL name.
        Dim lngResult As Integer = CInt(VBEnableToolbar(Me.Handle, 1, _cTool.CTOOL_LAUNCHWORD))
        _is_launch_document_toolbar_disabled = False
    End Sub
#End Region

#Region " Links "
    ''' <summary>
    ''' Same wait as above, then flag 1 for the Links toolbar.
    ''' </summary>
    Public Sub EnableLinksToolbar()
        On Error Resume Next
        Dim strStatus As String

        If _is_document_processing Then
            'Program enters a loop which waits for the control to finish loading the PDF document.
            modGlobals.IsDocumentReady = False
            Do Until modGlobals.IsDocumentReady
                System.Windows.Forms.Application.DoEvents()
                strStatus = GetStatus(Me.Handle)
            Loop
            modGlobals.IsDocumentReady = False
        End If

        Dim lngResult As Integer = CInt(VBEnableToolbar(Me.Handle, 1, _cTool.CTOOL_LINKS))
        _is_links_toolbar_disabled = False
    End Sub

    ''' <summary>
    ''' Mirror of EnableLinksToolbar: same wait, flag 0, and the disabled flag set True.
    ''' </summary>
    Public Sub DisableLinksToolbar()
        On Error Resume Next
        Dim strStatus As String

        If _is_document_processing Then
            'Program enters a loop which waits for the control to finish loading the PDF document.
            modGlobals.IsDocumentReady = False
            Do Until modGlobals.IsDocumentReady
                System.Windows.Forms.Application.DoEvents()
                strStatus = GetStatus(Me.Handle)
            Loop
            modGlobals.IsDocumentReady = False
        End If

        Dim lngResult As Integer = CInt(VBEnableToolbar(Me.Handle, 0, _cTool.CTOOL_LINKS))
        _is_links_toolbar_disabled = True
    End Sub
#End Region

#Region " Measuring "
    ''' <summary>
    ''' Same wait, then flag 1 for the Measuring toolbar.
    ''' </summary>
    Public Sub EnableMeasuringToolbar()
        On Error Resume Next
        Dim strStatus As String

        If _is_document_processing Then
            'Program enters a loop which waits for the control to finish loading the PDF document.
            modGlobals.IsDocumentReady = False
            Do Until modGlobals.IsDocumentReady
                System.Windows.Forms.Application.DoEvents()
                strStatus = GetStatus(Me.Handle)
            Loop
            modGlobals.IsDocumentReady = False
        End If


        Dim lngResult As Integer = CInt(VBEnableToolbar(Me.Handle, 1, _cTool.CTOOL_MEASURING))
        _is_measuring_toolbar_disabled = False
    End Sub

    ''' <summary>
    ''' Flag 0 for the Measuring toolbar; afterwards _is_measuring_toolbar_disabled is True.
    ''' </summary>
    Public Sub DisableMeasuringToolbar()
        On Error Resume Next
        Dim strStatus As String

        If _is_document_processing Then
            'Program enters a loop which waits for the control to finish loading the PDF document.
            modGlobals.IsDocumentReady = False
            Do Until modGlobals.IsDocumentReady
                System.Windows.Forms.Application.DoEvents()
                strStatus = GetStatus(Me.Handle)
            Loop
            modGlobals.IsDocumentReady = False
        End If

        Dim lngResult As Integer = CInt(VBEnableToolbar(Me.Handle, 0, _cTool.CTOOL_MEASURING))
        _is_measuring_toolbar_disabled = True
    End Sub
#End Region

#Region " Find "
    ''' <summary>
    ''' Same wait, then flag 1 for the Find toolbar.
    ''' </summary>
    Public Sub EnableFindToolbar()
        On Error Resume Next
        Dim strStatus As String

        If _is_document_processing Then
            'Program enters a loop which waits for the control to finish loading the PDF document.
            modGlobals.IsDocumentReady = False
            Do Until modGlobals.IsDocumentReady
                System.Windows.Forms.Application.DoEvents()
                strStatus = GetStatus(Me.Handle)
            Loop
            modGlobals.IsDocumentReady = False
        End If


        Dim lngResult As Integer = CInt(VBEnableToolbar(Me.Handle, 1, _cTool.CTOOL_FIND))
        _is_find_toolbar_disabled = False
    End Sub

    ''' <summary>
    ''' Flag 0 for the Find toolbar.
    ''' </summary>
    Public Sub DisableFindToolbar()
        On Error Resume Next
        Dim strStatus As String

        If _is_document_processing Then
            'Program enters a loop which waits for the control to finish loading the PDF document.
            modGlobals.IsDocumentReady = False
            Do Until modGlobals.IsDocumentReady
                System.Windows.Forms.Application.DoEvents()
                strStatus = GetStatus(Me.Handle)
            Loop
            modGlobals.IsDocumentReady = False
        End If

        Dim lngResult As Integer = CInt(VBEnableToolbar(Me.Handle, 0, _cTool.CTOOL_FIND))
        _is_find_toolbar_disabled = True
    End Sub
#End Region

#Region " Zoom "
    ''' <summary>
    ''' Same wait, then flag 1 for the Zoom toolbar.
    ''' </summary>
    Public Sub EnableZoomToolbar()
        On Error Resume Next
        Dim strStatus As String

        If _is_document_processing Then
            'Program enters a loop which waits for the control to finish loading the PDF document.
            modGlobals.IsDocumentReady = False
            Do Until modGlobals.IsDocumentReady
                System.Windows.Forms.Application.DoEvents()
                strStatus = GetStatus(Me.Handle)
            Loop
            modGlobals.IsDocumentReady = False
        End If

        Dim lngResult As Integer = CInt(VBEnableToolbar(Me.Handle, 1, _cTool.CTOOL_ZOOM))
        _is_zoom_toolbar_disabled = False
    End Sub

    ''' <summary>
    ''' Flag 0 for the Zoom toolbar.
    ''' </summary>
    Public Sub DisableZoomToolbar()
        On Error Resume Next
        Dim strStatus As String

        If _is_document_processing Then
            'Program enters a loop which waits for the control to finish loading the PDF document.
            modGlobals.IsDocumentReady = False
            Do Until modGlobals.IsDocumentReady
                System.Windows.Forms.Application.DoEvents()
                strStatus = GetStatus(Me.Handle)
            Loop
            modGlobals.IsDocumentReady = False
        End If

        Dim lngResult As Integer = CInt(VBEnableToolbar(Me.Handle, 0, _cTool.CTOOL_ZOOM))
        _is_zoom_toolbar_disabled = True
    End Sub
#End Region

#Region " Standard "
    ''' <summary>
    ''' Same wait, then flag 1 for the Standard toolbar.
    ''' </summary>
    Public Sub EnableStandardToolbar()
        On Error Resume Next
        Dim strStatus As String

        If _is_document_processing Then
            'Program enters a loop which waits for the control to finish loading the PDF document.
            modGlobals.IsDocumentReady = False
            Do Until modGlobals.IsDocumentReady
                System.Windows.Forms.Application.DoEvents()
                strStatus = GetStatus(Me.Handle)
            Loop
            modGlobals.IsDocumentReady = False
        End If

        Dim lngResult As Integer = CInt(VBEnableToolbar(Me.Handle, 1, _cTool.CTOOL_STANDARD))
        _is_standard_toolbar_disabled = False
    End Sub

    ''' <summary>
    ''' Flag 0 for the Standard toolbar.
    ''' </summary>
    Public Sub DisableStandardToolbar()
        On Error Resume Next
        Dim strStatus As String

        If _is_document_processing Then
            'Program enters a loop which waits for the control to finish loading the PDF document.
            modGlobals.IsDocumentReady = False
            Do Until modGlobals.IsDocumentReady
                System.Windows.Forms.Application.DoEvents()
                strStatus = GetStatus(Me.Handle)
            Loop
            modGlobals.IsDocumentReady = False
        End If

        Dim lngResult As Integer = CInt(VBEnableToolbar(Me.Handle, 0, _cTool.CTOOL_STANDARD))
        _is_standard_toolbar_disabled = True
    End Sub
#End Region

#Region " Rotate View "
    ''' <summary>
    ''' Same wait, then flag 1 for the Rotate View toolbar.
    ''' </summary>
    Public Sub EnableRotateViewToolbar()
        On Error Resume Next
        Dim strStatus As String

        If _is_document_processing Then
            'Program enters a loop which waits for the control to finish loading the PDF document.
            modGlobals.IsDocumentReady = False
            Do Until modGlobals.IsDocumentReady
                System.Windows.Forms.Application.DoEvents()
                strStatus = GetStatus(Me.Handle)
            Loop
            modGlobals.IsDocumentReady = False
        End If

        Dim lngResult As Integer = CInt(VBEnableToolbar(Me.Handle, 1, _cTool.CTOOL_ROTATEVIEW))
        _is_rotate_view_toolbar_disabled = False
    End Sub

    ''' <summary>
    ''' Flag 0 for the Rotate View toolbar.
    ''' </summary>
    Public Sub DisableRotateViewToolbar()
        On Error Resume Next
        Dim strStatus As String

        If _is_document_processing Then
            'Program enters a loop which waits for the control to finish loading the PDF document.
            modGlobals.IsDocumentReady = False
            Do Until modGlobals.IsDocumentReady
                System.Windows.Forms.Application.DoEvents()
                strStatus = GetStatus(Me.Handle)
            Loop
            modGlobals.IsDocumentReady = False
        End If

        Dim lngResult As Integer = CInt(VBEnableToolbar(Me.Handle, 0, _cTool.CTOOL_ROTATEVIEW))
        _is_rotate_view_toolbar_disabled = True
    End Sub
#End Region

#Region " Close Toolbars "
#Region " Launch Document "
    ''' <summary>
    ''' Closing takes no on/off flag: CloseWindowByCaption receives the handle and the toolbar name
    ''' as caption, and the matching closed field is then set True. No method here sets a closed
    ''' field back to False.
    ''' </summary>
    Public Sub CloseLaunchDocumentToolbar()
        On Error Resume Next
        Dim strStatus As String

        If _is_document_processing Then
            'Program enters a loop which waits for the control to finish loading the PDF document.
            modGlobals.IsDocumentReady = False
            Do Until modGlobals.IsDocumentReady
                System.Windows.Forms.Application.DoEvents()
                strStatus = GetStatus(Me.Handle)
            Loop
            modGlobals.IsDocumentReady = False
        End If

        Dim lngResult As Integer = CInt(CloseWindowByCaption(Me.Handle, _cTool.CTOOL_LAUNCHWORD))
        _is_launch_document_toolbar_closed = True
    End Sub
#End Region

#Region " Links "
    ''' <summary>
    ''' Same wait and caption-based close, for Links.
    ''' </summary>
    Public Sub CloseLinksToolbar()
        On Error Resume Next
        Dim strStatus As String

        If _is_document_processing Then
            'Program enters a loop which waits for the control to finish loading the PDF document.
            modGlobals.IsDocumentReady = False
            Do Until modGlobals.IsDocumentReady
                System.Windows.Forms.Application.DoEvents()
                strStatus = GetStatus(Me.Handle)
            Loop
            modGlobals.IsDocumentReady = False
        End If

        Dim lngResult As Integer = CInt(CloseWindowByCaption(Me.Handle, _cTool.CTOOL_LINKS))
        _is_links_toolbar_closed = True
    End Sub
#End Region

#Region " Measuring "
    ''' <summary>
    ''' Same wait and caption-based close, for Measuring.
    ''' </summary>
    Public Sub CloseMeasuringToolbar()
        On Error Resume Next
        Dim strStatus As String

        If _is_document_processing Then
            'Program enters a loop which waits for the control to finish loading the PDF document.
            modGlobals.IsDocumentReady = False
            Do Until modGlobals.IsDocumentReady
                System.Windows.Forms.Application.DoEvents()
                strStatus = GetStatus(Me.Handle)
            Loop
            modGlobals.IsDocumentReady = False
        End If

        Dim lngResult As Integer = CInt(CloseWindowByCaption(Me.Handle, _cTool.CTOOL_MEASURING))
        _is_measuring_toolbar_closed = True
    End Sub
#End Region
#End Region

#End Region

#Region " Page View "
    ''' <summary>
    ''' Unlike the per-toolbar methods, the page-view and tab methods always wait, ignoring
    ''' _is_document_processing. They return only after IsDocumentReady is set True once the call
    ''' has begun.
    ''' </summary>
    Public Sub DisablePageView()
        On Error Resume Next
        modGlobals.IsDocumentReady = False
        Dim strStatus As String
        Do Until modGlobals.IsDocumentReady
            System.Windows.Forms.Application.DoEvents()
            strStatus = GetStatus(Me.Handle)
        Loop
        modGlobals.IsDocumentReady = False


        ' EnableStatusWindows gets 0 here and 1 in EnablePageView; _is_page_view_disabled follows
        ' the flag passed.
        Dim lngResult As Integer = CInt(EnableStatusWindows(Me.Handle, 0))
        _is_page_view_disabled = True
    End Sub

    Public Sub EnablePageView()
        On Error Resume Next
        modGlobals.IsDocumentReady = False
        Dim strStatus As String
        Do Until modGlobals.IsDocumentReady
            System.Windows.Forms.Application.DoEvents()
            strStatus = GetStatus(Me.Handle)
        Loop
        modGlobals.IsDocumentReady = False

        Dim lngResult As Integer = CInt(EnableStatusWindows(Me.Handle, 1))
        _is_page_view_disabled = False
    End Sub
#End Region

#Region " Tabs "
    ''' <summary>
    ''' The parameterless overload passes False for blnDisableBookmarks.
    ''' </summary>
    Public Sub DisableTabs()
        DisableTabs(False)
    End Sub
    Public Sub DisableTabs(blnDisableBookmarks As Boolean)
        On Error Resume Next
        modGlobals.IsDocumentReady = False
        Dim strStatus As String
        Do Until modGlobals.IsDocumentReady
            System.Windows.Forms.Application.DoEvents()
            strStatus = GetStatus(Me.Handle)
        Loop
        modGlobals.IsDocumentReady = False

        ' EnablePageWindows gets 0 to disable, along with the bookmarks flag; m_TabClass keeps
        ' whichever bookmarks flag the last tab call passed.
        Dim lngResult As Integer = CInt(EnablePageWindows(Me.Handle, 0, blnDisableBookmarks))
        m_InitialTabDisabled = True
        m_TabClass = blnDisableBookmarks
    End Sub

    ''' <summary>
    ''' The parameterless overload passes False, matching DisableTabs().
    ''' </summary>
    Public Sub EnableTabs()
        EnableTabs(False)
    End Sub
    Public Sub EnableTabs(ByVal blnDisableBookmarks As Boolean)
        On Error Resume Next
        modGlobals.IsDocumentReady = False
        Dim strStatus As String
        Do Until modGlobals.IsDocumentReady
            System.Windows.Forms.Application.DoEvents()
            strStatus = GetStatus(Me.Handle)
        Loop
        modGlobals.IsDocumentReady = False

        ' Flag 1 re-enables the tab windows; m_InitialTabDisabled is cleared to match.
        Dim lngResult As Integer = CInt(EnablePageWindows(Me.Handle, 1, blnDisableBookmarks))
        m_InitialTabDisabled = False
        m_TabClass = blnDisableBookmarks
    End Sub

    ''' <summary>
    ''' Unlike DisableTabs() and EnableTabs(), the parameterless CloseTabs passes True.
    ''' </summary>
    Public Sub CloseTabs()
        CloseTabs(True)
    End Sub
    Public Sub CloseTabs(ByVal blnDisableBookmarks As Boolean)
        On Error Resume Next
        modGlobals.IsDocumentReady = False
        Dim strStatus As String
        Do Until modGlobals.IsDocumentReady
            System.Windows.Forms.Application.DoEvents()
            strStatus = GetStatus(Me.Handle)
        Loop
        modGlobals.IsDocumentReady = False

        ' HideToolbarWindows receives only the handle and bookmarks flag; m_InitialTabClosed is
        ' set True afterwards.
        Dim lngResult As Integer = CInt(HideToolbarWindows(Me.Handle, blnDisableBookmarks))
        m_InitialTabClosed = True
        m_TabClass = blnDisableBookmarks
    End Sub
#End Region

#Region " Toolbar "
    ''' <summary>
    ''' Waits for a fresh ready signal, then branches on m_IsNewVersion: either every toolbar is
    ''' enabled one by one, or the whole window is enabled by a single SetWindowEnabled call.
    ''' </summary>
    Public Sub EnableToolbar()
        On Error Resume Next
        modGlobals.IsDocumentReady = False
        Dim strStatus As String
        Do Until modGlobals.IsDocumentReady
            System.Windows.Forms.Application.DoEvents()
            strStatus = GetStatus(Me.Handle)
        Loop
        modGlobals.IsDocumentReady = False

        If m_IsNewVersion Then
            ' Cleared so the nested per-toolbar calls shown in this file skip their own wait
            ' loops, since the wait has just been done; set to True when the fan-out ends.
            _is_document_processing = False
            EnableCommentAndMarkupToolbar()
            EnableFileToolbar()
            EnableFindToolbar()
            EnableLinksToolbar()
            EnableMeasuringToolbar()
            EnablePropertiesToolbar()
            EnableRotateViewToolbar()
            EnableStandardToolbar()
            EnableZoomToolbar()
            m_InitialToolbarDisabled = False
            _is_document_processing = True
        Else
            ' Older-version path: one call with flag 1 replaces the per-toolbar fan-out.
            Dim lngResult As Integer = CInt(SetWindowEnabled(Me.Handle, 1))
            m_InitialToolbarDisabled = False
        End If
    End Sub

    ''' <summary>
    ''' Waits differently from the other methods: it loops until GetStatus returns a non-empty
    ''' string and never reads or clears IsDocumentReady. For example, "" gives Len 0, read as
    ''' False, so the loop continues; any non-empty status gives a non-zero length and exits.
    ''' </summary>
    Public Sub CloseToolbar()
        On Error Resume Next
        Dim strStatus As String
        Do
            System.Windows.Forms.Application.DoEvents()
            strStatus = GetStatus(Me.Handle)
            If Len(strStatus) Then Exit Do
        Loop

        If m_IsNewVersion Then
            _is_document_processing = False
            CloseCommentAndMarkupToolbar()
            CloseFileToolbar()
            CloseFindToolbar()
            CloseLinksToolbar()
            CloseMeasuringToolbar()
            ClosePropertiesToolbar()
            CloseRotateViewToolbar()
            CloseStandardToolbar()
            CloseZoomToolbar()

            ' Setting Width to x+1 and back to x causes two real size changes, so PdfBrowser goes
            ' through resize handling with no net change. For example, 600 becomes 601, then 600
            ' again.
            Dim x As Integer = PdfBrowser.Width
            PdfBrowser.Width = x + 1
            PdfBrowser.Width = x
            ' m_InitialToolbarClosed is set before _is_document_processing is restored to True,
            ' the same order used in the older-version branch.
            m_InitialToolbarClosed = True
            _is_document_processing = True
        Else
            done = False
            ' ArrangeViewerWindows runs before the maximized check, so the height nudge or
            ' scroll-bar change below follows the arrangement.
            Dim lngResult As Integer = CInt(ArrangeViewerWindows(Me.Handle))
            ' Maximized takes the height nudge (e.g. 400 to 401 to 400); otherwise the scroll bar
            ' is shown only for a view mode below 8 with the viewer present, and neither change is
            ' made if both tests fail.
            If _is_maximized Then
                Dim y As Integer = PdfBrowser.Height
                PdfBrowser.Height = y + 1
                PdfBrowser.Height = y
            ElseIf _current_view_mode < 8 AndAlso _is_viewer_present Then
                VScrollBar1.Visible = True
            End If
            m_InitialToolbarClosed = True
        End If

    End Sub

#End Region

#Region " Document "
    ''' <summary>
    ''' An empty source path makes the overload below choose the source itself.
    ''' </summary>
    Public Function SaveCopy(strFile As String) As Boolean
        Return SaveCopy(strFile, "")
    End Function
    Public Function SaveCopy(strFile As String, strSourcePDF As String) As Boolean
        On Error Resume Next
        Dim result As Boolean
        Dim strLocalFile As String

        ' The source is picked in this order: an explicit path; else m_Path when it is
        ' non-empty and exists on disk; else m_TempOpenFile.
        If Trim(strSourcePDF) = "" Then
            ' m_Path wins only when it is non-empty and File.Exists finds it; otherwise
            ' m_TempOpenFile is used without a check.
            If Len(m_Path) AndAlso File.Exists(m_Path) Then
                strLocalFile = m_Path
            Else
                strLocalFile = m_TempOpenFile
            End If
        Else
            strLocalFile = Trim(strSourcePDF)
        End If

        If LCase(Strings.Left(strLocalFile, 4)) = "http" OrElse LCase(Strings.Left(strLocalFile, 4)) = "ftp:" Then
            result = Download(strLocalFile, strFile)
        Else
            FileCopy(strLocalFile, strFile)
        End If

        ' Any error recorded in Err during the copy or download returns False before the PDF check
        ' runs.
        If Err.Number Then
            SaveCopy = False
            Exit Function
        End If

        ' After a copy with no error, success depends only on IsPDFFile accepting the destination
        ' file.
        If IsPDFFile(strFile) Then
            SaveCopy = True
        Else
            SaveCopy = False
        End If
    End Function

    ''' <summary>
    ''' WebClient.DownloadFile writes the response straight to strFile; any exception, captured by
    ''' On Error Resume Next, returns False, and otherwise True. The downloaded content is not
    ''' checked here; SaveCopy does that.
    ''' </summary>
    Public Function Download(ByVal strURL As String, ByVal strFile As String) As Boolean
        On Error Resume Next
        Dim objWebClient As New System.Net.WebClient
        objWebClient.DownloadFile(strURL, strFile)

        If Err.Number Then
            Download = False
            Exit Function
        End If

        Download = True
    End Function
#End Region

End Class
End Namespace
