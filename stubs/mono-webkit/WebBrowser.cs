// Stand-in for the browser engine with the reader plug-in. Mono's WebBrowser has no engine on this
// machine; with MONO_BROWSER_ENGINE=webkit it loads this class from mono-webkit.dll. It draws
// nothing: it loads an address, raises the load events Mono's WebBrowser waits for, keeps the
// history, and hands a loaded local document to the reader's windows of libwinapi.so. Only the
// members Mono's WebBrowser calls do work.
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;
using System.Threading;
using Mono.WebBrowser;
using Mono.WebBrowser.DOM;

namespace Mono.WebKit
{
	public class WebBrowser : IWebBrowser, INavigation
	{
		const string Blank = "about:blank";
		readonly List<string> history = new List<string> ();
		int current = -1;
		LoadFinishedEventHandler loadFinished;

		[DllImport ("libwinapi.so")]
		static extern void ReaderLoad (string url);

		public bool Load (IntPtr handle, int width, int height)
		{
			return true;
		}

		public bool Initialized {
			get { return true; }
		}

		public INavigation Navigation {
			get { return this; }
		}

		public IDocument Document {
			get { return null; }
		}

		public IWindow Window {
			get { return null; }
		}

		public bool Offline { get; set; }

		public void Go (string url)
		{
			if (current >= 0 && current < history.Count - 1)
				history.RemoveRange (current + 1, history.Count - current - 1);
			history.Add (Address (url));
			current = history.Count - 1;
			Show (history [current]);
		}

		public void Go (string url, LoadFlags flags)
		{
			Go (url);
		}

		public bool Back ()
		{
			if (!CanGoBack)
				return false;
			Show (history [--current]);
			return true;
		}

		public bool Forward ()
		{
			if (!CanGoForward)
				return false;
			Show (history [++current]);
			return true;
		}

		public void Home ()
		{
			Go (Blank);
		}

		// The reader keeps the document it shows, and its page.
		public void Reload ()
		{
			Show (current >= 0 ? history [current] : Blank, false);
		}

		public void Reload (ReloadOption option)
		{
			Reload ();
		}

		// Every load ends before Go returns, so there is nothing to stop.
		public void Stop ()
		{
		}

		public bool CanGoBack {
			get { return current > 0; }
		}

		public bool CanGoForward {
			get { return current < history.Count - 1; }
		}

		public int HistoryCount {
			get { return history.Count; }
		}

		// A local file that exists loads by its file address; the empty address unloads to a blank page.
		static string Address (string url)
		{
			if (string.IsNullOrEmpty (url))
				return Blank;
			if (File.Exists (url))
				return new Uri (Path.GetFullPath (url)).AbsoluteUri;
			return url;
		}

		void Show (string address, bool load = true)
		{
			var started = new LoadStartedEventArgs (address, "");
			if (LoadStarted != null)
				LoadStarted (this, started);
			if (started.Cancel)
				return;
			Uri uri;
			if (load)
				ReaderLoad (Uri.TryCreate (address, UriKind.Absolute, out uri) && uri.IsFile && File.Exists (uri.LocalPath) ? address : null);
			if (LoadCommited != null)
				LoadCommited (this, new LoadCommitedEventArgs (address));
			if (loadFinished != null)
				loadFinished (this, new LoadFinishedEventArgs (address));
		}

		// The engine starts on a blank page, once Mono's WebBrowser listens for its end.
		public event LoadFinishedEventHandler LoadFinished {
			add {
				bool first = loadFinished == null && current < 0;
				loadFinished += value;
				if (first && SynchronizationContext.Current != null)
					SynchronizationContext.Current.Post (delegate {
						if (current < 0)
							Show (Blank);
					}, null);
			}
			remove { loadFinished -= value; }
		}

		public event LoadStartedEventHandler LoadStarted;
		public event LoadCommitedEventHandler LoadCommited;

		public void Activate () { }
		public void Deactivate () { }
		public void FocusIn (FocusOption focus) { }
		public void FocusOut () { }
		public void Resize (int width, int height) { }
		public void Render (byte[] data) { }
		public void Render (string html) { }
		public void Render (string html, string uri, string contentType) { }
		public void Shutdown () { }

		public void ExecuteScript (string script)
		{
			throw new NotImplementedException ();
		}

		public void Go (int index)
		{
			throw new NotImplementedException ();
		}

		public void Go (int index, bool relative)
		{
			throw new NotImplementedException ();
		}

#pragma warning disable 67
		public event AlertEventHandler Alert;
		public event ContextMenuEventHandler ContextMenuShown;
		public event CreateNewWindowEventHandler CreateNewWindow;
		public event EventHandler Focus;
		public event NodeEventHandler KeyDown;
		public event NodeEventHandler KeyPress;
		public event NodeEventHandler KeyUp;
		public event NodeEventHandler MouseClick;
		public event NodeEventHandler MouseDoubleClick;
		public event NodeEventHandler MouseDown;
		public event NodeEventHandler MouseEnter;
		public event NodeEventHandler MouseLeave;
		public event NodeEventHandler MouseMove;
		public event NodeEventHandler MouseUp;
		public event NavigationRequestedEventHandler NavigationRequested;
		public event ProgressChangedEventHandler ProgressChanged;
		public event SecurityChangedEventHandler SecurityChanged;
		public event StatusChangedEventHandler StatusChanged;
#pragma warning restore 67
	}
}
