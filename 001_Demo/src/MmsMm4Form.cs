/*
 * A Windows Forms dialog that sends one MMS message over MM4 through a single protocol component,
 * and can load and save that component's provider settings in .mm4 files. The constructor creates
 * the protocol and constants objects, and the load, save and send handlers share them. Each of
 * those handlers copies provider settings between the text boxes and the component, points the
 * component at the log file, makes one call, and then shows LastError through UpdateResult.
 * UpdateControls keeps the account and password boxes enabled only while the authentication
 * checkbox is ticked.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;
using System.Data;
using System.IO;

namespace Demo
{
	/// <summary>
	/// Summary description for MmsMm4Form.
	/// </summary>
	public class MmsMm4Form : System.Windows.Forms.Form
	{
		internal System.Windows.Forms.GroupBox GroupBox2;
		private System.Windows.Forms.TextBox ctlPort;
		private System.Windows.Forms.Label label4;
		internal System.Windows.Forms.TextBox ctlPassword;
		internal System.Windows.Forms.TextBox ctlAccount;
		internal System.Windows.Forms.Label Label3;
		internal System.Windows.Forms.Label Label2;
		internal System.Windows.Forms.CheckBox ctlAuthentication;
		internal System.Windows.Forms.TextBox ctlHost;
		internal System.Windows.Forms.Label Label1;
		internal System.Windows.Forms.GroupBox GroupBox4;
		internal System.Windows.Forms.Button ctlView;
		internal System.Windows.Forms.TextBox ctlResponse;
		internal System.Windows.Forms.TextBox ctlResult;
		internal System.Windows.Forms.Label Label16;
		internal System.Windows.Forms.Label Label15;
		internal System.Windows.Forms.Label Label14;
		internal System.Windows.Forms.GroupBox GroupBox3;
		internal System.Windows.Forms.Button ctlSend;
		internal System.Windows.Forms.Button ctlBrowse;
		internal System.Windows.Forms.TextBox ctlAttachment;
		internal System.Windows.Forms.TextBox ctlBody;
		internal System.Windows.Forms.TextBox ctlSubject;
		internal System.Windows.Forms.TextBox ctlSender;
		internal System.Windows.Forms.TextBox ctlRecipient;
		internal System.Windows.Forms.Label Label13;
		internal System.Windows.Forms.Label Label12;
		internal System.Windows.Forms.Label Label11;
		internal System.Windows.Forms.Label Label10;
		internal System.Windows.Forms.Label Label9;
		internal System.Windows.Forms.Button ctlSaveCfg;
		internal System.Windows.Forms.Button ctlLoadCfg;
		internal System.Windows.Forms.TextBox ctlLogFile;
		/// <summary>
		/// Created once in the constructor and reused by every load, save and send, so settings
		/// written by one handler stay on the component until the next handler clears or overwrites
		/// them.
		/// </summary>
		AXmsCtrl.MmsProtocolMm4 objMm4Protocol;
		AXmsCtrl.MmsConstants objMmsConstants;
		internal System.Windows.Forms.TextBox ctlDomain;
		internal System.Windows.Forms.Label label5;
		internal System.Windows.Forms.Label label6;
		private System.ComponentModel.Container components = null;

		public MmsMm4Form()
		{
			// Required for Windows Form Designer support
			InitializeComponent();
			objMm4Protocol = new AXmsCtrl.MmsProtocolMm4Class();
			objMmsConstants = new AXmsCtrl.MmsConstantsClass();
		}

		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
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
			this.GroupBox2 = new System.Windows.Forms.GroupBox();
			this.label6 = new System.Windows.Forms.Label();
			this.label5 = new System.Windows.Forms.Label();
			this.ctlDomain = new System.Windows.Forms.TextBox();
			this.ctlPort = new System.Windows.Forms.TextBox();
			this.label4 = new System.Windows.Forms.Label();
			this.ctlPassword = new System.Windows.Forms.TextBox();
			this.ctlAccount = new System.Windows.Forms.TextBox();
			this.Label3 = new System.Windows.Forms.Label();
			this.Label2 = new System.Windows.Forms.Label();
			this.ctlAuthentication = new System.Windows.Forms.CheckBox();
			this.ctlHost = new System.Windows.Forms.TextBox();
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
			this.GroupBox2.SuspendLayout();
			this.GroupBox4.SuspendLayout();
			this.GroupBox3.SuspendLayout();
			this.SuspendLayout();
			// 
			// GroupBox2
			// 
			this.GroupBox2.Controls.Add(this.label6);
			this.GroupBox2.Controls.Add(this.label5);
			this.GroupBox2.Controls.Add(this.ctlDomain);
			this.GroupBox2.Controls.Add(this.ctlPort);
			this.GroupBox2.Controls.Add(this.label4);
			this.GroupBox2.Controls.Add(this.ctlPassword);
			this.GroupBox2.Controls.Add(this.ctlAccount);
			this.GroupBox2.Controls.Add(this.Label3);
			this.GroupBox2.Controls.Add(this.Label2);
			this.GroupBox2.Controls.Add(this.ctlAuthentication);
			this.GroupBox2.Controls.Add(this.ctlHost);
			this.GroupBox2.Controls.Add(this.Label1);
			this.GroupBox2.Controls.Add(this.ctlSaveCfg);
			this.GroupBox2.Controls.Add(this.ctlLoadCfg);
			this.GroupBox2.Location = new System.Drawing.Point(8, 8);
			this.GroupBox2.Name = "GroupBox2";
			this.GroupBox2.Size = new System.Drawing.Size(552, 176);
			this.GroupBox2.TabIndex = 0;
			this.GroupBox2.TabStop = false;
			this.GroupBox2.Text = "MMS Server Settings";
			// 
			// label6
			// 
			this.label6.Location = new System.Drawing.Point(264, 52);
			this.label6.Name = "label6";
			this.label6.Size = new System.Drawing.Size(64, 16);
			this.label6.TabIndex = 6;
			this.label6.Text = "(optional)";
			// 
			// label5
			// 
			this.label5.Location = new System.Drawing.Point(12, 52);
			this.label5.Name = "label5";
			this.label5.Size = new System.Drawing.Size(48, 16);
			this.label5.TabIndex = 4;
			this.label5.Text = "&Domain:";
			// 
			// ctlDomain
			// 
			this.ctlDomain.Location = new System.Drawing.Point(76, 48);
			this.ctlDomain.Name = "ctlDomain";
			this.ctlDomain.Size = new System.Drawing.Size(184, 20);
			this.ctlDomain.TabIndex = 5;
			this.ctlDomain.Text = "";
			// 
			// ctlPort
			// 
			this.ctlPort.Location = new System.Drawing.Point(460, 24);
			this.ctlPort.Name = "ctlPort";
			this.ctlPort.Size = new System.Drawing.Size(80, 20);
			this.ctlPort.TabIndex = 3;
			this.ctlPort.Text = "25";
			// 
			// label4
			// 
			this.label4.Location = new System.Drawing.Point(432, 27);
			this.label4.Name = "label4";
			this.label4.Size = new System.Drawing.Size(48, 16);
			this.label4.TabIndex = 2;
			this.label4.Text = "P&ort:";
			// 
			// ctlPassword
			// 
			this.ctlPassword.Location = new System.Drawing.Point(148, 116);
			this.ctlPassword.Name = "ctlPassword";
			this.ctlPassword.PasswordChar = '*';
			this.ctlPassword.Size = new System.Drawing.Size(264, 20);
			this.ctlPassword.TabIndex = 11;
			this.ctlPassword.Text = "";
			// 
			// ctlAccount
			// 
			this.ctlAccount.Location = new System.Drawing.Point(148, 92);
			this.ctlAccount.Name = "ctlAccount";
			this.ctlAccount.Size = new System.Drawing.Size(264, 20);
			this.ctlAccount.TabIndex = 9;
			this.ctlAccount.Text = "";
			// 
			// Label3
			// 
			this.Label3.Location = new System.Drawing.Point(92, 120);
			this.Label3.Name = "Label3";
			this.Label3.Size = new System.Drawing.Size(112, 16);
			this.Label3.TabIndex = 10;
			this.Label3.Text = "&Password:";
			// 
			// Label2
			// 
			this.Label2.Location = new System.Drawing.Point(92, 96);
			this.Label2.Name = "Label2";
			this.Label2.Size = new System.Drawing.Size(104, 16);
			this.Label2.TabIndex = 8;
			this.Label2.Text = "A&ccount:";
			// 
			// ctlAuthentication
			// 
			this.ctlAuthentication.Location = new System.Drawing.Point(76, 72);
			this.ctlAuthentication.Name = "ctlAuthentication";
			this.ctlAuthentication.Size = new System.Drawing.Size(136, 16);
			this.ctlAuthentication.TabIndex = 7;
			this.ctlAuthentication.Text = "Use &Authentication";
			this.ctlAuthentication.CheckedChanged += new System.EventHandler(this.ctlAuthentication_CheckedChanged);
			// 
			// ctlHost
			// 
			this.ctlHost.Location = new System.Drawing.Point(76, 24);
			this.ctlHost.Name = "ctlHost";
			this.ctlHost.Size = new System.Drawing.Size(336, 20);
			this.ctlHost.TabIndex = 1;
			this.ctlHost.Text = "";
			// 
			// Label1
			// 
			this.Label1.Location = new System.Drawing.Point(12, 27);
			this.Label1.Name = "Label1";
			this.Label1.Size = new System.Drawing.Size(64, 16);
			this.Label1.TabIndex = 0;
			this.Label1.Text = "&Host:";
			// 
			// ctlSaveCfg
			// 
			this.ctlSaveCfg.Location = new System.Drawing.Point(316, 144);
			this.ctlSaveCfg.Name = "ctlSaveCfg";
			this.ctlSaveCfg.Size = new System.Drawing.Size(224, 20);
			this.ctlSaveCfg.TabIndex = 13;
			this.ctlSaveCfg.Text = "&Save MM4 Configuration...";
			this.ctlSaveCfg.Click += new System.EventHandler(this.ctlSaveCfg_Click);
			// 
			// ctlLoadCfg
			// 
			this.ctlLoadCfg.Location = new System.Drawing.Point(76, 144);
			this.ctlLoadCfg.Name = "ctlLoadCfg";
			this.ctlLoadCfg.Size = new System.Drawing.Size(200, 20);
			this.ctlLoadCfg.TabIndex = 12;
			this.ctlLoadCfg.Text = "&Load MM4 Configuration...";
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
			this.GroupBox4.Location = new System.Drawing.Point(8, 400);
			this.GroupBox4.Name = "GroupBox4";
			this.GroupBox4.Size = new System.Drawing.Size(552, 104);
			this.GroupBox4.TabIndex = 1;
			this.GroupBox4.TabStop = false;
			this.GroupBox4.Text = "Result && Logging";
			// 
			// ctlView
			// 
			this.ctlView.Location = new System.Drawing.Point(472, 72);
			this.ctlView.Name = "ctlView";
			this.ctlView.Size = new System.Drawing.Size(68, 20);
			this.ctlView.TabIndex = 6;
			this.ctlView.Text = "&View...";
			this.ctlView.Click += new System.EventHandler(this.ctlView_Click);
			// 
			// ctlLogFile
			// 
			this.ctlLogFile.Location = new System.Drawing.Point(72, 72);
			this.ctlLogFile.Name = "ctlLogFile";
			this.ctlLogFile.Size = new System.Drawing.Size(392, 20);
			this.ctlLogFile.TabIndex = 5;
			this.ctlLogFile.Text = "";
			// 
			// ctlResponse
			// 
			this.ctlResponse.Location = new System.Drawing.Point(72, 48);
			this.ctlResponse.Name = "ctlResponse";
			this.ctlResponse.ReadOnly = true;
			this.ctlResponse.Size = new System.Drawing.Size(468, 20);
			this.ctlResponse.TabIndex = 3;
			this.ctlResponse.Text = "N/A";
			// 
			// ctlResult
			// 
			this.ctlResult.Location = new System.Drawing.Point(72, 24);
			this.ctlResult.Name = "ctlResult";
			this.ctlResult.ReadOnly = true;
			this.ctlResult.Size = new System.Drawing.Size(468, 20);
			this.ctlResult.TabIndex = 1;
			this.ctlResult.Text = "N/A";
			// 
			// Label16
			// 
			this.Label16.Location = new System.Drawing.Point(12, 76);
			this.Label16.Name = "Label16";
			this.Label16.TabIndex = 4;
			this.Label16.Text = "&Logfile:";
			// 
			// Label15
			// 
			this.Label15.Location = new System.Drawing.Point(12, 52);
			this.Label15.Name = "Label15";
			this.Label15.Size = new System.Drawing.Size(64, 16);
			this.Label15.TabIndex = 2;
			this.Label15.Text = "Response:";
			// 
			// Label14
			// 
			this.Label14.Location = new System.Drawing.Point(12, 28);
			this.Label14.Name = "Label14";
			this.Label14.Size = new System.Drawing.Size(64, 16);
			this.Label14.TabIndex = 0;
			this.Label14.Text = "Result:";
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
			this.GroupBox3.Location = new System.Drawing.Point(8, 196);
			this.GroupBox3.Name = "GroupBox3";
			this.GroupBox3.Size = new System.Drawing.Size(552, 200);
			this.GroupBox3.TabIndex = 4;
			this.GroupBox3.TabStop = false;
			this.GroupBox3.Text = "MMS Message";
			// 
			// ctlSend
			// 
			this.ctlSend.Location = new System.Drawing.Point(76, 172);
			this.ctlSend.Name = "ctlSend";
			this.ctlSend.Size = new System.Drawing.Size(464, 20);
			this.ctlSend.TabIndex = 11;
			this.ctlSend.Text = "&Send Message";
			this.ctlSend.Click += new System.EventHandler(this.ctlSend_Click);
			// 
			// ctlBrowse
			// 
			this.ctlBrowse.Location = new System.Drawing.Point(476, 136);
			this.ctlBrowse.Name = "ctlBrowse";
			this.ctlBrowse.Size = new System.Drawing.Size(64, 20);
			this.ctlBrowse.TabIndex = 10;
			this.ctlBrowse.Text = "&Browse...";
			this.ctlBrowse.Click += new System.EventHandler(this.ctlBrowse_Click);
			// 
			// ctlAttachment
			// 
			this.ctlAttachment.Location = new System.Drawing.Point(76, 136);
			this.ctlAttachment.Name = "ctlAttachment";
			this.ctlAttachment.Size = new System.Drawing.Size(392, 20);
			this.ctlAttachment.TabIndex = 9;
			this.ctlAttachment.Text = "";
			// 
			// ctlBody
			// 
			this.ctlBody.Location = new System.Drawing.Point(76, 72);
			this.ctlBody.Multiline = true;
			this.ctlBody.Name = "ctlBody";
			this.ctlBody.Size = new System.Drawing.Size(464, 60);
			this.ctlBody.TabIndex = 7;
			this.ctlBody.Text = "Hello World !!!";
			// 
			// ctlSubject
			// 
			this.ctlSubject.Location = new System.Drawing.Point(76, 48);
			this.ctlSubject.Name = "ctlSubject";
			this.ctlSubject.Size = new System.Drawing.Size(464, 20);
			this.ctlSubject.TabIndex = 5;
			this.ctlSubject.Text = "MMS Message";
			// 
			// ctlSender
			// 
			this.ctlSender.Location = new System.Drawing.Point(316, 24);
			this.ctlSender.Name = "ctlSender";
			this.ctlSender.Size = new System.Drawing.Size(224, 20);
			this.ctlSender.TabIndex = 3;
			this.ctlSender.Text = "";
			// 
			// ctlRecipient
			// 
			this.ctlRecipient.Location = new System.Drawing.Point(76, 24);
			this.ctlRecipient.Name = "ctlRecipient";
			this.ctlRecipient.Size = new System.Drawing.Size(200, 20);
			this.ctlRecipient.TabIndex = 1;
			this.ctlRecipient.Text = "+15555550123";
			// 
			// Label13
			// 
			this.Label13.Location = new System.Drawing.Point(284, 28);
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
			this.Label11.Location = new System.Drawing.Point(12, 76);
			this.Label11.Name = "Label11";
			this.Label11.Size = new System.Drawing.Size(48, 16);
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
			// MmsMm4Form
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(570, 515);
			this.Controls.Add(this.GroupBox3);
			this.Controls.Add(this.GroupBox2);
			this.Controls.Add(this.GroupBox4);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "MmsMm4Form";
			this.Text = "MMS via MM4";
			this.Load += new System.EventHandler(this.MmsMm4Form_Load);
			this.GroupBox2.ResumeLayout(false);
			this.GroupBox4.ResumeLayout(false);
			this.GroupBox3.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion

		/// <summary>
		/// Replaces some designer defaults at startup. The log path is the temp folder plus
		/// Mm4Log.txt; because GetTempPath ends in a backslash, a temp folder such as C:\Temp\
		/// gives C:\Temp\Mm4Log.txt.
		/// </summary>
		private void MmsMm4Form_Load(object sender, System.EventArgs e)
		{
			ctlLogFile.Text = System.IO.Path.GetTempPath() + "Mm4Log.txt";
			ctlRecipient.Text = "<Recipients mobile number>";
			ctlBody.Text = "<Type your message here>";
			ctlAuthentication.Checked = false;

			// Setting Checked to false when it is already false raises no CheckedChanged, so this
			// explicit call is what disables the account and password boxes on startup.
			UpdateControls();
		}

		private void ctlLoadCfg_Click(object sender, System.EventArgs e)
		{
			OpenFileDialog dlgBrowseFiles = new OpenFileDialog();

			dlgBrowseFiles.Title = "Open";
			// If the registry value is missing, this becomes \Providers\Mms\Mm4, a path relative
			// to the current drive's root.
			dlgBrowseFiles.InitialDirectory = GetProvidersDirectory() + "\\Mms\\Mm4";
			dlgBrowseFiles.Filter = "MM4 Provider Files (*.mm4)|*.mm4|All files (*.*)|*.*" ;
			dlgBrowseFiles.FilterIndex = 1;
			dlgBrowseFiles.RestoreDirectory=true;

			if(dlgBrowseFiles.ShowDialog() != DialogResult.OK)
				return;

			this.LoadProviderConfigFromFile(dlgBrowseFiles.FileName);
		}

		/// <summary>
		/// Fills the server text boxes from an .mm4 file through the component, and sets the
		/// authentication checkbox from whether the loaded account is non-empty.
		/// </summary>
		private void LoadProviderConfigFromFile(string strFilename)
		{
			// Clear out any old data
			objMm4Protocol.Clear();

			// Point component to logfile
			objMm4Protocol.LogFile = ctlLogFile.Text;
   
			// Load configuration from file
			objMm4Protocol.ProviderLoadConfig(strFilename);

			UpdateResult(objMm4Protocol.LastError);
			// The boxes are filled only on success; after a failed load they keep their previous
			// contents, and only the result line changes.
			if(objMm4Protocol.LastError == 0)
			{
				// Update controls with data
				ctlHost.Text = objMm4Protocol.ProviderHost;
				ctlDomain.Text = objMm4Protocol.ProviderDomain;
				// The component holds the port as a number, so it is converted to text for
				// display.
				ctlPort.Text = objMm4Protocol.ProviderPort.ToString();
				ctlAccount.Text = objMm4Protocol.ProviderAccount;
				ctlPassword.Text = objMm4Protocol.ProviderPassword;

				// Analyze account and password controls to determine whether to use authentication
				if(ctlAccount.TextLength > 0)
					ctlAuthentication.Checked = true;
				else
					ctlAuthentication.Checked = false;

				// Update controls
				UpdateControls();
			}			
		}

		/// <summary>
		/// Copies the text boxes into the component and then asks for a file name; if the dialog is
		/// cancelled nothing is written, but the component keeps the values.
		/// </summary>
		private void ctlSaveCfg_Click(object sender, System.EventArgs e)
		{
			// Clear out any old data
			objMm4Protocol.Clear();

			objMm4Protocol.ProviderHost = ctlHost.Text;
			objMm4Protocol.ProviderDomain = ctlDomain.Text;
			int numPort;
			// An empty or non-numeric port is saved as 0.
			int.TryParse(ctlPort.Text, out numPort);
			objMm4Protocol.ProviderPort = numPort;

			// Only store authentication details when selected
			if(ctlAuthentication.Checked == true)
			{
				// Left unset when authentication is unticked, so text still sitting in the
				// disabled boxes is not saved.
				objMm4Protocol.ProviderAccount = ctlAccount.Text;
				objMm4Protocol.ProviderPassword = ctlPassword.Text;
			}

			// Let the user specify a filename
			SaveFileDialog dlgBrowseFiles = new SaveFileDialog();

			dlgBrowseFiles.Title = "Save";
			dlgBrowseFiles.InitialDirectory = GetProvidersDirectory() + "\\Mms\\Mm4\\";
			dlgBrowseFiles.Filter = "MM4 Provider Files (*.mm4)|*.mm4|All files (*.*)|*.*" ;
			dlgBrowseFiles.FilterIndex = 1;
			dlgBrowseFiles.RestoreDirectory=true;

			if(dlgBrowseFiles.ShowDialog() != DialogResult.OK)
				return;

			// Point component to logfile
			objMm4Protocol.LogFile = ctlLogFile.Text;

			// Write configuration to file
			objMm4Protocol.ProviderSaveConfig(dlgBrowseFiles.FileName);

			UpdateResult(objMm4Protocol.LastError);
		}

		/// <summary>
		/// Builds a slide from the body text and the attachment, wraps it in a message with
		/// recipient, sender and subject, copies the server settings into the component, and sends.
		/// </summary>
		private void ctlSend_Click(object sender, System.EventArgs e)
		{
		
			// One object variable serves every by-ref argument in turn: first AddAttachment, then
			// the slide for AddSlide, then the message for Send.
			object objSlide = null;
			AXmsCtrl.MmsSlide objNewSlide = new AXmsCtrl.MmsSlideClass();
			AXmsCtrl.MmsMessage objMessage = new AXmsCtrl.MmsMessageClass();

			// Setup the Slide
			objNewSlide.Clear();
			objNewSlide.AddText(ctlBody.Text);

			// Now add the attachment to the Slide
			objNewSlide.AddAttachment(ctlAttachment.Text, ref objSlide);

			// Add recipient
			objMessage.Clear();
			// Adds exactly one recipient, as a To address, taken verbatim from the text box.
			objMessage.AddRecipient(ctlRecipient.Text, objMmsConstants.asMMS_RECIPIENT_TO);

			// Add meta information
			objMessage.From = ctlSender.Text;
			objMessage.Subject = ctlSubject.Text;

			// Add the new slide
			objSlide = objNewSlide;
			objMessage.AddSlide(ref objSlide);

			objMm4Protocol.ProviderHost = ctlHost.Text;
			objMm4Protocol.ProviderDomain = ctlDomain.Text;
			// Unlike the save handler, account and password are assigned here whether or not
			// authentication is ticked.
			objMm4Protocol.ProviderAccount = ctlAccount.Text;
			objMm4Protocol.ProviderPassword = ctlPassword.Text;
			int numPort;
			// An empty or non-numeric port goes to the control as 0.
			int.TryParse(ctlPort.Text, out numPort);
			objMm4Protocol.ProviderPort = numPort;

			// Point component to logfile
			objMm4Protocol.LogFile = ctlLogFile.Text;

			//
			// Now we have a MmsProtocolMm4 and a MmsMessage, we can use them 
			// to send the message
			//
			Cursor.Current = Cursors.WaitCursor;

			// Send the message
			objSlide = objMessage;
			// The send runs on the UI thread, so the form does not respond and the wait cursor
			// stays until Send returns.
			objMm4Protocol.Send(ref objSlide);

			// Work with result and response as usual
			UpdateResult(objMm4Protocol.LastError);

			Cursor.Current = Cursors.Default;
		}

		/// <summary>
		/// Formats the code with the component's text for it, for example a code of 0 shows as "0:
		/// " followed by its description.
		/// </summary>
		private void UpdateResult(int numResult)
		{
			ctlResult.Text = numResult.ToString() + ": " + objMm4Protocol.GetErrorDescription(numResult);
		}

		private string GetProvidersDirectory()
		{
			Microsoft.Win32.RegistryKey rKey;
			string strRegInstallPath;

			// Reads the toolkit's registry key and its InstallRoot value (empty without them); the
			// result is InstallRoot followed by "\Providers".
			rKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\\BradeNor\\SMS and MMS Toolkit", false);
			strRegInstallPath = Convert.ToString(rKey?.GetValue("InstallRoot"));

			// Append for Providers sub directory
			strRegInstallPath += "\\Providers";

			// The null-conditional skips Close when the key could not be opened.
			rKey?.Close();

			// For an InstallRoot of C:\Kit this returns C:\Kit\Providers; the callers then append
			// \Mms\Mm4.
			return strRegInstallPath;
		}

		/// <summary>
		/// Called at startup, after a successful config load, and whenever the checkbox changes.
		/// </summary>
		private void UpdateControls()
		{
			// To enable / disable the ctlAccount and ctlPassword controls
			// depending on the state of the ctlAuthentication checkbox
			ctlAccount.Enabled = ctlAuthentication.Checked;
			ctlPassword.Enabled = ctlAuthentication.Checked;
		}

		/// <summary>
		/// Only fills the attachment box with the chosen path; cancelling leaves it as it was.
		/// </summary>
		private void ctlBrowse_Click(object sender, System.EventArgs e)
		{
			OpenFileDialog dlgBrowseFiles = new OpenFileDialog();

			dlgBrowseFiles.Title = "Open";
			dlgBrowseFiles.InitialDirectory = "c:\\" ;
			dlgBrowseFiles.Filter = "All Multimedia Files|*" ;
			dlgBrowseFiles.FilterIndex = 1;
			dlgBrowseFiles.RestoreDirectory = true;

			if(dlgBrowseFiles.ShowDialog() != DialogResult.OK)
				return;

			ctlAttachment.Text = dlgBrowseFiles.FileName;
		}

		/// <summary>
		/// Opens the log file with the program associated with its extension, and does nothing if
		/// the file does not exist yet.
		/// </summary>
		private void ctlView_Click(object sender, System.EventArgs e)
		{
			if(File.Exists(ctlLogFile.Text))
				System.Diagnostics.Process.Start(ctlLogFile.Text);
		}

		/// <summary>
		/// Also fires when LoadProviderConfigFromFile changes Checked, so the enabled state follows
		/// both user clicks and loaded files.
		/// </summary>
		private void ctlAuthentication_CheckedChanged(object sender, System.EventArgs e)
		{
			UpdateControls();
		}
	}
}
