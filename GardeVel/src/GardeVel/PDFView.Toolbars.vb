' Lets the host switch parts of the embedded reader's interface on and off through public methods
' of the PDFView control, each acting on the window this control owns through Handle. Every method
' runs the same steps in the same order. If _is_document_processing is set, it first blocks in
' WaitforResponse. It then sends either VBEnableToolbar with a state of 0 or 1, or
' CloseWindowByCaption with a caption read from StringData.StringTable. Last, it records the
' outcome in a field of the class: a Disable and Enable pair shares one flag, while each Close
' method sets its own flag to True and nothing here clears it.
#Region "Imports"

Imports System.ComponentModel.Design

#End Region

Namespace GardeVel
Partial Public Class PDFView
    Inherits System.Windows.Forms.UserControl

    Private TRA6UAnuWP As Boolean
    Private tAb6D48TYZ As Boolean
    Private wQN63EolSC As Boolean
    Private ISU6hPX0xr As Boolean
    Private VEA6c4Gcjh As Boolean
    Private tJl6piPEql As Boolean
    Private t4K6lTwA8i As Boolean
    Private NBd6gc3n1a As Boolean
    Private g6j6khiJt7 As Boolean
    Private qCh6zlbY5L As Boolean
    Private oXhq9KCjZb As Boolean
    Private XBWq6Fs58o As Boolean
    Private GWxqqF3pdN As Boolean
    Private LjGqShnbMP As Boolean
    Private htLqLnduJd As Boolean
    Private KqaqfRR5le As Boolean
    Private HIBqiJRQcx As Boolean
    Private vvOqIN9y2g As Boolean
    Private SyiqKJ2n2i As Boolean
    Private zCuqF2k1t3 As Boolean

