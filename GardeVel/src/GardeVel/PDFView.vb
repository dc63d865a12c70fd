' A Windows Forms user control that shows a document inside an embedded WebBrowser, drawn over a
' stretched background image, with a hidden picture box toolbar, a hidden mouse-blocking picture
' box and a hidden scrollbar. The Page, ZoomPct and PageTotal properties call a helper with the
' control's window handle before returning a stored field, so reading them is not side-effect
' free. Each Disable dialog method stores a window caption and starts one of four timers, and the
' matching Enable method stops that timer. Disposal sends the browser to a blank page, waits for
' it to go idle, unloads unused COM libraries and deletes temporary files.
Namespace GardeVel
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<System.Drawing.ToolboxBitmap(GetType(PDFView))> _
<System.ComponentModel.LicenseProvider(GetType(PDFViewLicenseProvider))> _
Partial Public Class PDFView
    Inherits System.Windows.Forms.UserControl

    Private Const SCALE_FACTOR As Single = 1.0!

    ''' <summary>
    ''' Temporary file path that Dispose deletes if it still exists on disk.
    ''' </summary>
    Private sFile As String
    Private bFlag1 As Boolean
    Private sPath As String
    ''' <summary>
    ''' Backing field of Password.
    ''' </summary>
    Private sPassword As String
    Private iPageTotal As Integer
    Private iPage As Integer
    ''' <summary>
    ''' Backing field of ZoomPct, refreshed through GetWindowClass on each read.
    ''' </summary>
    Private iZoomPct As Short
    Private bFlag2 As Boolean
    Private bFlag3 As Boolean
    Private bFlag4 As Boolean
    Private bFlag5 As Boolean
    Private bFlag6 As Boolean
    Private bFlag7 As Boolean
    Private bFlag8 As Boolean
    Private bFlag9 As Boolean
    Private bFlag10 As Boolean
    Private bFlag11 As Boolean
    Private bFlag12 As Boolean
    Private bFlag13 As Boolean
    Private bFlag14 As Boolean
    Private bFlag15 As Boolean
    Private bFlag16 As Boolean
    Private bFlag17 As Boolean
    Private bFlag18 As Boolean
    Private bFlag19 As Boolean
    Private bFlag20 As Boolean
    Private bFlag21 As Boolean
    Private bFlag22 As Boolean
    Private bFlag23 As Boolean
    Private bFlag24 As Boolean
    Private bFlag25 As Boolean
    Private bFlag26 As Boolean
    Private bFlag27 As Boolean
    Private bFlag28 As Boolean
    Private bFlag29 As Boolean
    Private bFlag30 As Boolean
    Private bFlag31 As Boolean
    Private bFlag32 As Boolean
    Private bFlag33 As Boolean
    Private bFlag34 As Boolean
    Private bFlag35 As Boolean
    ''' <summary>
    ''' Captions stored by the Disable dialog methods, one per timer.
    ''' </summary>
    Private sPrintCaption As String
    Private sSaveCaption As String
    Private sSaveAsCaption As String
    Private sDocPropertiesCaption As String
    ''' <summary>
    ''' Compared against 4, 8 and 11 to pick behaviour in PageTotal and the save-dialog caption.
    ''' </summary>
    Private iReaderVersion As Short
    Private sTempFile As String
    Private sValue1 As String
    Private sValue2 As String
    Private bFlag36 As Boolean
    Private bFlag37 As Boolean
    Private bFlag38 As Boolean
    Private bFlag39 As Boolean
    Private m_Path As String
    ''' <summary>
    ''' Second temporary file, deleted in Dispose the same way as sFile.
    ''' </summary>
    Private m_TempOpenFile As String
    ''' <summary>
    ''' Page count that PageTotal returns.
    ''' </summary>
    Private m_TotalPDFPages As Integer
    Private m_IsNewVersion As Boolean
    Private m_InitialToolbarDisabled As Boolean
    Private m_InitialToolbarClosed As Boolean
    Private m_InitialTabDisabled As Boolean
    Private m_InitialTabClosed As Boolean
    Private m_TabClass As Boolean
    Private m_BlockMouse As Boolean
    Private m_MatchCount As Integer
    Private m_bStopEvents As Boolean
    Private m_ToolbarNotify As Boolean
    Private SearchingProgress As Boolean
    Private m_WatchText As String
    ''' <summary>
    ''' The system temp folder, where a document opened from a stream is copied.
    ''' </summary>
    Private m_TempFolder As String = System.IO.Path.GetTempPath()
    ''' <summary>
    ''' The Close (m_XReserve) and Disable (m_XReserve2) flags of the toolbars that PDFView.Toolbars
    ''' drives, which GoHome reapplies.
    ''' </summary>
    Private m_FileReserve As Boolean
    Private m_FileReserve2 As Boolean
    Private m_MenuReserve As Boolean
    Private m_MenuReserve2 As Boolean
    Private m_PropertReserve As Boolean
    Private m_PropertReserv2 As Boolean
    Private m_CommentAndM As Boolean
    Private m_CommentAndM2 As Boolean
    Private m_PagesLayoutReserve As Boolean
    Private m_PagesLayoutReserve2 As Boolean
    Private m_PagesNavigatReserve As Boolean
    Private m_PagesNavigatReserve2 As Boolean
    Private m_DocumentOptiReserve As Boolean
    Private m_DocumentOptiReserve2 As Boolean
    Private m_FindReserve As Boolean
    Private m_ZoomReserve As Boolean
    Private m_StandardReserve As Boolean
    Private m_RotateReserve As Boolean

    ''' <summary>
    ''' Standard Win32 message, virtual-key and GetWindow command codes written in decimal. For
    ''' example, WM_KEYDOWN 256 is 0x0100 and WM_LBUTTONDOWN 513 is 0x0201. INFINITE -1 is the
    ''' all-ones wait timeout for WaitForSingleObject.
    ''' </summary>
    Private Const WM_KEYDOWN As Short = 256
    Private Const WM_KEYUP As Short = 257
    Private Const VK_ESCAPE As Short = 27
    Private Const WM_CHAR As Short = 258
    Private Const WM_LBUTTONUP As Short = 514
    Private Const WM_LBUTTONDOWN As Short = 513
    Private Const INFINITE As Integer = -1
    Private Const GW_CHILD As Short = 5
    Private Const GW_HWNDFIRST As Short = 0
    Private Const GW_HWNDNEXT As Short = 2
    Private Const WM_GETTEXT As Short = 13
    Private Const WM_GETTEXTLENGTH As Short = 14
    Private Const WM_SETTEXT As Short = 12
    Private Const WM_CLOSE As Short = 16
    Private Const WM_DESTROY As Short = 2

    Public Event DocumentCompleted As DocumentCompletedEventHandler
    Public Event Navigated As NavigatedEventHandler

    Private Declare Auto Function GetWindowRect Lib "user32" (ByVal hwnd As IntPtr, ByRef lpRect As RECT) As Integer
    Private Declare Auto Function GetTickCount Lib "kernel32" () As Integer
    Private Declare Ansi Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hwnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer
    Private Declare Auto Function FindWindow Lib "user32" (<MarshalAs(UnmanagedType.LPTStr)> ByVal lpClassName As String, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpWindowName As String) As IntPtr
    Private Declare Auto Function SendMessage Lib "user32" (ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As String) As Integer
    Private Declare Auto Function GetWindowText Lib "user32" (ByVal hwnd As IntPtr, ByVal lpString As String, ByVal cch As Integer) As Integer
    Private Declare Auto Function GetWindow Lib "user32" (ByVal hwnd As IntPtr, ByVal wCmd As Integer) As IntPtr
    ''' <summary>
    ''' fN969p5AKi binds to the same GetWindow export as the declaration above, with the same
    ''' signature.
    ''' </summary>
    Private Declare Auto Function fN969p5AKi Lib "user32" Alias "GetWindow" (ByVal hwnd As IntPtr, ByVal wCmd As Integer) As IntPtr
    Private Declare Ansi Function GetClassName Lib "user32" Alias "GetClassNameA" (ByVal hwnd As IntPtr, ByVal lpClassName As String, ByVal nMaxCount As Integer) As Integer
    Private Declare Auto Function PostMessage Lib "user32" Alias "PostMessageA" (ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    Private Declare Auto Function EnableWindow Lib "user32" (ByVal hwnd As IntPtr, ByVal fEnable As Integer) As Integer
    ''' <summary>
    ''' YnH6SF46SB binds to the same EnableWindow export as the declaration above.
    ''' </summary>
    Private Declare Auto Function YnH6SF46SB Lib "user32" Alias "EnableWindow" (ByVal hwnd As IntPtr, ByVal fEnable As Integer) As Integer
    ''' <summary>
    ''' Maps to CoFreeUnusedLibraries, which unloads COM DLLs that no longer have live objects.
    ''' Dispose calls it once the browser has left the document.
    ''' </summary>
    Private Declare Ansi Sub CleanupUnusedObjects Lib "ole32" Alias "CoFreeUnusedLibraries" ()
    Private Declare Auto Function WaitForSingleObject Lib "kernel32" (ByVal hHandle As IntPtr, ByVal dwMilliseconds As Integer) As Integer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)

        ' Managed children are torn down only on an explicit Dispose. The temp-file deletion below
        ' runs on both paths.
        If disposing Then

            If PdfBrowser IsNot Nothing AndAlso Not PdfBrowser.IsDisposed Then
                'handle special case where IE is opening modal pws dialog
                If PdfBrowser.Url IsNot Nothing Then
                    If PdfBrowser.Url.ToString <> "about:blank" Then
                        PdfBrowser.Visible = False
                        ' Moving to about:blank makes the browser release the loaded document
                        ' before it is disposed.
                        PdfBrowser.Navigate("about:blank")
                    End If
                End If
                ' Pumps messages so the navigation to about:blank can finish before the browser is
                ' disposed.
                Do Until PdfBrowser.IsBusy = False
                    Application.DoEvents()
                Loop
                CleanupUnusedObjects()
                PdfBrowser.Dispose()
                PdfBrowser = Nothing
            End If

            ' components owns the four timers, so disposing it stops and releases them.
            If Not components Is Nothing Then

                components.Dispose()

            End If

        End If

        MyBase.Dispose(disposing)

        ' Runs after the base dispose and checks both length and existence, so a Nothing or empty
        ' path, or a file that is already gone, is skipped.
        If Len(sFile) > 0 AndAlso System.IO.File.Exists(sFile) Then System.IO.File.Delete(sFile)
        If Len(m_TempOpenFile) > 0 AndAlso System.IO.File.Exists(m_TempOpenFile) Then System.IO.File.Delete(m_TempOpenFile)

    End Sub

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Hidden 18x17 box anchored top-right, so it follows the right edge when the control is
    ''' resized.
    ''' </summary>
    Friend WithEvents Toolbar As System.Windows.Forms.PictureBox

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Toolbar = New System.Windows.Forms.PictureBox
        Me.MouseBlocker = New System.Windows.Forms.PictureBox
        Me.PdfBrowser = New System.Windows.Forms.WebBrowser
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer4 = New System.Windows.Forms.Timer(Me.components)
        Me.VScrollBar1 = New System.Windows.Forms.VScrollBar
        CType(Me.Toolbar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MouseBlocker, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Toolbar
        '
        Me.Toolbar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Toolbar.BackColor = System.Drawing.SystemColors.Control
        Me.Toolbar.Location = New System.Drawing.Point(324, 0)
        Me.Toolbar.Name = "Toolbar"
        Me.Toolbar.Size = New System.Drawing.Size(18, 17)
        Me.Toolbar.TabIndex = 5
        Me.Toolbar.TabStop = False
        Me.Toolbar.Visible = False
        '
        'MouseBlocker
        '
        Me.MouseBlocker.BackColor = System.Drawing.SystemColors.Control
        Me.MouseBlocker.Location = New System.Drawing.Point(0, 0)
        Me.MouseBlocker.Name = "MouseBlocker"
        Me.MouseBlocker.Size = New System.Drawing.Size(32, 24)
        Me.MouseBlocker.TabIndex = 4
        Me.MouseBlocker.TabStop = False
        Me.MouseBlocker.Visible = False
        '
        'PdfBrowser
        '
        Me.PdfBrowser.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PdfBrowser.Location = New System.Drawing.Point(0, 0)
        Me.PdfBrowser.MinimumSize = New System.Drawing.Size(20, 20)
        Me.PdfBrowser.Name = "PdfBrowser"
        Me.PdfBrowser.Size = New System.Drawing.Size(341, 285)
        Me.PdfBrowser.TabIndex = 3
        '
        'VScrollBar1
        '
        Me.VScrollBar1.Dock = System.Windows.Forms.DockStyle.Right
        Me.VScrollBar1.Name = "VScrollBar1"
        Me.VScrollBar1.Visible = False
        '
        'Timer1
        '
        '
        'Timer2
        '
        '
        'Timer3
        '
        '
        'Timer4
        '
        '
        'PDFView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.AliceBlue
        Me.BackgroundImage = My.Resources.Resources.PDFViewerNet
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Controls.Add(Me.Toolbar)
        Me.Controls.Add(Me.MouseBlocker)
        Me.Controls.Add(Me.PdfBrowser)
        Me.Controls.Add(Me.VScrollBar1)
        Me.DoubleBuffered = True
        Me.Name = "PDFView"
        Me.Size = New System.Drawing.Size(341, 285)
        CType(Me.Toolbar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MouseBlocker, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Hidden 32x24 box placed at the top-left corner of the control.
    ''' </summary>
    Friend WithEvents MouseBlocker As System.Windows.Forms.PictureBox
    ''' <summary>
    ''' Sized like the control and anchored on all four sides, so it fills the control as it
    ''' resizes.
    ''' </summary>
    Friend WithEvents PdfBrowser As System.Windows.Forms.WebBrowser
    ''' <summary>
    ''' Each timer is started by a Disable dialog method and stopped by the matching Enable method.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents Timer3 As System.Windows.Forms.Timer
    Friend WithEvents Timer4 As System.Windows.Forms.Timer
    ''' <summary>
    ''' Docked to the right edge and hidden at start.
    ''' </summary>
    Friend WithEvents VScrollBar1 As System.Windows.Forms.VScrollBar

#End Region

    ''' <summary>
    ''' Stores m_Path without any check. The sPath field is separate and is not touched here.
    ''' </summary>
    Public Property Path() As String
        Get
            Return m_Path
        End Get
        Set(ByVal value As String)
            m_Path = value
        End Set
    End Property

    Public Property Password() As String
        Get
            Return sPassword
        End Get
        Set(ByVal value As String)
            sPassword = value
        End Set
    End Property

    ''' <summary>
    ''' Reading Handle creates the window handle if it does not exist yet.
    ''' </summary>
    Public ReadOnly Property Hwnd() As Integer
        Get
            Return Me.Handle.ToInt32
        End Get
    End Property

    Public ReadOnly Property PageTotal() As Integer
        Get
            ' Only for reader versions below 8 with bFlag36 set does this call ReadPageCount
            ' first. For example, version 7 with the flag set calls it, and version 9 returns the
            ' stored count as it is.
            If iReaderVersion < 8 AndAlso bFlag36 Then
                ReadPageCount(Me.Handle)
            End If
            Return m_TotalPDFPages
        End Get
    End Property

    Public ReadOnly Property Page() As Integer
        Get
            ' Each read calls GetWindowOwner with the control's handle before iPage is returned.
            GetWindowOwner(Me.Handle)
            Return iPage
        End Get
    End Property

    Public ReadOnly Property ReaderVersion() As Short
        Get
            Return iReaderVersion
        End Get
    End Property

    Public ReadOnly Property ZoomPct() As Short
        Get
            ' Each read calls GetWindowClass with the control's handle before iZoomPct is
            ' returned.
            GetWindowClass(Me.Handle)
            Return iZoomPct
        End Get
    End Property

    Public Sub DisablePrintDialog()
        DisablePrintDialog("Print")
    End Sub

    Public Sub DisablePrintDialog(ByVal strWindowCaption As String)
        ' VB string equality treats Nothing as equal to String.Empty, so a Nothing argument also
        ' gets the default caption.
        If strWindowCaption = String.Empty Then
            strWindowCaption = "Print"
        End If
        sPrintCaption = strWindowCaption
        Timer1.Enabled = True
    End Sub

    Public Sub DisableSaveDialog()
        ' The default caption depends on the reader version. Versions 4 and 11, or any version
        ' with bFlag37 set, use "Save As". Others, such as version 9 without the flag, use "Save a
        ' Copy".
        If iReaderVersion = 4 Or iReaderVersion = 11 Or bFlag37 Then
            DisableSaveDialog("Save As")
        Else
            DisableSaveDialog("Save a Copy")
        End If
    End Sub

    Public Sub DisableSaveDialog(ByVal strWindowCaption As String)
        If strWindowCaption = String.Empty Then
            ' Applies the same version rule as the parameterless overload when an empty or Nothing
            ' caption is given.
            If iReaderVersion = 4 Or iReaderVersion = 11 Or bFlag37 Then
                strWindowCaption = "Save As"
            Else
                strWindowCaption = "Save a Copy"
            End If
        End If
        sSaveCaption = strWindowCaption
        Timer2.Enabled = True
    End Sub

    Public Sub DisableSaveAsDialog()
        DisableSaveAsDialog("Save As")
    End Sub

    Public Sub DisableSaveAsDialog(ByVal strWindowCaption As String)
        If strWindowCaption = String.Empty Then
            strWindowCaption = "Save As"
        End If
        sSaveAsCaption = strWindowCaption
        ' The Save As caption drives Timer4, while the Save caption drives Timer2, so both can be
        ' active at the same time.
        Timer4.Enabled = True
    End Sub

    Public Sub DisableDocumentPropertiesDialog()
        DisableDocumentPropertiesDialog("Document Properties")
    End Sub

    Public Sub DisableDocumentPropertiesDialog(ByVal strWindowCaption As String)
        If strWindowCaption = String.Empty Then
            strWindowCaption = "Document Properties"
        End If
        sDocPropertiesCaption = strWindowCaption
        ' Document Properties uses Timer3.
        Timer3.Enabled = True
    End Sub

    ''' <summary>
    ''' Only stops the timer. The stored caption remains until a later Disable call overwrites it.
    ''' </summary>
    Public Sub EnablePrintDialog()
        Timer1.Enabled = False
    End Sub

    Public Sub EnableSaveDialog()
        Timer2.Enabled = False
    End Sub

    Public Sub EnableSaveAsDialog()
        Timer4.Enabled = False
    End Sub

    Public Sub EnableDocumentPropertiesDialog()
        Timer3.Enabled = False
    End Sub

End Class
End Namespace
