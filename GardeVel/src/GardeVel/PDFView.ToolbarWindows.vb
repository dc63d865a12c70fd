' Walks the window tree under a given handle recursively to hide, enable or disable, close or lay
' out windows of the embedded reader, to send view keys, and to read the page count. Each function
' reads a window's class name and text, acts when they match string-table entries, often chosen by
' iReaderVersion, then collects child handles and recurses into them in order. A function returns
' its own window's text only when it exits early. Otherwise it returns the first non-blank trimmed
' result from a child. That result stops the sibling loop at every level above, so one early exit
' with non-blank text ends the whole walk.
Namespace GardeVel
  Partial Public Class PDFView
    Inherits UserControl

    ''' <summary>
    ''' Checked in SendViewKeys only when YysqsCl9B6 is not set. When set, PdfBrowser is focused and
    ''' a key string picked by mode is sent with SendWait, with no tree walk.
    ''' </summary>
    Private GZTqR0NupA As Boolean
    ''' <summary>
    ''' Set once ArrangeViewerWindows has laid the toolbar strip or sent its key in mode 7; cleared
    ''' by CloseToolbar before each walk, so the key goes once a walk.
    ''' </summary>
    Private done As Boolean

    ''' <summary>
    ''' disable picks the second argument of YnH6SF46SB: True passes 0, False passes 1. Matching
    ''' windows get WM_CLOSE posted, which returns without waiting for the window to close.
    ''' childCaption starts as an empty string, so a window with no children returns an empty
    ''' string.
    ''' </summary>
    Private Function HideToolbarWindows(ByRef hWnd As IntPtr, ByVal disable As Boolean) As String
      Dim className As String
      Dim length As Integer
      Dim child As IntPtr
      Dim children() As IntPtr
      Dim i, count As Integer

      Dim childCaption As String = ""
      children = Nothing

      ' Any failing statement below, such as a call on a stale handle, is skipped, and the
      ' function goes on with the values it already holds.
      On Error Resume Next

      length = 256
      className = Space(255)
      length = GetClassName(hWnd, className, length)
      ' GetClassName returns the count of characters it copied, so this keeps only the name and
      ' drops the padding spaces.
      className = Strings.Left(className, length)

      HideToolbarWindows = MyGetWindowText(hWnd)

      ' iReaderVersion 4 or 5, above 7, and every other value (6, 7 and below 4) each compare
      ' against their own caption. A match stops this branch with the window's text.
      If className = StringData.StringTable.GetString(6074) Then
        If iReaderVersion = 4 OrElse iReaderVersion = 5 Then
          If HideToolbarWindows = StringData.StringTable.GetString(6098) Then Exit Function
        ElseIf iReaderVersion > 7 Then
          If HideToolbarWindows = StringData.StringTable.GetString(6120) Then Exit Function
        Else
          If HideToolbarWindows = StringData.StringTable.GetString(6150) Then Exit Function
        End If
      End If

      ' Below 8 the close and toggle targets come from one set of entries, and from 8 up from
      ' another. The two branches otherwise act the same.
      If iReaderVersion < 8 Then
        If className = StringData.StringTable.GetString(6174) And HideToolbarWindows = StringData.StringTable.GetString(6198) Then
          PostMessage(hWnd, WM_CLOSE, 0, 0)
        End If
        If className = StringData.StringTable.GetString(6220) And HideToolbarWindows = StringData.StringTable.GetString(6244) Then
          If disable Then
            i = YnH6SF46SB(hWnd, 0)
          Else
            i = YnH6SF46SB(hWnd, 1)
          End If
        End If
      Else
        If className = StringData.StringTable.GetString(6276) And HideToolbarWindows = StringData.StringTable.GetString(6300) Then
          PostMessage(hWnd, WM_CLOSE, 0, 0)
        End If
        If className = StringData.StringTable.GetString(6332) And HideToolbarWindows = StringData.StringTable.GetString(6356) Then
          If disable Then
            i = YnH6SF46SB(hWnd, 0)
          Else
            i = YnH6SF46SB(hWnd, 1)
          End If
        End If
      End If

      ' Children are stored from index 1, so index 0 stays empty. The loop calls fN969p5AKi on the
      ' parent with 5, then on each found handle with 2, until it yields a zero handle.
      count = 0
      child = fN969p5AKi(hWnd, 5)
      While child.ToInt32 <> 0
        count += 1
        ReDim Preserve children(count)
        children(count) = child
        child = fN969p5AKi(child, 2)
      End While

      ' Stops at the first child whose trimmed result is non-blank, so later siblings are not
      ' visited.
      For i = 1 To count
        childCaption = HideToolbarWindows(children(i), disable)
        childCaption = Trim(childCaption)
        If childCaption.Length > 0 Then Exit For
      Next

      ' Replaces this window's own text, so a window with no early exit reports only what its
      ' subtree returned.
      HideToolbarWindows = childCaption
    End Function

    ''' <summary>
    ''' enabled is passed unchanged to YnH6SF46SB for both matching windows. The first match always
    ''' ends its branch. For the second class, the walk may still go into the window's children.
    ''' </summary>
    Private Function SetWindowEnabled(ByRef hWnd As IntPtr, ByRef enabled As Short) As String
      Dim className As String
      Dim length As Integer
      Dim child As IntPtr
      Dim children() As IntPtr
      Dim childCaption As String
      Dim i As Short

      On Error Resume Next

      length = 256
      className = Space(255)
      length = GetClassName(hWnd, className, length)
      className = Strings.Left(className, length)

      SetWindowEnabled = MyGetWindowText(hWnd)

      If className = StringData.StringTable.GetString(6388) AndAlso SetWindowEnabled = StringData.StringTable.GetString(6412) Then
        i = YnH6SF46SB(hWnd, enabled)
        Exit Function
      End If

      If className = StringData.StringTable.GetString(6446) Then
        If SetWindowEnabled = StringData.StringTable.GetString(6470) Then
          i = YnH6SF46SB(hWnd, enabled)
        End If
        ' When iReaderVersion is above 8, neither stop applies, so the walk continues into this
        ' window's children.
        If SetWindowEnabled = StringData.StringTable.GetString(6494) AndAlso iReaderVersion < 8 Then
          Exit Function
        End If
        If SetWindowEnabled = StringData.StringTable.GetString(6518) AndAlso iReaderVersion = 8 Then
          Exit Function
        End If
      End If

      Dim count As Short = 0

      child = fN969p5AKi(hWnd, 5)
      While child.ToInt32 <> 0
        count += 1
        ReDim Preserve children(count)
        children(count) = child
        child = fN969p5AKi(child, 2)
      End While

      For i = 1 To count
        childCaption = SetWindowEnabled(children(i), enabled)
        childCaption = Trim(childCaption)
        ' Len returns an Integer, and any non-zero length counts as True.
        If Len(childCaption) Then Exit For
      Next

      ' With no children the loop never runs, and the result is Nothing rather than an empty
      ' string, because childCaption was never assigned.
      SetWindowEnabled = childCaption
    End Function

    ''' <summary>
    ''' The target caption comes from the caller. A window whose class matches and whose text equals
    ''' caption gets YnH6SF46SB(hWnd, enabled) and ends its branch.
    ''' </summary>
    Private Function VBEnableToolbar(ByRef hWnd As IntPtr, ByRef enabled As Short, ByRef caption As String) As String
      Dim className As String
      Dim length As Integer
      Dim child As IntPtr
      Dim children() As IntPtr
      Dim childCaption As String
      Dim i As Integer

      On Error Resume Next

      length = 256
      className = Space(255)
      length = GetClassName(hWnd, className, length)
      className = Strings.Left(className, length)

      VBEnableToolbar = MyGetWindowText(hWnd)

      ' Tested before the caption match, so a window of this class is never toggled, and its
      ' subtree is never searched.
      If className = StringData.StringTable.GetString(6548) Then
        Exit Function
      End If

      If className = StringData.StringTable.GetString(6596) AndAlso VBEnableToolbar = caption Then
        i = YnH6SF46SB(hWnd, enabled)
        Exit Function
      End If

      Dim count As Short = 0

      child = fN969p5AKi(hWnd, 5)
      While child.ToInt32 <> 0
        count += 1
        ReDim Preserve children(count)
        children(count) = child
        child = fN969p5AKi(child, 2)
      End While

      For i = 1 To count
        childCaption = VBEnableToolbar(children(i), enabled, caption)
        childCaption = Trim(childCaption)
        If Len(childCaption) Then Exit For
      Next

      VBEnableToolbar = childCaption
    End Function

    ''' <summary>
    ''' Posts WM_CLOSE to a window whose class matches and whose text equals caption. It then exits
    ''' with that text, which stops the walk everywhere above if the text is non-blank.
    ''' </summary>
    Private Function CloseWindowByCaption(ByRef hWnd As IntPtr, ByRef caption As String) As String
      Dim className As String
      Dim length As Integer
      Dim child As IntPtr
      Dim children() As IntPtr
      Dim i As Short

      On Error Resume Next

      length = 256
      className = Space(255)
      length = GetClassName(hWnd, className, length)
      className = Strings.Left(className, length)

      CloseWindowByCaption = MyGetWindowText(hWnd)

      If className = StringData.StringTable.GetString(6622) AndAlso CloseWindowByCaption = caption Then
        PostMessage(hWnd, WM_CLOSE, 0, 0)
        Exit Function
      End If

      ' Subtrees under this class are not searched.
      If className = StringData.StringTable.GetString(6648) Then Exit Function

      Dim count As Short = 0

      child = fN969p5AKi(hWnd, 5)
      While child.ToInt32 <> 0
        count += 1
        ReDim Preserve children(count)
        children(count) = child
        child = fN969p5AKi(child, 2)
      End While

      Dim childCaption As String
      For i = 1 To count
        childCaption = CloseWindowByCaption(children(i), caption)
        childCaption = Trim(childCaption)
        If Len(childCaption) Then Exit For
      Next

      CloseWindowByCaption = childCaption
    End Function

    ''' <summary>
    ''' Toolbar is placed at the first window of the 6696 class reached. That exit ends the walk
    ''' only if the window's text is non-blank.
    ''' </summary>
    Private Function ArrangeViewerWindows(ByRef hWnd As IntPtr) As String
      Dim className As String
      Dim length As Integer
      Dim child As IntPtr
      Dim children() As IntPtr
      Dim waitResult As Integer
      Dim n, count As Short

      On Error Resume Next

      Dim rect As RECT

      length = 256
      className = Space(255)
      length = GetClassName(hWnd, className, length)
      className = Strings.Left(className, length)

      ArrangeViewerWindows = MyGetWindowText(hWnd)

      If className = StringData.StringTable.GetString(6696) Then
        ' Toolbar is laid over the top 36 pixels of PdfBrowser with the same left edge and
        ' width.
        Me.Toolbar.Top = Me.PdfBrowser.Top
        Me.Toolbar.Left = Me.PdfBrowser.Left
        Me.Toolbar.Width = Me.PdfBrowser.Width
        Me.Toolbar.Height = 36
        Me.Toolbar.Visible = True
        done = True
        Exit Function
      End If

      If className = StringData.StringTable.GetString(6726) Then
        Exit Function
      End If

      If className = StringData.StringTable.GetString(6774) Then
        Exit Function
      End If

      ' For iReaderVersion 7 the key goes once per walk, guarded by done, and only to a window of
      ' non-zero height. For other versions it goes to every matching window of non-zero height,
      ' with no guard.
      If className = StringData.StringTable.GetString(6814) Then
        If iReaderVersion = 7 Then
          If done = False Then
            If ArrangeViewerWindows = StringData.StringTable.GetString(6838) Then
              GetWindowRect(hWnd, rect)
              ' Height from GetWindowRect in screen pixels. For example, top 100 and bottom 136
              ' give 36.
              n = rect.Bottom - rect.TOP
              If n <> 0 Then
                PostMessage(hWnd, WM_KEYDOWN, 119, 0)
                waitResult = WaitForSingleObject(hWnd, INFINITE)
                done = True
              End If
            End If
          End If
        Else
          If ArrangeViewerWindows = StringData.StringTable.GetString(6868) Or ArrangeViewerWindows = StringData.StringTable.GetString(6900) Then
            GetWindowRect(hWnd, rect)
            n = rect.Bottom - rect.TOP
            If n <> 0 Then
              PostMessage(hWnd, WM_KEYDOWN, 119, 0)
              waitResult = WaitForSingleObject(hWnd, INFINITE)
            End If
          End If
        End If

        If ArrangeViewerWindows = StringData.StringTable.GetString(6938) AndAlso iReaderVersion < 8 Then
          Exit Function
        End If

        If ArrangeViewerWindows = StringData.StringTable.GetString(6962) AndAlso iReaderVersion = 8 Then
          Exit Function
        End If

        ' Windows with any of these three captions get WM_CLOSE posted, and the walk still
        ' continues into their children.
        If ArrangeViewerWindows = StringData.StringTable.GetString(6992) Or ArrangeViewerWindows = StringData.StringTable.GetString(7024) Or ArrangeViewerWindows = StringData.StringTable.GetString(7060) Then
          PostMessage(hWnd, WM_CLOSE, 0, 0)
        ElseIf iReaderVersion = 7 AndAlso ArrangeViewerWindows = StringData.StringTable.GetString(7098) Then
          GetWindowRect(hWnd, rect)
          n = rect.RIGHT - rect.LEFT
          ' This 36 is the same value given to Toolbar's height above. n is reused to hold
          ' YnH6SF46SB's result.
          If n = 36 Then
            n = YnH6SF46SB(hWnd, 0)
          End If
        End If
      End If

      count = 0

      child = fN969p5AKi(hWnd, 5)
      While child.ToInt32 <> 0
        count += 1
        ReDim Preserve children(count)
        children(count) = child
        child = fN969p5AKi(child, 2)
      End While

      Dim childCaption As String
      ' n is reused as the loop index, which overwrites whatever the branches above left in it.
      For n = 1 To count
        childCaption = ArrangeViewerWindows(children(n))
        childCaption = Trim(childCaption)
        If Len(childCaption) Then Exit For
      Next

      ArrangeViewerWindows = childCaption
    End Function

    ''' <summary>
    ''' In the two flag branches, modes 0, 1 and 2 map to fixed entries. Any other mode leaves keys
    ''' as Nothing, so only the prefix is sent. The tree branch appends mode's digits instead, so
    ''' mode 2 sends the prefix followed by 2.
    ''' </summary>
    Private Function SendViewKeys(ByRef hWnd As IntPtr, ByRef mode As Integer) As String
      Dim className As String
      Dim length As Integer
      Dim child As IntPtr
      Dim children() As IntPtr
      Dim i, count As Short

      On Error Resume Next

      Dim childCaption As String
      Dim keys As String

      length = 256
      className = Space(255)
      length = GetClassName(hWnd, className, length)
      className = Strings.Left(className, length)

      SendViewKeys = MyGetWindowText(hWnd)

      ' SendKeys goes to the window with input focus, so PdfBrowser is focused first. In this
      ' branch and the next, keys are sent on the first call and the walk never recurses.
      ' YysqsCl9B6 wins if both flags are set.
      If YysqsCl9B6 Then
        Me.PdfBrowser.Focus()
        Select Case mode
          Case 0 : keys = StringData.StringTable.GetString(7128)
          Case 1 : keys = StringData.StringTable.GetString(7134)
          Case 2 : keys = StringData.StringTable.GetString(7140)
        End Select
        SendKeys.SendWait(StringData.StringTable.GetString(7146) & keys)
        Exit Function
      End If

      If GZTqR0NupA Then
        Me.PdfBrowser.Focus()
        Select Case mode
          Case 0 : keys = StringData.StringTable.GetString(7152)
          Case 1 : keys = StringData.StringTable.GetString(7158)
          Case 2 : keys = StringData.StringTable.GetString(7164)
        End Select
        SendKeys.SendWait(StringData.StringTable.GetString(7170) & keys)
        Exit Function
      End If

      ' SendKeys.Send returns without waiting for the keys to be handled, unlike SendWait above.
      ' No focus change is made here, so the keys go to whichever window has focus.
      If className = StringData.StringTable.GetString(7176) Then
        ' Nothing stops the walk after a send, so each matching window reached triggers its own
        ' send.
        If iReaderVersion = 7 Then
          If SendViewKeys = StringData.StringTable.GetString(7200) Then
            SendKeys.Send(StringData.StringTable.GetString(7230) & mode.ToString)
          End If
        Else
          If SendViewKeys = StringData.StringTable.GetString(7236) Or SendViewKeys = StringData.StringTable.GetString(7268) Then
            SendKeys.Send(StringData.StringTable.GetString(7306) & mode.ToString)
          End If
        End If

        If className = StringData.StringTable.GetString(7312) Then
          Exit Function
        End If

        If className = StringData.StringTable.GetString(7360) AndAlso SendViewKeys = StringData.StringTable.GetString(7384) Then
          Exit Function
        End If

        If SendViewKeys = StringData.StringTable.GetString(7420) AndAlso iReaderVersion < 8 Then
          Exit Function
        End If

        If SendViewKeys = StringData.StringTable.GetString(7444) AndAlso iReaderVersion = 8 Then
          Exit Function
        End If
      End If

      count = 0

      child = fN969p5AKi(hWnd, 5)
      While child.ToInt32 <> 0
        count += 1
        ReDim Preserve children(count)
        children(count) = child
        child = fN969p5AKi(child, 2)
      End While

      For i = 1 To count
        childCaption = SendViewKeys(children(i), mode)
        childCaption = Trim(childCaption)
        If Len(childCaption) Then Exit For
      Next

      SendViewKeys = childCaption
    End Function

    ''' <summary>
    ''' Stores the page count in m_TotalPDFPages from the text of a window of either of two classes.
    ''' From version 8 up, the window is picked by width and its whole text is converted. Below 8,
    ''' the text must contain the 7612 entry, and the number is read after the last occurrence of
    ''' the 7618 entry.
    ''' </summary>
    Private Function ReadPageCount(ByRef hWnd As IntPtr) As String
      Dim className As String
      Dim length As Integer
      Dim child As IntPtr
      Dim children() As IntPtr
      Dim n, count As Integer
      Dim rect As RECT

      ' Starts empty, so a window with no children returns an empty string rather than Nothing.
      Dim childCaption As String = ""
      children = Nothing

      On Error Resume Next

      length = 256
      className = Space(255)
      length = GetClassName(hWnd, className, length)
      className = Strings.Left(className, length)

      ReadPageCount = MyGetWindowText(hWnd)

      If className = StringData.StringTable.GetString(7474) Then
        If iReaderVersion = 4 OrElse iReaderVersion = 5 Then
          If ReadPageCount = StringData.StringTable.GetString(7498) Then Exit Function
        ElseIf iReaderVersion > 7 Then
          If ReadPageCount = StringData.StringTable.GetString(7520) Then Exit Function
        Else
          If ReadPageCount = StringData.StringTable.GetString(7550) Then Exit Function
        End If
      End If

      If className = StringData.StringTable.GetString(7574) OrElse className = StringData.StringTable.GetString(7586) Then
        If iReaderVersion > 7 Then
          GetWindowRect(hWnd, rect)
          n = rect.RIGHT - rect.LEFT
          ' Width in pixels, inclusive on both ends. For example, left 10 and right 40 give 30,
          ' which is in range. A window of matching class but another width goes on to its
          ' children.
          If n >= 26 AndAlso n <= 40 Then
            ' If CInt fails, the error is skipped and m_TotalPDFPages keeps its earlier value. The exit
            ' below still runs and ends the walk if the text is non-blank.
            m_TotalPDFPages = CInt(ReadPageCount)
            Exit Function
          End If
        Else
          ' InStr returns a position, and any non-zero position counts as True.
          If InStr(1, ReadPageCount, StringData.StringTable.GetString(7612)) Then
            ' Mid starts one character past where that entry last begins. For example, if it last
            ' begins at position 5 of a 7-character text, Mid returns characters 6 and 7. If CInt
            ' fails, the error is skipped and the stored count keeps its earlier value.
            m_TotalPDFPages = CInt(Mid(ReadPageCount, InStrRev(ReadPageCount, StringData.StringTable.GetString(7618)) + 1))
            Exit Function
          End If
        End If
      End If

      count = 0

      child = fN969p5AKi(hWnd, 5)
      While child.ToInt32 <> 0
        count += 1
        ReDim Preserve children(count)
        children(count) = child
        child = fN969p5AKi(child, 2)
      End While

      For n = 1 To count
        childCaption = ReadPageCount(children(n))
        childCaption = Trim(childCaption)
        ' Stops at the first child that produced non-blank text, so a page count found deeper in
        ' the tree ends the whole walk.
        If childCaption.Length > 0 Then Exit For
      Next

      ReadPageCount = childCaption
    End Function

  End Class
End Namespace
