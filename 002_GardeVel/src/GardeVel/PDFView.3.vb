#Region "Imports"

Imports System.ComponentModel.Design

#End Region

Namespace GardeVel
Partial Public Class PDFView
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Each flag below records one toolbar state and is set in this region only by the method that
    ''' changes that state. Disable and Close set their flag True, Enable sets it False. A Disable
    ''' flag and a Close flag for the same toolbar are separate fields.
    ''' </summary>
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
    ''' NoInlining keeps each public toolbar method as its own method frame rather than being
    ''' inlined into the caller.
    ''' </summary>
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub DisableFileToolbar()
        ' Every error in this method is ignored and execution moves to the next statement. The
        ' flag below is therefore set to True even if the handle or the native call fails.
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        ' The wait, when isNetVer returns True, always runs before the call, so the command is
        ' sent only after WaitforResponse returns.
        If isNetVer() = True Then
            Call WaitforResponse()
        End If
        ' Reading Handle makes Windows Forms create the control's window handle if it does not
        ' exist yet. The second argument is 0 for Disable and 1 for Enable, and the string
        ' argument differs for each toolbar.
        retval = vva6yd9MBu(Handle, 0, ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(3220))
        ' This stores the requested state, not a confirmed one, because retval is never checked.
        TRA6UAnuWP = True
    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub EnableFileToolbar()
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        If isNetVer() = True Then
            Call WaitforResponse()
        End If
        ' Pairs with DisableFileToolbar and clears the same flag.
        retval = vva6yd9MBu(Handle, 1, ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(3232))
        TRA6UAnuWP = False
    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub CloseFileToolbar()
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        If isNetVer() = True Then
            Call WaitforResponse()
        End If
        ' Close calls take no state argument. In this region no Open method resets a Close flag
        ' once it is True.
        retval = AUU6KELZO6(Handle, ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(3244))
        tAb6D48TYZ = True
    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub CloseFindToolbar()
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        If isNetVer() = True Then
            Call WaitforResponse()
        End If
        retval = AUU6KELZO6(Handle, ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(3256))
        KqaqfRR5le = True
    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub DisableMenu()
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        If isNetVer() = True Then
            Call WaitforResponse()
        End If
        retval = vva6yd9MBu(Handle, 0, ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(3268))
        wQN63EolSC = True
    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub EnableMenu()
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        If isNetVer() = True Then
            Call WaitforResponse()
        End If
        retval = vva6yd9MBu(Handle, 1, ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(3280))
        wQN63EolSC = False
    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub CloseMenu()
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        If isNetVer() = True Then
            Call WaitforResponse()
        End If
        ' The Close result is ignored here too, so the width nudge and the flag run whether or not
        ' the menu closed.
        retval = AUU6KELZO6(Handle, ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(3292))
        ' Changing the parent form's width by one pixel and then back forces a resize, and so a
        ' re-layout of the form after the menu closes. For example, a width of 800 becomes 801 and
        ' then 800, leaving the final size unchanged.
        Dim wid As Integer
        ' If the control is not on a form, FindForm returns Nothing. The error from each Width
        ' access is then skipped, the width is left untouched and the flag is still set.
        wid = Me.FindForm.Width
        Me.FindForm.Width = wid + 1
        Me.FindForm.Width = wid
        ISU6hPX0xr = True
    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub ClosePagesLayoutToolbar()
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        If isNetVer() = True Then
            Call WaitforResponse()
        End If
        retval = AUU6KELZO6(Handle, ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(3304))
        oXhq9KCjZb = True
    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub ClosePagesNavigationToolbar()
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        If isNetVer() = True Then
            Call WaitforResponse()
        End If
        retval = AUU6KELZO6(Handle, ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(3332))
        GWxqqF3pdN = True
    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub DisablePropertiesToolbar()
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        If isNetVer() = True Then
            Call WaitforResponse()
        End If
        ' The disable call passes 0 and the enable call passes 1. The same flag pairs
        ' DisablePropertiesToolbar with EnablePropertiesToolbar, and ClosePropertiesToolbar uses a
        ' different one.
        retval = vva6yd9MBu(Handle, 0, ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(3368))
        VEA6c4Gcjh = True
    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub EnablePropertiesToolbar()
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        If isNetVer() = True Then
            Call WaitforResponse()
        End If
        retval = vva6yd9MBu(Handle, 1, ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(3392))
        VEA6c4Gcjh = False
    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub ClosePropertiesToolbar()
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        If isNetVer() = True Then
            Call WaitforResponse()
        End If
        retval = AUU6KELZO6(Handle, ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(3416))
        tJl6piPEql = True
    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub CloseRotateViewToolbar()
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        If isNetVer() = True Then
            Call WaitforResponse()
        End If
        retval = AUU6KELZO6(Handle, ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(3440))
        SyiqKJ2n2i = True
    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub CloseStandardToolbar()
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        If isNetVer() = True Then
            Call WaitforResponse()
        End If
        retval = AUU6KELZO6(Handle, ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(3466))
        vvOqIN9y2g = True
    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub CloseZoomToolbar()
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        If isNetVer() = True Then
            Call WaitforResponse()
        End If
        retval = AUU6KELZO6(Handle, ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(3486))
        HIBqiJRQcx = True
    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub DisableCommentAndMarkupToolbar()
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        If isNetVer() = True Then
            Call WaitforResponse()
        End If
        ' The string argument differs from the Enable and Close calls for this toolbar, so the
        ' three methods are not interchangeable.
        retval = vva6yd9MBu(Handle, 0, ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(3498))
        t4K6lTwA8i = True
    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub EnableCommentAndMarkupToolbar()
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        If isNetVer() = True Then
            Call WaitforResponse()
        End If
        retval = vva6yd9MBu(Handle, 1, ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(3538))
        t4K6lTwA8i = False
    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub CloseCommentAndMarkupToolbar()
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        If isNetVer() = True Then
            Call WaitforResponse()
        End If
        retval = AUU6KELZO6(Handle, ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(3578))
        NBd6gc3n1a = True
    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub CloseDocumentOptionsToolbar()
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        If isNetVer() = True Then
            Call WaitforResponse()
        End If
        retval = AUU6KELZO6(Handle, ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(3618))
        htLqLnduJd = True
    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub DisableLaunchDocumentToolbar()
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        If isNetVer() = True Then
            Call WaitforResponse()
        End If
        ' Among the methods shown, only this one sets its flag, and no Enable counterpart exists
        ' in this region to clear it.
        retval = vva6yd9MBu(Handle, 0, ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(3654))
        g6j6khiJt7 = True
    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub DisablePagesLayoutToolbar()
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        If isNetVer() = True Then
            Call WaitforResponse()
        End If
        ' The Disable and Enable flag for this toolbar is kept apart from the flag written by
        ' ClosePagesLayoutToolbar.
        retval = vva6yd9MBu(Handle, 0, ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(3688))
        qCh6zlbY5L = True
    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub EnablePagesLayoutToolbar()
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        If isNetVer() = True Then
            Call WaitforResponse()
        End If
        retval = vva6yd9MBu(Handle, 1, ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(3716))
        qCh6zlbY5L = False
    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub DisablePagesNavigationToolbar()
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        If isNetVer() = True Then
            Call WaitforResponse()
        End If
        retval = vva6yd9MBu(Handle, 0, ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(3744))
        XBWq6Fs58o = True
    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub EnablePagesNavigationToolbar()
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        If isNetVer() = True Then
            Call WaitforResponse()
        End If
        retval = vva6yd9MBu(Handle, 1, ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(3780))
        XBWq6Fs58o = False
    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub DisableDocumentOptionsToolbar()
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        If isNetVer() = True Then
            Call WaitforResponse()
        End If
        ' The Disable flag here is separate from the flag set by CloseDocumentOptionsToolbar.
        retval = vva6yd9MBu(Handle, 0, ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(3816))
        LjGqShnbMP = True
    End Sub

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Public Sub EnableDocumentOptionsToolbar()
        On Error Resume Next
        Dim res As String
        Dim retval As Integer
        If isNetVer() = True Then
            Call WaitforResponse()
        End If
        retval = vva6yd9MBu(Handle, 1, ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(3852))
        LjGqShnbMP = False
    End Sub

#End Region

End Class

End Namespace
