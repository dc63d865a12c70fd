Namespace GardeVel
    Partial Public Class PDFView
        Inherits UserControl

        Private YysqsCl9B6 As Boolean
        Private j As Byte
        Private k As Byte

        Public Function CloseAcrobat() As Boolean
            On Error Resume Next
            Dim fhWnd As IntPtr
            Dim strFindWindow As String
            Dim ReturnValue As Integer
            strFindWindow = vbNullString
            ' The three class names are tried in order and the first non-zero handle wins. Later
            ' names are searched only when earlier ones find nothing.
            fhWnd = FindWindow(strFindWindow, ".A&crobat")
            If fhWnd.ToInt32 = 0 Then
                strFindWindow = vbNullString
                fhWnd = FindWindow(strFindWindow, ".B&rowseUIWndClass")
                If fhWnd.ToInt32 = 0 Then
                    strFindWindow = vbNullString
                    fhWnd = FindWindow(strFindWindow, "Acrobat:mainFrame")
                End If
            End If
            If fhWnd.ToInt32 = 0 Then
                CloseAcrobat = False
                Exit Function
            End If
            ' The result comes only from the second call; the first call's return value is
            ' overwritten.
            ReturnValue = SendMessage(fhWnd, WM_CLOSE, 0, CStr(0))
            ReturnValue = SendMessage(fhWnd, WM_DESTROY, 0, CStr(0))
            ' A zero return is reported as success.
            If ReturnValue = 0 Then
                CloseAcrobat = True
            Else
                CloseAcrobat = False
            End If
        End Function

        Public Function CloseReader() As Boolean
            On Error Resume Next
            Dim fhWnd As IntPtr
            Dim ReturnValue As Integer
            Dim rockstars() As System.Diagnostics.Process
            Dim rockstar As System.Diagnostics.Process
            ' iReaderVersion picks the window name to search for; 6, 7 and 8 use the same one.
            Select Case iReaderVersion
                Case 4
                    fhWnd = FindWindow("ACROBAT READ", vbNullString)
                Case 5
                    fhWnd = FindWindow("Reader:mainFrame", vbNullString)
                Case 6, 7
                    fhWnd = FindWindow("AcrobatSDIWindow", vbNullString)
                Case 8
                    fhWnd = FindWindow("AcrobatSDIWindow", vbNullString)
                Case Else
                    fhWnd = FindWindow("ACROREAD/AcrobatSDIWindow", vbNullString)
            End Select
            If fhWnd.ToInt32 = 0 Then
                CloseReader = False
                Exit Function
            End If
            ReturnValue = SendMessage(fhWnd, WM_CLOSE, 0, CStr(0))
            ReturnValue = SendMessage(fhWnd, WM_DESTROY, 0, CStr(0))
            ' Above 7, every process with this name is killed, not just the one owning the window
            ' found. This is reached only when a window was found.
            If iReaderVersion > 7 Then
                rockstars = System.Diagnostics.Process.GetProcessesByName("ACRORd32")
                ' If Kill throws, for example because the process has already exited, On Error
                ' Resume Next moves on to the next process.
                For Each rockstar In rockstars
                    rockstar.Kill()
                Next
            End If
            ' The result ignores the kills and reflects only the second call above.
            If ReturnValue = 0 Then
                CloseReader = True
            Else
                CloseReader = False
            End If
        End Function

        Private Function FileExists(ByVal fileName As String) As Boolean
            On Error Resume Next
            ' File.Exists returns False for Nothing, an empty string or an invalid path rather
            ' than throwing.
            If System.IO.File.Exists(fileName) = True Then
                FileExists = True
            Else
                FileExists = False
            End If
        End Function

        Private Function TextBeforeDash(ByRef text As String) As String
            On Error Resume Next
            Dim dashPos As Integer
            ' Only the first dash counts: "5.0-12-a" gives "5.0". A leading dash gives "", and
            ' text without a dash is returned unchanged.
            dashPos = InStr(text, "-")
            If dashPos > 0 Then
                TextBeforeDash = Strings.Left(text, dashPos - 1)
            Else
                TextBeforeDash = text
            End If
        End Function

        Private Function SetStartPage(ByRef hwnd As IntPtr, ByRef StartPage As Integer) As String
            On Error Resume Next
            Dim szClsName As String
            Dim nameLen As Integer = 256
            Dim hwndChild As IntPtr
            Dim childCount As Short
            Dim aryhwnds() As IntPtr

            szClsName = Space(255)
            ' The result is trimmed to the returned length so the padding spaces are not compared
            ' against class names.
            nameLen = GetClassName(hwnd, szClsName, nameLen)
            szClsName = Strings.Left(szClsName, nameLen)

            SetStartPage = MyGetWindowText(hwnd)
            ' An AVL_AVView subtree is never searched. Neither is a Static window reading
            ' "Document modified".
            If szClsName = "AVL_AVView" Then Exit Function
            If szClsName = "Static" Then
                If SetStartPage = "Document modified" Then Exit Function
            End If

            ' For 9 the caption checks are skipped, so AVL_AVPageView always goes on to the test
            ' below.
            If iReaderVersion <> 9 Then
                If szClsName = "AVL_AVPageView" Then
                    Select Case iReaderVersion
                        Case 8, 10, 11 'AR9
                            If SetStartPage = "Adobe PDF Document" Then Exit Function
                        Case 6, 7 'AR7/8
                            If SetStartPage = "PDF Document" Then Exit Function
                        Case 4, 5 'AR4/5
                            If SetStartPage = "PDFDOC" Then Exit Function
                        Case 1, 2, 3 'AR1/2/3
                            If SetStartPage = "PDFDOC" Then Exit Function
                    End Select
                End If
            End If

            Dim recRectangle As RECT
            Dim i As Integer
            Dim strStartPage As String
            If szClsName = "AVL_AVPageView" Then
                GetWindowRect(hwnd, recRectangle)
                i = recRectangle.RIGHT - recRectangle.LEFT

                ' Only a window whose two rectangle fields differ by exactly 60 takes the start
                ' page; any other AVL_AVPageView falls through to its children.
                If i = 60 Then
                    strStartPage = CStr(StartPage)
                    ' The same three-call sequence is used in every branch that sets the page, and
                    ' each branch exits right after it, so at most one window per call is changed.
                    SendMessage(hwnd, WM_SETTEXT, 0, strStartPage)
                    PostMessage(hwnd, WM_KEYDOWN, 13, 0)
                    i = WaitForSingleObject(hwnd, INFINITE)
                    Exit Function
                End If
            ElseIf szClsName = "msctls_trackbar32" Then
                If InStr(SetStartPage, "Document") <> 0 Then
                    strStartPage = CStr(StartPage)
                    SendMessage(hwnd, WM_SETTEXT, 0, strStartPage)
                    PostMessage(hwnd, WM_KEYDOWN, 13, 0)
                    i = WaitForSingleObject(hwnd, INFINITE)
                    Exit Function
                End If
            ElseIf szClsName = "msctls_statusbar32" OrElse szClsName = "AVL_AVRenderView" Then
                If iReaderVersion = 8 Then
                    GetWindowRect(hwnd, recRectangle)
                    i = recRectangle.RIGHT - recRectangle.LEFT
                    ' For 8 the accepted difference is 26 to 40 inclusive.
                    If i >= 26 AndAlso i <= 40 Then
                        strStartPage = CStr(StartPage)
                        SendMessage(hwnd, WM_SETTEXT, 0, strStartPage)
                        PostMessage(hwnd, WM_KEYDOWN, 13, 0)
                        i = WaitForSingleObject(hwnd, INFINITE)
                        Exit Function
                    End If
                ElseIf iReaderVersion = 9 Then
                    ' j is a field, so the count carries across recursive calls and across
                    ' separate walks. Only the fifth match acts, and j is reset only when that
                    ' happens.
                    j += 1
                    If j = 5 Then
                        strStartPage = CStr(StartPage)
                        SendMessage(hwnd, WM_SETTEXT, 0, strStartPage)
                        PostMessage(hwnd, WM_KEYDOWN, 13, 0)
                        i = WaitForSingleObject(hwnd, INFINITE)
                        j = 0
                        Exit Function
                    End If
                ElseIf iReaderVersion > 9 Then
                    ' Here the second matching window acts. This shares the j count with the case
                    ' above.
                    j += 1
                    If j = 2 Then
                        strStartPage = CStr(StartPage)
                        SendMessage(hwnd, WM_SETTEXT, 0, strStartPage)
                        PostMessage(hwnd, WM_KEYDOWN, 13, 0)
                        i = WaitForSingleObject(hwnd, INFINITE)
                        j = 0
                        Exit Function
                    End If
                Else
                    If InStr(1, SetStartPage, "PAGE_CAPTION", vbBinaryCompare) <> 0 Then
                        strStartPage = CStr(StartPage)
                        SendMessage(hwnd, WM_SETTEXT, 0, strStartPage)
                        PostMessage(hwnd, WM_KEYDOWN, 13, 0)
                        i = WaitForSingleObject(hwnd, INFINITE)
                        Exit Function
                    End If
                End If
            End If
            childCount = 0
            hwndChild = fN969p5AKi(hwnd, 5)
            Do While hwndChild.ToInt32 <> 0
                childCount = childCount + 1
                ' Children are stored from index 1, and index 0 is never used. The loop below runs
                ' 1 To childCount, so it walks the siblings in the order they were found.
                ReDim Preserve aryhwnds(childCount)
                aryhwnds(childCount) = hwndChild
                hwndChild = fN969p5AKi(hwndChild, 2)
            Loop
            Dim strPageCaption As String
            ' Below 8, the walk stops at the first child that returns a non-blank string. From 8
            ' up, it stops there only when YysqsCl9B6 is True; otherwise every child is visited
            ' and the last child's string is returned, even if it is blank.
            For i = 1 To childCount
                strPageCaption = SetStartPage(aryhwnds(i), StartPage)
                strPageCaption = Trim(strPageCaption)
                If Len(strPageCaption) Then
                    If iReaderVersion < 8 Then
                        Exit For
                    Else
                        If YysqsCl9B6 = True Then
                            Exit For
                        End If
                    End If
                End If
            Next
            ' With no children the loop never runs, so this returns Nothing rather than the string
            ' read above for this window.
            SetStartPage = strPageCaption
        End Function

        Private Function SetStartPageAtDot(ByRef hwnd As IntPtr, ByRef StartPage As Short) As String
            Dim aryhwnds() As IntPtr
            Dim strPageCaption As String
            On Error Resume Next
            Dim szClsName As String
            Dim nameLen As Integer = 256
            Dim hwndChild As IntPtr

            szClsName = Space(255)
            nameLen = GetClassName(hwnd, szClsName, nameLen)
            szClsName = Strings.Left(szClsName, nameLen)

            SetStartPageAtDot = MyGetWindowText(hwnd)
            If szClsName = "AVL_AVView" Then Exit Function
            If szClsName = "Static" Then
                If SetStartPageAtDot = "Document modified" Then Exit Function
            End If

            ' Unlike SetStartPage, 10 and 11 are tested here but match no case, so they behave
            ' like 9.
            If iReaderVersion < 9 Then
                If szClsName = "AVL_AVPageView" Then
                    Select Case iReaderVersion
                        Case 8 'AR9
                            If SetStartPageAtDot = "Adobe PDF Document" Then Exit Function
                        Case 6, 7 'AR7/8
                            If SetStartPageAtDot = "PDF Document" Then Exit Function
                        Case 4, 5 'AR4/5
                            If SetStartPageAtDot = "PDFDOC" Then Exit Function
                        Case 1, 2, 3 'AR1/2/3
                            If SetStartPageAtDot = "PDFDOC" Then Exit Function
                    End Select
                End If
            End If

            Dim i As Integer
            Dim childCount As Short
            If szClsName = "AVL_AVPageView" OrElse szClsName = "msctls_trackbar32" OrElse szClsName = "PAGE_CLASS" Then
                ' Only a caption ending in "." triggers the page set, e.g. "Page 3 of 10." but not
                ' "Page 3 of 10".
                If Strings.Right(SetStartPageAtDot, 1) = "." Then  'a problem in Acrobat 7 (heading with a "dot", 20080508)
                    Dim strStartPage As String = CStr(StartPage)
                    SendMessage(hwnd, WM_SETTEXT, 0, strStartPage)
                    PostMessage(hwnd, WM_KEYDOWN, 13, 0)
                    i = WaitForSingleObject(hwnd, INFINITE)
                    Exit Function
                End If
            End If

            childCount = 0
            hwndChild = fN969p5AKi(hwnd, 5)
            Do While hwndChild.ToInt32 <> 0
                childCount = childCount + 1
                ReDim Preserve aryhwnds(childCount)
                aryhwnds(childCount) = hwndChild
                hwndChild = fN969p5AKi(hwndChild, 2)
            Loop
            For i = 1 To childCount
                strPageCaption = SetStartPageAtDot(aryhwnds(i), StartPage)
                strPageCaption = Trim(strPageCaption)
                ' This stops at the first child returning non-blank text, whatever iReaderVersion is.
                If Len(strPageCaption) Then Exit For
            Next
            SetStartPageAtDot = strPageCaption
        End Function

        Private Function EnableStatusWindows(ByRef hwnd As IntPtr, ByRef StartPage As Short) As String
            On Error Resume Next
            Dim szClsName As String
            Dim nameLen As Integer = 256
            Dim hwndChild As IntPtr
            Dim childCount As Short
            Dim aryhwnds() As IntPtr

            szClsName = Space(255)
            nameLen = GetClassName(hwnd, szClsName, nameLen)
            szClsName = Strings.Left(szClsName, nameLen)

            EnableStatusWindows = MyGetWindowText(hwnd)

            ' Reaching the page view resets the shared counter and ends this branch without
            ' descending.
            If szClsName = "AVL_AVPageView" Then
                k = 0
                Exit Function
            End If

            If szClsName = "Static" Then Exit Function

            If iReaderVersion < 9 AndAlso szClsName = "AVL_AVView" Then
                Select Case iReaderVersion
                    Case 4, 5
                        If EnableStatusWindows = "PDFDOC" Then Exit Function
                    Case 8
                        If EnableStatusWindows = "Adobe PDF Document" Then Exit Function
                    Case Else
                        If EnableStatusWindows = "PDFDOC" Then Exit Function
                End Select
            ElseIf szClsName = "msctls_statusbar32" Then
                ' k is shared with the trackbar branch and reset by AVL_AVPageView. The fourth
                ' status bar counted since the last reset is skipped, and so is its subtree.
                k += 1
                If k >= 4 Then
                    k = 0
                    Exit Function
                End If
            End If

            Dim i As Integer
            If szClsName = "msctls_trackbar32" Then 'the status of "set start page" of AR4.0 is showed on a Toolbar.
                ' Every trackbar raises k, but only the one arriving when k is 2 is left alone,
                ' e.g. the second trackbar after a reset.
                k += 1
                If k <> 2 Then
                    i = YnH6SF46SB(hwnd, StartPage)
                End If
            ElseIf szClsName = "msctls_statusbar32" Then
                i = YnH6SF46SB(hwnd, StartPage)
            ElseIf szClsName = "AVL_AVRenderView" Then 'for adobe acrobat 5.0
                ' Only these three exact strings act; any other text, even with different spacing,
                ' falls through.
                If EnableStatusWindows = "There is no previous page" Or EnableStatusWindows = "Next page: (1 of 2)" Or EnableStatusWindows = "Next View" Then
                    i = YnH6SF46SB(hwnd, StartPage)
                End If
            End If

            childCount = 0
            hwndChild = fN969p5AKi(hwnd, 5)
            Do While hwndChild.ToInt32 <> 0
                childCount = childCount + 1
                ReDim Preserve aryhwnds(childCount)
                aryhwnds(childCount) = hwndChild
                hwndChild = fN969p5AKi(hwndChild, 2)
            Loop
            Dim strPageCaption As String
            For i = 1 To childCount
                strPageCaption = EnableStatusWindows(aryhwnds(i), StartPage)
                strPageCaption = Trim(strPageCaption)
                If Len(strPageCaption) Then Exit For
            Next
            EnableStatusWindows = strPageCaption
        End Function

        Private Function EnablePageWindows(ByRef hwnd As IntPtr, ByRef StartPage As Short, ByVal enableNextPage As Boolean) As String
            On Error Resume Next
            Dim szClsName As String
            Dim nameLen As Integer = 256
            Dim hwndChild As IntPtr
            Dim childCount As Short
            Dim aryhwnds() As IntPtr

            szClsName = Space(255)
            nameLen = GetClassName(hwnd, szClsName, nameLen)
            szClsName = Strings.Left(szClsName, nameLen)
            EnablePageWindows = MyGetWindowText(hwnd)
            Dim i As Integer
            ' Trackbars are acted on before any early exit, so they are handled even when their
            ' text would otherwise stop the walk.
            If szClsName = "msctls_trackbar32" Then
                i = YnH6SF46SB(hwnd, StartPage)
            ElseIf iReaderVersion < 8 Then
                If szClsName = "msctls_statusbar32" And EnablePageWindows = "Page Freeze" Then
                    i = YnH6SF46SB(hwnd, StartPage)
                End If
                If szClsName = "AVL_AVRenderView" And EnablePageWindows = "PAGE_CAPTION" Then
                    ' The mapping is inverted: True passes 0, False passes 1.
                    If enableNextPage Then
                        i = YnH6SF46SB(hwnd, 0)
                    Else
                        i = YnH6SF46SB(hwnd, 1)
                    End If
                End If
            Else
                If szClsName = "msctls_statusbar32" And EnablePageWindows = "Page Freeze" Then
                    i = YnH6SF46SB(hwnd, StartPage)
                End If
                If szClsName = "AVL_AVRenderView" And EnablePageWindows = "PAGE_CAPTION" Then
                    If enableNextPage Then
                        i = YnH6SF46SB(hwnd, 0)
                    Else
                        i = YnH6SF46SB(hwnd, 1)
                    End If
                End If
            End If

            If szClsName = "AVL_AVView" Then
                Exit Function
            End If

            If szClsName = "Static" Then
                If EnablePageWindows = "Document modified" Then Exit Function
            End If

            If szClsName = "AVL_AVPageView" Then
                Select Case iReaderVersion
                    Case 4, 5 'AR4/5
                        If EnablePageWindows = "PDFDOC" Then Exit Function
                    ' This covers every value above 7, including 10 and 11.
                    Case Is > 7
                        If EnablePageWindows = "Adobe PDF Document" Then Exit Function
                    Case Else
                        If EnablePageWindows = "PDFDOC" Then Exit Function
                End Select
            End If

            childCount = 0
            hwndChild = fN969p5AKi(hwnd, 5)
            Do While hwndChild.ToInt32 <> 0
                childCount = childCount + 1
                ReDim Preserve aryhwnds(childCount)
                aryhwnds(childCount) = hwndChild
                hwndChild = fN969p5AKi(hwndChild, 2)
            Loop
            Dim strPageCaption As String
            For i = 1 To childCount
                strPageCaption = EnablePageWindows(aryhwnds(i), StartPage, enableNextPage)
                strPageCaption = Trim(strPageCaption)
                If Len(strPageCaption) Then Exit For
            Next
            EnablePageWindows = strPageCaption
        End Function
    End Class
End Namespace
