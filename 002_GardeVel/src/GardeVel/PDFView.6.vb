Namespace GardeVel
  Partial Public Class PDFView
    Inherits UserControl

    ''' <summary>
    ''' ReadPageCount writes the parsed page count here. The value is left unchanged when no window
    ''' qualifies or the conversion fails.
    ''' </summary>
    Private LWr6YrfLFF As Integer
    Private GZTqR0NupA As Boolean

    Private Function HideToolbarWindows(ByRef hWnd As IntPtr, ByVal disable As Boolean) As String
      Dim className As String
      Dim length As Integer
      Dim child As IntPtr
      Dim children() As IntPtr
      Dim i, count As Integer

      Dim childCaption As String = ""
      children = Nothing

      ' Any failing call skips to the next statement, so a bad handle gives an empty or partial
      ' result instead of an exception.
      On Error Resume Next

      length = 256
      className = Space(255)
      ' The returned length trims the padded buffer. A zero length leaves className empty.
      length = wXn66CoQ2b(hWnd, className, length)
      className = Strings.Left(className, length)

      ' The window's own text goes into the return value first because the tests below compare
      ' against it. It is returned only on an early exit. Otherwise the first non-blank child
      ' result replaces it. A non-blank return makes each caller up the chain stop its child loop,
      ' so an early exit on a window with text ends the whole walk.
      HideToolbarWindows = osX6mbhY70(hWnd)

      If className = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(6074) Then
        ' Values 4 and 5, values above 7, and all other values each stop descending on a different
        ' text.
        If znWqnVivB9 = 4 OrElse znWqnVivB9 = 5 Then
          If HideToolbarWindows = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(6098) Then Exit Function
        ElseIf znWqnVivB9 > 7 Then
          If HideToolbarWindows = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(6120) Then Exit Function
        Else
          If HideToolbarWindows = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(6150) Then Exit Function
        End If
      End If

      ' Values below 8 use the first pair of class and text tests, and 8 or above use the second.
      If znWqnVivB9 < 8 Then
        If className = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(6174) And HideToolbarWindows = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(6198) Then
          COS6qTIWnL(hWnd, 16, 0, 0)
        End If
        If className = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(6220) And HideToolbarWindows = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(6244) Then
          ' When disable is True, 0 is passed; when it is False, 1 is passed.
          If disable Then
            i = YnH6SF46SB(hWnd, 0)
          Else
            i = YnH6SF46SB(hWnd, 1)
          End If
        End If
      Else
        If className = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(6276) And HideToolbarWindows = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(6300) Then
          COS6qTIWnL(hWnd, 16, 0, 0)
        End If
        If className = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(6332) And HideToolbarWindows = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(6356) Then
          If disable Then
            i = YnH6SF46SB(hWnd, 0)
          Else
            i = YnH6SF46SB(hWnd, 1)
          End If
        End If
      End If

      ' Handles are collected before any recursion, from index 1 with slot 0 unused. With no
      ' children, the array stays Nothing, the loop below does not run, and an empty string is
      ' returned.
      count = 0
      child = fN969p5AKi(hWnd, 5)
      While child.ToInt32 <> 0
        count += 1
        ReDim Preserve children(count)
        children(count) = child
        child = fN969p5AKi(child, 2)
      End While

      For i = 1 To count
        childCaption = HideToolbarWindows(children(i), disable)
        childCaption = Trim(childCaption)
        ' Stopping at the first non-blank result means later siblings and their subtrees are never
        ' visited.
        If childCaption.Length > 0 Then Exit For
      Next

      HideToolbarWindows = childCaption
    End Function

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
      length = wXn66CoQ2b(hWnd, className, length)
      className = Strings.Left(className, length)

      SetWindowEnabled = osX6mbhY70(hWnd)

      If className = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(6388) AndAlso SetWindowEnabled = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(6412) Then
        i = YnH6SF46SB(hWnd, enabled)
        Exit Function
      End If

      If className = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(6446) Then
        If SetWindowEnabled = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(6470) Then
          i = YnH6SF46SB(hWnd, enabled)
        End If
        ' When znWqnVivB9 is above 8, neither stop applies, so the walk continues into this
        ' window's children.
        If SetWindowEnabled = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(6494) AndAlso znWqnVivB9 < 8 Then
          Exit Function
        End If
        If SetWindowEnabled = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(6518) AndAlso znWqnVivB9 = 8 Then
          Exit Function
        End If
      End If

      ' If there are no children, the result is Nothing instead of an empty string, because
      ' childCaption is never assigned.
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
        ' Len converts to True only when non-zero, so a Nothing or blank result does not stop the
        ' loop.
        If Len(childCaption) Then Exit For
      Next

      SetWindowEnabled = childCaption
    End Function

    Private Function SetWindowEnabledByCaption(ByRef hWnd As IntPtr, ByRef enabled As Short, ByRef caption As String) As String
      Dim className As String
      Dim length As Integer
      Dim child As IntPtr
      Dim children() As IntPtr
      Dim childCaption As String
      Dim i As Integer

      On Error Resume Next

      length = 256
      className = Space(255)
      length = wXn66CoQ2b(hWnd, className, length)
      className = Strings.Left(className, length)

      SetWindowEnabledByCaption = osX6mbhY70(hWnd)

      ' A window of this class stops the walk into its subtree before any caption test.
      If className = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(6548) Then
        Exit Function
      End If

      If className = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(6596) AndAlso SetWindowEnabledByCaption = caption Then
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
        childCaption = SetWindowEnabledByCaption(children(i), enabled, caption)
        childCaption = Trim(childCaption)
        If Len(childCaption) Then Exit For
      Next

      SetWindowEnabledByCaption = childCaption
    End Function

    Private Function CloseWindowByCaption(ByRef hWnd As IntPtr, ByRef caption As String) As String
      Dim className As String
      Dim length As Integer
      Dim child As IntPtr
      Dim children() As IntPtr
      Dim i As Short

      On Error Resume Next

      length = 256
      className = Space(255)
      length = wXn66CoQ2b(hWnd, className, length)
      className = Strings.Left(className, length)

      CloseWindowByCaption = osX6mbhY70(hWnd)

      ' The whole window text must equal caption. A matching window is not searched further.
      If className = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(6622) AndAlso CloseWindowByCaption = caption Then
        COS6qTIWnL(hWnd, 16, 0, 0)
        Exit Function
      End If

      ' Windows of this class are not searched into.
      If className = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(6648) Then Exit Function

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

    Private Function ArrangeViewerWindows(ByRef hWnd As IntPtr) As String
      Dim className As String
      Dim length As Integer
      Dim child As IntPtr
      Dim children() As IntPtr
      Dim waitResult As Integer
      Dim n, count As Short

      On Error Resume Next

      Dim done As Boolean
      Dim rect As UF0yMy2mMZfuKhfJaC

      length = 256
      className = Space(255)
      length = wXn66CoQ2b(hWnd, className, length)
      className = Strings.Left(className, length)

      ArrangeViewerWindows = osX6mbhY70(hWnd)

      If className = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(6696) Then
        ' Q3ERwkVcuN is laid over the top 36 pixels of AwVRXpPR9p with the same left edge and
        ' width.
        Me.Q3ERwkVcuN.Top = Me.AwVRXpPR9p.Top
        Me.Q3ERwkVcuN.Left = Me.AwVRXpPR9p.Left
        Me.Q3ERwkVcuN.Width = Me.AwVRXpPR9p.Width
        Me.Q3ERwkVcuN.Height = 36
        Me.Q3ERwkVcuN.Visible = True
        done = True
        Exit Function
      End If

      If className = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(6726) Then
        Exit Function
      End If

      If className = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(6774) Then
        Exit Function
      End If

      If className = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(6814) Then
        If znWqnVivB9 = 7 Then
          If done = False Then
            If ArrangeViewerWindows = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(6838) Then
              Vr1paFXso(hWnd, rect)
              n = rect.ahQqcMcuA4 - rect.PBJq3sZ9CD
              ' The message and the wait run only when the difference is non-zero. The wait result
              ' is not checked.
              If n <> 0 Then
                COS6qTIWnL(hWnd, 256, 119, 0)
                waitResult = YXM6MPN1Xh(hWnd, -1)
                done = True
              End If
            End If
          End If
        Else
          If ArrangeViewerWindows = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(6868) Or ArrangeViewerWindows = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(6900) Then
            Vr1paFXso(hWnd, rect)
            n = rect.ahQqcMcuA4 - rect.PBJq3sZ9CD
            If n <> 0 Then
              COS6qTIWnL(hWnd, 256, 119, 0)
              waitResult = YXM6MPN1Xh(hWnd, -1)
            End If
          End If
        End If

        If ArrangeViewerWindows = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(6938) AndAlso znWqnVivB9 < 8 Then
          Exit Function
        End If

        If ArrangeViewerWindows = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(6962) AndAlso znWqnVivB9 = 8 Then
          Exit Function
        End If

        If ArrangeViewerWindows = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(6992) Or ArrangeViewerWindows = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(7024) Or ArrangeViewerWindows = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(7060) Then
          COS6qTIWnL(hWnd, 16, 0, 0)
        ElseIf znWqnVivB9 = 7 AndAlso ArrangeViewerWindows = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(7098) Then
          Vr1paFXso(hWnd, rect)
          n = rect.nD4qhp80lW - rect.Ir6qD5TTky
          ' This 36 is the same value given to Q3ERwkVcuN's height above. n is reused to hold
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
      ' n is reused as the loop index, so its earlier value is discarded.
      For n = 1 To count
        childCaption = ArrangeViewerWindows(children(n))
        childCaption = Trim(childCaption)
        If Len(childCaption) Then Exit For
      Next

      ArrangeViewerWindows = childCaption
    End Function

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
      length = wXn66CoQ2b(hWnd, className, length)
      className = Strings.Left(className, length)

      SendViewKeys = osX6mbhY70(hWnd)

      ' SendKeys goes to the window with input focus, so AwVRXpPR9p is focused first. In this
      ' branch and the next, keys are sent on the first call and the walk never recurses.
      ' YysqsCl9B6 wins if both flags are set.
      If YysqsCl9B6 Then
        Me.AwVRXpPR9p.Focus()
        ' A mode outside 0 to 2 leaves keys as Nothing, and the concatenation then sends only the
        ' prefix.
        Select Case mode
          Case 0 : keys = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(7128)
          Case 1 : keys = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(7134)
          Case 2 : keys = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(7140)
        End Select
        ' SendWait blocks until the keys are processed.
        SendKeys.SendWait(ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(7146) & keys)
        Exit Function
      End If

      If GZTqR0NupA Then
        Me.AwVRXpPR9p.Focus()
        Select Case mode
          Case 0 : keys = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(7152)
          Case 1 : keys = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(7158)
          Case 2 : keys = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(7164)
        End Select
        SendKeys.SendWait(ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(7170) & keys)
        Exit Function
      End If

      If className = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(7176) Then
        If znWqnVivB9 = 7 Then
          If SendViewKeys = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(7200) Then
            ' Send returns without waiting, unlike SendWait above. The mode is appended as its
            ' digits, so mode 2 adds "2".
            SendKeys.Send(ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(7230) & mode.ToString)
          End If
        Else
          If SendViewKeys = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(7236) Or SendViewKeys = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(7268) Then
            SendKeys.Send(ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(7306) & mode.ToString)
          End If
        End If

        If className = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(7312) Then
          Exit Function
        End If

        If className = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(7360) AndAlso SendViewKeys = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(7384) Then
          Exit Function
        End If

        If SendViewKeys = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(7420) AndAlso znWqnVivB9 < 8 Then
          Exit Function
        End If

        If SendViewKeys = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(7444) AndAlso znWqnVivB9 = 8 Then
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

    Private Function ReadPageCount(ByRef hWnd As IntPtr) As String
      Dim className As String
      Dim length As Integer
      Dim child As IntPtr
      Dim children() As IntPtr
      Dim n, count As Integer
      Dim rect As UF0yMy2mMZfuKhfJaC

      Dim childCaption As String = ""
      children = Nothing

      On Error Resume Next

      length = 256
      className = Space(255)
      length = wXn66CoQ2b(hWnd, className, length)
      className = Strings.Left(className, length)

      ReadPageCount = osX6mbhY70(hWnd)

      If className = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(7474) Then
        If znWqnVivB9 = 4 OrElse znWqnVivB9 = 5 Then
          If ReadPageCount = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(7498) Then Exit Function
        ElseIf znWqnVivB9 > 7 Then
          If ReadPageCount = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(7520) Then Exit Function
        Else
          If ReadPageCount = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(7550) Then Exit Function
        End If
      End If

      If className = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(7574) OrElse className = ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(7586) Then
        If znWqnVivB9 > 7 Then
          Vr1paFXso(hWnd, rect)
          n = rect.nD4qhp80lW - rect.Ir6qD5TTky
          ' The text is taken as the count only if the difference is 26 to 40 inclusive. For
          ' example, 30 qualifies and 41 does not.
          If n >= 26 AndAlso n <= 40 Then
            ' If CInt fails, the error is skipped and LWr6YrfLFF keeps its earlier value. The exit
            ' below still runs and ends the walk if the text is non-blank.
            LWr6YrfLFF = CInt(ReadPageCount)
            Exit Function
          End If
        Else
          ' InStr gives 0 when the text is absent, which converts to False.
          If InStr(1, ReadPageCount, ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(7612)) Then
            ' Parsing starts one character after the last match begins. For example, a match at
            ' position 5 in a 7-character text parses positions 6 and 7.
            LWr6YrfLFF = CInt(Mid(ReadPageCount, InStrRev(ReadPageCount, ddScdOmbu4CKMqC9vM.c20i1gCh1HOkcb2au1.dV6qlSsmgj(7618)) + 1))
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
        If childCaption.Length > 0 Then Exit For
      Next

      ReadPageCount = childCaption
    End Function

  End Class
End Namespace
