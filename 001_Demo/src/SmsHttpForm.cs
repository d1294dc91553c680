/*
 * Fills in the HTTP provider settings and a sample message when the form loads, taking the account
 * and password for the URL templates from a text file found through the registry. Each click of
 * Send copies the message fields into the SmsMessage object, clears and configures the
 * SmsProtocolHttp object, sends, and shows LastError with its description next to the provider's
 * response. The three toolkit objects are created once in the constructor and shared by every
 * send, so each click overwrites what the previous one set.
 */
using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using Microsoft.Win32;

namespace Demo
{
	/// <summary>
	/// Sends an SMS through an HTTP provider: the provider's URL templates are filled in with the
	/// message and requested from the provider's web server.
	/// </summary>
	public class SmsHttpForm : System.Windows.Forms.Form
	{
		internal System.Windows.Forms.GroupBox GroupBox1;
		internal System.Windows.Forms.Label Label1;
		internal System.Windows.Forms.TextBox ctlServer;
		internal System.Windows.Forms.Label Label2;
		internal System.Windows.Forms.TextBox ctlServerPort;
		internal System.Windows.Forms.Label Label3;
		internal System.Windows.Forms.TextBox ctlTemplateText;
		internal System.Windows.Forms.Label Label4;
		internal System.Windows.Forms.TextBox ctlTemplateUnicode;
		internal System.Windows.Forms.Label Label5;
		internal System.Windows.Forms.TextBox ctlSuccessResponse;
		internal System.Windows.Forms.Label Label6;
		internal System.Windows.Forms.TextBox ctlErrorResponse;
		internal System.Windows.Forms.GroupBox GroupBox2;
		internal System.Windows.Forms.Label Label7;
		internal System.Windows.Forms.TextBox ctlSender;
		internal System.Windows.Forms.Label Label8;
		internal System.Windows.Forms.TextBox ctlRecipient;
		internal System.Windows.Forms.Label Label9;
		internal System.Windows.Forms.TextBox ctlMSG;
		internal System.Windows.Forms.CheckBox ctlUnicode;
		internal System.Windows.Forms.Button ctlSendMessage;
		internal System.Windows.Forms.GroupBox GroupBox3;
		internal System.Windows.Forms.Label Label10;
		internal System.Windows.Forms.TextBox ctlResult;
		internal System.Windows.Forms.Label Label11;
		internal System.Windows.Forms.TextBox ctlResponse;
		private AXmsCtrl.SmsProtocolHttp objHttpProtocol = null;
		private AXmsCtrl.SmsMessage objSmsMessage = null;
		private AXmsCtrl.SmsConstants objConstants = null;
		private System.ComponentModel.Container components = null;

