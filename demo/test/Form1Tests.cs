/*
 * Drives the demo window end to end. Each test builds a Demo on its own copy of the samples and
 * starts Form1. It presses buttons through Demo.Click and checks the dialog texts that Demo.Answer
 * collected. It also checks the view's page, path or window title, or reads back with iTextSharp's
 * PdfReader the PDF the action wrote. Tests run one at a time because Answer answers every visible
 * modal form in the process and Demo sets PDFVIEWER_SAMPLES for the whole process.
 */
using System;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using demo;
using iTextSharp.text.pdf;
using Xunit;

public class Form1Tests
{
	[Fact]
	public void StartOpensTheSampleAndTitlesTheWindow()
	{
		using (var demo = new Demo()) {
			// Start returns the texts of dialogs raised while the form loads, so an empty list
			// means the sample opened without a message.
			Assert.Empty(demo.Start());
			Assert.Equal("PDF Viewer .NET Demo  - " + demo.Sample("pdfvnet.pdf"), demo.Form.Text);
			// The copied sample has two pages, which the page-button and extraction tests rely on.
			Assert.Equal(2, demo.View.PageTotal);
		}
	}

	[Fact]
	public void StartWithoutTheSampleSaysSo()
	{
		// Leaving pdfvnet.pdf out of the copy makes the load's only dialog this message.
		using (var demo = new Demo(withDocument: false))
			Assert.Equal(new[] { "Unable to open PDF file." }, demo.Start());
	}

	[Fact]
	public void OpenShowsTheChosenFile()
	{
		using (var demo = new Demo()) {
			demo.Start();
			// The path is typed into the first text box of the dialog Button1 opens, and that file
			// is what gets shown.
			demo.Click("Button1", demo.Sample("fw9.pdf"));
			Assert.Equal("PDF Viewer .NET Demo  - " + demo.Sample("fw9.pdf"), demo.Form.Text);
			Assert.Equal(1, demo.View.PageTotal);
		}
	}

	[Fact]
	public void PrintSaysItCannotPrint()
	{
		using (var demo = new Demo()) {
			demo.Start();
			Assert.Equal(new[] { "Unable to print" }, demo.Click("Button2"));
		}
	}

	[Fact]
	public void PageButtonsMoveThroughThePagesAndHomeReturns()
	{
		using (var demo = new Demo()) {
			demo.Start();
			// Trace on the two-page sample: Button11 goes to 2, Button9 to 1, Button10 to 2,
			// Button8 to 1, and from 2 Button3 returns to 1.
			demo.Click("Button11");
			Assert.Equal(2, demo.View.Page);
			demo.Click("Button9");
			Assert.Equal(1, demo.View.Page);
			demo.Click("Button10");
			Assert.Equal(2, demo.View.Page);
			demo.Click("Button8");
			Assert.Equal(1, demo.View.Page);
			demo.Click("Button10");
			demo.Click("Button3");
			Assert.Equal(1, demo.View.Page);
		}
	}

	[Fact]
	public void ZoomAndPageAskForANumber()
	{
		using (var demo = new Demo()) {
			demo.Start();
			// Each button opens one dialog; typing 2 moves to page 2, then 150 sets the zoom box
			// to "150%." without changing the page.
			Assert.Single(demo.Click("Button6", "2"));
			Assert.Equal(2, demo.View.Page);
			Assert.Single(demo.Click("Button5", "150"));
			Assert.Equal("150%.", Reader.ZoomText(demo.View));
			Assert.Equal(2, demo.View.Page);
		}
	}

	[Fact]
	public void SaveACopyRunsToTheBrowsersMissingDialog()
	{
		using (var demo = new Demo()) {
			demo.Start();
			// Answer saw no modal dialog while Button4 ran.
			Assert.Empty(demo.Click("Button4"));
		}
	}

	[Fact]
	public void OpenStreamCopiesTheSampleAndKeepsTheTitle()
	{
		using (var demo = new Demo()) {
			demo.Start();
			demo.Click("Button12");
			// Button12 writes copy.tmp into the samples folder, and the title then equals the
			// view's Path.
			Assert.True(File.Exists(demo.Sample("copy.tmp")));
			Assert.Equal(demo.View.Path, demo.Form.Text);
		}
	}

	[Fact]
	public void FillFormListsTheValuesItSet()
	{
		using (var demo = new Demo()) {
			demo.Start();
			// All filled fields arrive as one dialog text, checked line by line after splitting on
			// newlines.
			var list = demo.Click("Button13").Single();
			Assert.Contains("Field: f1-1, Page: 1, ", list);
			Assert.Contains("VALUE: John Doe", list);
			Assert.Contains("VALUE: Mayberry, North Carolina  12345", list);
			Assert.Equal(5, list.Split('\n').Count(line => line.StartsWith("Field: c1-") && line.Contains("VALUE: Yes")));
			Assert.Equal(demo.Sample("fw9filled.pdf"), demo.View.Path);
			// A second fill reports the same text, so repeating it is stable.
			Assert.Equal(list, demo.Click("Button13").Single());
		}
	}

