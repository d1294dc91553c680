/*
 * Builds a one-slide MMS from the form's text, attachment path, sender, recipient and subject, and
 * sends it through a GPRS modem chosen from the devices the toolkit reports. The send handler runs
 * in a fixed order: optional PIN entry, Connect, Send, then Disconnect. It updates the result
 * fields after each step, so they show the last step that ran. A nonzero LastError after the PIN
 * or Connect step ends the handler before any later step. The protocol object is created once and
 * shared by device listing, sending and error descriptions.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Demo
{
	/// <summary>
	/// Sends an MMS through a GPRS modem: the modem connects to the provider's access point and
	/// the message goes to the provider's MMSC.
	/// </summary>
	public class MmsMm1Form : System.Windows.Forms.Form
	{
		internal System.Windows.Forms.GroupBox GroupBox1;
		internal System.Windows.Forms.Label Label1;
		internal System.Windows.Forms.ComboBox ctlDevices;
		internal System.Windows.Forms.Label Label2;
		internal System.Windows.Forms.TextBox ctlPinCode;
		internal System.Windows.Forms.GroupBox GroupBox2;
		internal System.Windows.Forms.Label Label3;
		internal System.Windows.Forms.TextBox ctlServer;
		internal System.Windows.Forms.Label Label4;
		internal System.Windows.Forms.TextBox ctlAPN;
		internal System.Windows.Forms.Label Label5;
		internal System.Windows.Forms.TextBox ctlGateway;
		internal System.Windows.Forms.Label Label6;
		internal System.Windows.Forms.TextBox ctlAPNLogin;
		internal System.Windows.Forms.Label Label7;
		internal System.Windows.Forms.TextBox ctlAPNPassword;
		internal System.Windows.Forms.GroupBox GroupBox3;
		internal System.Windows.Forms.Label Label8;
		internal System.Windows.Forms.TextBox ctlRecipient;
		internal System.Windows.Forms.Label Label9;
		internal System.Windows.Forms.TextBox ctlSender;
		internal System.Windows.Forms.Label Label10;
		internal System.Windows.Forms.TextBox ctlSubject;
		internal System.Windows.Forms.Label Label11;
		internal System.Windows.Forms.TextBox ctlMSG;
		internal System.Windows.Forms.Label Label12;
		internal System.Windows.Forms.TextBox ctlAttachment;
		internal System.Windows.Forms.Button ctlBrowse;
		internal System.Windows.Forms.Button ctlSendMessage;
		internal System.Windows.Forms.GroupBox GroupBox4;
		internal System.Windows.Forms.Label Label13;
		internal System.Windows.Forms.TextBox ctlResult;
		internal System.Windows.Forms.Label Label14;
		internal System.Windows.Forms.TextBox ctlResponse;
		/// <summary>
		/// Created in the constructor and reused for every send; Clear is called on it before each
		/// send's settings are applied.
		/// </summary>
		private AXmsCtrl.MmsProtocolMm1 objMm1Protocol = null;
		/// <summary>
		/// Source of the recipient type constant passed to AddRecipient.
		/// </summary>
		private AXmsCtrl.MmsConstants objConstants = null;
		private System.ComponentModel.Container components = null;

		public MmsMm1Form()
		{
			// Required for Windows Form Designer support
			InitializeComponent();

			objMm1Protocol = new AXmsCtrl.MmsProtocolMm1Class();
			objConstants = new AXmsCtrl.MmsConstantsClass();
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
			this.ctlDevices = new System.Windows.Forms.ComboBox();
			this.Label2 = new System.Windows.Forms.Label();
			this.ctlPinCode = new System.Windows.Forms.TextBox();
			this.GroupBox2 = new System.Windows.Forms.GroupBox();
			this.Label3 = new System.Windows.Forms.Label();
			this.ctlServer = new System.Windows.Forms.TextBox();
			this.Label4 = new System.Windows.Forms.Label();
			this.ctlAPN = new System.Windows.Forms.TextBox();
			this.Label5 = new System.Windows.Forms.Label();
			this.ctlGateway = new System.Windows.Forms.TextBox();
			this.Label6 = new System.Windows.Forms.Label();
			this.ctlAPNLogin = new System.Windows.Forms.TextBox();
			this.Label7 = new System.Windows.Forms.Label();
			this.ctlAPNPassword = new System.Windows.Forms.TextBox();
			this.GroupBox3 = new System.Windows.Forms.GroupBox();
			this.Label8 = new System.Windows.Forms.Label();
			this.ctlRecipient = new System.Windows.Forms.TextBox();
			this.Label9 = new System.Windows.Forms.Label();
			this.ctlSender = new System.Windows.Forms.TextBox();
			this.Label10 = new System.Windows.Forms.Label();
			this.ctlSubject = new System.Windows.Forms.TextBox();
			this.Label11 = new System.Windows.Forms.Label();
			this.ctlMSG = new System.Windows.Forms.TextBox();
			this.Label12 = new System.Windows.Forms.Label();
			this.ctlAttachment = new System.Windows.Forms.TextBox();
			this.ctlBrowse = new System.Windows.Forms.Button();
			this.ctlSendMessage = new System.Windows.Forms.Button();
			this.GroupBox4 = new System.Windows.Forms.GroupBox();
			this.Label13 = new System.Windows.Forms.Label();
			this.ctlResult = new System.Windows.Forms.TextBox();
			this.Label14 = new System.Windows.Forms.Label();
			this.ctlResponse = new System.Windows.Forms.TextBox();
			this.GroupBox1.SuspendLayout();
			this.GroupBox2.SuspendLayout();
			this.GroupBox3.SuspendLayout();
			this.GroupBox4.SuspendLayout();
			this.SuspendLayout();
			// 
			// GroupBox1
			// 
			this.GroupBox1.Controls.Add(this.Label1);
			this.GroupBox1.Controls.Add(this.ctlDevices);
			this.GroupBox1.Controls.Add(this.Label2);
			this.GroupBox1.Controls.Add(this.ctlPinCode);
			this.GroupBox1.Location = new System.Drawing.Point(8, 8);
			this.GroupBox1.Name = "GroupBox1";
			this.GroupBox1.Size = new System.Drawing.Size(552, 56);
			this.GroupBox1.TabIndex = 0;
			this.GroupBox1.TabStop = false;
			this.GroupBox1.Text = "GPRS Modem";
			// 
			// Label1
			// 
			this.Label1.Location = new System.Drawing.Point(12, 27);
			this.Label1.Name = "Label1";
			this.Label1.Size = new System.Drawing.Size(96, 16);
			this.Label1.TabIndex = 0;
			this.Label1.Text = "&Device:";
			// 
			// ctlDevices
			// 
			this.ctlDevices.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.ctlDevices.Location = new System.Drawing.Point(112, 24);
			this.ctlDevices.Name = "ctlDevices";
			this.ctlDevices.Size = new System.Drawing.Size(240, 21);
			this.ctlDevices.TabIndex = 1;
			// 
			// Label2
			// 
			this.Label2.Location = new System.Drawing.Point(364, 27);
			this.Label2.Name = "Label2";
			this.Label2.Size = new System.Drawing.Size(56, 16);
			this.Label2.TabIndex = 2;
			this.Label2.Text = "&Pincode:";
			// 
			// ctlPinCode
			// 
			this.ctlPinCode.Location = new System.Drawing.Point(424, 24);
			this.ctlPinCode.Name = "ctlPinCode";
			this.ctlPinCode.PasswordChar = '*';
			this.ctlPinCode.Size = new System.Drawing.Size(116, 20);
			this.ctlPinCode.TabIndex = 3;
			this.ctlPinCode.Text = "";
			// 
			// GroupBox2
			// 
			this.GroupBox2.Controls.Add(this.Label3);
			this.GroupBox2.Controls.Add(this.ctlServer);
			this.GroupBox2.Controls.Add(this.Label4);
			this.GroupBox2.Controls.Add(this.ctlAPN);
			this.GroupBox2.Controls.Add(this.Label5);
			this.GroupBox2.Controls.Add(this.ctlGateway);
			this.GroupBox2.Controls.Add(this.Label6);
			this.GroupBox2.Controls.Add(this.ctlAPNLogin);
			this.GroupBox2.Controls.Add(this.Label7);
			this.GroupBox2.Controls.Add(this.ctlAPNPassword);
			this.GroupBox2.Location = new System.Drawing.Point(8, 72);
			this.GroupBox2.Name = "GroupBox2";
			this.GroupBox2.Size = new System.Drawing.Size(552, 104);
			this.GroupBox2.TabIndex = 1;
			this.GroupBox2.TabStop = false;
			this.GroupBox2.Text = "MM1 Provider Settings";
			// 
			// Label3
			// 
			this.Label3.Location = new System.Drawing.Point(12, 27);
			this.Label3.Name = "Label3";
			this.Label3.Size = new System.Drawing.Size(96, 16);
			this.Label3.TabIndex = 0;
			this.Label3.Text = "MMS&C:";
			// 
			// ctlServer
			// 
			this.ctlServer.Location = new System.Drawing.Point(112, 24);
			this.ctlServer.Name = "ctlServer";
			this.ctlServer.Size = new System.Drawing.Size(428, 20);
			this.ctlServer.TabIndex = 1;
			this.ctlServer.Text = "";
			// 
			// Label4
			// 
			this.Label4.Location = new System.Drawing.Point(12, 51);
			this.Label4.Name = "Label4";
			this.Label4.Size = new System.Drawing.Size(96, 16);
			this.Label4.TabIndex = 2;
			this.Label4.Text = "&APN:";
			// 
			// ctlAPN
			// 
			this.ctlAPN.Location = new System.Drawing.Point(112, 48);
			this.ctlAPN.Name = "ctlAPN";
			this.ctlAPN.Size = new System.Drawing.Size(160, 20);
			this.ctlAPN.TabIndex = 3;
			this.ctlAPN.Text = "";
			// 
			// Label5
			// 
			this.Label5.Location = new System.Drawing.Point(284, 51);
			this.Label5.Name = "Label5";
			this.Label5.Size = new System.Drawing.Size(92, 16);
			this.Label5.TabIndex = 4;
			this.Label5.Text = "&WAP gateway:";
			// 
			// ctlGateway
			// 
			this.ctlGateway.Location = new System.Drawing.Point(380, 48);
			this.ctlGateway.Name = "ctlGateway";
			this.ctlGateway.Size = new System.Drawing.Size(160, 20);
			this.ctlGateway.TabIndex = 5;
			this.ctlGateway.Text = "";
			// 
			// Label6
			// 
			this.Label6.Location = new System.Drawing.Point(12, 75);
			this.Label6.Name = "Label6";
			this.Label6.Size = new System.Drawing.Size(96, 16);
			this.Label6.TabIndex = 6;
			this.Label6.Text = "APN &login:";
			// 
			// ctlAPNLogin
			// 
			this.ctlAPNLogin.Location = new System.Drawing.Point(112, 72);
			this.ctlAPNLogin.Name = "ctlAPNLogin";
			this.ctlAPNLogin.Size = new System.Drawing.Size(160, 20);
			this.ctlAPNLogin.TabIndex = 7;
			this.ctlAPNLogin.Text = "";
			// 
			// Label7
			// 
			this.Label7.Location = new System.Drawing.Point(284, 75);
			this.Label7.Name = "Label7";
			this.Label7.Size = new System.Drawing.Size(92, 16);
			this.Label7.TabIndex = 8;
			this.Label7.Text = "APN pass&word:";
			// 
			// ctlAPNPassword
			// 
			this.ctlAPNPassword.Location = new System.Drawing.Point(380, 72);
			this.ctlAPNPassword.Name = "ctlAPNPassword";
			this.ctlAPNPassword.PasswordChar = '*';
			this.ctlAPNPassword.Size = new System.Drawing.Size(160, 20);
			this.ctlAPNPassword.TabIndex = 9;
			this.ctlAPNPassword.Text = "";
			// 
			// GroupBox3
			// 
			this.GroupBox3.Controls.Add(this.Label8);
			this.GroupBox3.Controls.Add(this.ctlRecipient);
			this.GroupBox3.Controls.Add(this.Label9);
			this.GroupBox3.Controls.Add(this.ctlSender);
			this.GroupBox3.Controls.Add(this.Label10);
			this.GroupBox3.Controls.Add(this.ctlSubject);
			this.GroupBox3.Controls.Add(this.Label11);
			this.GroupBox3.Controls.Add(this.ctlMSG);
			this.GroupBox3.Controls.Add(this.Label12);
			this.GroupBox3.Controls.Add(this.ctlAttachment);
			this.GroupBox3.Controls.Add(this.ctlBrowse);
			this.GroupBox3.Controls.Add(this.ctlSendMessage);
			this.GroupBox3.Location = new System.Drawing.Point(8, 184);
			this.GroupBox3.Name = "GroupBox3";
			this.GroupBox3.Size = new System.Drawing.Size(552, 200);
			this.GroupBox3.TabIndex = 2;
			this.GroupBox3.TabStop = false;
			this.GroupBox3.Text = "MMS Message";
			// 
			// Label8
			// 
			this.Label8.Location = new System.Drawing.Point(12, 27);
			this.Label8.Name = "Label8";
			this.Label8.Size = new System.Drawing.Size(96, 16);
			this.Label8.TabIndex = 0;
			this.Label8.Text = "&To:";
			// 
			// ctlRecipient
			// 
			this.ctlRecipient.Location = new System.Drawing.Point(112, 24);
			this.ctlRecipient.Name = "ctlRecipient";
			this.ctlRecipient.Size = new System.Drawing.Size(160, 20);
			this.ctlRecipient.TabIndex = 1;
			this.ctlRecipient.Text = "";
			// 
			// Label9
			// 
			this.Label9.Location = new System.Drawing.Point(284, 27);
			this.Label9.Name = "Label9";
			this.Label9.Size = new System.Drawing.Size(92, 16);
			this.Label9.TabIndex = 2;
			this.Label9.Text = "&From:";
			// 
			// ctlSender
			// 
			this.ctlSender.Location = new System.Drawing.Point(380, 24);
			this.ctlSender.Name = "ctlSender";
			this.ctlSender.Size = new System.Drawing.Size(160, 20);
			this.ctlSender.TabIndex = 3;
			this.ctlSender.Text = "";
			// 
			// Label10
			// 
			this.Label10.Location = new System.Drawing.Point(12, 51);
			this.Label10.Name = "Label10";
			this.Label10.Size = new System.Drawing.Size(96, 16);
			this.Label10.TabIndex = 4;
			this.Label10.Text = "S&ubject:";
			// 
			// ctlSubject
			// 
			this.ctlSubject.Location = new System.Drawing.Point(112, 48);
			this.ctlSubject.Name = "ctlSubject";
			this.ctlSubject.Size = new System.Drawing.Size(428, 20);
			this.ctlSubject.TabIndex = 5;
			this.ctlSubject.Text = "";
			// 
			// Label11
			// 
			this.Label11.Location = new System.Drawing.Point(12, 75);
			this.Label11.Name = "Label11";
			this.Label11.Size = new System.Drawing.Size(96, 16);
			this.Label11.TabIndex = 6;
			this.Label11.Text = "&Message:";
			// 
			// ctlMSG
			// 
			this.ctlMSG.Location = new System.Drawing.Point(112, 72);
			this.ctlMSG.Multiline = true;
			this.ctlMSG.Name = "ctlMSG";
			this.ctlMSG.Size = new System.Drawing.Size(428, 60);
			this.ctlMSG.TabIndex = 7;
			this.ctlMSG.Text = "";
			// 
			// Label12
			// 
			this.Label12.Location = new System.Drawing.Point(12, 139);
			this.Label12.Name = "Label12";
			this.Label12.Size = new System.Drawing.Size(96, 16);
			this.Label12.TabIndex = 8;
			this.Label12.Text = "Attac&hment:";
			// 
			// ctlAttachment
			// 
			this.ctlAttachment.Location = new System.Drawing.Point(112, 136);
			this.ctlAttachment.Name = "ctlAttachment";
			this.ctlAttachment.Size = new System.Drawing.Size(356, 20);
			this.ctlAttachment.TabIndex = 9;
			this.ctlAttachment.Text = "";
			// 
			// ctlBrowse
			// 
			this.ctlBrowse.Location = new System.Drawing.Point(476, 134);
			this.ctlBrowse.Name = "ctlBrowse";
			this.ctlBrowse.Size = new System.Drawing.Size(64, 24);
			this.ctlBrowse.TabIndex = 10;
			this.ctlBrowse.Text = "&Browse...";
			this.ctlBrowse.Click += new System.EventHandler(this.ctlBrowse_Click);
			// 
			// ctlSendMessage
			// 
			this.ctlSendMessage.Location = new System.Drawing.Point(112, 164);
			this.ctlSendMessage.Name = "ctlSendMessage";
			this.ctlSendMessage.Size = new System.Drawing.Size(428, 24);
			this.ctlSendMessage.TabIndex = 11;
			this.ctlSendMessage.Text = "S&end Message";
			this.ctlSendMessage.Click += new System.EventHandler(this.ctlSendMessage_Click);
			// 
			// GroupBox4
			// 
			this.GroupBox4.Controls.Add(this.Label13);
			this.GroupBox4.Controls.Add(this.ctlResult);
			this.GroupBox4.Controls.Add(this.Label14);
			this.GroupBox4.Controls.Add(this.ctlResponse);
			this.GroupBox4.Location = new System.Drawing.Point(8, 392);
			this.GroupBox4.Name = "GroupBox4";
			this.GroupBox4.Size = new System.Drawing.Size(552, 80);
			this.GroupBox4.TabIndex = 3;
			this.GroupBox4.TabStop = false;
			this.GroupBox4.Text = "Result";
			// 
			// Label13
			// 
			this.Label13.Location = new System.Drawing.Point(12, 27);
			this.Label13.Name = "Label13";
			this.Label13.Size = new System.Drawing.Size(96, 16);
			this.Label13.TabIndex = 0;
			this.Label13.Text = "Result:";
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
			// Label14
			// 
			this.Label14.Location = new System.Drawing.Point(12, 51);
			this.Label14.Name = "Label14";
			this.Label14.Size = new System.Drawing.Size(96, 16);
			this.Label14.TabIndex = 2;
			this.Label14.Text = "Response:";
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
			// MmsMm1Form
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(570, 482);
			this.Controls.Add(this.GroupBox1);
			this.Controls.Add(this.GroupBox2);
			this.Controls.Add(this.GroupBox3);
			this.Controls.Add(this.GroupBox4);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "MmsMm1Form";
			this.Text = "MMS via MM1";
			this.Load += new System.EventHandler(this.MmsMm1Form_Load);
			this.GroupBox1.ResumeLayout(false);
			this.GroupBox2.ResumeLayout(false);
			this.GroupBox3.ResumeLayout(false);
			this.GroupBox4.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion

		private void MmsMm1Form_Load(object sender, System.EventArgs e)
		{
			// Update the list of devices
			ctlDevices.Items.Clear();
			// Devices are fetched by index from 0 to count minus 1, in the order the toolkit
			// returns them; a count of 0 leaves the list empty and nothing selected.
			int numDevices = objMm1Protocol.GetDeviceCount();
			for (int i = 0; i < numDevices; i++)
			{
				ctlDevices.Items.Add(objMm1Protocol.GetDevice(i));
			}
			// The first device is the default choice.
			if (ctlDevices.Items.Count > 0)
				ctlDevices.SelectedIndex = 0;

			// Default attachment, so a send can be tried without browsing first.
			ctlAttachment.Text = "C:\\Windows\\system32\\setup.bmp";
		}

		private void ctlBrowse_Click(object sender, System.EventArgs e)
		{
			OpenFileDialog dlgBrowseFiles = new OpenFileDialog();

			dlgBrowseFiles.Title = "Open";
			dlgBrowseFiles.InitialDirectory = "c:\\" ;
			// The single filter entry matches every file, so no file type is excluded.
			dlgBrowseFiles.Filter = "All Multimedia Files|*" ;
			dlgBrowseFiles.FilterIndex = 1;
			dlgBrowseFiles.RestoreDirectory = true;

			// Cancelling the dialog keeps the current attachment path.
			if(dlgBrowseFiles.ShowDialog() != DialogResult.OK)
				return;

			ctlAttachment.Text = dlgBrowseFiles.FileName;
		}

		private void ctlSendMessage_Click(object sender, System.EventArgs e)
		{
			// Slide and message are built fresh on each click, unlike the protocol object.
			AXmsCtrl.MmsSlide objMmsSlide = new AXmsCtrl.MmsSlideClass();
			AXmsCtrl.MmsMessage objMmsMessage = new AXmsCtrl.MmsMessageClass();
			object objSlideParam = null;

			// One slide with the text and the attachment
			objMmsSlide.Clear();
			objMmsSlide.AddText(ctlMSG.Text);
			// objSlideParam is still null here; it is reused below to pass the slide and then the
			// message.
			objMmsSlide.AddAttachment(ctlAttachment.Text, ref objSlideParam);

			objMmsMessage.Clear();
			objMmsMessage.AddRecipient(ctlRecipient.Text, objConstants.asMMS_RECIPIENT_TO);
			objMmsMessage.From = ctlSender.Text;
			objMmsMessage.Subject = ctlSubject.Text;

			// AddSlide takes a ref object, so the slide goes through the object variable.
			objSlideParam = objMmsSlide;
			objMmsMessage.AddSlide(ref objSlideParam);

			objMm1Protocol.Clear();
			// Needs a selected device; the load handler selects the first one when any exist.
			objMm1Protocol.Device = ctlDevices.SelectedItem.ToString();
			objMm1Protocol.ProviderMMSC = ctlServer.Text;
			objMm1Protocol.ProviderAPN = ctlAPN.Text;
			objMm1Protocol.ProviderAPNAccount = ctlAPNLogin.Text;
			objMm1Protocol.ProviderAPNPassword = ctlAPNPassword.Text;
			objMm1Protocol.ProviderWAPGateway = ctlGateway.Text;

			// The handler blocks the UI thread until the modem steps finish, so the wait cursor
			// stays up until it is reset on each exit path.
			Cursor.Current = Cursors.WaitCursor;

			// The PIN is only entered when one is typed; a refused PIN stops here.
			if (ctlPinCode.Text != "")
			{
				objMm1Protocol.EnterPin(ctlPinCode.Text);
				UpdateResult(objMm1Protocol.LastError, objMm1Protocol.ProviderResponse);
				if (objMm1Protocol.LastError != 0)
				{
					Cursor.Current = Cursors.Default;
					return;
				}
			}

			// Connect runs whether or not a PIN was entered.
			objMm1Protocol.Connect();
			UpdateResult(objMm1Protocol.LastError, objMm1Protocol.ProviderResponse);
			if (objMm1Protocol.LastError != 0)
			{
				Cursor.Current = Cursors.Default;
				return;
			}

			// Send, then hang up whatever the result
			objSlideParam = objMmsMessage;
			// Send receives the whole message, with its one slide, through the same object
			// variable.
			objMm1Protocol.Send(ref objSlideParam);
			UpdateResult(objMm1Protocol.LastError, objMm1Protocol.ProviderResponse);
			// Disconnect runs after Send regardless of LastError, and the earlier returns mean it
			// is only reached after a successful Connect.
			objMm1Protocol.Disconnect();

			Cursor.Current = Cursors.Default;
		}

		private void UpdateResult(int numResult, string strResponse)
		{
			// Shows the code and its description, and what the MMSC answered.
			ctlResult.Text = numResult.ToString() + ": " + objMm1Protocol.GetErrorDescription(numResult);
			ctlResponse.Text = strResponse;
		}
	}
}