		public SmsHttpForm()
		{
			// Required for Windows Form Designer support
			InitializeComponent();

			objHttpProtocol = new AXmsCtrl.SmsProtocolHttp();
			objSmsMessage = new AXmsCtrl.SmsMessage();
			objConstants = new AXmsCtrl.SmsConstants();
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
			this.GroupBox1 = new System.Windows.Forms.GroupBox();
			this.Label1 = new System.Windows.Forms.Label();
			this.ctlServer = new System.Windows.Forms.TextBox();
			this.Label2 = new System.Windows.Forms.Label();
			this.ctlServerPort = new System.Windows.Forms.TextBox();
			this.Label3 = new System.Windows.Forms.Label();
			this.ctlTemplateText = new System.Windows.Forms.TextBox();
			this.Label4 = new System.Windows.Forms.Label();
			this.ctlTemplateUnicode = new System.Windows.Forms.TextBox();
			this.Label5 = new System.Windows.Forms.Label();
			this.ctlSuccessResponse = new System.Windows.Forms.TextBox();
			this.Label6 = new System.Windows.Forms.Label();
			this.ctlErrorResponse = new System.Windows.Forms.TextBox();
			this.GroupBox2 = new System.Windows.Forms.GroupBox();
			this.Label7 = new System.Windows.Forms.Label();
			this.ctlSender = new System.Windows.Forms.TextBox();
			this.Label8 = new System.Windows.Forms.Label();
			this.ctlRecipient = new System.Windows.Forms.TextBox();
			this.Label9 = new System.Windows.Forms.Label();
			this.ctlMSG = new System.Windows.Forms.TextBox();
			this.ctlUnicode = new System.Windows.Forms.CheckBox();
			this.ctlSendMessage = new System.Windows.Forms.Button();
			this.GroupBox3 = new System.Windows.Forms.GroupBox();
			this.Label10 = new System.Windows.Forms.Label();
			this.ctlResult = new System.Windows.Forms.TextBox();
			this.Label11 = new System.Windows.Forms.Label();
			this.ctlResponse = new System.Windows.Forms.TextBox();
			this.GroupBox1.SuspendLayout();
			this.GroupBox2.SuspendLayout();
			this.GroupBox3.SuspendLayout();
			this.SuspendLayout();
			// 
			// GroupBox1
			// 
			this.GroupBox1.Controls.Add(this.Label1);
			this.GroupBox1.Controls.Add(this.ctlServer);
			this.GroupBox1.Controls.Add(this.Label2);
			this.GroupBox1.Controls.Add(this.ctlServerPort);
			this.GroupBox1.Controls.Add(this.Label3);
			this.GroupBox1.Controls.Add(this.ctlTemplateText);
			this.GroupBox1.Controls.Add(this.Label4);
			this.GroupBox1.Controls.Add(this.ctlTemplateUnicode);
			this.GroupBox1.Controls.Add(this.Label5);
			this.GroupBox1.Controls.Add(this.ctlSuccessResponse);
			this.GroupBox1.Controls.Add(this.Label6);
			this.GroupBox1.Controls.Add(this.ctlErrorResponse);
			this.GroupBox1.Location = new System.Drawing.Point(8, 8);
			this.GroupBox1.Name = "GroupBox1";
			this.GroupBox1.Size = new System.Drawing.Size(552, 128);
			this.GroupBox1.TabIndex = 0;
			this.GroupBox1.TabStop = false;
			this.GroupBox1.Text = "HTTP Provider Settings";
			// 
			// Label1
			// 
			this.Label1.Location = new System.Drawing.Point(12, 27);
			this.Label1.Name = "Label1";
			this.Label1.Size = new System.Drawing.Size(96, 16);
			this.Label1.TabIndex = 0;
			this.Label1.Text = "&Server:";
			// 
			// ctlServer
			// 
			this.ctlServer.Location = new System.Drawing.Point(112, 24);
			this.ctlServer.Name = "ctlServer";
			this.ctlServer.Size = new System.Drawing.Size(300, 20);
			this.ctlServer.TabIndex = 1;
			this.ctlServer.Text = "";
			// 
			// Label2
			// 
			this.Label2.Location = new System.Drawing.Point(424, 27);
			this.Label2.Name = "Label2";
			this.Label2.Size = new System.Drawing.Size(36, 16);
			this.Label2.TabIndex = 2;
			this.Label2.Text = "P&ort:";
			// 
			// ctlServerPort
			// 
			this.ctlServerPort.Location = new System.Drawing.Point(460, 24);
			this.ctlServerPort.Name = "ctlServerPort";
			this.ctlServerPort.Size = new System.Drawing.Size(80, 20);
			this.ctlServerPort.TabIndex = 3;
			this.ctlServerPort.Text = "";
			// 
			// Label3
			// 
			this.Label3.Location = new System.Drawing.Point(12, 51);
			this.Label3.Name = "Label3";
			this.Label3.Size = new System.Drawing.Size(96, 16);
			this.Label3.TabIndex = 4;
			this.Label3.Text = "&Text template:";
			// 
			// ctlTemplateText
			// 
			this.ctlTemplateText.Location = new System.Drawing.Point(112, 48);
			this.ctlTemplateText.Name = "ctlTemplateText";
			this.ctlTemplateText.Size = new System.Drawing.Size(428, 20);
			this.ctlTemplateText.TabIndex = 5;
			this.ctlTemplateText.Text = "";
			// 
			// Label4
			// 
			this.Label4.Location = new System.Drawing.Point(12, 75);
			this.Label4.Name = "Label4";
			this.Label4.Size = new System.Drawing.Size(96, 16);
			this.Label4.TabIndex = 6;
			this.Label4.Text = "U&nicode template:";
			// 
			// ctlTemplateUnicode
			// 
			this.ctlTemplateUnicode.Location = new System.Drawing.Point(112, 72);
			this.ctlTemplateUnicode.Name = "ctlTemplateUnicode";
			this.ctlTemplateUnicode.Size = new System.Drawing.Size(428, 20);
			this.ctlTemplateUnicode.TabIndex = 7;
			this.ctlTemplateUnicode.Text = "";
			// 
			// Label5
			// 
			this.Label5.Location = new System.Drawing.Point(12, 99);
			this.Label5.Name = "Label5";
			this.Label5.Size = new System.Drawing.Size(96, 16);
			this.Label5.TabIndex = 8;
			this.Label5.Text = "Success res&ponse:";
			// 
			// ctlSuccessResponse
			// 
			this.ctlSuccessResponse.Location = new System.Drawing.Point(112, 96);
			this.ctlSuccessResponse.Name = "ctlSuccessResponse";
			this.ctlSuccessResponse.Size = new System.Drawing.Size(160, 20);
			this.ctlSuccessResponse.TabIndex = 9;
			this.ctlSuccessResponse.Text = "";
			// 
			// Label6
			// 
			this.Label6.Location = new System.Drawing.Point(284, 99);
			this.Label6.Name = "Label6";
			this.Label6.Size = new System.Drawing.Size(92, 16);
			this.Label6.TabIndex = 10;
			this.Label6.Text = "&Error response:";
			// 
			// ctlErrorResponse
			// 
			this.ctlErrorResponse.Location = new System.Drawing.Point(380, 96);
			this.ctlErrorResponse.Name = "ctlErrorResponse";
			this.ctlErrorResponse.Size = new System.Drawing.Size(160, 20);
			this.ctlErrorResponse.TabIndex = 11;
			this.ctlErrorResponse.Text = "";
			// 
			// GroupBox2
			// 
			this.GroupBox2.Controls.Add(this.Label7);
			this.GroupBox2.Controls.Add(this.ctlSender);
			this.GroupBox2.Controls.Add(this.Label8);
			this.GroupBox2.Controls.Add(this.ctlRecipient);
			this.GroupBox2.Controls.Add(this.Label9);
			this.GroupBox2.Controls.Add(this.ctlMSG);
			this.GroupBox2.Controls.Add(this.ctlUnicode);
			this.GroupBox2.Controls.Add(this.ctlSendMessage);
			this.GroupBox2.Location = new System.Drawing.Point(8, 144);
			this.GroupBox2.Name = "GroupBox2";
			this.GroupBox2.Size = new System.Drawing.Size(552, 168);
			this.GroupBox2.TabIndex = 1;
			this.GroupBox2.TabStop = false;
			this.GroupBox2.Text = "SMS Message";
			// 
			// Label7
			// 
			this.Label7.Location = new System.Drawing.Point(12, 27);
			this.Label7.Name = "Label7";
			this.Label7.Size = new System.Drawing.Size(96, 16);
			this.Label7.TabIndex = 0;
			this.Label7.Text = "&From:";
			// 
			// ctlSender
			// 
			this.ctlSender.Location = new System.Drawing.Point(112, 24);
			this.ctlSender.Name = "ctlSender";
			this.ctlSender.Size = new System.Drawing.Size(160, 20);
			this.ctlSender.TabIndex = 1;
			this.ctlSender.Text = "";
			// 
			// Label8
			// 
			this.Label8.Location = new System.Drawing.Point(284, 27);
			this.Label8.Name = "Label8";
			this.Label8.Size = new System.Drawing.Size(92, 16);
			this.Label8.TabIndex = 2;
			this.Label8.Text = "&To:";
			// 
			// ctlRecipient
			// 
			this.ctlRecipient.Location = new System.Drawing.Point(380, 24);
			this.ctlRecipient.Name = "ctlRecipient";
			this.ctlRecipient.Size = new System.Drawing.Size(160, 20);
			this.ctlRecipient.TabIndex = 3;
			this.ctlRecipient.Text = "";
			// 
			// Label9
			// 
			this.Label9.Location = new System.Drawing.Point(12, 51);
			this.Label9.Name = "Label9";
			this.Label9.Size = new System.Drawing.Size(96, 16);
			this.Label9.TabIndex = 4;
			this.Label9.Text = "&Message:";
			// 
			// ctlMSG
			// 
			this.ctlMSG.Location = new System.Drawing.Point(112, 48);
			this.ctlMSG.Multiline = true;
			this.ctlMSG.Name = "ctlMSG";
			this.ctlMSG.Size = new System.Drawing.Size(428, 60);
			this.ctlMSG.TabIndex = 5;
			this.ctlMSG.Text = "";
			// 
			// ctlUnicode
			// 
			this.ctlUnicode.Location = new System.Drawing.Point(112, 112);
			this.ctlUnicode.Name = "ctlUnicode";
			this.ctlUnicode.Size = new System.Drawing.Size(160, 20);
			this.ctlUnicode.TabIndex = 6;
			this.ctlUnicode.Text = "Uni&code";
			// 
			// ctlSendMessage
			// 
			this.ctlSendMessage.Location = new System.Drawing.Point(112, 136);
			this.ctlSendMessage.Name = "ctlSendMessage";
			this.ctlSendMessage.Size = new System.Drawing.Size(428, 24);
			this.ctlSendMessage.TabIndex = 7;
			this.ctlSendMessage.Text = "Sen&d Message";
			this.ctlSendMessage.Click += new System.EventHandler(this.ctlSendMessage_Click);
			// 
			// GroupBox3
			// 
			this.GroupBox3.Controls.Add(this.Label10);
			this.GroupBox3.Controls.Add(this.ctlResult);
			this.GroupBox3.Controls.Add(this.Label11);
			this.GroupBox3.Controls.Add(this.ctlResponse);
			this.GroupBox3.Location = new System.Drawing.Point(8, 320);
			this.GroupBox3.Name = "GroupBox3";
			this.GroupBox3.Size = new System.Drawing.Size(552, 80);
			this.GroupBox3.TabIndex = 2;
			this.GroupBox3.TabStop = false;
			this.GroupBox3.Text = "Result";
			// 
			// Label10
			// 
			this.Label10.Location = new System.Drawing.Point(12, 27);
			this.Label10.Name = "Label10";
			this.Label10.Size = new System.Drawing.Size(96, 16);
			this.Label10.TabIndex = 0;
			this.Label10.Text = "Result:";
			// 
			// ctlResult
			// 
			this.ctlResult.Location = new System.Drawing.Point(112, 24);
			this.ctlResult.Name = "ctlResult";
			this.ctlResult.ReadOnly = true;
			this.ctlResult.Size = new System.Drawing.Size(428, 20);
			this.ctlResult.TabIndex = 1;
			this.ctlResult.Text = "";
			// 
			// Label11
			// 
			this.Label11.Location = new System.Drawing.Point(12, 51);
			this.Label11.Name = "Label11";
			this.Label11.Size = new System.Drawing.Size(96, 16);
			this.Label11.TabIndex = 2;
			this.Label11.Text = "Response:";
			// 
			// ctlResponse
			// 
			this.ctlResponse.Location = new System.Drawing.Point(112, 48);
			this.ctlResponse.Name = "ctlResponse";
			this.ctlResponse.ReadOnly = true;
			this.ctlResponse.Size = new System.Drawing.Size(428, 20);
			this.ctlResponse.TabIndex = 3;
			this.ctlResponse.Text = "";
			// 
			// SmsHttpForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(570, 410);
			this.Controls.Add(this.GroupBox1);
			this.Controls.Add(this.GroupBox2);
			this.Controls.Add(this.GroupBox3);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "SmsHttpForm";
			this.Text = "SMS via HTTP";
			this.Load += new System.EventHandler(this.SmsHttpForm_Load);
			this.GroupBox1.ResumeLayout(false);
			this.GroupBox2.ResumeLayout(false);
			this.GroupBox3.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion

		private void SmsHttpForm_Load(object sender, System.EventArgs e)
		{
			string strAccount = "";
			string strPass = "";
			// The demo account, when installed, goes into both templates.
			GetSmsDemoAccountInfo(ref strAccount, ref strPass);

			ctlServer.Text = "post.sms-provider.example";
			ctlServerPort.Text = "8080";
			// The account and password are inserted verbatim, without URL encoding; when they are
			// empty or null the query carries username=&password= with nothing after either sign.
			ctlTemplateText.Text = "/sendsms/default.asp?username=" + strAccount +
									"&password=" + strPass +
									"&text=%MESSAGEDATA%&to=%MESSAGERECIPIENT%&from=%MESSAGESENDER%";
			ctlTemplateUnicode.Text = "/sendsms/default.asp?username=" + strAccount +
									"&password=" + strPass +
									"&text=%MESSAGEDATA%&to=%MESSAGERECIPIENT%&from=%MESSAGESENDER%&unicode=1";
			ctlSuccessResponse.Text = "id:";
			ctlErrorResponse.Text = "ERR";

			ctlSender.Text = "+31600000000";
			ctlRecipient.Text = "[Recipient]";
			ctlMSG.Text = "[Message]";
			ctlResult.Text = "n/a";
			ctlResponse.Text = "n/a";
		}

		private void ctlSendMessage_Click(object sender, System.EventArgs e)
		{
			objSmsMessage.Sender = ctlSender.Text;
			objSmsMessage.Format = ctlUnicode.Checked ? objConstants.asMESSAGEFORMAT_UNICODE : objConstants.asMESSAGEFORMAT_TEXT;
			objSmsMessage.Data = ctlMSG.Text;
			objSmsMessage.Recipient = ctlRecipient.Text;

			// Clear is called before any property is set, so none of the settings assigned below
			// is lost to it.
			objHttpProtocol.Clear();
			objHttpProtocol.ProviderHost = ctlServer.Text;
			int numPort;
			// An empty or non-numeric port goes to the control as 0.
			int.TryParse(ctlServerPort.Text, out numPort);
			objHttpProtocol.ProviderPort = numPort;
			objHttpProtocol.URLText = ctlTemplateText.Text;
			objHttpProtocol.URLUnicode = ctlTemplateUnicode.Text;
			objHttpProtocol.ProviderSuccessResponse = ctlSuccessResponse.Text;
			objHttpProtocol.ProviderErrorResponse = ctlErrorResponse.Text;

			// Send is called on the UI thread, and LastError and ProviderResponse are read right
			// after it returns, so the wait cursor covers the whole call.
			Cursor.Current = Cursors.WaitCursor;
			// Send takes the message as a ref object.
			object objMessage = objSmsMessage;
			objHttpProtocol.Send(ref objMessage);
			UpdateResult(objHttpProtocol.LastError, objHttpProtocol.ProviderResponse);
			Cursor.Current = Cursors.Default;
		}

		/// <summary>
		/// numResult is the LastError of the last Send, shown as code, colon and description, so 0
		/// appears as "0: " followed by the description of 0.
		/// </summary>
		private void UpdateResult(int numResult, string strResponse)
		{
			// Shows the code and its description, and what the provider answered.
			ctlResult.Text = numResult.ToString() + ": " + objHttpProtocol.GetErrorDescription(numResult);
			ctlResponse.Text = strResponse;
		}

		/// <summary>
		/// Returns false without touching the ref arguments when the file is absent, leaving the
		/// caller's empty strings; Load ignores the return value. Without the registry key objKey
		/// is null, Convert.ToString gives an empty string, and the path then starts with
		/// \Utilities and resolves against the root of the current drive.
		/// </summary>
		private bool GetSmsDemoAccountInfo(ref string strGwAccount, ref string strGwPassword)
		{
			// The demo account file lies under the toolkit's InstallRoot.
			RegistryKey objKey = Registry.LocalMachine.OpenSubKey("Software\\BradeNor\\SMS and MMS Toolkit", false);
			string strInstallRoot = Convert.ToString(objKey?.GetValue("InstallRoot"));
			objKey?.Close();

			string strFilename = strInstallRoot + "\\Utilities\\bradenor-labs.txt";
			if (!File.Exists(strFilename))
				return false;

			// The first line is skipped; account and password follow.
			StreamReader objReader = File.OpenText(strFilename);
			// A file with fewer than three lines leaves the missing values null.
			objReader.ReadLine();
			strGwAccount = objReader.ReadLine();
			strGwPassword = objReader.ReadLine();
			objReader.Close();

			return true;
		}
	}
}