	[Fact]
	public void WatermarkImageDrawsTheImageOnPagesOneAndTwo()
	{
		using (var demo = new Demo()) {
			demo.Start();
			Assert.Equal(new[] { "Watermark image added to pages 1 and 2" }, demo.Click("Button14"));
			var reader = new PdfReader(demo.Sample("watermark.pdf"));
			// " Do" is the PDF operator that paints an XObject, so finding it in a page's content
			// shows the image is drawn there.
			foreach (var page in new[] { 1, 2 })
				Assert.Contains(" Do", Encoding.ASCII.GetString(reader.GetPageContent(page)));
			Assert.Equal("PDF Viewer .NET Demo  - " + demo.Sample("watermark.pdf"), demo.Form.Text);
		}
	}

	[Fact]
	public void WatermarkTextWritesThePageNumbers()
	{
		using (var demo = new Demo()) {
			demo.Start();
			Assert.Equal(new[] { "Text added to pages 1 and 2" }, demo.Click("Button15"));
			var reader = new PdfReader(demo.Sample("text.pdf"));
			Assert.Contains("This is page 1", Encoding.ASCII.GetString(reader.GetPageContent(1)));
			Assert.Contains("This is page 2", Encoding.ASCII.GetString(reader.GetPageContent(2)));
			Assert.Equal(demo.Sample("text.pdf"), demo.View.Path);
		}
	}

	[Fact]
	public void CommentsAnnotateBothPages()
	{
		using (var demo = new Demo()) {
			demo.Start();
			Assert.Equal(new[] { "Comments image added to pages 1 and 2" }, demo.Click("Button16"));
			var reader = new PdfReader(demo.Sample("comments.pdf"));
			// The first entry of page 1's Annots array is the comment, and its Contents holds the
			// page text.
			var annotation = reader.GetPageN(1).GetAsArray(PdfName.Annots).GetAsDict(0);
			Assert.Equal("This is page 1", annotation.GetAsString(PdfName.Contents).ToUnicodeString());
			Assert.Equal(demo.Sample("comments.pdf"), demo.View.Path);
		}
	}

	[Fact]
	public void AttachEmbedsTheImage()
	{
		using (var demo = new Demo()) {
			demo.Start();
			Assert.Equal(new[] { "File WATER1.JPG attached to PDF" }, demo.Click("Button17"));
			var reader = new PdfReader(demo.Sample("attach.pdf"));
			// Attachments live in the EmbeddedFiles tree under the catalog's Names dictionary.
			var names = reader.Catalog.GetAsDict(PdfName.Names).GetAsDict(PdfName.Embeddedfiles);
			Assert.NotNull(names);
			Assert.Equal(demo.Sample("attach.pdf"), demo.View.Path);
			// Attaching again while attach.pdf is on view still reports success.
			Assert.Equal(new[] { "File WATER1.JPG attached to PDF" }, demo.Click("Button17"));
		}
	}

	[Fact]
	public void ExtractTextShowsThePageOnViewAndRefusesAStream()
	{
		using (var demo = new Demo()) {
			demo.Start();
			demo.Click("Button10");
			// After Button10 moves to page 2, extraction returns only that page's text.
			var text = demo.Click("Button18").Single();
			Assert.Contains("Page 2 of 2", text);
			Assert.DoesNotContain("Page 1 of 2", text);
			// A view whose Path is "Stream Object" makes Button18 refuse with this message instead
			// of extracting.
			demo.View.Path = "Stream Object";
			Assert.Equal(new[] { "You must save the Stream Object to disk before extracting text" }, demo.Click("Button18"));
		}
	}

	[Fact]
	public void LockToolbarLocksThePageViewUntilUnticked()
	{
		using (var demo = new Demo()) {
			demo.Start();
			var box = demo.Get<CheckBox>("CheckBox1");
			box.Checked = true;
			// TrackbarEnabled reads the enabled state of the first window under the view.
			Assert.False(Reader.TrackbarEnabled(demo.View));
			box.Checked = false;
			Assert.True(Reader.TrackbarEnabled(demo.View));
		}
	}

	[Fact]
	public void ExtractPdfPageCopiesThePagesAsked()
	{
		using (var demo = new Demo()) {
			// Writing the same output twice still leaves a one-page file holding page 2's text.
			Form1.ExtractPdfPage(demo.Sample("pdfvnet.pdf"), new[] { 2 }, demo.Sample("page2.pdf"));
			Form1.ExtractPdfPage(demo.Sample("pdfvnet.pdf"), new[] { 2 }, demo.Sample("page2.pdf"));
			var reader = new PdfReader(demo.Sample("page2.pdf"));
			Assert.Equal(1, reader.NumberOfPages);
			Assert.Contains("Page 2 of 2", Encoding.ASCII.GetString(reader.GetPageContent(1)));
		}
	}

	[Fact]
	public void ExitClosesTheWindow()
	{
		using (var demo = new Demo()) {
			demo.Start();
			// Button7 hides the form.
			demo.Click("Button7");
			Assert.False(demo.Form.Visible);
			// The quit that Exit posts ends a message loop, as it ends the program's.
			Application.Run();
		}
	}
}
