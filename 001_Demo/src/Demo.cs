/*
 * Shows a fixed-size launcher window whose buttons open modal dialogs for sending SMS over GSM,
 * SMPP, HTTP and dialup TAP/UCP, MMS over MM1, MM4 and MM7, and pager messages over SNPP, plus a
 * licensing dialog. Main runs this window, and its Load handler builds one instance of each
 * dialog. Every button handler then reopens that same instance with ShowDialog, so the dialogs
 * rely on Load having run first. A link label opens an external web page.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Diagnostics;
using Microsoft.Win32;


namespace Demo
{
	public class Demo : System.Windows.Forms.Form
	{
		/// <summary>
		/// Built once in Demo_Load and kept for the window's lifetime, so each dialog keeps its
		/// field values between openings; a modal dialog that is closed is hidden, not disposed.
		/// </summary>
		private SmsGsmForm objGsmForm;
		private SmsSmppForm objSmppForm;
		private SmsHttpForm objHttpForm;
		private SmsDialupForm objDialupForm;
		private MmsMm1Form objMm1Form;
		private MmsMm4Form objMm4Form;
		private MmsMm7Form objMm7Form;
		private PagerSnppForm objSnppForm;
		private LicensingForm objLicensingForm;
		internal System.Windows.Forms.GroupBox GroupBox5;
		internal System.Windows.Forms.Label Label5;
		internal System.Windows.Forms.Button ctlSnpp;
		internal System.Windows.Forms.GroupBox GroupBox2;
		internal System.Windows.Forms.Label Label2;
		internal System.Windows.Forms.Label Label7;
		internal System.Windows.Forms.Label Label6;
		internal System.Windows.Forms.GroupBox GroupBox4;
		internal System.Windows.Forms.Label Label4;
		internal System.Windows.Forms.Button ctlDialup;
		internal System.Windows.Forms.GroupBox GroupBox3;
		internal System.Windows.Forms.Label Label3;
		internal System.Windows.Forms.Button ctlLicensing;
		internal System.Windows.Forms.Label Label8;
		internal System.Windows.Forms.Button ctlSmpp;
		internal System.Windows.Forms.Button ctlHttp;
		internal System.Windows.Forms.LinkLabel ctlUrlSmsToolkit;
		internal System.Windows.Forms.Button ctlGsm;
		internal System.Windows.Forms.Label Label1;
		private System.Windows.Forms.GroupBox groupBox1;
		private System.Windows.Forms.GroupBox groupBox6;
		internal System.Windows.Forms.Label label9;
		private System.Windows.Forms.GroupBox groupBox7;
		internal System.Windows.Forms.Label label10;
		private System.Windows.Forms.GroupBox groupBox8;
		internal System.Windows.Forms.Label label11;
		internal System.Windows.Forms.Button ctlMm1;
		internal System.Windows.Forms.Button ctlMm4;
		internal System.Windows.Forms.Button ctlMm7;
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		/// <summary>
		/// InitializeComponent creates the controls and wires the Click, LinkClicked and Load
		/// handlers; nothing else runs here.
		/// </summary>
		public Demo()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// Only an explicit Dispose releases the designer container; a finalizer call skips
			// managed objects but still reaches base.Dispose.
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}
		

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.GroupBox5 = new System.Windows.Forms.GroupBox();
			this.Label5 = new System.Windows.Forms.Label();
			this.ctlSnpp = new System.Windows.Forms.Button();
			this.GroupBox2 = new System.Windows.Forms.GroupBox();
			this.Label2 = new System.Windows.Forms.Label();
			this.ctlSmpp = new System.Windows.Forms.Button();
			this.Label7 = new System.Windows.Forms.Label();
			this.ctlUrlSmsToolkit = new System.Windows.Forms.LinkLabel();
			this.Label6 = new System.Windows.Forms.Label();
			this.GroupBox4 = new System.Windows.Forms.GroupBox();
			this.Label4 = new System.Windows.Forms.Label();
			this.ctlDialup = new System.Windows.Forms.Button();
			this.GroupBox3 = new System.Windows.Forms.GroupBox();
			this.Label3 = new System.Windows.Forms.Label();
			this.ctlHttp = new System.Windows.Forms.Button();
			this.ctlLicensing = new System.Windows.Forms.Button();
			this.Label8 = new System.Windows.Forms.Label();
			this.ctlGsm = new System.Windows.Forms.Button();
			this.Label1 = new System.Windows.Forms.Label();
			this.groupBox1 = new System.Windows.Forms.GroupBox();
			this.groupBox6 = new System.Windows.Forms.GroupBox();
			this.label9 = new System.Windows.Forms.Label();
			this.ctlMm1 = new System.Windows.Forms.Button();
			this.groupBox7 = new System.Windows.Forms.GroupBox();
			this.label10 = new System.Windows.Forms.Label();
			this.ctlMm4 = new System.Windows.Forms.Button();
			this.groupBox8 = new System.Windows.Forms.GroupBox();
			this.label11 = new System.Windows.Forms.Label();
			this.ctlMm7 = new System.Windows.Forms.Button();
			this.GroupBox5.SuspendLayout();
			this.GroupBox2.SuspendLayout();
			this.GroupBox4.SuspendLayout();
			this.GroupBox3.SuspendLayout();
			this.groupBox1.SuspendLayout();
			this.groupBox6.SuspendLayout();
			this.groupBox7.SuspendLayout();
			this.groupBox8.SuspendLayout();
			this.SuspendLayout();
			// 
			// GroupBox5
			// 
			this.GroupBox5.Controls.Add(this.Label5);
			this.GroupBox5.Controls.Add(this.ctlSnpp);
			this.GroupBox5.Location = new System.Drawing.Point(480, 372);
			this.GroupBox5.Name = "GroupBox5";
			this.GroupBox5.Size = new System.Drawing.Size(452, 108);
			this.GroupBox5.TabIndex = 18;
			this.GroupBox5.TabStop = false;
			// 
			// Label5
			// 
			this.Label5.Location = new System.Drawing.Point(170, 16);
			this.Label5.Name = "Label5";
			this.Label5.Size = new System.Drawing.Size(278, 76);
			this.Label5.TabIndex = 7;
			this.Label5.Text = "SNPP stands for Simple Network Pager Protocol. This protocol is most used in the" +
				" U.S. to send messages to pagers.";
			// 
			// ctlSnpp
			// 
			this.ctlSnpp.Location = new System.Drawing.Point(8, 16);
			this.ctlSnpp.Name = "ctlSnpp";
			this.ctlSnpp.Size = new System.Drawing.Size(150, 24);
			this.ctlSnpp.TabIndex = 6;
			this.ctlSnpp.Text = "Paging via S&NPP...";
			this.ctlSnpp.Click += new System.EventHandler(this.ctlSnpp_Click);
			// 
			// GroupBox2
			// 
			this.GroupBox2.Controls.Add(this.Label2);
			this.GroupBox2.Controls.Add(this.ctlSmpp);
			this.GroupBox2.Location = new System.Drawing.Point(8, 132);
			this.GroupBox2.Name = "GroupBox2";
			this.GroupBox2.Size = new System.Drawing.Size(452, 108);
			this.GroupBox2.TabIndex = 13;
			this.GroupBox2.TabStop = false;
			// 
			// Label2
			// 
			this.Label2.Location = new System.Drawing.Point(170, 16);
			this.Label2.Name = "Label2";
			this.Label2.Size = new System.Drawing.Size(278, 76);
			this.Label2.TabIndex = 2;
			this.Label2.Text = "SMPP is designed for high-volume SMS. Messages are first routed to the SMPP serv" +
				"ice provider via Internet/VPN. The provider delivers the messages to the recipie" +
				"nt\'s phone. If you are not subscribed to an SMPP provider, use the ActiveXperts " +
				"SMPP gateway to send 10 SMS messages for free.";
			// 
			// ctlSmpp
			// 
			this.ctlSmpp.Location = new System.Drawing.Point(8, 16);
			this.ctlSmpp.Name = "ctlSmpp";
			this.ctlSmpp.Size = new System.Drawing.Size(150, 24);
			this.ctlSmpp.TabIndex = 14;
			this.ctlSmpp.Text = "SMS via &SMPP...";
			this.ctlSmpp.Click += new System.EventHandler(this.ctlSmpp_Click);
			// 
			// Label7
			// 
			this.Label7.Location = new System.Drawing.Point(320, 496);
			this.Label7.Name = "Label7";
			this.Label7.Size = new System.Drawing.Size(76, 16);
			this.Label7.TabIndex = 21;
			this.Label7.Text = ". Source code";
			// 
			// ctlUrlSmsToolkit
			// 
			this.ctlUrlSmsToolkit.Location = new System.Drawing.Point(148, 496);
			this.ctlUrlSmsToolkit.Name = "ctlUrlSmsToolkit";
			this.ctlUrlSmsToolkit.Size = new System.Drawing.Size(192, 16);
			this.ctlUrlSmsToolkit.TabIndex = 20;
			this.ctlUrlSmsToolkit.TabStop = true;
			this.ctlUrlSmsToolkit.Text = "ActiveXperts SMS and MMS Toolkit";
			this.ctlUrlSmsToolkit.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.ctlUrlSmsToolkit_LinkClicked);
			// 
			// Label6
			// 
			this.Label6.Location = new System.Drawing.Point(16, 496);
			this.Label6.Name = "Label6";
			this.Label6.Size = new System.Drawing.Size(144, 16);
			this.Label6.TabIndex = 19;
			this.Label6.Text = "This demo application uses";
			// 
			// GroupBox4
			// 
			this.GroupBox4.Controls.Add(this.Label4);
			this.GroupBox4.Controls.Add(this.ctlDialup);
			this.GroupBox4.Location = new System.Drawing.Point(12, 372);
			this.GroupBox4.Name = "GroupBox4";
			this.GroupBox4.Size = new System.Drawing.Size(452, 108);
			this.GroupBox4.TabIndex = 17;
			this.GroupBox4.TabStop = false;
			// 
			// Label4
			// 
			this.Label4.Location = new System.Drawing.Point(170, 16);
			this.Label4.Name = "Label4";
			this.Label4.Size = new System.Drawing.Size(278, 76);
			this.Label4.TabIndex = 7;
			this.Label4.Text = "The TAP/UCP protocol is used for low-volume SMS messaging to send SMS messages ov" +
				"er a dialup connection using a regular Hayes compatible modem. It is easy to set" +
				"up, but very slow and not always reliable. ";
			// 
			// ctlDialup
			// 
			this.ctlDialup.Location = new System.Drawing.Point(8, 16);
			this.ctlDialup.Name = "ctlDialup";
			this.ctlDialup.Size = new System.Drawing.Size(150, 24);
			this.ctlDialup.TabIndex = 6;
			this.ctlDialup.Text = "SMS via &TAP/UCP...";
			this.ctlDialup.Click += new System.EventHandler(this.ctlDialup_Click);
			// 
			// GroupBox3
			// 
			this.GroupBox3.Controls.Add(this.Label3);
			this.GroupBox3.Controls.Add(this.ctlHttp);
			this.GroupBox3.Location = new System.Drawing.Point(8, 252);
			this.GroupBox3.Name = "GroupBox3";
			this.GroupBox3.Size = new System.Drawing.Size(452, 108);
			this.GroupBox3.TabIndex = 15;
			this.GroupBox3.TabStop = false;
			// 
			// Label3
			// 
			this.Label3.Location = new System.Drawing.Point(170, 16);
			this.Label3.Name = "Label3";
			this.Label3.Size = new System.Drawing.Size(278, 76);
			this.Label3.TabIndex = 2;
			this.Label3.Text = "The HTTP protocol is used for medium volume SMS messaging. Messages are first rou" +
				"ted to the service provider via Internet/VPN. The provider delivers the message" +
				"s to the recipient\'s phone. If you are not subscribed to a provider, use the Act" +
				"iveXperts gateway to send 10 SMS messages for free.";
			// 
			// ctlHttp
			// 
			this.ctlHttp.Location = new System.Drawing.Point(8, 16);
			this.ctlHttp.Name = "ctlHttp";
			this.ctlHttp.Size = new System.Drawing.Size(150, 24);
			this.ctlHttp.TabIndex = 16;
			this.ctlHttp.Text = "SMS via &HTTP...";
			this.ctlHttp.Click += new System.EventHandler(this.ctlHttp_Click);
			// 
			// ctlLicensing
			// 
			this.ctlLicensing.Location = new System.Drawing.Point(488, 500);
			this.ctlLicensing.Name = "ctlLicensing";
			this.ctlLicensing.Size = new System.Drawing.Size(152, 23);
			this.ctlLicensing.TabIndex = 23;
			this.ctlLicensing.Text = "&Licensing...";
			this.ctlLicensing.Click += new System.EventHandler(this.ctlLicensing_Click);
			// 
			// Label8
			// 
			this.Label8.Location = new System.Drawing.Point(16, 512);
			this.Label8.Name = "Label8";
			this.Label8.Size = new System.Drawing.Size(400, 16);
			this.Label8.TabIndex = 22;
			this.Label8.Text = "for this application is located in the \'Samples\' folder of the installation dire" +
				"ctory.";
			// 
			// ctlGsm
			// 
			this.ctlGsm.Location = new System.Drawing.Point(8, 16);
			this.ctlGsm.Name = "ctlGsm";
			this.ctlGsm.Size = new System.Drawing.Size(150, 24);
			this.ctlGsm.TabIndex = 24;
			this.ctlGsm.Text = "SMS via &GSM...";
			this.ctlGsm.Click += new System.EventHandler(this.ctlGsm_Click);
			// 
			// Label1
			// 
			this.Label1.Location = new System.Drawing.Point(170, 16);
			this.Label1.Name = "Label1";
			this.Label1.Size = new System.Drawing.Size(278, 76);
			this.Label1.TabIndex = 25;
			this.Label1.Text = "GSM modems are designed for medium volume SMS messaging. If you have a GSM modem" +
				" (or phone) connected to your computer, you can send and receive SMS messages di" +
				"rectly using the modem. ";
			// 
			// groupBox1
			// 
			this.groupBox1.Controls.Add(this.Label1);
			this.groupBox1.Controls.Add(this.ctlGsm);
			this.groupBox1.Location = new System.Drawing.Point(8, 12);
			this.groupBox1.Name = "groupBox1";
			this.groupBox1.Size = new System.Drawing.Size(452, 108);
			this.groupBox1.TabIndex = 26;
			this.groupBox1.TabStop = false;
			// 
			// groupBox6
			// 
			this.groupBox6.Controls.Add(this.label9);
			this.groupBox6.Controls.Add(this.ctlMm1);
			this.groupBox6.Location = new System.Drawing.Point(476, 12);
			this.groupBox6.Name = "groupBox6";
			this.groupBox6.Size = new System.Drawing.Size(452, 108);
			this.groupBox6.TabIndex = 28;
			this.groupBox6.TabStop = false;
			// 
			// label9
			// 
			this.label9.Location = new System.Drawing.Point(170, 16);
			this.label9.Name = "label9";
			this.label9.Size = new System.Drawing.Size(278, 76);
			this.label9.TabIndex = 25;
			this.label9.Text = "The MM1 protocol requires a GPRS modem. Select an MM1 provider first (MM1 config " +
				"files are shipped with the product). The sender sends the MMS to the MMSC throug" +
				"h WAP (wireless application protocol) using RRAS (Routing and Remote Access). ";
			// 
			// ctlMm1
			// 
			this.ctlMm1.Location = new System.Drawing.Point(8, 16);
			this.ctlMm1.Name = "ctlMm1";
			this.ctlMm1.Size = new System.Drawing.Size(150, 24);
			this.ctlMm1.TabIndex = 24;
			this.ctlMm1.Text = "MMS via MM&1...";
			this.ctlMm1.Click += new System.EventHandler(this.ctlMm1_Click);
			// 
			// groupBox7
			// 
			this.groupBox7.Controls.Add(this.label10);
			this.groupBox7.Controls.Add(this.ctlMm4);
			this.groupBox7.Location = new System.Drawing.Point(476, 132);
			this.groupBox7.Name = "groupBox7";
			this.groupBox7.Size = new System.Drawing.Size(452, 108);
			this.groupBox7.TabIndex = 30;
			this.groupBox7.TabStop = false;
			// 
			// label10
			// 
			this.label10.Location = new System.Drawing.Point(170, 16);
			this.label10.Name = "label10";
			this.label10.Size = new System.Drawing.Size(278, 76);
			this.label10.TabIndex = 25;
			this.label10.Text = "MM4 requires connectivity to an MMSC through the internet/VPN. The protocol is ba" +
				"sed on SMTP, messages are MIME encoded.";
			// 
			// ctlMm4
			// 
			this.ctlMm4.Location = new System.Drawing.Point(8, 16);
			this.ctlMm4.Name = "ctlMm4";
			this.ctlMm4.Size = new System.Drawing.Size(150, 24);
			this.ctlMm4.TabIndex = 24;
			this.ctlMm4.Text = "MMS via MM&4...";
			this.ctlMm4.Click += new System.EventHandler(this.ctlMm4_Click);
			// 
			// groupBox8
			// 
			this.groupBox8.Controls.Add(this.label11);
			this.groupBox8.Controls.Add(this.ctlMm7);
			this.groupBox8.Location = new System.Drawing.Point(476, 252);
			this.groupBox8.Name = "groupBox8";
			this.groupBox8.Size = new System.Drawing.Size(452, 108);
			this.groupBox8.TabIndex = 31;
			this.groupBox8.TabStop = false;
			// 
			// label11
			// 
			this.label11.Location = new System.Drawing.Point(170, 16);
			this.label11.Name = "label11";
			this.label11.Size = new System.Drawing.Size(278, 76);
			this.label11.TabIndex = 25;
			this.label11.Text = "MM7 requires connectivity to an MMSC through the internet/VPN. Select an MM7 pro" +
				"vider first (MM7 config files are shipped with the product). The protocol is ba" +
				"sed on SOAP, using HTTP as the transport protocol. The encoding of the messages " +
				"is done with XML. ";
			// 
			// ctlMm7
			// 
			this.ctlMm7.Location = new System.Drawing.Point(8, 16);
			this.ctlMm7.Name = "ctlMm7";
			this.ctlMm7.Size = new System.Drawing.Size(150, 24);
			this.ctlMm7.TabIndex = 24;
			this.ctlMm7.Text = "MMS via MM&7...";
			this.ctlMm7.Click += new System.EventHandler(this.ctlMm7_Click);
			// 
			// Demo
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(942, 539);
			this.Controls.Add(this.groupBox8);
			this.Controls.Add(this.groupBox7);
			this.Controls.Add(this.groupBox6);
			this.Controls.Add(this.groupBox1);
			this.Controls.Add(this.GroupBox5);
			this.Controls.Add(this.GroupBox2);
			this.Controls.Add(this.Label7);
			this.Controls.Add(this.ctlUrlSmsToolkit);
			this.Controls.Add(this.Label6);
			this.Controls.Add(this.GroupBox4);
			this.Controls.Add(this.GroupBox3);
			this.Controls.Add(this.ctlLicensing);
			this.Controls.Add(this.Label8);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.Location = new System.Drawing.Point(1, 1);
			this.MaximizeBox = false;
			this.Name = "Demo";
			this.Text = "ActiveXperts SMS and MMS Toolkit - C# .NET  Demo";
			this.Load += new System.EventHandler(this.Demo_Load);
			this.GroupBox5.ResumeLayout(false);
			this.GroupBox2.ResumeLayout(false);
			this.GroupBox4.ResumeLayout(false);
			this.GroupBox3.ResumeLayout(false);
			this.groupBox1.ResumeLayout(false);
			this.groupBox6.ResumeLayout(false);
			this.groupBox7.ResumeLayout(false);
			this.groupBox8.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion

		/// <summary>
		/// The main entry point for the application.
		/// </summary>
		[STAThread]
		static void Main() 
		{
			// Blocks on the message loop until this window closes, which ends the program.
			Application.Run(new Demo());
		}

		private void Demo_Load(object sender, System.EventArgs e)
		{
			// Load fires before the window is first shown, so these dialogs exist before any
			// button can be clicked.
			objGsmForm = new SmsGsmForm();
			objSmppForm = new SmsSmppForm();
			objHttpForm = new SmsHttpForm();
			objDialupForm = new SmsDialupForm();
			objMm1Form = new MmsMm1Form();
			objMm4Form = new MmsMm4Form();
			objMm7Form = new MmsMm7Form();
			objSnppForm = new PagerSnppForm();
			objLicensingForm = new LicensingForm();
		}

		private void ctlGsm_Click(object sender, System.EventArgs e)
		{
			// ShowDialog blocks this window until the dialog closes; the same instance is reused
			// on every click.
			objGsmForm.ShowDialog();
			
		}

		private void ctlSmpp_Click(object sender, System.EventArgs e)
		{
			objSmppForm.ShowDialog();	
		}

		private void ctlHttp_Click(object sender, System.EventArgs e)
		{
			objHttpForm.ShowDialog();
		}

		private void ctlDialup_Click(object sender, System.EventArgs e)
		{
			objDialupForm.ShowDialog();
		}

		private void ctlSnpp_Click(object sender, System.EventArgs e)
		{
			objSnppForm.ShowDialog();	
		}

		private void ctlLicensing_Click(object sender, System.EventArgs e)
		{
			objLicensingForm.ShowDialog();
		}

		private void ctlUrlSmsToolkit_LinkClicked(object sender, System.Windows.Forms.LinkLabelLinkClickedEventArgs e)
		{
			// Passes the address to the shell, which opens it with the default handler for web
			// links.
			Process.Start("http://www.toolkit-vendor.example/xmstoolkit");	
		}

		private void ctlMm1_Click(object sender, System.EventArgs e)
		{
			objMm1Form.ShowDialog();
		}

		private void ctlMm4_Click(object sender, System.EventArgs e)
		{
			objMm4Form.ShowDialog();
		}

		private void ctlMm7_Click(object sender, System.EventArgs e)
		{
			objMm7Form.ShowDialog();
		}
	}
}
