Imports System.IO
Imports GardeVel

''' <summary>
''' Tests that drive a PDFView hosted on a shown form through opening, paging, zoom, history,
''' toolbar, printing, saving and dialog blocking, checking results through its properties and by
''' reading the reader's child windows and dialogs directly. Each test builds its own Host and
''' disposes it at the end. The assembly turns off test parallelization, so the tests run one at a
''' time; this matters because they reuse fixed temp file names and look up top-level dialogs by
''' caption.
''' </summary>
Public Class PDFViewTests

    <Fact>
    Public Sub OpenPDFShowsTheDocumentAndKeepsThePassword()
        Using host As New Host
            host.View.Password = "secret"
            Assert.True(host.View.OpenPDF(Host.Sample))
            Assert.Equal(Host.Sample, host.View.Path)
            ' The sample document has two pages, and both the paging test and the page assertions
            ' below rely on that count.
            Assert.Equal(2, host.View.PageTotal)
            Assert.Equal(1, host.View.Page)
            Assert.Equal(host.View.Handle.ToInt32, host.View.Hwnd)
            ' A version of 0 matches none of the branches the control chooses for versions 1 to
            ' 11.
            Assert.Equal(0S, host.View.ReaderVersion)
            Assert.Equal("secret", host.View.Password)
        End Using
    End Sub

    <Fact>
    Public Sub OpenPDFRefusesAMissingFileAndAnEmptyPath()
        Using host As New Host
            Dim missing = Path.Combine(Path.GetTempPath(), "no-such-file.pdf")
            Assert.False(host.View.OpenPDF(missing))
            Assert.False(host.View.OpenPDF(""))
            ' A missing file gives -1 from GetTotalPages, while PageTotal reports 0 because no
            ' document is loaded.
            Assert.Equal(-1, host.View.GetTotalPages(missing))
            Assert.Equal(0, host.View.PageTotal)
        End Using
    End Sub

    <Fact>
    Public Sub OpenPDFFromAStreamStopsAtTheHiddenExtensionAfterUnloading()
        Using host As New Host
            Assert.True(host.View.OpenPDF(Host.Sample))
            ' After a successful open, the stream overload is expected to return False, and
            ' PageTotal of 0 shows the earlier document was unloaded rather than kept.
            Assert.False(host.View.OpenPDF(New MemoryStream(File.ReadAllBytes(Host.Sample))))
            Assert.Equal(0, host.View.PageTotal)
        End Using
    End Sub

    <Fact>
    Public Sub UnloadPDFAndStopOpeningLeaveNoDocument()
        Using host As New Host
            host.View.OpenPDF(Host.Sample)
            host.View.StopOpening()
            host.View.UnloadPDF()
            Assert.Equal(0, host.View.PageTotal)
        End Using
    End Sub

    <Fact>
    Public Sub PagesMoveAndStopAtTheFirstAndLastPage()
        Using host As New Host
            host.View.OpenPDF(Host.Sample)
            host.View.SetPageNo(2)
            Assert.Equal(2, host.View.Page)
            ' On the last page NextPage leaves the page at 2, and on the first page PreviousPage
            ' leaves it at 1. Paging clamps at both ends rather than wrapping.
            host.View.NextPage()
            Assert.Equal(2, host.View.Page)
            host.View.PreviousPage()
            Assert.Equal(1, host.View.Page)
            host.View.PreviousPage()
            Assert.Equal(1, host.View.Page)
            host.View.LastPage()
            Assert.Equal(2, host.View.Page)
            host.View.FirstPage()
            Assert.Equal(1, host.View.Page)
        End Using
    End Sub

    <Fact>
    Public Sub OpenPDFGoesToThePageAndZoomAsked()
        Using host As New Host
            Assert.True(host.View.OpenPDF(Host.Sample, 2, 125S))
            Assert.Equal(2, host.View.Page)
            ' The zoom box text is compared exactly as the reader's window shows it, trailing
            ' period included.
            Assert.Equal("125%.", ZoomText(host.View))
        End Using
    End Sub

    <Fact>
    Public Sub ZoomReachesTheReaderAndLeavesThePage()
        Using host As New Host
            host.View.OpenPDF(Host.Sample, 2)
            host.View.SetZoomPct(150)
            Assert.Equal("150%.", ZoomText(host.View))
            host.View.Zoom(PDFView.ZoomType.FIT_WIDTH)
            ' A fit mode reports a ZoomPct of 0 rather than a percentage, and switching mode must
            ' not move the page.
            Assert.Equal(0S, host.View.ZoomPct)
            Assert.Equal(2, host.View.Page)
        End Using
    End Sub

    <Fact>
    Public Sub HistoryAndEventsFollowTheDocuments()
        Using host As New Host
            Dim other = Path.Combine(Path.GetTempPath(), "pdfview-other.pdf")
            ' Overwrite is allowed so a leftover copy from an earlier run does not make the copy
            ' fail.
            File.Copy(Host.Sample, other, True)
            Dim completed As New List(Of String)
            Dim navigated As New List(Of String)
            AddHandler host.View.DocumentCompleted, Sub(s, e) completed.Add(e.Url.LocalPath)
            AddHandler host.View.Navigated, Sub(s, e) navigated.Add(e.Url.LocalPath)
            host.View.OpenPDF(Host.Sample)
            host.View.OpenPDF(other)
            host.View.GoPrevious()
            ' Going back in history raises DocumentCompleted for the earlier document's path, and
            ' GoNext returns to the later one.
            Assert.Equal(Host.Sample, completed.Last)
            host.View.GoNext()
            Assert.Equal(other, completed.Last)
            host.View.SetPageNo(2)
            host.View.GoHome()
            Assert.Equal(other, completed.Last)
            ' GoHome stays on the current document but returns to page 1 after the move to page 2.
            Assert.Equal(1, host.View.Page)
            host.View.Refresh()
            ' Both events must have fired for the same documents in the same order, the refresh
            ' included.
            Assert.Equal(completed, navigated)
        End Using
    End Sub

    <Fact>
    Public Sub PageViewAndTabsDisableTheReaderAndGoHomeDisablesItAgain()
        Using host As New Host
            host.View.OpenPDF(Host.Sample)
            host.View.DisablePageView()
            Assert.False(TrackbarEnabled(host.View))
            host.View.EnablePageView()
            Assert.True(TrackbarEnabled(host.View))
            host.View.DisableTabs()
            ' DisableTabs is observed through the same first child window as DisablePageView, so
            ' either call disables it.
            Assert.False(TrackbarEnabled(host.View))
            host.View.EnableTabs()
            Assert.True(TrackbarEnabled(host.View))
            host.View.DisablePageView()
            host.View.GoHome()
            ' A page view disabled before GoHome must still be disabled after it.
            Assert.False(TrackbarEnabled(host.View))
        End Using
    End Sub

    <Fact>
    Public Sub EveryToolbarCallReturnsWithTheDocumentShown()
        Using host As New Host
            host.View.OpenPDF(Host.Sample)
            host.View.DisableToolbar()
            host.View.EnableToolbar()
            ' GetMethods returns the methods in no guaranteed order, so every call must work after
            ' any other. Dialog methods are left out because they start the blocking timers.
            For Each method In GetType(PDFView).GetMethods()
                If method.GetParameters().Length = 0 AndAlso method.DeclaringType Is GetType(PDFView) AndAlso
                   (method.Name.StartsWith("Enable") OrElse method.Name.StartsWith("Disable") OrElse method.Name.StartsWith("Close")) AndAlso
                   Not method.Name.EndsWith("Dialog") AndAlso method.Name <> "CloseToolbar" Then
                    method.Invoke(host.View, Nothing)
                End If
            Next
            Assert.Equal(1, host.View.Page)
        End Using
    End Sub

    <Fact>
    Public Sub PrintingRunsToWhatTheHostLacks()
        Using host As New Host
            host.View.OpenPDF(Host.Sample)
            ' Each of these calls is expected to return False here; PrintPDFWithDialog only has to
            ' return.
            Assert.False(host.View.PrintPDF())
            host.View.PrintPDFWithDialog()
            Assert.False(host.View.SetDefPrinter("Printer"))
            Assert.False(host.View.CloseReader())
            Assert.False(host.View.CloseAcrobat())
        End Using
    End Sub

    <Fact>
    Public Sub SaveCopyCopiesTheDocument()
        Using host As New Host
            Dim document = Path.Combine(Path.GetTempPath(), "pdfview-document.pdf")
            File.Copy(Host.Sample, document, True)
            host.View.OpenPDF(document)
            Dim copy = Path.Combine(Path.GetTempPath(), "pdfview-copy.pdf")
            File.Delete(copy)
            Assert.True(host.View.SaveCopy(copy))
            Assert.Equal(File.ReadAllBytes(Host.Sample), File.ReadAllBytes(copy))
            host.View.SaveAsDialog()

            ' From a web address, whose path keeps its capitals.
            Dim free As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
            ' Listening on port 0 makes the system pick a free port, which is read and then
            ' released so HttpListener can bind it.
            free.Start()
            Dim address = "http://127.0.0.1:" & CType(free.LocalEndpoint, Net.IPEndPoint).Port & "/"
            free.Stop()
            Using server As New Net.HttpListener
                server.Prefixes.Add(address)
                server.Start()
                ' The task answers a single request. Any path other than the exact one, capitals
                ' included, gets a 404, so a changed path makes SaveCopy fail.
                Threading.Tasks.Task.Run(
                    Sub()
                        Dim context = server.GetContext()
                        If context.Request.Url.AbsolutePath = "/Sample.pdf" Then
                            Dim bytes = File.ReadAllBytes(Host.Sample)
                            context.Response.OutputStream.Write(bytes, 0, bytes.Length)
                        Else
                            context.Response.StatusCode = 404
                        End If
                        context.Response.Close()
                    End Sub)
                ' The earlier copy is deleted so the byte comparison checks a fresh download.
                File.Delete(copy)
                Assert.True(host.View.SaveCopy(copy, address & "Sample.pdf"))
                Assert.Equal(File.ReadAllBytes(Host.Sample), File.ReadAllBytes(copy))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub SaveCopyAndDownloadRefuseWhatIsNoPDF()
        Using host As New Host
            Dim text = Path.Combine(Path.GetTempPath(), "pdfview-text.txt")
            File.WriteAllText(text, "no pdf")
            Assert.False(host.View.SaveCopy(Path.Combine(Path.GetTempPath(), "pdfview-text.pdf"), text))
            ' A file address to a missing file must make Download return False.
            Assert.False(host.View.Download(New Uri(Path.Combine(Path.GetTempPath(), "no-such-file.pdf")).AbsoluteUri, Path.Combine(Path.GetTempPath(), "pdfview-download.pdf")))
        End Using
    End Sub

    <Fact>
    Public Sub DialogBlockingClosesTheReadersDialogsWhileOn()
        Using host As New Host
            host.View.OpenPDF(Host.Sample)
            host.View.DisablePrintDialog()
            host.View.DisableSaveDialog()
            host.View.DisableSaveAsDialog()
            ' Pumping lets the blocking timers tick so any reader dialog with these captions is
            ' closed.
            host.Pump(300)
            Assert.False(DialogOpen("Print"))
            Assert.False(DialogOpen("Save a Copy"))
            Assert.False(DialogOpen("Save As"))
            host.View.EnablePrintDialog()
            host.View.EnableSaveDialog()
            host.View.EnableSaveAsDialog()
            ' With blocking turned off, the document is opened again and the pump gives the
            ' dialogs time to appear; all three are then expected to stay open.
            host.View.OpenPDF(Host.Sample)
            host.Pump(300)
            Assert.True(DialogOpen("Print"))
            Assert.True(DialogOpen("Save a Copy"))
            Assert.True(DialogOpen("Save As"))
        End Using
    End Sub
End Class
