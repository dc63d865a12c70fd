using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Text;
using System.Windows.Forms;
using demo;
using GardeVel;

[assembly: Xunit.CollectionBehavior(DisableTestParallelization = true)]

// The demo window started as Main starts it, on a fresh copy of the sample files; each dialog an
// action opens is answered: its text is read, the answer typed into its text box, and OK pressed.
sealed class Demo : IDisposable
{
	public readonly string Samples = Path.Combine(Path.GetTempPath(), "pdfview-demo-" + Guid.NewGuid().ToString("N"));
	public Form1 Form;

	public Demo(bool withDocument = true)
	{
		Directory.CreateDirectory(Samples);
		foreach (var file in Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "samples")))
			if (withDocument || Path.GetFileName(file) != "pdfvnet.pdf")
				File.Copy(file, Path.Combine(Samples, Path.GetFileName(file)));
		Environment.SetEnvironmentVariable("PDFVIEWER_SAMPLES", Samples);
	}

	// A sample's path as the demo writes it.
	public string Sample(string name) => Samples + @"\" + name;


	public PDFView View => Get<PDFView>("PdfView1");

	public T Get<T>(string name) =>
		(T)typeof(Form1).GetProperty(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(Form);

	public List<string> Start() => Answer(() => { Form = new Form1(); Form.Show(); });

	public List<string> Click(string button, string answer = null) => Answer(() => Get<Button>(button).PerformClick(), answer);

	public static List<string> Answer(Action action, string answer = null)
	{
		var seen = new List<string>();
		var timer = new Timer { Interval = 50 };
		timer.Tick += (s, e) => {
			foreach (var dialog in Application.OpenForms.Cast<Form>().Where(f => f.Modal && f.Visible).ToList()) {
				var text = dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance);
				seen.Add(text != null ? (string)text.GetValue(dialog) : dialog.Text);
				var box = Controls(dialog).FirstOrDefault(c => c is TextBox || c is ComboBox && ((ComboBox)c).DropDownStyle != ComboBoxStyle.DropDownList);
				if (answer != null && box != null)
					box.Text = answer;
				var ok = dialog.AcceptButton ?? Controls(dialog).OfType<Button>().FirstOrDefault(b => b.DialogResult == DialogResult.OK);
				if (ok != null)
					ok.PerformClick();
				else
					dialog.Close();
			}
		};
		timer.Start();
		try {
			action();
		} finally {
			timer.Stop();
		}
		return seen;
	}

	static IEnumerable<Control> Controls(Control parent) =>
		parent.Controls.Cast<Control>().SelectMany(c => new[] { c }.Concat(Controls(c)));

	public void Dispose()
	{
		if (Form != null)
			Form.Dispose();
	}
}

// Reads the reader's windows that the control drives, through the Windows functions stand-in.
static class Reader
{
	[DllImport("libwinapi.so")]
	static extern IntPtr GetWindow(IntPtr hwnd, int cmd);

	[DllImport("libwinapi.so")]
	static extern int IsWindowEnabled(IntPtr hwnd);

	[DllImport("libwinapi.so")]
	static extern int GetClassNameA(IntPtr hwnd, StringBuilder text, int max);

	[DllImport("libwinapi.so")]
	static extern int GetWindowText(IntPtr hwnd, StringBuilder text, int max);

	// The reader's trackbar, the first of its windows under the control.
	public static bool TrackbarEnabled(Control view) => IsWindowEnabled(GetWindow(view.Handle, 5)) != 0;

	// The text of the reader's zoom box, found among its windows under the control by its class.
	public static string ZoomText(Control view)
	{
		var text = new StringBuilder(256);
		for (var box = GetWindow(view.Handle, 5); box != IntPtr.Zero; box = GetWindow(box, 2)) {
			GetClassNameA(box, text, 256);
			if (text.ToString() == "PAGE_CLASS") {
				GetWindowText(box, text, 256);
				return text.ToString();
			}
		}
		return null;
	}
}