#Region "Toolbars"

    ''' <summary>
    ''' NoInlining keeps each of these methods as its own call in the JIT. Under On Error Resume
    ''' Next, an exception from the wait, the string lookup or the native call is skipped and the
    ''' next statement still runs, so m_FileReserve2 becomes True even when disabling fails. The
    ''' value returned by VBEnableToolbar is stored but not checked.
    ''' </summary>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub DisableFileToolbar()
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        ' The wait, when _is_document_processing is True, always runs before the call, so the command is
        ' sent only after WaitforResponse returns.
        If _is_document_processing Then
            Call WaitforResponse()
        End If
        ' Every Disable method passes the state 0. The toolbar is picked by the text read from the
        ' string table, not by an index or handle of its own.
        retval = VBEnableToolbar(Handle, 0, StringData.StringTable.GetString(3220))
        m_FileReserve2 = True
    End Sub

    ''' <summary>
    ''' Does the same steps as DisableFileToolbar but passes the state 1. Setting m_FileReserve2
    ''' back to False keeps that flag a record of the last call: after Disable and then Enable it
    ''' reads False.
    ''' </summary>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub EnableFileToolbar()
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        If _is_document_processing Then
            Call WaitforResponse()
        End If
        retval = VBEnableToolbar(Handle, 1, StringData.StringTable.GetString(3232))
        m_FileReserve2 = False
    End Sub

    ''' <summary>
    ''' Closes the window outright instead of disabling it. m_FileReserve is a separate field from
    ''' m_FileReserve2, so closing leaves the disable flag unchanged.
    ''' </summary>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub CloseFileToolbar()
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        If _is_document_processing Then
            Call WaitforResponse()
        End If
        retval = CloseWindowByCaption(Handle, StringData.StringTable.GetString(3244))
        m_FileReserve = True
    End Sub

    ''' <summary>
    ''' Closes the find toolbar by caption. m_FindReserve has no matching Disable or Enable flag in
    ''' this file.
    ''' </summary>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub CloseFindToolbar()
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        If _is_document_processing Then
            Call WaitforResponse()
        End If
        retval = CloseWindowByCaption(Handle, StringData.StringTable.GetString(3256))
        m_FindReserve = True
    End Sub

    ''' <summary>
    ''' Disables the menu window found by its caption text. m_MenuReserve2 is used only by
    ''' DisableMenu and EnableMenu, while CloseMenu sets m_MenuReserve.
    ''' </summary>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub DisableMenu()
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        If _is_document_processing Then
            Call WaitforResponse()
        End If
        retval = VBEnableToolbar(Handle, 0, StringData.StringTable.GetString(3268))
        m_MenuReserve2 = True
    End Sub

    ''' <summary>
    ''' Passes state 1 to re-enable the menu and clears m_MenuReserve2.
    ''' </summary>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub EnableMenu()
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        If _is_document_processing Then
            Call WaitforResponse()
        End If
        retval = VBEnableToolbar(Handle, 1, StringData.StringTable.GetString(3280))
        m_MenuReserve2 = False
    End Sub

    ''' <summary>
    ''' Closes the menu window by caption and then makes the host form redo its layout before
    ''' m_MenuReserve is set.
    ''' </summary>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub CloseMenu()
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        If _is_document_processing Then
            Call WaitforResponse()
        End If
        retval = CloseWindowByCaption(Handle, StringData.StringTable.GetString(3292))
        Dim wid As Integer
        ' With a form 800 pixels wide, the width goes to 801 and then back to 800. That is two
        ' size changes, each raising the form's resize and layout, and the form ends at its first
        ' width. If the control sits on no form, FindForm returns Nothing and these lines raise
        ' errors. On Error Resume Next skips those errors, so m_MenuReserve is still set.
        wid = Me.FindForm.Width
        Me.FindForm.Width = wid + 1
        Me.FindForm.Width = wid
        m_MenuReserve = True
    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub ClosePagesLayoutToolbar()
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        If _is_document_processing Then
            Call WaitforResponse()
        End If
        ' m_PagesLayoutReserve is the close flag. The disable state of the same toolbar lives in
        ' m_PagesLayoutReserve2, so a toolbar can be marked both closed and disabled.
        retval = CloseWindowByCaption(Handle, StringData.StringTable.GetString(3304))
        m_PagesLayoutReserve = True
    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub ClosePagesNavigationToolbar()
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        If _is_document_processing Then
            Call WaitforResponse()
        End If
        ' Closes the pages navigation window by caption. m_PagesNavigatReserve pairs with
        ' m_PagesNavigatReserve2, which the navigation Disable and Enable methods set.
        retval = CloseWindowByCaption(Handle, StringData.StringTable.GetString(3332))
        m_PagesNavigatReserve = True
    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub DisablePropertiesToolbar()
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        If _is_document_processing Then
            Call WaitforResponse()
        End If
        ' The properties toolbar keeps two differently spelt fields: m_PropertReserv2 for the
        ' disable state and m_PropertReserve for the close state.
        retval = VBEnableToolbar(Handle, 0, StringData.StringTable.GetString(3368))
        m_PropertReserv2 = True
    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub EnablePropertiesToolbar()
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        If _is_document_processing Then
            Call WaitforResponse()
        End If
        retval = VBEnableToolbar(Handle, 1, StringData.StringTable.GetString(3392))
        m_PropertReserv2 = False
    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub ClosePropertiesToolbar()
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        If _is_document_processing Then
            Call WaitforResponse()
        End If
        ' Sets m_PropertReserve, not m_PropertReserv2, so closing does not change the enable
        ' record.
        retval = CloseWindowByCaption(Handle, StringData.StringTable.GetString(3416))
        m_PropertReserve = True
    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub CloseRotateViewToolbar()
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        If _is_document_processing Then
            Call WaitforResponse()
        End If
        ' Closes the rotate view toolbar. m_RotateReserve is set to True whether or not the call
        ' found a window.
        retval = CloseWindowByCaption(Handle, StringData.StringTable.GetString(3440))
        m_RotateReserve = True
    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub CloseStandardToolbar()
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        If _is_document_processing Then
            Call WaitforResponse()
        End If
        retval = CloseWindowByCaption(Handle, StringData.StringTable.GetString(3466))
        m_StandardReserve = True
    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub CloseZoomToolbar()
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        If _is_document_processing Then
            Call WaitforResponse()
        End If
        ' The zoom toolbar has only a close method here, recorded in m_ZoomReserve.
        retval = CloseWindowByCaption(Handle, StringData.StringTable.GetString(3486))
        m_ZoomReserve = True
    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub DisableCommentAndMarkupToolbar()
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        If _is_document_processing Then
            Call WaitforResponse()
        End If
        ' m_CommentAndM2 holds the disable state for this toolbar and m_CommentAndM holds its
        ' close state.
        retval = VBEnableToolbar(Handle, 0, StringData.StringTable.GetString(3498))
        m_CommentAndM2 = True
    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub EnableCommentAndMarkupToolbar()
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        If _is_document_processing Then
            Call WaitforResponse()
        End If
        retval = VBEnableToolbar(Handle, 1, StringData.StringTable.GetString(3538))
        m_CommentAndM2 = False
    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub CloseCommentAndMarkupToolbar()
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        If _is_document_processing Then
            Call WaitforResponse()
        End If
        retval = CloseWindowByCaption(Handle, StringData.StringTable.GetString(3578))
        m_CommentAndM = True
    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub CloseDocumentOptionsToolbar()
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        If _is_document_processing Then
            Call WaitforResponse()
        End If
        ' Closing sets m_DocumentOptiReserve, while the document options Disable and Enable
        ' methods set m_DocumentOptiReserve2.
        retval = CloseWindowByCaption(Handle, StringData.StringTable.GetString(3618))
        m_DocumentOptiReserve = True
    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub DisableLaunchDocumentToolbar()
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        If _is_document_processing Then
            Call WaitforResponse()
        End If
        retval = VBEnableToolbar(Handle, 0, StringData.StringTable.GetString(3654))
        _is_launch_document_toolbar_disabled = True
    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub DisablePagesLayoutToolbar()
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        If _is_document_processing Then
            Call WaitforResponse()
        End If
        retval = VBEnableToolbar(Handle, 0, StringData.StringTable.GetString(3688))
        m_PagesLayoutReserve2 = True
    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub EnablePagesLayoutToolbar()
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        If _is_document_processing Then
            Call WaitforResponse()
        End If
        ' Passes state 1 and clears m_PagesLayoutReserve2. This leaves m_PagesLayoutReserve as it
        ' was, even if the toolbar was closed earlier.
        retval = VBEnableToolbar(Handle, 1, StringData.StringTable.GetString(3716))
        m_PagesLayoutReserve2 = False
    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub DisablePagesNavigationToolbar()
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        If _is_document_processing Then
            Call WaitforResponse()
        End If
        ' Same shape as the other Disable methods, with the pages navigation caption and
        ' m_PagesNavigatReserve2.
        retval = VBEnableToolbar(Handle, 0, StringData.StringTable.GetString(3744))
        m_PagesNavigatReserve2 = True
    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub EnablePagesNavigationToolbar()
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        If _is_document_processing Then
            Call WaitforResponse()
        End If
        retval = VBEnableToolbar(Handle, 1, StringData.StringTable.GetString(3780))
        m_PagesNavigatReserve2 = False
    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub DisableDocumentOptionsToolbar()
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        If _is_document_processing Then
            Call WaitforResponse()
        End If
        retval = VBEnableToolbar(Handle, 0, StringData.StringTable.GetString(3816))
        m_DocumentOptiReserve2 = True
    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub EnableDocumentOptionsToolbar()
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        If _is_document_processing Then
            Call WaitforResponse()
        End If
        ' Passes state 1 for document options and clears m_DocumentOptiReserve2.
        retval = VBEnableToolbar(Handle, 1, StringData.StringTable.GetString(3852))
        m_DocumentOptiReserve2 = False
    End Sub


    ''' <summary>
    ''' Waits, pumping messages, until GetStatus finds the reader ready: the loop that the
    ''' PDFView.ToolbarsAndTabs methods hold inline.
    ''' </summary>
    Private Sub WaitforResponse()
        Dim strStatus As String
        ' Clearing the flag first means a True left over from an earlier wait cannot end this loop
        ' at once. The loop finishes only when code run during DoEvents or GetStatus sets the flag
        ' to True again.
        modGlobals.IsDocumentReady = False
        Do Until modGlobals.IsDocumentReady
            ' DoEvents lets the UI thread handle queued window messages, so the form keeps
            ' responding and any handler that sets IsDocumentReady can run. GetStatus is then
            ' polled with this control's handle on each pass. If the flag is never set, the loop
            ' does not end.
            System.Windows.Forms.Application.DoEvents()
            strStatus = GetStatus(Me.Handle)
        Loop
        ' Resetting to False on exit leaves the shared flag cleared for whichever code reads or
        ' waits on it next.
        modGlobals.IsDocumentReady = False
    End Sub

#End Region

End Class

End Namespace
