/*
 * Runs a Windows Forms demo window that hosts a PDF viewer control along a bottom row of buttons,
 * which either drive the viewer or use iTextSharp to write changed copies of a sample PDF. On
 * load, strFilePath is set to the samples folder, and the sample-file handlers build every input
 * and output path from it, so Form1_Load must run before them. The designer region creates the
 * controls, and the wrapper properties that carry events move their handler from the old control
 * to the new one in their setters. The editing handlers unload the viewer, read pdfvnet.pdf
 * through PdfReader, write a changed copy through PdfStamper, reopen that copy in the viewer and
 * put its path in the title. ParsePdfText walks raw page-content tokens to rebuild the text of one
 * page for the extraction button.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Text;
using System.Windows.Forms;
using System.IO;
using Microsoft.VisualBasic;
using iTextSharp.text;
using iTextSharp.text.pdf;
using GardeVel;
// The iTextSharp port spells the tokeniser PrTokeniser.
using PRTokeniser = iTextSharp.text.pdf.PrTokeniser;


namespace demo
{
	
	public partial class Form1 : Form
	{
	#region " Windows Form Designer generated code "
		
		/// <summary>
		/// Windows Forms needs a single-threaded apartment on the UI thread for the file dialogs
		/// and other COM-backed parts; Run blocks until the main form closes.
		/// </summary>
		[System.STAThread]
		public static void Main()
		{
			Application.Run(new Form1());
		}
		
		/// <summary>
		/// Load and FormClosed are subscribed before InitializeComponent, but Form1_Load still runs
		/// only when Application.Run first shows the form, after all controls exist.
		/// </summary>
		public Form1()
		{
			FormClosed += new System.Windows.Forms.FormClosedEventHandler(Form1_FormClosed);
			Load += new System.EventHandler(Form1_Load);
			//This call is required by the Windows Form Designer.
			InitializeComponent();
		}
		
		//Form overrides dispose to clean up the component list.
		protected override void Dispose(bool disposing)
		{
			// disposing is true only on an explicit Dispose call; on the finalizer path managed
			// components must not be touched, so only the base cleanup runs.
			if (disposing)
			{
				if (!(components == null))
				{
					components.Dispose();
				}
			}
			base.Dispose(disposing);
		}
		
		//Required by the Windows Form Designer
		private System.ComponentModel.IContainer components;
		
		/// <summary>
		/// These are the backing fields for the designer controls; code reaches them through the
		/// matching properties below, whose setters keep event handlers attached to whichever
		/// instance is current.
		/// </summary>
		private System.Windows.Forms.SaveFileDialog withEventsField_SaveFileDialog1;
		private System.Windows.Forms.ToolTip withEventsField_ToolTip1;
		private System.Windows.Forms.OpenFileDialog withEventsField_OpenFileDialog1;
		private System.Windows.Forms.LinkLabel withEventsField_LinkLabel1;
		private System.Windows.Forms.CheckBox withEventsField_CheckBox1;
		private System.Windows.Forms.Button withEventsField_Button6;
		private System.Windows.Forms.Button withEventsField_Button5;
		private System.Windows.Forms.Button withEventsField_Button4;
		private System.Windows.Forms.Button withEventsField_Button3;
		private System.Windows.Forms.Button withEventsField_Button2;
		private System.Windows.Forms.Button withEventsField_Button1;
		private System.Windows.Forms.Button withEventsField_Button7;
		private System.Windows.Forms.Button withEventsField_Button8;
		private System.Windows.Forms.Button withEventsField_Button9;
		private System.Windows.Forms.Button withEventsField_Button10;
		private System.Windows.Forms.Button withEventsField_Button11;
		private GardeVel.PDFView withEventsField_PdfView1;
		private System.Windows.Forms.Button withEventsField_Button13;
		private System.Windows.Forms.Button withEventsField_Button18;
		private System.Windows.Forms.Button withEventsField_Button17;
		private System.Windows.Forms.Button withEventsField_Button16;
		private System.Windows.Forms.Button withEventsField_Button15;
		private System.Windows.Forms.Button withEventsField_Button14;
		private System.Windows.Forms.Button withEventsField_Button12;
		
		//NOTE: The following procedure is required by the Windows Form Designer
		//It can be modified using the Windows Form Designer.
		//Do not modify it using the code editor.
		internal virtual System.Windows.Forms.SaveFileDialog SaveFileDialog1
		{
			get
			{
				return withEventsField_SaveFileDialog1;
			}
			[System.Diagnostics.DebuggerNonUserCode]
			set
		{
				withEventsField_SaveFileDialog1 = value;
			}
		}
		internal virtual System.Windows.Forms.ToolTip ToolTip1
		{
			get
			{
				return withEventsField_ToolTip1;
			}
			[System.Diagnostics.DebuggerNonUserCode]
			set
		{
				withEventsField_ToolTip1 = value;
			}
		}
		internal virtual System.Windows.Forms.OpenFileDialog OpenFileDialog1
		{
			get
			{
				return withEventsField_OpenFileDialog1;
			}
			[System.Diagnostics.DebuggerNonUserCode]
			set
		{
				withEventsField_OpenFileDialog1 = value;
			}
		}
		internal virtual System.Windows.Forms.LinkLabel LinkLabel1
		{
			get
			{
				return withEventsField_LinkLabel1;
			}
			[System.Diagnostics.DebuggerNonUserCode]
			set
		{
				// A fresh delegate is built on each set, yet -= still removes the earlier one,
				// because delegates with the same target and method compare equal; assigning a new
				// LinkLabel therefore moves the handler rather than doubling it.
				System.Windows.Forms.LinkLabelLinkClickedEventHandler LinkLabel1_LinkClickedEventHandler = new System.Windows.Forms.LinkLabelLinkClickedEventHandler(LinkLabel1_LinkClicked);
				if (withEventsField_LinkLabel1 != null)
				{
					withEventsField_LinkLabel1.LinkClicked -= LinkLabel1_LinkClickedEventHandler;
				}
				withEventsField_LinkLabel1 = value;
				if (withEventsField_LinkLabel1 != null)
				{
					withEventsField_LinkLabel1.LinkClicked += LinkLabel1_LinkClickedEventHandler;
				}
			}
		}
		internal virtual System.Windows.Forms.CheckBox CheckBox1
		{
			get
			{
				return withEventsField_CheckBox1;
			}
			[System.Diagnostics.DebuggerNonUserCode]
			set
		{
				// This setter wires CheckBox1_CheckedChanged_1, the handler that locks both the
				// toolbar and the page view.
				System.EventHandler CheckBox1_CheckedChangedEventHandler = new System.EventHandler(CheckBox1_CheckedChanged_1);
				if (withEventsField_CheckBox1 != null)
				{
					withEventsField_CheckBox1.CheckedChanged -= CheckBox1_CheckedChangedEventHandler;
				}
				withEventsField_CheckBox1 = value;
				if (withEventsField_CheckBox1 != null)
				{
					withEventsField_CheckBox1.CheckedChanged += CheckBox1_CheckedChangedEventHandler;
				}
			}
		}
		internal virtual System.Windows.Forms.Button Button6
		{
			get
			{
				return withEventsField_Button6;
			}
			[System.Diagnostics.DebuggerNonUserCode]
			set
		{
				System.EventHandler Button6_ClickEventHandler = new System.EventHandler(Button6_Click);
				if (withEventsField_Button6 != null)
				{
					withEventsField_Button6.Click -= Button6_ClickEventHandler;
				}
				withEventsField_Button6 = value;
				if (withEventsField_Button6 != null)
				{
					withEventsField_Button6.Click += Button6_ClickEventHandler;
				}
			}
		}
		internal virtual System.Windows.Forms.Button Button5
		{
			get
			{
				return withEventsField_Button5;
			}
			[System.Diagnostics.DebuggerNonUserCode]
			set
		{
				System.EventHandler Button5_ClickEventHandler = new System.EventHandler(Button5_Click);
				if (withEventsField_Button5 != null)
				{
					withEventsField_Button5.Click -= Button5_ClickEventHandler;
				}
				withEventsField_Button5 = value;
				if (withEventsField_Button5 != null)
				{
					withEventsField_Button5.Click += Button5_ClickEventHandler;
				}
			}
		}
		internal virtual System.Windows.Forms.Button Button4
		{
			get
			{
				return withEventsField_Button4;
			}
			[System.Diagnostics.DebuggerNonUserCode]
			set
		{
				System.EventHandler Button4_ClickEventHandler = new System.EventHandler(Button4_Click);
				if (withEventsField_Button4 != null)
				{
					withEventsField_Button4.Click -= Button4_ClickEventHandler;
				}
				withEventsField_Button4 = value;
				if (withEventsField_Button4 != null)
				{
					withEventsField_Button4.Click += Button4_ClickEventHandler;
				}
			}
		}
		internal virtual System.Windows.Forms.Button Button3
		{
			get
			{
				return withEventsField_Button3;
			}
			[System.Diagnostics.DebuggerNonUserCode]
			set
		{
				System.EventHandler Button3_ClickEventHandler = new System.EventHandler(Button3_Click);
				if (withEventsField_Button3 != null)
				{
					withEventsField_Button3.Click -= Button3_ClickEventHandler;
				}
				withEventsField_Button3 = value;
				if (withEventsField_Button3 != null)
				{
					withEventsField_Button3.Click += Button3_ClickEventHandler;
				}
			}
		}
		internal virtual System.Windows.Forms.Button Button2
		{
			get
			{
				return withEventsField_Button2;
			}
			[System.Diagnostics.DebuggerNonUserCode]
			set
		{
				System.EventHandler Button2_ClickEventHandler = new System.EventHandler(Button2_Click);
				if (withEventsField_Button2 != null)
				{
					withEventsField_Button2.Click -= Button2_ClickEventHandler;
				}
				withEventsField_Button2 = value;
				if (withEventsField_Button2 != null)
				{
					withEventsField_Button2.Click += Button2_ClickEventHandler;
				}
			}
		}
		internal virtual System.Windows.Forms.Button Button1
		{
			get
			{
				return withEventsField_Button1;
			}
			[System.Diagnostics.DebuggerNonUserCode]
			set
		{
				System.EventHandler Button1_ClickEventHandler = new System.EventHandler(Button1_Click_1);
				if (withEventsField_Button1 != null)
				{
					withEventsField_Button1.Click -= Button1_ClickEventHandler;
				}
				withEventsField_Button1 = value;
				if (withEventsField_Button1 != null)
				{
					withEventsField_Button1.Click += Button1_ClickEventHandler;
				}
			}
		}
		internal virtual System.Windows.Forms.Button Button7
		{
			get
			{
				return withEventsField_Button7;
			}
			[System.Diagnostics.DebuggerNonUserCode]
			set
		{
				System.EventHandler Button7_ClickEventHandler = new System.EventHandler(Button7_Click_1);
				if (withEventsField_Button7 != null)
				{
					withEventsField_Button7.Click -= Button7_ClickEventHandler;
				}
				withEventsField_Button7 = value;
				if (withEventsField_Button7 != null)
				{
					withEventsField_Button7.Click += Button7_ClickEventHandler;
				}
			}
		}
		internal virtual System.Windows.Forms.Button Button8
		{
			get
			{
				return withEventsField_Button8;
			}
			[System.Diagnostics.DebuggerNonUserCode]
			set
		{
				System.EventHandler Button8_ClickEventHandler = new System.EventHandler(Button8_Click);
				if (withEventsField_Button8 != null)
				{
					withEventsField_Button8.Click -= Button8_ClickEventHandler;
				}
				withEventsField_Button8 = value;
				if (withEventsField_Button8 != null)
				{
					withEventsField_Button8.Click += Button8_ClickEventHandler;
				}
			}
		}
		internal virtual System.Windows.Forms.Button Button9
		{
			get
			{
				return withEventsField_Button9;
			}
			[System.Diagnostics.DebuggerNonUserCode]
			set
		{
				System.EventHandler Button9_ClickEventHandler = new System.EventHandler(Button9_Click);
				if (withEventsField_Button9 != null)
				{
					withEventsField_Button9.Click -= Button9_ClickEventHandler;
				}
				withEventsField_Button9 = value;
				if (withEventsField_Button9 != null)
				{
					withEventsField_Button9.Click += Button9_ClickEventHandler;
				}
			}
		}
		internal virtual System.Windows.Forms.Button Button10
		{
			get
			{
				return withEventsField_Button10;
			}
			[System.Diagnostics.DebuggerNonUserCode]
			set
		{
				System.EventHandler Button10_ClickEventHandler = new System.EventHandler(Button10_Click);
				if (withEventsField_Button10 != null)
				{
					withEventsField_Button10.Click -= Button10_ClickEventHandler;
				}
				withEventsField_Button10 = value;
				if (withEventsField_Button10 != null)
				{
					withEventsField_Button10.Click += Button10_ClickEventHandler;
				}
			}
		}
		internal virtual System.Windows.Forms.Button Button11
		{
			get
			{
				return withEventsField_Button11;
			}
			[System.Diagnostics.DebuggerNonUserCode]
			set
		{
				System.EventHandler Button11_ClickEventHandler = new System.EventHandler(Button11_Click);
				if (withEventsField_Button11 != null)
				{
					withEventsField_Button11.Click -= Button11_ClickEventHandler;
				}
				withEventsField_Button11 = value;
				if (withEventsField_Button11 != null)
				{
					withEventsField_Button11.Click += Button11_ClickEventHandler;
				}
			}
		}
		/// <summary>
		/// No handlers are attached here, so swapping PdfView1 needs no rewiring; the buttons call
		/// its methods directly.
		/// </summary>
		internal virtual GardeVel.PDFView PdfView1
		{
			get
			{
				return withEventsField_PdfView1;
			}
			[System.Diagnostics.DebuggerNonUserCode]
			set
		{
				withEventsField_PdfView1 = value;
			}
		}
		internal virtual System.Windows.Forms.Button Button13
		{
			get
			{
				return withEventsField_Button13;
			}
			[System.Diagnostics.DebuggerNonUserCode]
			set
		{
				System.EventHandler Button13_ClickEventHandler = new System.EventHandler(Button13_Click);
				if (withEventsField_Button13 != null)
				{
					withEventsField_Button13.Click -= Button13_ClickEventHandler;
				}
				withEventsField_Button13 = value;
				if (withEventsField_Button13 != null)
				{
					withEventsField_Button13.Click += Button13_ClickEventHandler;
				}
			}
		}
		internal virtual System.Windows.Forms.Button Button18
		{
			get
			{
				return withEventsField_Button18;
			}
			[System.Diagnostics.DebuggerNonUserCode]
			set
		{
				System.EventHandler Button18_ClickEventHandler = new System.EventHandler(Button18_Click);
				if (withEventsField_Button18 != null)
				{
					withEventsField_Button18.Click -= Button18_ClickEventHandler;
				}
				withEventsField_Button18 = value;
				if (withEventsField_Button18 != null)
				{
					withEventsField_Button18.Click += Button18_ClickEventHandler;
				}
			}
		}
		internal virtual System.Windows.Forms.Button Button17
		{
			get
			{
				return withEventsField_Button17;
			}
			[System.Diagnostics.DebuggerNonUserCode]
			set
		{
				System.EventHandler Button17_ClickEventHandler = new System.EventHandler(Button17_Click);
				if (withEventsField_Button17 != null)
				{
					withEventsField_Button17.Click -= Button17_ClickEventHandler;
				}
				withEventsField_Button17 = value;
				if (withEventsField_Button17 != null)
				{
					withEventsField_Button17.Click += Button17_ClickEventHandler;
				}
			}
		}
		internal virtual System.Windows.Forms.Button Button16
		{
			get
			{
				return withEventsField_Button16;
			}
			[System.Diagnostics.DebuggerNonUserCode]
			set
		{
				System.EventHandler Button16_ClickEventHandler = new System.EventHandler(Button16_Click);
				if (withEventsField_Button16 != null)
				{
					withEventsField_Button16.Click -= Button16_ClickEventHandler;
				}
				withEventsField_Button16 = value;
				if (withEventsField_Button16 != null)
				{
					withEventsField_Button16.Click += Button16_ClickEventHandler;
				}
			}
		}
		internal virtual System.Windows.Forms.Button Button15
		{
			get
			{
				return withEventsField_Button15;
			}
			[System.Diagnostics.DebuggerNonUserCode]
			set
		{
				System.EventHandler Button15_ClickEventHandler = new System.EventHandler(Button15_Click);
				if (withEventsField_Button15 != null)
				{
					withEventsField_Button15.Click -= Button15_ClickEventHandler;
				}
				withEventsField_Button15 = value;
				if (withEventsField_Button15 != null)
				{
					withEventsField_Button15.Click += Button15_ClickEventHandler;
				}
			}
		}
		internal virtual System.Windows.Forms.Button Button14
		{
			get
			{
				return withEventsField_Button14;
			}
			[System.Diagnostics.DebuggerNonUserCode]
			set
		{
				System.EventHandler Button14_ClickEventHandler = new System.EventHandler(Button14_Click);
				if (withEventsField_Button14 != null)
				{
					withEventsField_Button14.Click -= Button14_ClickEventHandler;
				}
				withEventsField_Button14 = value;
				if (withEventsField_Button14 != null)
				{
					withEventsField_Button14.Click += Button14_ClickEventHandler;
				}
			}
		}
		internal virtual System.Windows.Forms.Button Button12
		{
			get
			{
				return withEventsField_Button12;
			}
			[System.Diagnostics.DebuggerNonUserCode]
			set
		{
				System.EventHandler Button12_ClickEventHandler = new System.EventHandler(Button12_Click);
				if (withEventsField_Button12 != null)
				{
					withEventsField_Button12.Click -= Button12_ClickEventHandler;
				}
				withEventsField_Button12 = value;
				if (withEventsField_Button12 != null)
				{
					withEventsField_Button12.Click += Button12_ClickEventHandler;
				}
			}
		}
		//NOTE: The following procedure is required by the Windows Form Designer
		//It can be modified using the Windows Form Designer.
		//Do not modify it using the code editor.
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Form1));
            this.SaveFileDialog1 = new System.Windows.Forms.SaveFileDialog();
            this.ToolTip1 = new System.Windows.Forms.ToolTip(this.components);
            this.Button6 = new System.Windows.Forms.Button();
            this.Button5 = new System.Windows.Forms.Button();
            this.Button4 = new System.Windows.Forms.Button();
            this.Button3 = new System.Windows.Forms.Button();
            this.Button2 = new System.Windows.Forms.Button();
            this.Button1 = new System.Windows.Forms.Button();
            this.Button8 = new System.Windows.Forms.Button();
            this.Button9 = new System.Windows.Forms.Button();
            this.Button10 = new System.Windows.Forms.Button();
            this.Button11 = new System.Windows.Forms.Button();
            this.Button12 = new System.Windows.Forms.Button();
            this.Button13 = new System.Windows.Forms.Button();
            this.OpenFileDialog1 = new System.Windows.Forms.OpenFileDialog();
            this.LinkLabel1 = new System.Windows.Forms.LinkLabel();
            this.CheckBox1 = new System.Windows.Forms.CheckBox();
            this.Button7 = new System.Windows.Forms.Button();
            this.PdfView1 = new GardeVel.PDFView();
            this.Button18 = new System.Windows.Forms.Button();
            this.Button17 = new System.Windows.Forms.Button();
            this.Button16 = new System.Windows.Forms.Button();
            this.Button15 = new System.Windows.Forms.Button();
            this.Button14 = new System.Windows.Forms.Button();
            this.SuspendLayout();
            //
            //'SaveFileDialog1
            //
            this.SaveFileDialog1.DefaultExt = "pdf";
            this.SaveFileDialog1.Filter = "PDF files (*.pdf)|*.pdf";
            this.SaveFileDialog1.InitialDirectory = "C:\\Program Files\\GardeVel Software Inc\\PDF Viewer .NET";
            //
            //'Button6
            //
            this.Button6.Anchor = ((System.Windows.Forms.AnchorStyles)(System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left));
            this.Button6.Location = new System.Drawing.Point(152, 512);
            this.Button6.Name = "Button6";
            this.Button6.Size = new System.Drawing.Size(48, 24);
            this.Button6.TabIndex = 16;
            this.Button6.Text = "Page";
            this.ToolTip1.SetToolTip(this.Button6, "Set page number");
            //
            //'Button5
            //
            this.Button5.Anchor = ((System.Windows.Forms.AnchorStyles)(System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left));
            this.Button5.Location = new System.Drawing.Point(104, 512);
            this.Button5.Name = "Button5";
            this.Button5.Size = new System.Drawing.Size(48, 24);
            this.Button5.TabIndex = 15;
            this.Button5.Text = "Zoom";
            this.ToolTip1.SetToolTip(this.Button5, "Set zoom percentage");
            //
            //'Button4
            //
            this.Button4.Anchor = ((System.Windows.Forms.AnchorStyles)(System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left));
            this.Button4.Image = ((System.Drawing.Image)(resources.GetObject("Button4.Image")));
            this.Button4.Location = new System.Drawing.Point(80, 512);
            this.Button4.Name = "Button4";
            this.Button4.Size = new System.Drawing.Size(24, 24);
            this.Button4.TabIndex = 14;
            this.ToolTip1.SetToolTip(this.Button4, "Save a copy of PDF file");
            //
            //'Button3
            //
            this.Button3.Anchor = ((System.Windows.Forms.AnchorStyles)(System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left));
            this.Button3.Image = ((System.Drawing.Image)(resources.GetObject("Button3.Image")));
            this.Button3.Location = new System.Drawing.Point(56, 512);
            this.Button3.Name = "Button3";
            this.Button3.Size = new System.Drawing.Size(24, 24);
            this.Button3.TabIndex = 13;
            this.ToolTip1.SetToolTip(this.Button3, "Go to home PDF file");
            //
            //'Button2
            //
            this.Button2.Anchor = ((System.Windows.Forms.AnchorStyles)(System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left));
            this.Button2.Image = ((System.Drawing.Image)(resources.GetObject("Button2.Image")));
            this.Button2.Location = new System.Drawing.Point(32, 512);
            this.Button2.Name = "Button2";
            this.Button2.Size = new System.Drawing.Size(24, 24);
            this.Button2.TabIndex = 12;
            this.ToolTip1.SetToolTip(this.Button2, "Print PDF file");
            //
            //'Button1
            //
            this.Button1.Anchor = ((System.Windows.Forms.AnchorStyles)(System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left));
            this.Button1.Image = ((System.Drawing.Image)(resources.GetObject("Button1.Image")));
            this.Button1.Location = new System.Drawing.Point(8, 512);
            this.Button1.Name = "Button1";
            this.Button1.Size = new System.Drawing.Size(24, 24);
            this.Button1.TabIndex = 11;
            this.ToolTip1.SetToolTip(this.Button1, "Open PDF file");
            //
            //'Button8
            //
            this.Button8.Anchor = ((System.Windows.Forms.AnchorStyles)(System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left));
            this.Button8.Location = new System.Drawing.Point(200, 512);
            this.Button8.Name = "Button8";
            this.Button8.Size = new System.Drawing.Size(24, 24);
            this.Button8.TabIndex = 22;
            this.Button8.Text = "|<";
            this.ToolTip1.SetToolTip(this.Button8, "First page");
            //
            //'Button9
            //
            this.Button9.Anchor = ((System.Windows.Forms.AnchorStyles)(System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left));
            this.Button9.Location = new System.Drawing.Point(224, 512);
            this.Button9.Name = "Button9";
            this.Button9.Size = new System.Drawing.Size(16, 24);
            this.Button9.TabIndex = 23;
            this.Button9.Text = "<";
            this.ToolTip1.SetToolTip(this.Button9, "Previous page");
            //
            //'Button10
            //
            this.Button10.Anchor = ((System.Windows.Forms.AnchorStyles)(System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left));
            this.Button10.Location = new System.Drawing.Point(240, 512);
            this.Button10.Name = "Button10";
            this.Button10.Size = new System.Drawing.Size(16, 24);
            this.Button10.TabIndex = 24;
            this.Button10.Text = ">";
            this.ToolTip1.SetToolTip(this.Button10, "Next page");
            //
            //'Button11
            //
            this.Button11.Anchor = ((System.Windows.Forms.AnchorStyles)(System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left));
            this.Button11.Location = new System.Drawing.Point(256, 512);
            this.Button11.Name = "Button11";
            this.Button11.Size = new System.Drawing.Size(24, 24);
            this.Button11.TabIndex = 25;
            this.Button11.Text = ">|";
            this.ToolTip1.SetToolTip(this.Button11, "Last page");
            //
            //'Button12
            //
            this.Button12.Anchor = ((System.Windows.Forms.AnchorStyles)(System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left));
            this.Button12.Location = new System.Drawing.Point(280, 512);
            this.Button12.Name = "Button12";
            this.Button12.Size = new System.Drawing.Size(80, 24);
            this.Button12.TabIndex = 26;
            this.Button12.Text = "Open Stream";
            this.ToolTip1.SetToolTip(this.Button12, "Open PDF using a Stream Object");
            //
            //'Button13
            //
            this.Button13.Anchor = ((System.Windows.Forms.AnchorStyles)(System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left));
            this.Button13.Location = new System.Drawing.Point(356, 512);
            this.Button13.Name = "Button13";
            this.Button13.Size = new System.Drawing.Size(15, 24);
            this.Button13.TabIndex = 27;
            this.ToolTip1.SetToolTip(this.Button13, "Populate form fields with data");
            //
            //'OpenFileDialog1
            //
            this.OpenFileDialog1.DefaultExt = "pdf";
            this.OpenFileDialog1.Filter = "PDF files (*.pdf)|*.pdf";
            this.OpenFileDialog1.InitialDirectory = "C:\\Program Files\\GardeVel Software Inc\\PDF Viewer .NET";
            //
            //'LinkLabel1
            //
            this.LinkLabel1.Anchor = ((System.Windows.Forms.AnchorStyles)(System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left));
            this.LinkLabel1.Location = new System.Drawing.Point(540, 512);
            this.LinkLabel1.Name = "LinkLabel1";
            this.LinkLabel1.Size = new System.Drawing.Size(120, 16);
            this.LinkLabel1.TabIndex = 29;
            this.LinkLabel1.TabStop = true;
            this.LinkLabel1.Text = "Buy PDF Viewer .NET";
            //
            //'CheckBox1
            //
            this.CheckBox1.Anchor = ((System.Windows.Forms.AnchorStyles)(System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left));
            this.CheckBox1.Location = new System.Drawing.Point(454, 512);
            this.CheckBox1.Name = "CheckBox1";
            this.CheckBox1.Size = new System.Drawing.Size(92, 16);
            this.CheckBox1.TabIndex = 28;
            this.CheckBox1.Text = "Lock Toolbar";
            //
            //'Button7
            //
            this.Button7.Anchor = ((System.Windows.Forms.AnchorStyles)(System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right));
            this.Button7.Location = new System.Drawing.Point(656, 512);
            this.Button7.Name = "Button7";
            this.Button7.Size = new System.Drawing.Size(48, 24);
            this.Button7.TabIndex = 30;
            this.Button7.Text = "&Exit";
            //
            //'PdfView1
            //
            this.PdfView1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
            this.PdfView1.BackColor = System.Drawing.Color.AliceBlue;
            this.PdfView1.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("PdfView1.BackgroundImage")));
            this.PdfView1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            this.PdfView1.Font = new System.Drawing.Font("Arial", 8.0f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.PdfView1.Location = new System.Drawing.Point(8, 12);
            this.PdfView1.Name = "PdfView1";
            this.PdfView1.Path = "Stream Object";
            this.PdfView1.Size = new System.Drawing.Size(692, 494);
            this.PdfView1.TabIndex = 27;
            //
            //'Button18
            //
            this.Button18.Anchor = ((System.Windows.Forms.AnchorStyles)(System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left));
            this.Button18.Location = new System.Drawing.Point(432, 512);
            this.Button18.Name = "Button18";
            this.Button18.Size = new System.Drawing.Size(16, 24);
            this.Button18.TabIndex = 35;
            this.ToolTip1.SetToolTip(this.Button18, "Extract text from active page");
            //
            //'Button17
            //
            this.Button17.Anchor = ((System.Windows.Forms.AnchorStyles)(System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left));
            this.Button17.Location = new System.Drawing.Point(419, 512);
            this.Button17.Name = "Button17";
            this.Button17.Size = new System.Drawing.Size(16, 24);
            this.Button17.TabIndex = 34;
            this.ToolTip1.SetToolTip(this.Button17, "Attach a File");
            //
            //'Button16
            //
            this.Button16.Anchor = ((System.Windows.Forms.AnchorStyles)(System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left));
            this.Button16.Location = new System.Drawing.Point(403, 512);
            this.Button16.Name = "Button16";
            this.Button16.Size = new System.Drawing.Size(16, 24);
            this.Button16.TabIndex = 33;
            this.ToolTip1.SetToolTip(this.Button16, "Add Comment");
            //
            //'Button15
            //
            this.Button15.Anchor = ((System.Windows.Forms.AnchorStyles)(System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left));
            this.Button15.Location = new System.Drawing.Point(387, 512);
            this.Button15.Name = "Button15";
            this.Button15.Size = new System.Drawing.Size(16, 24);
            this.Button15.TabIndex = 32;
            this.ToolTip1.SetToolTip(this.Button15, "Add Text");
            //
            //'Button14
            //
            this.Button14.Anchor = ((System.Windows.Forms.AnchorStyles)(System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left));
            this.Button14.Location = new System.Drawing.Point(371, 512);
            this.Button14.Name = "Button14";
            this.Button14.Size = new System.Drawing.Size(16, 24);
            this.Button14.TabIndex = 31;
            this.ToolTip1.SetToolTip(this.Button14, "Add Watermark");
            //
            //'Form1
            //
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.ClientSize = new System.Drawing.Size(712, 541);
            this.Controls.Add(this.Button18);
            this.Controls.Add(this.Button17);
            this.Controls.Add(this.Button16);
            this.Controls.Add(this.Button15);
            this.Controls.Add(this.Button14);
            this.Controls.Add(this.Button13);
            this.Controls.Add(this.PdfView1);
            this.Controls.Add(this.Button12);
            this.Controls.Add(this.Button11);
            this.Controls.Add(this.Button10);
            this.Controls.Add(this.Button9);
            this.Controls.Add(this.Button8);
            this.Controls.Add(this.Button7);
            this.Controls.Add(this.LinkLabel1);
            this.Controls.Add(this.CheckBox1);
            this.Controls.Add(this.Button6);
            this.Controls.Add(this.Button5);
            this.Controls.Add(this.Button4);
            this.Controls.Add(this.Button3);
            this.Controls.Add(this.Button2);
            this.Controls.Add(this.Button1);
            this.MinimumSize = new System.Drawing.Size(720, 568);
            this.Name = "Form1";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Form1";
            this.ResumeLayout(false);
        }
		
		#endregion
		
		/// <summary>
		/// This is the folder holding the sample PDF, the image and every generated file; paths are
		/// formed by appending a backslash and a file name, e.g. folder + "\pdfvnet.pdf".
		/// </summary>
		private string strFilePath;
		
		private void Form1_FormClosed(object sender, System.Windows.Forms.FormClosedEventArgs e)
		{
		}
		private void Form1_Load(object sender, System.EventArgs e)
		{
			bool result;
			
			strFilePath = @"C:\Program Files (x86)\GardeVel Software Inc\PDF Viewer .NET";
			// The samples' folder on this machine, where it is not the default above.
			strFilePath = Environment.GetEnvironmentVariable("PDFVIEWER_SAMPLES") ?? strFilePath;
			// Setting Path and then calling OpenPDF with no argument opens the file that Path
			// names; the bool result reports success.
			PdfView1.Path = strFilePath + @"\pdfvnet.pdf";
			result = PdfView1.OpenPDF();
			if (!result)
			{
				Interaction.MsgBox("Unable to open PDF file.", MsgBoxStyle.Exclamation, "PDFViewer .NET Demo");
			}
			// The title is updated even when the open failed, so it shows the path that was tried.
			Text = "PDF Viewer .NET Demo  - " + PdfView1.Path;
			
			
		}
		
		
		private void CheckBox1_CheckedChanged(System.Object eventSender, System.EventArgs eventArgs)
		{
			if (CheckBox1.Checked)
			{
				PdfView1.DisableToolbar();
			}
			else
			{
				PdfView1.EnableToolbar();
			}
		}
		
		//OPEN PDF file
		private void Button1_Click_1(System.Object eventSender, System.EventArgs eventArgs)
		{
			// Only an OK result opens the chosen file; cancelling leaves the current document and
			// the title untouched.
			if (OpenFileDialog1.ShowDialog() == DialogResult.OK)
			{
				PdfView1.OpenPDF(OpenFileDialog1.FileName);
				Text = "PDF Viewer .NET Demo  - " + PdfView1.Path;
			}
		}
		
		//PRINT PDF file
		private void Button2_Click(System.Object eventSender, System.EventArgs eventArgs)
		{
			
			// PrintPDF returns whether printing succeeded; the result only chooses which message
			// is shown.
			bool result = PdfView1.PrintPDF();
			if (result)
			{
				Interaction.MsgBox("Printed", MsgBoxStyle.OkOnly);
			}
			else
			{
				Interaction.MsgBox("Unable to print", MsgBoxStyle.OkOnly);
			}
			// Sleep blocks the UI thread for 2000 ms before CloseReader runs, so the window does
			// not respond during that pause.
			System.Threading.Thread.Sleep(2000);
			PdfView1.CloseReader();
			
		}
		
		//ZOOM
		private void Button5_Click(System.Object eventSender, System.EventArgs eventArgs)
		{
			// The third argument pre-fills the box with 100; Cancel leaves the zoom unchanged
			// because IsNumeric fails.
			string zoom = Interaction.InputBox("Zoom percentage", "PDFViewer .NET Demo", "100");
			if (Information.IsNumeric(zoom))
			{
				// Convert.ToInt16 takes whole numbers from -32768 to 32767; text that IsNumeric
				// accepts but that has a fraction, such as "150.5", or lies outside that range
				// throws here.
				PdfView1.SetZoomPct(Convert.ToInt16(zoom));
			}
		}
		
		//PAGE NUMBER
		private void Button6_Click(System.Object eventSender, System.EventArgs eventArgs)
		{
			string page = Interaction.InputBox("Page number", "PDFViewer .NET Demo", "1");
			if (Information.IsNumeric(page))
			{
				// As with zoom, a fractional entry such as "2.5" passes IsNumeric but throws in
				// Convert.ToInt32.
				PdfView1.SetPageNo(Convert.ToInt32(page));
			}
		}
		
		//HOME
		private void Button3_Click(System.Object eventSender, System.EventArgs eventArgs)
		{
			
			PdfView1.GoHome();
			
		}
		
		//SAVE AS
		private void Button4_Click(System.Object eventSender, System.EventArgs eventArgs)
		{

            PdfView1.SaveAsDialog();
			
			
		}
		
		//LOCK TOOLBAR AND PAGE VIEW
		private void CheckBox1_CheckedChanged_1(System.Object eventSender, System.EventArgs eventArgs)
		{
			// Checking locks both the toolbar and the page view, and unchecking reverses both
			// calls, so the pair stays in step.
			if (CheckBox1.Checked)
			{
				PdfView1.DisableToolbar();
				PdfView1.DisablePageView();
			}
			else
			{
				PdfView1.EnableToolbar();
				PdfView1.EnablePageView();
			}
		}
		
		//GO TO BUY PAGE
		private void LinkLabel1_LinkClicked(System.Object eventSender, System.Windows.Forms.LinkLabelLinkClickedEventArgs eventArgs)
		{
			string myUrl = "https://www.regnow.com/softsell/nph-softsell.cgi?item=4459-50";
			// Process.Start with a web address hands it to the shell, which opens the default
			// browser; the call does not wait for it.
			System.Diagnostics.Process.Start(myUrl);
		}
		
		//FORCES THE VIEWER TO CLOSE
		private void Button7_Click_1(System.Object eventSender, System.EventArgs eventArgs)
		{
			// Application.Exit closes all forms and ends the message loop, so Run in Main returns.
			Application.Exit();
		}
		
		//PAGE BUTTONS
		private void Button8_Click(System.Object eventSender, System.EventArgs eventArgs)
		{
			// The four navigation buttons each map to one viewer call; the form keeps no page
			// state of its own.
			PdfView1.FirstPage();
		}
		private void Button9_Click(System.Object eventSender, System.EventArgs eventArgs)
		{
			PdfView1.PreviousPage();
		}
		private void Button10_Click(System.Object eventSender, System.EventArgs eventArgs)
		{
			PdfView1.NextPage();
		}
		private void Button11_Click(System.Object eventSender, System.EventArgs eventArgs)
		{
			PdfView1.LastPage();
		}
		
		//LOAD VIA STREAM OBJECT
		private void Button12_Click(System.Object eventSender, System.EventArgs eventArgs)
		{
			try
			{
				// The sample is copied to copy.tmp and the stream is opened on that copy, so the
				// stream never holds pdfvnet.pdf itself, which the other handlers read.
				FileSystem.FileCopy(strFilePath + @"\pdfvnet.pdf", strFilePath + @"\copy.tmp");
				// The stream is read-only and passes to the viewer; this method keeps no reference
				// to it.
				System.IO.Stream myStream = System.IO.File.Open(strFilePath + @"\copy.tmp", System.IO.FileMode.Open, System.IO.FileAccess.Read);
				PdfView1.OpenPDF(myStream);
				// The title shows Path alone, with no demo prefix; Button18 refuses to extract
				// text while Path equals "Stream Object".
				Text = PdfView1.Path;
			}
			catch
			{
				// Any failure in the copy, the open or the load lands here, e.g. a missing
				// pdfvnet.pdf.
				Interaction.MsgBox("Can't open file.", MsgBoxStyle.OkOnly);
			}

            
		}
		
		//POPULATE FORM VIEW 
		private void Button13_Click(System.Object eventSender, System.EventArgs eventArgs)
		{
            // The viewer shows the blank template, FillForm writes the filled copy beside it, the
            // copy's field values are listed, and then the viewer switches to the copy; FillForm
            // must finish before the copy is read.
            PdfView1.OpenPDF(strFilePath + @"\fw9.pdf");
			FillForm(strFilePath + @"\fw9.pdf", strFilePath + @"\fw9filled.pdf");
			ListFieldNames(strFilePath + @"\fw9filled.pdf", "PDF Form field values");
			PdfView1.OpenPDF(strFilePath + @"\fw9filled.pdf");
		}
		/// <summary>
		/// Opens pdfTemplate with its own PdfReader and lists every AcroForm field, with its page,
		/// rectangle and value, in one message box.
		/// </summary>
		private void ListFieldNames(string pdfTemplate, string title)
		{
			string fieldname;
			float left, top, bottom;
			iTextSharp.text.pdf.PdfReader reader;
			float[] loc;
			reader = new PdfReader(pdfTemplate);
			System.Text.StringBuilder sb = new System.Text.StringBuilder();
			float width, height;
			string fieldvalue;
			// Each entry in Fields is keyed by the field's full name, and that key is used for
			// both GetField and GetFieldPositions.
			foreach (var de in reader.AcroFields.Fields)
			{
				fieldname = de.Key.ToString();
				fieldvalue = reader.AcroFields.GetField(fieldname);
				reader.AcroFields.GetFieldPositions(fieldname);
				// GetFieldPositions returns five floats per widget: the page number, lower-left x
				// and y, then upper-right x and y; only the first widget's five are read, so
				// bottom through height hold these values in that order, as the labels below show.
				loc = reader.AcroFields.GetFieldPositions(fieldname);
				bottom = loc[0];
				left = loc[1];
				top = loc[2];
				width = loc[3];
				height = loc[4];
				// For example, a field on page 1 spanning 100,700 to 300,720 becomes "Field: f1-1,
				// Page: 1, LLX: 100, LLY: 700, URX: 300, URY: 720, VALUE: ..." followed by a CRLF.
				sb.Append("Field: " + fieldname + ", Page: " + bottom + ", LLX: " + left + ", LLY: " + top + ", URX: " + width + ", URY: " + height + ", VALUE: " + fieldvalue + "\r\n");
			}
			MessageBox.Show(sb.ToString(), title);
		}
		/// <summary>
		/// Writes a filled copy of pdfTemplate to NewFile; the field names are those of the
		/// template's AcroForm, and the template file itself is only read.
		/// </summary>
		private void FillForm(string pdfTemplate, string NewFile)
		{
			iTextSharp.text.pdf.AcroFields pdfFormFields;
			iTextSharp.text.pdf.PdfReader reader;
			reader = new iTextSharp.text.pdf.PdfReader(pdfTemplate);
			System.IO.FileStream fs = new System.IO.FileStream(NewFile, System.IO.FileMode.Create);
			// All changes go through the stamper into fs; FileMode.Create creates NewFile or
			// truncates an existing one.
			PdfStamper stamper = new PdfStamper(reader, fs);
			// Unlike reader.AcroFields, the stamper's AcroFields can change values; SetField
			// returns false rather than throwing when the form has no field of that name.
			pdfFormFields = stamper.AcroFields;
			// Set the name for the text box  Note that this is not the variable name
			pdfFormFields.SetField("f1-1", "John Doe");
			//Set text to read only
			pdfFormFields.SetFieldProperty("f1-1", "setfflags", 1, null);
			pdfFormFields.SetField("f1-2", "GardeVel Software Inc.");
			// setfflags ORs the given bits into the field's existing flags instead of replacing
			// them, so other flags on the field are kept.
			pdfFormFields.SetFieldProperty("f1-2", "setfflags", 1, null);
			pdfFormFields.SetField("f1-3", "Other Info");
			pdfFormFields.SetField("f1-4", "123 Main St.");
			pdfFormFields.SetField("f1-5", "Mayberry, North Carolina  12345");
			// The CRLF pairs split the value over three lines; they show as separate lines only if
			// the field is multiline.
			pdfFormFields.SetField("f1-6", "Jane Doe" + "\r\n" + "56 Elm St" + "\r\n" + "Anytown, NY 99999");
			
			pdfFormFields.SetField("f1-7", "12345, 67890");
			pdfFormFields.SetField("f1-8", "1");
			pdfFormFields.SetField("f1-9", "2");
			pdfFormFields.SetField("f1-10", "3");
			pdfFormFields.SetField("f1-11", "4");
			pdfFormFields.SetField("f1-12", "5");
			pdfFormFields.SetField("f1-13", "6");
			pdfFormFields.SetField("f1-14", "7");
			pdfFormFields.SetField("f1-15", "8");
			pdfFormFields.SetField("f1-16", "9");
			pdfFormFields.SetField("f1-17", "1");
			pdfFormFields.SetField("f1-18", "2");
			pdfFormFields.SetField("f1-19", "3");
			pdfFormFields.SetField("f1-20", "4");
			pdfFormFields.SetField("f1-21", "5");
			pdfFormFields.SetField("f1-22", "6");
			pdfFormFields.SetField("f1-23", "7");
			pdfFormFields.SetField("f1-24", "8");
			pdfFormFields.SetField("f1-26", "9");
			// A check box takes the name of its on-state, so "Yes" ticks each box whose on-state
			// is named Yes.
			pdfFormFields.SetField("c1-1", "Yes");
			pdfFormFields.SetField("c1-2", "Yes");
			pdfFormFields.SetField("c1-3", "Yes");
			pdfFormFields.SetField("c1-4", "Yes");
			pdfFormFields.SetField("c1-5", "Yes");
			// Setting false keeps the filled fields live and editable, so ListFieldNames can still
			// read them from the copy.
			stamper.FormFlattening = false;
			// Close writes the whole output through fs, so fs is closed only afterwards; closing
			// it first would cut the file short.
			stamper.Close();
			fs.Close();
		}
		
		//ADD WATERMARK
		private void Button14_Click(System.Object eventSender, System.EventArgs eventArgs)
		{
			// Releases the viewer's current document before pdfvnet.pdf is read and watermark.pdf
			// is rewritten, since the viewer may be showing either file.
			PdfView1.UnloadPDF();
			PdfContentByte cb;
			PdfGState gs;
			iTextSharp.text.Image img;
			
			// FileShare.Read lets others read the sample while it is open here, but no one may
			// write to it.
			System.IO.Stream fileStream = new System.IO.FileStream(strFilePath + @"\pdfvnet.pdf", System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read);
			
			System.IO.Stream logoStream = new System.IO.FileStream(strFilePath + @"\water1.jpg", System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read);
			
			// FileShare.None holds watermark.pdf exclusively until outputStream is closed.
			System.IO.Stream outputStream = new System.IO.FileStream(strFilePath + @"\watermark.pdf", System.IO.FileMode.Create, System.IO.FileAccess.Write, System.IO.FileShare.None);
			
			PdfReader reader = new PdfReader(fileStream);
			PdfStamper stamper = new PdfStamper(reader, outputStream);
			
			// Over content draws above the page's existing content; pages are 1-based, and the
			// source needs at least two pages for the second GetOverContent.
			cb = stamper.GetOverContent(1);
			img = iTextSharp.text.Image.GetInstance(logoStream);
			// Coordinates are PDF points from the lower-left corner: the image's lower-left corner
			// goes to (100, 600), and ScaleAbsolute stretches it to 160 by 160 points whatever its
			// aspect ratio.
			img.SetAbsolutePosition(100, 600);
			img.ScaleAbsolute(160, 160);
			gs = new PdfGState();
			// An opacity of 0.3 for both fill and stroke lets 70 percent of the page beneath show
			// through the image.
			gs.FillOpacity = 0.3f;
			gs.StrokeOpacity = 0.3f;
			// SaveState and RestoreState bracket the GState, so the transparency applies only to
			// this image and not to anything drawn later on the page.
			cb.SaveState();
			cb.SetGState(gs);
			cb.AddImage(img);
			cb.RestoreState();
			
			// The same Image and PdfGState objects are reused for page 2 inside a fresh
			// Save/Restore pair.
			cb = stamper.GetOverContent(2);
			cb.SaveState();
			cb.SetGState(gs);
			cb.AddImage(img);
			cb.RestoreState();
			
			stamper.Close();
			// The iTextSharp port's PdfStamper leaves the output stream open.
			outputStream.Close();
			// The source and image streams stay open until the stamper has finished, because it
			// reads from them while writing.
			fileStream.Close();
			logoStream.Close();
			
			Interaction.MsgBox("Watermark image added to pages 1 and 2", MsgBoxStyle.OkOnly);
			
			// The file is reopened from the output path, so the title below shows watermark.pdf.
			PdfView1.OpenPDF(strFilePath + @"\watermark.pdf");
			
			Text = "PDF Viewer .NET Demo  - " + PdfView1.Path;
			
		}
		
		
		//ADD WATERMARK TEXT
		private void Button15_Click(System.Object eventSender, System.EventArgs eventArgs)
		{
			PdfView1.UnloadPDF();
			
			//need temporary files
			//can't write and read same file, pdf error results
			
			System.IO.Stream fileStream = new System.IO.FileStream(strFilePath + @"\pdfvnet.pdf", System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read);
			
			System.IO.Stream outputStream = new System.IO.FileStream(strFilePath + @"\text.pdf", System.IO.FileMode.Create, System.IO.FileAccess.Write, System.IO.FileShare.None);
			
			PdfReader reader1 = new PdfReader(fileStream);
			PdfStamper stamper = new PdfStamper(reader1, outputStream);
			
			// Helvetica is one of the standard 14 PDF fonts, so with embedding off no font file is
			// needed or written; CP1252 covers Western European text.
			BaseFont bf = BaseFont.CreateFont(BaseFont.HELVETICA, BaseFont.CP1252, false);
			PdfContentByte cb = stamper.GetOverContent(1);
			cb.SaveState();
			PdfGState gs = new PdfGState();
			gs.FillOpacity = 0.3f;
			gs.StrokeOpacity = 0.3f;
			cb.SetGState(gs);
			cb.BeginText();
			
			// This is 50-point text; ShowTextAligned centres the string on (250, 400) and turns it
			// 45 degrees counter-clockwise about that point.
			cb.SetFontAndSize(bf, 50);
			cb.SetColorFill(iTextSharp.text.BaseColor.Orange);
			cb.ShowTextAligned(PdfContentByte.ALIGN_CENTER, "This is page 1", 250, 400, 45);
			cb.EndText();
			cb.RestoreState();
			
			// Page 2 repeats the same steps with a red fill; gs is shared, and SaveState is called
			// again so the page starts from its own graphics state.
			cb = stamper.GetOverContent(2);
			cb.SaveState();
			cb.SetGState(gs);
			cb.BeginText();
			cb.SetFontAndSize(bf, 50);
			cb.SetColorFill(iTextSharp.text.BaseColor.Red);
			cb.ShowTextAligned(PdfContentByte.ALIGN_CENTER, "This is page 2", 250, 400, 45);
			cb.EndText();
			cb.RestoreState();
			
			// The close order matches the watermark handler: the stamper first, so its output is
			// complete, then the two streams.
			stamper.Close();
			outputStream.Close();
			fileStream.Close();
			
			Interaction.MsgBox("Text added to pages 1 and 2", MsgBoxStyle.OkOnly);
			
			PdfView1.OpenPDF(strFilePath + @"\text.pdf");
			
			Text = "PDF Viewer .NET Demo  - " + PdfView1.Path;
			
			
		}
		
		//ADD COMMENT
		private void Button16_Click(System.Object eventSender, System.EventArgs eventArgs)
		{
			PdfView1.UnloadPDF();
			try
			{
				string src = strFilePath + @"\pdfvnet.pdf";
				string dest = strFilePath + @"\comments.pdf";
				
				PdfReader reader = new PdfReader(src);
				System.IO.FileStream fs = new System.IO.FileStream(dest, System.IO.FileMode.Create, System.IO.FileAccess.Write);
				PdfStamper stamper = new PdfStamper(reader, fs);
				PdfAnnotation annot;
				// This is a 20 by 20 point square with lower-left corner (100, 500) and
				// upper-right corner (120, 520); the note icon sits there on both pages.
				iTextSharp.text.Rectangle rect = new iTextSharp.text.Rectangle(100, 500, 120, 520);
				// The CreateText arguments are the writer, the rectangle, the title, the contents,
				// an open flag of false so the popup starts closed, and the icon name.
				annot = PdfAnnotation.CreateText(stamper.Writer, rect, "Comments", "This is page 1", false, "Comments");
				annot.Color = iTextSharp.text.BaseColor.Red;

                //Add to PAGE 1
                stamper.AddAnnotation(annot, 1);
				
				
				// A separate annotation with its own title, text, "Help" icon and colour is made
				// for page 2; only the rectangle is reused.
				annot = PdfAnnotation.CreateText(stamper.Writer, rect, "Help", "This is page 2", false, "Help");
				annot.Color = iTextSharp.text.BaseColor.Green;
				stamper.AddAnnotation(annot, 2);
				
				
				
				// The order is stamper, then file stream, then reader: the reader must stay open
				// until the stamper has written everything it copies from it.
				stamper.Close();
				fs.Close();
				
				reader.Close();
				
				Interaction.MsgBox("Comments image added to pages 1 and 2", MsgBoxStyle.OkOnly);
				
				//OPEN IN VIEWER
				PdfView1.OpenPDF(strFilePath + @"\comments.pdf");
				
				Text = "PDF Viewer .NET Demo  - " + PdfView1.Path;
			}
			catch (System.Exception ex)
			{
				// Any failure, e.g. a missing pdfvnet.pdf or a locked comments.pdf, shows its
				// message, and the viewer stays unloaded in that case.
				Interaction.MsgBox(ex.Message, MsgBoxStyle.OkOnly);
			}
			
		}
		
		//ATTACH FILE
		private void Button17_Click(System.Object eventSender, System.EventArgs eventArgs)
		{
			PdfView1.UnloadPDF();
			// This is a one-element array, and only files[0] is used below.
			string[] files = new string[] {strFilePath + @"\water1.jpg"};
			PdfWriter writer;
			System.IO.FileStream fs;
			PdfFileSpecification fileSpec;
			PdfReader reader;
			PdfStamper stamper;
			
			try
			{
				reader = new PdfReader(strFilePath + @"\pdfvnet.pdf");
				fs = new System.IO.FileStream(strFilePath + @"\attach.pdf", System.IO.FileMode.Create);
				stamper = new PdfStamper(reader, fs);
				writer = stamper.Writer;
				// With null bytes, FileEmbedded reads the file from the path given as its second
				// argument and embeds it; the third argument is the name stored in the PDF, here
				// the same full path.
				fileSpec = PdfFileSpecification.FileEmbedded(writer, files[0], files[0], null);
				// Registers the embedded file at document level, using the path as its
				// description, so it appears in the document's attachment list rather than on a
				// page.
				stamper.AddFileAttachment(files[0], fileSpec);
				stamper.Close();
				fs.Close();
				Interaction.MsgBox("File WATER1.JPG attached to PDF", MsgBoxStyle.OkOnly);
				PdfView1.OpenPDF(strFilePath + @"\attach.pdf");
				Text = "PDF Viewer .NET Demo  - " + PdfView1.Path;
			}
			catch (Exception ex)
			{
				Interaction.MsgBox(ex.Message, MsgBoxStyle.OkOnly);
			}
		}
		
		//*****************************************************
		//'LIST TEXT PER PAGE
		//'Parse text from the specific page number of the PDF file
		//'@param sourcePDF The source PDF file to parse
		//'@param fromPageNum The start page number for specifing a page range to be parsed, default is 1
		//'@param toPageNum The end page number for specifing a page range to be parsed, default is the number of pages in current PDF file
		//'@return All parsed text will be returned
		//*****************************************************
		private string ParsePdfText(string sourcePDF, int fromPageNum = 0, int toPageNum = 0)
		{
			// TJ_SpaceOn switches on both space rules below; TJ_Minus is compared as text, so only
			// a number token written exactly "-600" counts, not "-600.0" or "-580".
			const bool TJ_SpaceOn = true;
			const int TJ_Minus = -600;
			StringBuilder sb = new StringBuilder();
			
			try
			{
				PdfReader reader = new PdfReader(sourcePDF);   // PdfReader
				byte[] pageContent;                         // ByteArray
				PRTokeniser tokenizer;                      // iText library
				int tokenType = -1;                         // Token type
				string stringValue = string.Empty;          // Token value
				
				// Zero means "not given" for either bound: (0, 0) on a 4-page file parses pages 1
				// through 4, while Button18's (5, 5) parses only page 5.
				if ((fromPageNum == 0))
				{
					fromPageNum = 1; // default from page 1
				}
				if ((toPageNum == 0))
				{
					toPageNum = reader.NumberOfPages; // default the total number of pages
				}
				
				// This throw lands in the method's own catch, so a reversed range shows a message
				// and returns an empty string instead of reaching the caller.
				if ((fromPageNum > toPageNum))
				{
					throw new ApplicationException("Parameter error: The value of fromPageNum can not be larger than the value of toPageNum");
				}
				
				//*****************************************************
				//'Get page content to parse
				//*****************************************************
				for (int pageIndex = fromPageNum; pageIndex <= toPageNum; pageIndex++)
				{
					// GetPageContent returns the page's raw content bytes; a null result skips
					// that page.
					pageContent = reader.GetPageContent(pageIndex); // Load it into ByteArray
					if (!Information.IsNothing(pageContent))
					{
						tokenizer = new PRTokeniser(pageContent);   // Create iText's tokenizer
						
						//*****************************************************
						//'Parse text
						//*****************************************************
						while (tokenizer.NextToken())
						{
							tokenType = tokenizer.TokenType;      // Get the token type
							stringValue = tokenizer.StringValue;   // Get the token value
							
							// For example, content "[(Hello) -600 (World)] TJ" gives a string, a
							// number, a string and the TJ operator, which builds "Hello World "
							// with a trailing space; a smaller kern such as -120 adds nothing, so
							// those words run together.
							if ((tokenType == PRTokeniser.TK_STRING))
							{
								sb.Append(tokenizer.StringValue);   // If the token type is STRING, append it to our result StringBuilder and Here comes your token
							}
							else if (TJ_SpaceOn && (tokenType == PRTokeniser.TK_NUMBER) && string.Equals(stringValue, TJ_Minus.ToString()))
							{
								sb.Append(" ");    // If the token type is NUMBER, we want the '-600' value and add a ' ' to the parsed string when it happens
							}
							else if (TJ_SpaceOn && (tokenType == PRTokeniser.TK_OTHER) && string.Equals(stringValue, "TJ"))
							{
								sb.Append(" "); // space after a TJ operator
							}
						}
					}
				}
			}
			catch (Exception ex)
			{
				// Any error, including PdfReader failing on a missing file, shows a message, and
				// the method yields an empty string.
				MessageBox.Show("Exception occured. " + ex.Message);
				return string.Empty;
			}
			return sb.ToString();
		}
		
		private void Button18_Click(System.Object eventSender, System.EventArgs eventArgs)
		{
			// ParsePdfText needs a file path, so extraction stops here while Path still holds
			// "Stream Object", the value the designer gives it.
			if (string.Equals(PdfView1.Path, "Stream Object"))
			{
				Interaction.MsgBox("You must save the Stream Object to disk before extracting text", MsgBoxStyle.OkOnly);
				return;
			}
			
			// Parse and extract text from specific page
			string allText = ParsePdfText(PdfView1.Path, PdfView1.Page, PdfView1.Page);
			
			// The current page is passed as both bounds, which limits parsing to that one page; an
			// empty result still shows an empty message box.
			Interaction.MsgBox(allText, MsgBoxStyle.OkOnly);
		}
		/// <summary>
		/// Copies the listed 1-based pages, in array order and with repeats kept, into a new PDF at
		/// outPdf; e.g. {3, 1, 3} writes a three-page file.
		/// </summary>
		public static void ExtractPdfPage(string sourcePdf, int[] pageNumbersToExtract, string outPdf)
		{
			iTextSharp.text.Document doc = null;
			PdfReader reader = null;
			PdfCopy copy = null;
			PdfImportedPage page = null;
			int nextPageNumberToExtract;
			
			try
			{
				reader = new PdfReader(sourcePdf);
				// The new document takes the size and rotation of page 1 as its default, while
				// each imported page keeps its own size.
				doc = new iTextSharp.text.Document(reader.GetPageSizeWithRotation(1));
				System.IO.FileStream fs = new System.IO.FileStream(outPdf, System.IO.FileMode.Create);
				copy = new PdfCopy(doc, fs);
				
				// doc.Open must come after the PdfCopy is attached to it and before any AddPage.
				doc.Open();
				foreach (var loopTo_nextPageNumberToExtract in pageNumbersToExtract)
				{
					nextPageNumberToExtract = loopTo_nextPageNumberToExtract;
					page = copy.GetImportedPage(reader, nextPageNumberToExtract);
					copy.AddPage(page);
				}
				
				// Closing the document finishes the PdfCopy output, and fs is closed afterwards.
				doc.Close();
				reader.Close();
				fs.Close();
			}
			catch (Exception ex)
			{
				throw ex;
			}
		}
		
		
	}
	
}
