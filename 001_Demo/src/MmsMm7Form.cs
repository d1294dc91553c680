/*
 * A Windows Forms dialog that builds an MMS message from its inputs and sends it over MM7 through
 * the AXmsCtrl protocol component. It can also load and save provider settings as files. One
 * protocol object, created in the constructor, is shared by load, save and send, and each of these
 * calls Clear on it before setting or reading its provider properties. The variation, schema and
 * version lists are filled on Load so that their indexes pass straight to and from the protocol's
 * integer properties. Reordering those items changes which value is sent or saved. Every operation
 * ends by showing LastError as a code and its description.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using AXmsCtrl;
using System.IO;
using Microsoft.Win32;
using System.Diagnostics;

namespace Demo
{
	public class MmsMm7Form : System.Windows.Forms.Form
	{
		internal System.Windows.Forms.GroupBox GroupBox3;
		internal System.Windows.Forms.TextBox ctlBody;
		internal System.Windows.Forms.TextBox ctlSubject;
		internal System.Windows.Forms.TextBox ctlRecipient;
		internal System.Windows.Forms.Label Label13;
		internal System.Windows.Forms.Label Label12;
		internal System.Windows.Forms.Label Label11;
		internal System.Windows.Forms.Label Label10;
		internal System.Windows.Forms.Label Label9;
		internal System.Windows.Forms.GroupBox GroupBox2;
		internal System.Windows.Forms.ComboBox ctlVersion;
		internal System.Windows.Forms.ComboBox ctlScheme;
		internal System.Windows.Forms.Label Label6;
		internal System.Windows.Forms.Label Label5;
		internal System.Windows.Forms.ComboBox ctlVariation;
		internal System.Windows.Forms.Label Label4;
		internal System.Windows.Forms.GroupBox GroupBox1;
		internal System.Windows.Forms.TextBox ctlPassword;
		internal System.Windows.Forms.TextBox ctlAccount;
		internal System.Windows.Forms.Label Label3;
		internal System.Windows.Forms.Label Label2;
		internal System.Windows.Forms.CheckBox ctlUseAuthentication;
		internal System.Windows.Forms.CheckBox ctlUseSSL;
		internal System.Windows.Forms.TextBox ctlURL;
		internal System.Windows.Forms.Label Label1;
		internal System.Windows.Forms.Button ctlSaveCfg;
		internal System.Windows.Forms.Button ctlLoadCfg;
		internal System.Windows.Forms.GroupBox GroupBox4;
		internal System.Windows.Forms.Label Label16;
		internal System.Windows.Forms.Label Label15;
		internal System.Windows.Forms.Label Label14;
		internal System.Windows.Forms.Button ctlSend;
		internal System.Windows.Forms.Button ctlBrowse;
		internal System.Windows.Forms.TextBox ctlAttachment;
		internal System.Windows.Forms.Button ctlView;
		internal System.Windows.Forms.TextBox ctlResponse;
		internal System.Windows.Forms.TextBox ctlResult;

		/// <summary>
		/// Shared by every handler for the form's lifetime, so each handler calls Clear before
		/// setting its own properties.
		/// </summary>
		private AXmsCtrl.MmsProtocolMm7			objMm7Protocol;
		private AXmsCtrl.MmsConstants			objMmsConstants;
		internal System.Windows.Forms.TextBox ctlLogFile;
		internal System.Windows.Forms.TextBox ctlSender;

		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;

		public MmsMm7Form()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
			objMm7Protocol	= new AXmsCtrl.MmsProtocolMm7Class();
			objMmsConstants	= new AXmsCtrl.MmsConstantsClass();
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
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

		private void InitializeComponent()
		{
			this.GroupBox3 = new System.Windows.Forms.GroupBox();
			this.ctlSend = new System.Windows.Forms.Button();
			this.ctlBrowse = new System.Windows.Forms.Button();
			this.ctlAttachment = new System.Windows.Forms.TextBox();
			this.ctlBody = new System.Windows.Forms.TextBox();
			this.ctlSubject = new System.Windows.Forms.TextBox();
			this.ctlSender = new System.Windows.Forms.TextBox();
			this.ctlRecipient = new System.Windows.Forms.TextBox();
			this.Label13 = new System.Windows.Forms.Label();
			this.Label12 = new System.Windows.Forms.Label();
			this.Label11 = new System.Windows.Forms.Label();
			this.Label10 = new System.Windows.Forms.Label();
			this.Label9 = new System.Windows.Forms.Label();
			this.GroupBox2 = new System.Windows.Forms.GroupBox();
			this.ctlVersion = new System.Windows.Forms.ComboBox();
			this.ctlScheme = new System.Windows.Forms.ComboBox();
			this.Label6 = new System.Windows.Forms.Label();
			this.Label5 = new System.Windows.Forms.Label();
			this.ctlVariation = new System.Windows.Forms.ComboBox();
			this.Label4 = new System.Windows.Forms.Label();
			this.GroupBox1 = new System.Windows.Forms.GroupBox();
			this.ctlPassword = new System.Windows.Forms.TextBox();
			this.ctlAccount = new System.Windows.Forms.TextBox();
			this.Label3 = new System.Windows.Forms.Label();
			this.Label2 = new System.Windows.Forms.Label();
			this.ctlUseAuthentication = new System.Windows.Forms.CheckBox();
			this.ctlUseSSL = new System.Windows.Forms.CheckBox();
			this.ctlURL = new System.Windows.Forms.TextBox();
			this.Label1 = new System.Windows.Forms.Label();
			this.ctlSaveCfg = new System.Windows.Forms.Button();
			this.ctlLoadCfg = new System.Windows.Forms.Button();
			this.GroupBox4 = new System.Windows.Forms.GroupBox();
			this.ctlView = new System.Windows.Forms.Button();
			this.ctlLogFile = new System.Windows.Forms.TextBox();
			this.ctlResponse = new System.Windows.Forms.TextBox();
			this.ctlResult = new System.Windows.Forms.TextBox();
			this.Label16 = new System.Windows.Forms.Label();
			this.Label15 = new System.Windows.Forms.Label();
			this.Label14 = new System.Windows.Forms.Label();
			this.GroupBox3.SuspendLayout();
			this.GroupBox2.SuspendLayout();
			this.GroupBox4.SuspendLayout();
			this.SuspendLayout();
			// 
			// GroupBox3
			// 
			this.GroupBox3.Controls.Add(this.ctlSend);
			this.GroupBox3.Controls.Add(this.ctlBrowse);
			this.GroupBox3.Controls.Add(this.ctlAttachment);
			this.GroupBox3.Controls.Add(this.ctlBody);
			this.GroupBox3.Controls.Add(this.ctlSubject);
			this.GroupBox3.Controls.Add(this.ctlSender);
			this.GroupBox3.Controls.Add(this.ctlRecipient);
			this.GroupBox3.Controls.Add(this.Label13);
			this.GroupBox3.Controls.Add(this.Label12);
			this.GroupBox3.Controls.Add(this.Label11);
			this.GroupBox3.Controls.Add(this.Label10);
			this.GroupBox3.Controls.Add(this.Label9);
			this.GroupBox3.Location = new System.Drawing.Point(8, 228);
			this.GroupBox3.Name = "GroupBox3";
			this.GroupBox3.Size = new System.Drawing.Size(556, 192);
			this.GroupBox3.TabIndex = 1;
			this.GroupBox3.TabStop = false;
			this.GroupBox3.Text = "MMS Message";
			// 
			// ctlSend
			// 
			this.ctlSend.Location = new System.Drawing.Point(80, 164);
			this.ctlSend.Name = "ctlSend";
			this.ctlSend.Size = new System.Drawing.Size(464, 20);
			this.ctlSend.TabIndex = 11;
			this.ctlSend.Text = "&Send Message";
			this.ctlSend.Click += new System.EventHandler(this.ctlSend_Click);
			// 
			// ctlBrowse
			// 
			this.ctlBrowse.Location = new System.Drawing.Point(480, 136);
			this.ctlBrowse.Name = "ctlBrowse";
			this.ctlBrowse.Size = new System.Drawing.Size(64, 20);
			this.ctlBrowse.TabIndex = 10;
			this.ctlBrowse.Text = "&Browse...";
			this.ctlBrowse.Click += new System.EventHandler(this.ctlBrowse_Click);
			// 
			// ctlAttachment
			// 
			this.ctlAttachment.Location = new System.Drawing.Point(80, 136);
			this.ctlAttachment.Name = "ctlAttachment";
			this.ctlAttachment.Size = new System.Drawing.Size(392, 20);
			this.ctlAttachment.TabIndex = 9;
			this.ctlAttachment.Text = "";
			// 
			// ctlBody
			// 
			this.ctlBody.Location = new System.Drawing.Point(80, 72);
			this.ctlBody.Multiline = true;
			this.ctlBody.Name = "ctlBody";
			this.ctlBody.Size = new System.Drawing.Size(464, 60);
			this.ctlBody.TabIndex = 7;
			this.ctlBody.Text = "Hello World !!!";
			// 
			// ctlSubject
			// 
			this.ctlSubject.Location = new System.Drawing.Point(80, 48);
			this.ctlSubject.Name = "ctlSubject";
			this.ctlSubject.Size = new System.Drawing.Size(464, 20);
			this.ctlSubject.TabIndex = 5;
			this.ctlSubject.Text = "";
			// 
			// ctlSender
			// 
			this.ctlSender.Location = new System.Drawing.Point(320, 24);
			this.ctlSender.Name = "ctlSender";
			this.ctlSender.Size = new System.Drawing.Size(224, 20);
			this.ctlSender.TabIndex = 3;
			this.ctlSender.Text = "";
			// 
			// ctlRecipient
			// 
			this.ctlRecipient.Location = new System.Drawing.Point(80, 24);
			this.ctlRecipient.Name = "ctlRecipient";
			this.ctlRecipient.Size = new System.Drawing.Size(200, 20);
			this.ctlRecipient.TabIndex = 1;
			this.ctlRecipient.Text = "";
			// 
			// Label13
			// 
			this.Label13.Location = new System.Drawing.Point(288, 28);
			this.Label13.Name = "Label13";
			this.Label13.Size = new System.Drawing.Size(40, 16);
			this.Label13.TabIndex = 2;
			this.Label13.Text = "From:";
			// 
			// Label12
			// 
			this.Label12.Location = new System.Drawing.Point(12, 140);
			this.Label12.Name = "Label12";
			this.Label12.Size = new System.Drawing.Size(68, 16);
			this.Label12.TabIndex = 8;
			this.Label12.Text = "&Attachment:";
			// 
			// Label11
			// 
			this.Label11.Location = new System.Drawing.Point(12, 72);
			this.Label11.Name = "Label11";
			this.Label11.Size = new System.Drawing.Size(36, 16);
			this.Label11.TabIndex = 6;
			this.Label11.Text = "Bod&y:";
			// 
			// Label10
			// 
			this.Label10.Location = new System.Drawing.Point(12, 52);
			this.Label10.Name = "Label10";
			this.Label10.Size = new System.Drawing.Size(48, 16);
			this.Label10.TabIndex = 4;
			this.Label10.Text = "S&ubject:";
			// 
			// Label9
			// 
			this.Label9.Location = new System.Drawing.Point(12, 28);
			this.Label9.Name = "Label9";
			this.Label9.Size = new System.Drawing.Size(40, 16);
			this.Label9.TabIndex = 0;
			this.Label9.Text = "&To:";
			// 
			// GroupBox2
			// 
			this.GroupBox2.Controls.Add(this.ctlVersion);
			this.GroupBox2.Controls.Add(this.ctlScheme);
			this.GroupBox2.Controls.Add(this.Label6);
			this.GroupBox2.Controls.Add(this.Label5);
			this.GroupBox2.Controls.Add(this.ctlVariation);
			this.GroupBox2.Controls.Add(this.Label4);
			this.GroupBox2.Controls.Add(this.GroupBox1);
			this.GroupBox2.Controls.Add(this.ctlPassword);
			this.GroupBox2.Controls.Add(this.ctlAccount);
			this.GroupBox2.Controls.Add(this.Label3);
			this.GroupBox2.Controls.Add(this.Label2);
			this.GroupBox2.Controls.Add(this.ctlUseAuthentication);
			this.GroupBox2.Controls.Add(this.ctlUseSSL);
			this.GroupBox2.Controls.Add(this.ctlURL);
			this.GroupBox2.Controls.Add(this.Label1);
			this.GroupBox2.Controls.Add(this.ctlSaveCfg);
			this.GroupBox2.Controls.Add(this.ctlLoadCfg);
			this.GroupBox2.Location = new System.Drawing.Point(8, 8);
			this.GroupBox2.Name = "GroupBox2";
			this.GroupBox2.Size = new System.Drawing.Size(556, 216);
			this.GroupBox2.TabIndex = 0;
			this.GroupBox2.TabStop = false;
			this.GroupBox2.Text = "MMS Server Settings";
			// 
			// ctlVersion
			// 
			this.ctlVersion.Location = new System.Drawing.Point(440, 148);
			this.ctlVersion.Name = "ctlVersion";
			this.ctlVersion.Size = new System.Drawing.Size(104, 21);
			this.ctlVersion.TabIndex = 14;
			// 
			// ctlScheme
			// 
			this.ctlScheme.Location = new System.Drawing.Point(260, 148);
			this.ctlScheme.Name = "ctlScheme";
			this.ctlScheme.Size = new System.Drawing.Size(104, 21);
			this.ctlScheme.TabIndex = 12;
			// 
			// Label6
			// 
			this.Label6.Location = new System.Drawing.Point(372, 152);
			this.Label6.Name = "Label6";
			this.Label6.Size = new System.Drawing.Size(72, 23);
			this.Label6.TabIndex = 13;
			this.Label6.Text = "XML &Version:";
			// 
			// Label5
			// 
			this.Label5.Location = new System.Drawing.Point(188, 152);
			this.Label5.Name = "Label5";
			this.Label5.Size = new System.Drawing.Size(76, 16);
			this.Label5.TabIndex = 11;
			this.Label5.Text = "&XML Scheme:";
			// 
			// ctlVariation
			// 
			this.ctlVariation.Location = new System.Drawing.Point(80, 148);
			this.ctlVariation.Name = "ctlVariation";
			this.ctlVariation.Size = new System.Drawing.Size(96, 21);
			this.ctlVariation.TabIndex = 10;
			// 
			// Label4
			// 
			this.Label4.Location = new System.Drawing.Point(12, 152);
			this.Label4.Name = "Label4";
			this.Label4.Size = new System.Drawing.Size(52, 16);
			this.Label4.TabIndex = 9;
			this.Label4.Text = "&Variation:";
			// 
			// GroupBox1
			// 
			this.GroupBox1.Location = new System.Drawing.Point(8, 128);
			this.GroupBox1.Name = "GroupBox1";
			this.GroupBox1.Size = new System.Drawing.Size(544, 3);
			this.GroupBox1.TabIndex = 8;
			this.GroupBox1.TabStop = false;
			// 
			// ctlPassword
			// 
			this.ctlPassword.Location = new System.Drawing.Point(376, 92);
			this.ctlPassword.Name = "ctlPassword";
			this.ctlPassword.PasswordChar = '*';
			this.ctlPassword.Size = new System.Drawing.Size(168, 20);
			this.ctlPassword.TabIndex = 7;
			this.ctlPassword.Text = "";
			// 
			// ctlAccount
			// 
			this.ctlAccount.Location = new System.Drawing.Point(156, 92);
			this.ctlAccount.Name = "ctlAccount";
			this.ctlAccount.Size = new System.Drawing.Size(144, 20);
			this.ctlAccount.TabIndex = 5;
			this.ctlAccount.Text = "";
			// 
			// Label3
			// 
			this.Label3.Location = new System.Drawing.Point(320, 96);
			this.Label3.Name = "Label3";
			this.Label3.Size = new System.Drawing.Size(60, 16);
			this.Label3.TabIndex = 6;
			this.Label3.Text = "&Password:";
			// 
			// Label2
			// 
			this.Label2.Location = new System.Drawing.Point(96, 96);
			this.Label2.Name = "Label2";
			this.Label2.Size = new System.Drawing.Size(52, 16);
			this.Label2.TabIndex = 4;
			this.Label2.Text = "A&ccount:";
			// 
			// ctlUseAuthentication
			// 
			this.ctlUseAuthentication.Location = new System.Drawing.Point(80, 72);
			this.ctlUseAuthentication.Name = "ctlUseAuthentication";
			this.ctlUseAuthentication.Size = new System.Drawing.Size(136, 16);
			this.ctlUseAuthentication.TabIndex = 3;
			this.ctlUseAuthentication.Text = "Use &Authentication";
			this.ctlUseAuthentication.CheckedChanged += new System.EventHandler(this.ctlUseAuthentication_CheckedChanged);
			// 
			// ctlUseSSL
			// 
			this.ctlUseSSL.Location = new System.Drawing.Point(80, 48);
			this.ctlUseSSL.Name = "ctlUseSSL";
			this.ctlUseSSL.TabIndex = 2;
			this.ctlUseSSL.Text = "Use &SSL";
			// 
			// ctlURL
			// 
			this.ctlURL.Location = new System.Drawing.Point(80, 24);
			this.ctlURL.Name = "ctlURL";
			this.ctlURL.Size = new System.Drawing.Size(464, 20);
			this.ctlURL.TabIndex = 1;
			this.ctlURL.Text = "";
			// 
			// Label1
			// 
			this.Label1.Location = new System.Drawing.Point(12, 28);
			this.Label1.Name = "Label1";
			this.Label1.Size = new System.Drawing.Size(36, 16);
			this.Label1.TabIndex = 0;
			this.Label1.Text = "&URL:";
			// 
			// ctlSaveCfg
			// 
			this.ctlSaveCfg.Location = new System.Drawing.Point(320, 180);
			this.ctlSaveCfg.Name = "ctlSaveCfg";
			this.ctlSaveCfg.Size = new System.Drawing.Size(224, 20);
			this.ctlSaveCfg.TabIndex = 16;
			this.ctlSaveCfg.Text = "&Save MM7 Configuration...";
			this.ctlSaveCfg.Click += new System.EventHandler(this.ctlSaveCfg_Click);
			// 
			// ctlLoadCfg
			// 
			this.ctlLoadCfg.Location = new System.Drawing.Point(80, 180);
			this.ctlLoadCfg.Name = "ctlLoadCfg";
			this.ctlLoadCfg.Size = new System.Drawing.Size(204, 20);
			this.ctlLoadCfg.TabIndex = 15;
			this.ctlLoadCfg.Text = "&Load MM7 Configuration...";
			this.ctlLoadCfg.Click += new System.EventHandler(this.ctlLoadCfg_Click);
			// 
			// GroupBox4
			// 
			this.GroupBox4.Controls.Add(this.ctlView);
			this.GroupBox4.Controls.Add(this.ctlLogFile);
			this.GroupBox4.Controls.Add(this.ctlResponse);
			this.GroupBox4.Controls.Add(this.ctlResult);
			this.GroupBox4.Controls.Add(this.Label16);
			this.GroupBox4.Controls.Add(this.Label15);
			this.GroupBox4.Controls.Add(this.Label14);
			this.GroupBox4.Location = new System.Drawing.Point(8, 424);
			this.GroupBox4.Name = "GroupBox4";
			this.GroupBox4.Size = new System.Drawing.Size(556, 104);
			this.GroupBox4.TabIndex = 2;
			this.GroupBox4.TabStop = false;
			this.GroupBox4.Text = "Result && Logging";
			// 
			// ctlView
			// 
			this.ctlView.Location = new System.Drawing.Point(468, 72);
			this.ctlView.Name = "ctlView";
			this.ctlView.Size = new System.Drawing.Size(76, 20);
			this.ctlView.TabIndex = 6;
			this.ctlView.Text = "&View...";
			this.ctlView.Click += new System.EventHandler(this.ctlView_Click);
			// 
			// ctlLogFile
			// 
			this.ctlLogFile.Location = new System.Drawing.Point(80, 72);
			this.ctlLogFile.Name = "ctlLogFile";
			this.ctlLogFile.Size = new System.Drawing.Size(384, 20);
			this.ctlLogFile.TabIndex = 5;
			this.ctlLogFile.Text = "";
			// 
			// ctlResponse
			// 
			this.ctlResponse.Location = new System.Drawing.Point(80, 48);
			this.ctlResponse.Name = "ctlResponse";
			this.ctlResponse.ReadOnly = true;
			this.ctlResponse.Size = new System.Drawing.Size(464, 20);
			this.ctlResponse.TabIndex = 3;
			this.ctlResponse.Text = "N/A";
			// 
			// ctlResult
			// 
			this.ctlResult.Location = new System.Drawing.Point(80, 24);
			this.ctlResult.Name = "ctlResult";
			this.ctlResult.ReadOnly = true;
			this.ctlResult.Size = new System.Drawing.Size(464, 20);
			this.ctlResult.TabIndex = 1;
			this.ctlResult.Text = "N/A";
			// 
			// Label16
			// 
			this.Label16.Location = new System.Drawing.Point(8, 76);
			this.Label16.Name = "Label16";
			this.Label16.TabIndex = 4;
			this.Label16.Text = "&Logfile:";
			// 
			// Label15
			// 
			this.Label15.Location = new System.Drawing.Point(8, 52);
			this.Label15.Name = "Label15";
			this.Label15.Size = new System.Drawing.Size(64, 16);
			this.Label15.TabIndex = 2;
			this.Label15.Text = "Response:";
			// 
			// Label14
			// 
			this.Label14.Location = new System.Drawing.Point(8, 28);
			this.Label14.Name = "Label14";
			this.Label14.Size = new System.Drawing.Size(64, 16);
			this.Label14.TabIndex = 0;
			this.Label14.Text = "Result:";
			// 
			// MmsMm7Form
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(574, 539);
			this.Controls.Add(this.GroupBox4);
			this.Controls.Add(this.GroupBox3);
			this.Controls.Add(this.GroupBox2);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "MmsMm7Form";
			this.Text = "MMS via MM7";
			this.Load += new System.EventHandler(this.MmsMm7Form_Load);
			this.GroupBox3.ResumeLayout(false);
			this.GroupBox2.ResumeLayout(false);
			this.GroupBox4.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion

		/// <summary>
		/// The lists must be filled here before any config file is loaded. Assigning a
		/// SelectedIndex past the last item throws ArgumentOutOfRangeException.
		/// </summary>
		private void MmsMm7Form_Load(object sender, System.EventArgs e)
		{
			// Populate Variations box
			ctlVariation.Items.Add("3GPP");
			ctlVariation.Items.Add("Ericsson");
			ctlVariation.Items.Add("PAP");
			ctlVariation.SelectedIndex = 0;

			// Populate XML Scheme box
			ctlScheme.Items.Add("REL-5-MM7-1-0");
			ctlScheme.Items.Add("REL-5-MM7-1-1");
			ctlScheme.Items.Add("REL-5-MM7-1-2");
			ctlScheme.Items.Add("REL-5-MM7-1-3");
			ctlScheme.Items.Add("REL-5-MM7-1-4");
			ctlScheme.Items.Add("REL-5-MM7-1-5");
			ctlScheme.Items.Add("REL-6-MM7-1-0");
			ctlScheme.Items.Add("REL-6-MM7-1-1");
			ctlScheme.Items.Add("REL-6-MM7-1-2");
			ctlScheme.Items.Add("REL-6-MM7-1-3");
			// Schema indexes 0 to 9 follow this item order. For example, index 6 selects the first
			// REL-6 entry.
			ctlScheme.SelectedIndex = 0;

			// Populate XML Version box
			ctlVersion.Items.Add("5.2.0");
			ctlVersion.Items.Add("5.3.0");
			ctlVersion.Items.Add("5.4.0");
			ctlVersion.Items.Add("5.5.0");
			ctlVersion.Items.Add("5.6.0");
			ctlVersion.Items.Add("5.7.0");
			ctlVersion.Items.Add("5.8.0");
			ctlVersion.Items.Add("5.9.0");
			ctlVersion.Items.Add("5.10.0");
			ctlVersion.Items.Add("5.11.0");
			ctlVersion.Items.Add("6.0.0");
			ctlVersion.Items.Add("6.1.0");
			ctlVersion.Items.Add("6.2.0");
			ctlVersion.Items.Add("6.3.0");
			ctlVersion.Items.Add("6.4.0");
			ctlVersion.Items.Add("6.5.0");
			ctlVersion.Items.Add("6.6.0");
			ctlVersion.Items.Add("6.7.0");
			ctlVersion.SelectedIndex = 0;

			// Path.GetTempPath ends with a directory separator, so plain concatenation yields a
			// file inside the temp folder.
			ctlLogFile.Text		= Path.GetTempPath() + "Mm7Log.txt";
			ctlRecipient.Text	= "<Recipients mobile number>";
			ctlBody.Text		= "<Type your message here>";
			ctlUseSSL.Checked	= false;
			ctlUseAuthentication.Checked = false;

			// The checkbox was already unchecked, so setting it to false raises no CheckedChanged.
			// This explicit call is what first disables the account and password boxes.
			UpdateControls();
		}


		/// <summary>
		/// Account and password are editable only while authentication is checked. It runs after
		/// Load, after a config load, and on every toggle of the checkbox.
		/// </summary>
		private void UpdateControls()
		{
			ctlAccount.Enabled		= ctlUseAuthentication.Checked;
			ctlPassword.Enabled		= ctlUseAuthentication.Checked;
		}

		private void ctlBrowse_Click(object sender, System.EventArgs e)
		{
			OpenFileDialog openFileDialog1	= new OpenFileDialog();
			openFileDialog1.Title			= "Open";
			openFileDialog1.InitialDirectory= "c:\\" ; 
			openFileDialog1.Filter			= "All Multimedia Files|*" ; 
			openFileDialog1.FilterIndex		= 1 ; 
			openFileDialog1.RestoreDirectory= true ; 

			if (openFileDialog1.ShowDialog() == DialogResult.OK)
			{
				ctlAttachment.Text = openFileDialog1.FileName ; 
			}
		}

		private void ctlView_Click(object sender, System.EventArgs e)
		{
			// Before the first send or config operation the log may not exist, and then the click
			// does nothing.
			if(File.Exists(ctlLogFile.Text))
			{
				System.Diagnostics.Process.Start(ctlLogFile.Text);
			}
		}

		private void ctlLoadCfg_Click(object sender, System.EventArgs e)
		{
			OpenFileDialog openFileDialog1	= new OpenFileDialog();
			openFileDialog1.Title			= "Open";
			openFileDialog1.InitialDirectory = GetProvidersDirectory() + "\\Mms\\Mm7";

			openFileDialog1.Filter			= "MM7 Provider Files (*.mm7)|*.mm7|All files (*.*)|*.*";
			openFileDialog1.FilterIndex		= 1;
			openFileDialog1.RestoreDirectory= true;

			if (openFileDialog1.ShowDialog() == DialogResult.OK)
			{
				LoadProviderConfigFromFile(openFileDialog1.FileName) ; 
			}
		}


		/// <summary>
		/// Loads a provider file into the protocol object and copies its values into the form. On a
		/// nonzero LastError it returns after showing the error and leaves every field as it was.
		/// </summary>
		private void LoadProviderConfigFromFile(string strFilename)
		{
			objMm7Protocol.Clear();
			objMm7Protocol.LogFile = ctlLogFile.Text;
			objMm7Protocol.ProviderLoadConfig(strFilename);
			
			UpdateResult(objMm7Protocol.LastError);
			if(objMm7Protocol.LastError != 0)
				return;

			ctlURL.Text			= objMm7Protocol.ProviderURL;
			ctlAccount.Text		= objMm7Protocol.ProviderWebAccount;
			ctlPassword.Text	= objMm7Protocol.ProviderWebPassword;
			// Authentication is inferred from a nonempty account. Save writes an empty account
			// when the box is unchecked, so a file saved unchecked loads unchecked.
			ctlUseAuthentication.Checked = ctlAccount.TextLength > 0;
			// Any nonzero value counts as on, while save and send write -1 for on and 0 for off.
			ctlUseSSL.Checked	= (objMm7Protocol.ProviderUseSSL == 0? false : true);
			// The stored integers are used directly as list indexes. A value below -1 or beyond
			// the list's end throws here, after the earlier fields have already been updated.
			ctlScheme.SelectedIndex		= objMm7Protocol.ProviderMM7Schema;
			ctlVariation.SelectedIndex	= objMm7Protocol.ProviderMM7Variation;
			ctlVersion.SelectedIndex	= objMm7Protocol.ProviderMM7Version;

			UpdateControls();
		}


		/// <summary>
		/// The protocol properties are filled before the dialog opens. If the user cancels, they
		/// remain set until the next handler calls Clear.
		/// </summary>
		private void ctlSaveCfg_Click(object sender, System.EventArgs e)
		{
			objMm7Protocol.Clear();

			objMm7Protocol.ProviderURL				= ctlURL.Text;
			objMm7Protocol.ProviderWebAccount		= ctlUseAuthentication.Checked? ctlAccount.Text : "";
			objMm7Protocol.ProviderWebPassword		= ctlUseAuthentication.Checked? ctlPassword.Text : "";

			objMm7Protocol.ProviderUseSSL			= ctlUseSSL.Checked? -1 : 0;
			objMm7Protocol.ProviderMM7Schema		= ctlScheme.SelectedIndex;
			objMm7Protocol.ProviderMM7Variation		= ctlVariation.SelectedIndex;
			objMm7Protocol.ProviderMM7Version		= ctlVersion.SelectedIndex;

			SaveFileDialog saveFileDialog1	= new SaveFileDialog();
			saveFileDialog1.Title			= "Save";
			saveFileDialog1.InitialDirectory= GetProvidersDirectory() + "\\Mms\\Mm7\\";
			saveFileDialog1.Filter			= "MM7 Provider Files (*.mm7)|*.mm7|All files (*.*)|*.*";
			saveFileDialog1.FilterIndex		= 1 ; 
			saveFileDialog1.RestoreDirectory= true ; 

			if (saveFileDialog1.ShowDialog() == DialogResult.OK)
			{
				objMm7Protocol.LogFile = ctlLogFile.Text;
				objMm7Protocol.ProviderSaveConfig(saveFileDialog1.FileName) ; 

				UpdateResult(objMm7Protocol.LastError);
			}
		}


		/// <summary>
		/// Shows the code followed by the component's text for it, for example "0: " plus the
		/// description of code 0.
		/// </summary>
		private void UpdateResult(int numResult)
		{
			ctlResult.Text = numResult.ToString() + ": " + objMm7Protocol.GetErrorDescription(numResult);
		}


		/// <summary>
		/// Callers append "\\Mms\\Mm7". An InstallRoot of C:\Kit therefore gives
		/// C:\Kit\Providers\Mms\Mm7.
		/// </summary>
		private string GetProvidersDirectory()
		{
			// The key is opened read-only.
			RegistryKey regKey = Registry.LocalMachine.OpenSubKey("Software\\BradeNor\\SMS and MMS Toolkit", false);
			// An InstallRoot value R gives R\Providers; without the key or the value, R is empty.
			string sInstPath = Convert.ToString(regKey?.GetValue("InstallRoot"));
			sInstPath += "\\Providers";
			regKey?.Close();

			return sInstPath;
		}

		#region Send(MM7)
		/// <summary>
		/// Builds one slide holding the body text and the attachment, and wraps it in a message
		/// with one To recipient, a sender and a subject. It then configures the protocol from the
		/// form and sends the message.
		/// </summary>
		private void ctlSend_Click(object sender, System.EventArgs e)
		{
			// Setup a Mms Slide
			AXmsCtrl.MmsSlide				objMmsSlide = new AXmsCtrl.MmsSlideClass();
			AXmsCtrl.MmsMessage				objMmsMessage = new AXmsCtrl.MmsMessageClass();
			// The COM methods take object arguments by reference. o is passed as null to
			// AddAttachment and later reassigned to carry the slide and then the message.
			Object o = null;

			objMmsSlide.Clear();
			objMmsSlide.AddText(ctlBody.Text);
			objMmsSlide.AddAttachment(ctlAttachment.Text, ref o);

			// Setup Mms message
			objMmsMessage.Clear();
			objMmsMessage.AddRecipient(ctlRecipient.Text, objMmsConstants.asMMS_RECIPIENT_TO);
			objMmsMessage.From		= ctlSender.Text;
			objMmsMessage.Subject	= ctlSubject.Text;
			o = objMmsSlide;
			objMmsMessage.AddSlide(ref o);

			// Select the MM7 Service Provider
			objMm7Protocol.Clear();
			objMm7Protocol.ProviderURL = ctlURL.Text;
			// Unlike save, nothing is assigned when authentication is unchecked, so the account
			// and password keep whatever state Clear left.
			if(ctlUseAuthentication.Checked)
			{
				objMm7Protocol.ProviderWebAccount	= ctlAccount.Text;
				objMm7Protocol.ProviderWebPassword	= ctlPassword.Text;
			}

			objMm7Protocol.ProviderUseSSL		= ctlUseSSL.Checked? -1 : 0;
			objMm7Protocol.ProviderMM7Schema	= ctlScheme.SelectedIndex;
			objMm7Protocol.ProviderMM7Variation = ctlVariation.SelectedIndex;
			objMm7Protocol.ProviderMM7Version	= ctlVersion.SelectedIndex;
			objMm7Protocol.LogFile				= ctlLogFile.Text;

			// Send runs on the UI thread, so the wait cursor is all the feedback until it returns.
			Cursor.Current = Cursors.WaitCursor;

			// Send Mms message
			o = objMmsMessage;
			objMm7Protocol.Send(ref o);

			// Show MMS results
			UpdateResult(objMm7Protocol.LastError);
	
			Cursor.Current = Cursors.Default;
		}
		#endregion

		/// <summary>
		/// This also fires when LoadProviderConfigFromFile changes the checkbox, which keeps the
		/// enabled state in step with loaded files.
		/// </summary>
		private void ctlUseAuthentication_CheckedChanged(object sender, System.EventArgs e)
		{
			UpdateControls();
		}



	}
}
