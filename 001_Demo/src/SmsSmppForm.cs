/*
 * Provides a Windows Forms dialog that configures an SMPP connection, sends SMS messages through
 * it, tracks their delivery and lists incoming messages. One protocol object, one reusable
 * outgoing message object and the helper dialogs are created in the constructor and kept for the
 * form's lifetime. Settings move between the text boxes, the advanced-settings dialog and the
 * protocol object whenever a config file is loaded or saved or a connection is made. After any
 * protocol call, the code reads LastError, where 0 means success, and shows it through
 * UpdateResult. A two-second timer refreshes control states, polls delivery status for pending
 * sent messages and drains the inbound message queue.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Demo
{
	/// <summary>
	/// SMPP dialog. It keeps one SMPP protocol object and one reusable message object for the
	/// form's lifetime.
	/// </summary>
	public class SmsSmppForm : System.Windows.Forms.Form
	{
		internal System.Windows.Forms.GroupBox GroupBox5;
		internal System.Windows.Forms.Button ctlClearReceived;
		internal System.Windows.Forms.ListView ctlReceivedMessages;
		internal System.Windows.Forms.GroupBox GroupBox3;
		internal System.Windows.Forms.Button ctlClearSent;
		internal System.Windows.Forms.ListView ctlSentMessages;
		internal System.Windows.Forms.Timer Timer1;
		internal System.Windows.Forms.GroupBox GroupBox4;
		internal System.Windows.Forms.Button ctlView;
		internal System.Windows.Forms.Label Label12;
		internal System.Windows.Forms.TextBox ctlLogFile;
		internal System.Windows.Forms.TextBox ctlResult;
		internal System.Windows.Forms.Label Label10;
		internal System.Windows.Forms.GroupBox GroupBox6;
		internal System.Windows.Forms.Button ctlAdvancedProviderSettings;
		internal System.Windows.Forms.Button ctlSaveProviderConfig;
		private System.ComponentModel.IContainer components;
		internal System.Windows.Forms.Button ctlLoadProviderConfig;
		internal System.Windows.Forms.LinkLabel ctlUrlSmppProviders;
		internal System.Windows.Forms.Label Label9;
		internal System.Windows.Forms.Button ctlDisconnect;
		internal System.Windows.Forms.Button ctlConnect;
		internal System.Windows.Forms.GroupBox GroupBox1;
		internal System.Windows.Forms.ComboBox ctlSystemMode;
		internal System.Windows.Forms.Label Label5;
		internal System.Windows.Forms.TextBox ctlServerPort;
		internal System.Windows.Forms.Label Label4;
		internal System.Windows.Forms.TextBox ctlSystemPassword;
		internal System.Windows.Forms.TextBox ctlSystemID;
		internal System.Windows.Forms.TextBox ctlServer;
		internal System.Windows.Forms.Label Label3;
		internal System.Windows.Forms.Label Label2;
		internal System.Windows.Forms.Label Label1;
		internal System.Windows.Forms.GroupBox GroupBox2;
		internal System.Windows.Forms.LinkLabel ctlUrlRecipientFormat;
		internal System.Windows.Forms.Button ctlPicture;
		internal System.Windows.Forms.Button ctlRingTone;
		internal System.Windows.Forms.Button ctlWapPush;
		internal System.Windows.Forms.Button ctlSendOptions;
		internal System.Windows.Forms.Button ctlSend;
		internal System.Windows.Forms.Label Label8;
		internal System.Windows.Forms.TextBox ctlMessage;
		internal System.Windows.Forms.Label Label7;
		internal System.Windows.Forms.TextBox ctlMessageRecipient;

		/// <summary>
		/// Helper dialogs are built once in the constructor and reused, so values chosen in them
		/// carry over between openings. Other handlers read them as shared state.
		/// </summary>
		private SendOptionsForm objSendOptionsForm = null;
		private SmsSmppAdvancedForm objSmppAdvancedForm = null;
		private SmsDataWapForm objWapForm = null;
		private SmsDataRingtoneForm objRingtoneForm = null;
		private SmsDataPictureForm objPictureForm = null;

		/// <summary>
		/// Set after the one-time notice for one server has been shown, so the notice appears at
		/// most once per form instance.
		/// </summary>
		private bool bInfoMessageShowed = false;

		/// <summary>
		/// Set by ctlConnect_Click from the selected system mode. UpdateControls reads these flags
		/// to decide whether the sending controls and the received-messages controls are usable.
		/// </summary>
		private bool bSender = false;
		private bool bReceiver = false;

		/// <summary>
		/// The protocol object holds the connection, the settings and LastError. Every handler
		/// reads and writes this single instance.
		/// </summary>
		private AXmsCtrl.SmsProtocolSmpp objSmppProtocol = null;
		/// <summary>
		/// Reused for every send: ctlSend_Click clears it before filling it. TmrReceive declares a
		/// local with the same name, so received messages never overwrite this field.
		/// </summary>
		private AXmsCtrl.SmsMessage objSmsMessage = null;
		private AXmsCtrl.SmsConstants objConstants = null;
		public SmsSmppForm()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();

			objSendOptionsForm = new SendOptionsForm();
			objSmppAdvancedForm = new SmsSmppAdvancedForm();
			objWapForm = new SmsDataWapForm();
			objRingtoneForm = new SmsDataRingtoneForm();
			objPictureForm = new SmsDataPictureForm();
            // The protocol, message and constants objects must exist before the Load event fires,
            // because SmppForm_Load reads defaults from the protocol object.
            objSmppProtocol = new AXmsCtrl.SmsProtocolSmppClass();
            objSmsMessage = new AXmsCtrl.SmsMessageClass();
            objConstants = new AXmsCtrl.SmsConstantsClass();
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// Only managed components such as Timer1 are disposed here, and only on the disposing
			// path.
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}
		private System.Windows.Forms.CheckBox ctlUnicode;

		/// <summary>
		/// Designer-generated layout. It registers the event handlers, including Load and Closing,
		/// which drive the rest of the form.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			this.GroupBox5 = new System.Windows.Forms.GroupBox();
			this.ctlClearReceived = new System.Windows.Forms.Button();
			this.ctlReceivedMessages = new System.Windows.Forms.ListView();
			this.GroupBox3 = new System.Windows.Forms.GroupBox();
			this.ctlClearSent = new System.Windows.Forms.Button();
			this.ctlSentMessages = new System.Windows.Forms.ListView();
			this.Timer1 = new System.Windows.Forms.Timer(components);
			this.GroupBox4 = new System.Windows.Forms.GroupBox();
			this.ctlView = new System.Windows.Forms.Button();
			this.Label12 = new System.Windows.Forms.Label();
			this.ctlLogFile = new System.Windows.Forms.TextBox();
			this.ctlResult = new System.Windows.Forms.TextBox();
			this.Label10 = new System.Windows.Forms.Label();
			this.GroupBox6 = new System.Windows.Forms.GroupBox();
			this.ctlAdvancedProviderSettings = new System.Windows.Forms.Button();
			this.ctlSaveProviderConfig = new System.Windows.Forms.Button();
			this.ctlLoadProviderConfig = new System.Windows.Forms.Button();
			this.ctlUrlSmppProviders = new System.Windows.Forms.LinkLabel();
			this.Label9 = new System.Windows.Forms.Label();
			this.ctlDisconnect = new System.Windows.Forms.Button();
			this.ctlConnect = new System.Windows.Forms.Button();
			this.GroupBox1 = new System.Windows.Forms.GroupBox();
			this.ctlSystemMode = new System.Windows.Forms.ComboBox();
			this.Label5 = new System.Windows.Forms.Label();
			this.ctlServerPort = new System.Windows.Forms.TextBox();
			this.Label4 = new System.Windows.Forms.Label();
			this.ctlSystemPassword = new System.Windows.Forms.TextBox();
			this.ctlSystemID = new System.Windows.Forms.TextBox();
			this.ctlServer = new System.Windows.Forms.TextBox();
			this.Label3 = new System.Windows.Forms.Label();
			this.Label2 = new System.Windows.Forms.Label();
			this.Label1 = new System.Windows.Forms.Label();
			this.GroupBox2 = new System.Windows.Forms.GroupBox();
			this.ctlUnicode = new System.Windows.Forms.CheckBox();
			this.ctlUrlRecipientFormat = new System.Windows.Forms.LinkLabel();
			this.ctlPicture = new System.Windows.Forms.Button();
			this.ctlRingTone = new System.Windows.Forms.Button();
			this.ctlWapPush = new System.Windows.Forms.Button();
			this.ctlSendOptions = new System.Windows.Forms.Button();
			this.ctlSend = new System.Windows.Forms.Button();
			this.Label8 = new System.Windows.Forms.Label();
			this.ctlMessage = new System.Windows.Forms.TextBox();
			this.Label7 = new System.Windows.Forms.Label();
			this.ctlMessageRecipient = new System.Windows.Forms.TextBox();
			this.GroupBox5.SuspendLayout();
			this.GroupBox3.SuspendLayout();
			this.GroupBox4.SuspendLayout();
			this.GroupBox6.SuspendLayout();
			this.GroupBox2.SuspendLayout();
			this.SuspendLayout();
			// 
			// GroupBox5
			// 
			this.GroupBox5.Controls.Add(this.ctlClearReceived);
			this.GroupBox5.Controls.Add(this.ctlReceivedMessages);
			this.GroupBox5.Location = new System.Drawing.Point(8, 480);
			this.GroupBox5.Name = "GroupBox5";
			this.GroupBox5.Size = new System.Drawing.Size(624, 112);
			this.GroupBox5.TabIndex = 3;
			this.GroupBox5.TabStop = false;
			this.GroupBox5.Text = "Received Messages";
			// 
			// ctlClearReceived
			// 
			this.ctlClearReceived.Location = new System.Drawing.Point(528, 76);
			this.ctlClearReceived.Name = "ctlClearReceived";
			this.ctlClearReceived.Size = new System.Drawing.Size(84, 24);
			this.ctlClearReceived.TabIndex = 1;
			this.ctlClearReceived.Text = "Clear";
			this.ctlClearReceived.Click += new System.EventHandler(this.ctlClearReceived_Click);
			// 
			// ctlReceivedMessages
			// 
			this.ctlReceivedMessages.Location = new System.Drawing.Point(88, 14);
			this.ctlReceivedMessages.Name = "ctlReceivedMessages";
			this.ctlReceivedMessages.Size = new System.Drawing.Size(432, 86);
			this.ctlReceivedMessages.TabIndex = 0;
			this.ctlReceivedMessages.View = System.Windows.Forms.View.Details;
			// 
			// GroupBox3
			// 
			this.GroupBox3.Controls.Add(this.ctlClearSent);
			this.GroupBox3.Controls.Add(this.ctlSentMessages);
			this.GroupBox3.Location = new System.Drawing.Point(8, 364);
			this.GroupBox3.Name = "GroupBox3";
			this.GroupBox3.Size = new System.Drawing.Size(624, 112);
			this.GroupBox3.TabIndex = 2;
			this.GroupBox3.TabStop = false;
			this.GroupBox3.Text = "Sent Messages";
			// 
			// ctlClearSent
			// 
			this.ctlClearSent.Location = new System.Drawing.Point(528, 76);
			this.ctlClearSent.Name = "ctlClearSent";
			this.ctlClearSent.Size = new System.Drawing.Size(84, 24);
			this.ctlClearSent.TabIndex = 1;
			this.ctlClearSent.Text = "Clear";
			this.ctlClearSent.Click += new System.EventHandler(this.ctlClearSent_Click);
			// 
			// ctlSentMessages
			// 
			this.ctlSentMessages.Location = new System.Drawing.Point(88, 14);
			this.ctlSentMessages.Name = "ctlSentMessages";
			this.ctlSentMessages.Size = new System.Drawing.Size(432, 86);
			this.ctlSentMessages.TabIndex = 0;
			this.ctlSentMessages.View = System.Windows.Forms.View.Details;
			// 
			// Timer1
			// 
			this.Timer1.Tick += new System.EventHandler(this.Timer1_Tick);
			// 
			// GroupBox4
			// 
			this.GroupBox4.Controls.Add(this.ctlView);
			this.GroupBox4.Controls.Add(this.Label12);
			this.GroupBox4.Controls.Add(this.ctlLogFile);
			this.GroupBox4.Controls.Add(this.ctlResult);
			this.GroupBox4.Controls.Add(this.Label10);
			this.GroupBox4.Location = new System.Drawing.Point(8, 600);
			this.GroupBox4.Name = "GroupBox4";
			this.GroupBox4.Size = new System.Drawing.Size(624, 80);
			this.GroupBox4.TabIndex = 4;
			this.GroupBox4.TabStop = false;
			this.GroupBox4.Text = "Result && Logging";
			// 
			// ctlView
			// 
			this.ctlView.Location = new System.Drawing.Point(532, 48);
			this.ctlView.Name = "ctlView";
			this.ctlView.Size = new System.Drawing.Size(80, 23);
			this.ctlView.TabIndex = 4;
			this.ctlView.Text = "&View...";
			this.ctlView.Click += new System.EventHandler(this.ctlView_Click);
			// 
			// Label12
			// 
			this.Label12.Location = new System.Drawing.Point(20, 52);
			this.Label12.Name = "Label12";
			this.Label12.Size = new System.Drawing.Size(52, 16);
			this.Label12.TabIndex = 2;
			this.Label12.Text = "Lo&g file:";
			// 
			// ctlLogFile
			// 
			this.ctlLogFile.Location = new System.Drawing.Point(88, 48);
			this.ctlLogFile.Name = "ctlLogFile";
			this.ctlLogFile.Size = new System.Drawing.Size(432, 20);
			this.ctlLogFile.TabIndex = 3;
			this.ctlLogFile.Text = "";
			// 
			// ctlResult
			// 
			this.ctlResult.Location = new System.Drawing.Point(88, 24);
			this.ctlResult.Name = "ctlResult";
			this.ctlResult.ReadOnly = true;
			this.ctlResult.Size = new System.Drawing.Size(432, 20);
			this.ctlResult.TabIndex = 1;
			this.ctlResult.Text = "";
			// 
			// Label10
			// 
			this.Label10.Location = new System.Drawing.Point(20, 28);
			this.Label10.Name = "Label10";
			this.Label10.Size = new System.Drawing.Size(40, 16);
			this.Label10.TabIndex = 0;
			this.Label10.Text = "&Result:";
			// 
			// GroupBox6
			// 
			this.GroupBox6.Controls.Add(this.ctlAdvancedProviderSettings);
			this.GroupBox6.Controls.Add(this.ctlSaveProviderConfig);
			this.GroupBox6.Controls.Add(this.ctlLoadProviderConfig);
			this.GroupBox6.Controls.Add(this.ctlUrlSmppProviders);
			this.GroupBox6.Controls.Add(this.Label9);
			this.GroupBox6.Controls.Add(this.ctlDisconnect);
			this.GroupBox6.Controls.Add(this.ctlConnect);
			this.GroupBox6.Controls.Add(this.GroupBox1);
			this.GroupBox6.Controls.Add(this.ctlSystemMode);
			this.GroupBox6.Controls.Add(this.Label5);
			this.GroupBox6.Controls.Add(this.ctlServerPort);
			this.GroupBox6.Controls.Add(this.Label4);
			this.GroupBox6.Controls.Add(this.ctlSystemPassword);
			this.GroupBox6.Controls.Add(this.ctlSystemID);
			this.GroupBox6.Controls.Add(this.ctlServer);
			this.GroupBox6.Controls.Add(this.Label3);
			this.GroupBox6.Controls.Add(this.Label2);
			this.GroupBox6.Controls.Add(this.Label1);
			this.GroupBox6.Location = new System.Drawing.Point(8, 4);
			this.GroupBox6.Name = "GroupBox6";
			this.GroupBox6.Size = new System.Drawing.Size(624, 156);
			this.GroupBox6.TabIndex = 0;
			this.GroupBox6.TabStop = false;
			this.GroupBox6.Text = "Connection";
			// 
			// ctlAdvancedProviderSettings
			// 
			this.ctlAdvancedProviderSettings.Location = new System.Drawing.Point(440, 76);
			this.ctlAdvancedProviderSettings.Name = "ctlAdvancedProviderSettings";
			this.ctlAdvancedProviderSettings.Size = new System.Drawing.Size(168, 23);
			this.ctlAdvancedProviderSettings.TabIndex = 12;
			this.ctlAdvancedProviderSettings.Text = "Advanced Provider Settings...";
			this.ctlAdvancedProviderSettings.Click += new System.EventHandler(this.ctlAdvancedProviderSettings_Click);
			// 
			// ctlSaveProviderConfig
			// 
			this.ctlSaveProviderConfig.Location = new System.Drawing.Point(264, 76);
			this.ctlSaveProviderConfig.Name = "ctlSaveProviderConfig";
			this.ctlSaveProviderConfig.Size = new System.Drawing.Size(168, 23);
			this.ctlSaveProviderConfig.TabIndex = 11;
			this.ctlSaveProviderConfig.Text = "S&ave Provider Config...";
			this.ctlSaveProviderConfig.Click += new System.EventHandler(this.ctlSaveProviderConfig_Click);
			// 
			// ctlLoadProviderConfig
			// 
			this.ctlLoadProviderConfig.Location = new System.Drawing.Point(88, 76);
			this.ctlLoadProviderConfig.Name = "ctlLoadProviderConfig";
			this.ctlLoadProviderConfig.Size = new System.Drawing.Size(168, 23);
			this.ctlLoadProviderConfig.TabIndex = 10;
			this.ctlLoadProviderConfig.Text = "&Load Provider Config...";
			this.ctlLoadProviderConfig.Click += new System.EventHandler(this.ctlLoadProviderConfig_Click);
			// 
			// ctlUrlSmppProviders
			// 
			this.ctlUrlSmppProviders.Location = new System.Drawing.Point(548, 124);
			this.ctlUrlSmppProviders.Name = "ctlUrlSmppProviders";
			this.ctlUrlSmppProviders.Size = new System.Drawing.Size(56, 23);
			this.ctlUrlSmppProviders.TabIndex = 14;
			this.ctlUrlSmppProviders.TabStop = true;
			this.ctlUrlSmppProviders.Text = "click here";
			this.ctlUrlSmppProviders.LinkClicked += new LinkLabelLinkClickedEventHandler(this.ctlUrlSmppProviders_LinkClicked);
			// 
			// Label9
			// 
			this.Label9.Location = new System.Drawing.Point(332, 124);
			this.Label9.Name = "Label9";
			this.Label9.Size = new System.Drawing.Size(224, 23);
			this.Label9.TabIndex = 15;
			this.Label9.Text = "For a list of recommended SMPP providers,";
			// 
			// ctlDisconnect
			// 
			this.ctlDisconnect.Location = new System.Drawing.Point(204, 120);
			this.ctlDisconnect.Name = "ctlDisconnect";
			this.ctlDisconnect.Size = new System.Drawing.Size(104, 23);
			this.ctlDisconnect.TabIndex = 14;
			this.ctlDisconnect.Text = "&Disconnect";
			this.ctlDisconnect.Click += new System.EventHandler(this.ctlDisconnect_Click);
			// 
			// ctlConnect
			// 
			this.ctlConnect.Location = new System.Drawing.Point(88, 120);
			this.ctlConnect.Name = "ctlConnect";
			this.ctlConnect.Size = new System.Drawing.Size(104, 23);
			this.ctlConnect.TabIndex = 13;
			this.ctlConnect.Text = "&Connect";
			this.ctlConnect.Click += new System.EventHandler(this.ctlConnect_Click);
			// 
			// GroupBox1
			// 
			this.GroupBox1.Location = new System.Drawing.Point(4, 108);
			this.GroupBox1.Name = "GroupBox1";
			this.GroupBox1.Size = new System.Drawing.Size(616, 4);
			this.GroupBox1.TabIndex = 10;
			this.GroupBox1.TabStop = false;
			this.GroupBox1.Text = "GroupBox1";
			// 
			// ctlSystemMode
			// 
			this.ctlSystemMode.Location = new System.Drawing.Point(488, 48);
			this.ctlSystemMode.Name = "ctlSystemMode";
			this.ctlSystemMode.Size = new System.Drawing.Size(121, 21);
			this.ctlSystemMode.TabIndex = 9;
			// 
			// Label5
			// 
			this.Label5.Location = new System.Drawing.Point(416, 52);
			this.Label5.Name = "Label5";
			this.Label5.Size = new System.Drawing.Size(76, 16);
			this.Label5.TabIndex = 8;
			this.Label5.Text = "S&ystem Mode:";
			// 
			// ctlServerPort
			// 
			this.ctlServerPort.Location = new System.Drawing.Point(488, 24);
			this.ctlServerPort.Name = "ctlServerPort";
			this.ctlServerPort.Size = new System.Drawing.Size(120, 20);
			this.ctlServerPort.TabIndex = 3;
			this.ctlServerPort.Text = "";
			// 
			// Label4
			// 
			this.Label4.Location = new System.Drawing.Point(428, 28);
			this.Label4.Name = "Label4";
			this.Label4.Size = new System.Drawing.Size(64, 16);
			this.Label4.TabIndex = 2;
			this.Label4.Text = "Server &Port:";
			// 
			// ctlSystemPassword
			// 
			this.ctlSystemPassword.Location = new System.Drawing.Point(268, 48);
			this.ctlSystemPassword.Name = "ctlSystemPassword";
			this.ctlSystemPassword.PasswordChar = '*';
			this.ctlSystemPassword.TabIndex = 7;
			this.ctlSystemPassword.Text = "";
			// 
			// ctlSystemID
			// 
			this.ctlSystemID.Location = new System.Drawing.Point(88, 48);
			this.ctlSystemID.Name = "ctlSystemID";
			this.ctlSystemID.Size = new System.Drawing.Size(104, 20);
			this.ctlSystemID.TabIndex = 5;
			this.ctlSystemID.Text = "";
			// 
			// ctlServer
			// 
			this.ctlServer.Location = new System.Drawing.Point(88, 24);
			this.ctlServer.Name = "ctlServer";
			this.ctlServer.Size = new System.Drawing.Size(280, 20);
			this.ctlServer.TabIndex = 1;
			this.ctlServer.Text = "";
			// 
			// Label3
			// 
			this.Label3.Location = new System.Drawing.Point(208, 52);
			this.Label3.Name = "Label3";
			this.Label3.Size = new System.Drawing.Size(60, 20);
			this.Label3.TabIndex = 6;
			this.Label3.Text = "Password:";
			// 
			// Label2
			// 
			this.Label2.Location = new System.Drawing.Point(20, 48);
			this.Label2.Name = "Label2";
			this.Label2.Size = new System.Drawing.Size(60, 16);
			this.Label2.TabIndex = 4;
			this.Label2.Text = "System &ID:";
			// 
			// Label1
			// 
			this.Label1.Location = new System.Drawing.Point(20, 24);
			this.Label1.Name = "Label1";
			this.Label1.Size = new System.Drawing.Size(44, 16);
			this.Label1.TabIndex = 0;
			this.Label1.Text = "&Server:";
			// 
			// GroupBox2
			// 
			this.GroupBox2.Controls.Add(this.ctlUnicode);
			this.GroupBox2.Controls.Add(this.ctlUrlRecipientFormat);
			this.GroupBox2.Controls.Add(this.ctlPicture);
			this.GroupBox2.Controls.Add(this.ctlRingTone);
			this.GroupBox2.Controls.Add(this.ctlWapPush);
			this.GroupBox2.Controls.Add(this.ctlSendOptions);
			this.GroupBox2.Controls.Add(this.ctlSend);
			this.GroupBox2.Controls.Add(this.Label8);
			this.GroupBox2.Controls.Add(this.ctlMessage);
			this.GroupBox2.Controls.Add(this.Label7);
			this.GroupBox2.Controls.Add(this.ctlMessageRecipient);
			this.GroupBox2.Location = new System.Drawing.Point(8, 168);
			this.GroupBox2.Name = "GroupBox2";
			this.GroupBox2.Size = new System.Drawing.Size(624, 192);
			this.GroupBox2.TabIndex = 1;
			this.GroupBox2.TabStop = false;
			this.GroupBox2.Text = "Message";
			// 
			// ctlUnicode
			// 
			this.ctlUnicode.Location = new System.Drawing.Point(88, 128);
			this.ctlUnicode.Name = "ctlUnicode";
			this.ctlUnicode.Size = new System.Drawing.Size(104, 16);
			this.ctlUnicode.TabIndex = 8;
			this.ctlUnicode.Text = "Uni&code";
			// 
			// ctlUrlRecipientFormat
			// 
			this.ctlUrlRecipientFormat.Location = new System.Drawing.Point(320, 24);
			this.ctlUrlRecipientFormat.Name = "ctlUrlRecipientFormat";
			this.ctlUrlRecipientFormat.Size = new System.Drawing.Size(128, 16);
			this.ctlUrlRecipientFormat.TabIndex = 2;
			this.ctlUrlRecipientFormat.TabStop = true;
			this.ctlUrlRecipientFormat.Text = "Recipient number format";
			this.ctlUrlRecipientFormat.LinkClicked += new LinkLabelLinkClickedEventHandler(this.ctlUrlRecipientFormat_LinkClicked);
			// 
			// ctlPicture
			// 
			this.ctlPicture.Location = new System.Drawing.Point(528, 100);
			this.ctlPicture.Name = "ctlPicture";
			this.ctlPicture.Size = new System.Drawing.Size(84, 24);
			this.ctlPicture.TabIndex = 7;
			this.ctlPicture.Text = "&Picture...";
			this.ctlPicture.Click += new System.EventHandler(this.ctlPicture_Click);
			// 
			// ctlRingTone
			// 
			this.ctlRingTone.Location = new System.Drawing.Point(528, 72);
			this.ctlRingTone.Name = "ctlRingTone";
			this.ctlRingTone.Size = new System.Drawing.Size(84, 24);
			this.ctlRingTone.TabIndex = 6;
			this.ctlRingTone.Text = "&Ringtone...";
			this.ctlRingTone.Click += new System.EventHandler(this.ctlRingTone_Click);
			// 
			// ctlWapPush
			// 
			this.ctlWapPush.Location = new System.Drawing.Point(528, 44);
			this.ctlWapPush.Name = "ctlWapPush";
			this.ctlWapPush.Size = new System.Drawing.Size(84, 24);
			this.ctlWapPush.TabIndex = 5;
			this.ctlWapPush.Text = "&WAP Push...";
			this.ctlWapPush.Click += new System.EventHandler(this.ctlWapPush_Click);
			// 
			// ctlSendOptions
			// 
			this.ctlSendOptions.Location = new System.Drawing.Point(192, 156);
			this.ctlSendOptions.Name = "ctlSendOptions";
			this.ctlSendOptions.Size = new System.Drawing.Size(92, 24);
			this.ctlSendOptions.TabIndex = 10;
			this.ctlSendOptions.Text = "&Options...";
			this.ctlSendOptions.Click += new System.EventHandler(this.ctlSendOptions_Click);
			// 
			// ctlSend
			// 
			this.ctlSend.Location = new System.Drawing.Point(88, 156);
			this.ctlSend.Name = "ctlSend";
			this.ctlSend.Size = new System.Drawing.Size(92, 24);
			this.ctlSend.TabIndex = 9;
			this.ctlSend.Text = "S&end";
			this.ctlSend.Click += new System.EventHandler(this.ctlSend_Click);
			// 
			// Label8
			// 
			this.Label8.Location = new System.Drawing.Point(20, 48);
			this.Label8.Name = "Label8";
			this.Label8.Size = new System.Drawing.Size(56, 16);
			this.Label8.TabIndex = 3;
			this.Label8.Text = "&Message:";
			// 
			// ctlMessage
			// 
			this.ctlMessage.Location = new System.Drawing.Point(88, 44);
			this.ctlMessage.Multiline = true;
			this.ctlMessage.Name = "ctlMessage";
			this.ctlMessage.Size = new System.Drawing.Size(432, 80);
			this.ctlMessage.TabIndex = 4;
			this.ctlMessage.Text = "";
			// 
			// Label7
			// 
			this.Label7.Location = new System.Drawing.Point(20, 24);
			this.Label7.Name = "Label7";
			this.Label7.Size = new System.Drawing.Size(60, 23);
			this.Label7.TabIndex = 0;
			this.Label7.Text = "&Recipient:";
			// 
			// ctlMessageRecipient
			// 
			this.ctlMessageRecipient.Location = new System.Drawing.Point(88, 20);
			this.ctlMessageRecipient.Name = "ctlMessageRecipient";
			this.ctlMessageRecipient.Size = new System.Drawing.Size(220, 20);
			this.ctlMessageRecipient.TabIndex = 1;
			this.ctlMessageRecipient.Text = "";
			// 
			// SmsSmppForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(644, 691);
			this.Controls.Add(this.GroupBox3);
			this.Controls.Add(this.GroupBox4);
			this.Controls.Add(this.GroupBox6);
			this.Controls.Add(this.GroupBox2);
			this.Controls.Add(this.GroupBox5);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.Name = "SmsSmppForm";
			this.Text = "SMS via SMPP";
			this.Closing += new System.ComponentModel.CancelEventHandler(this.SmppForm_Closing);
			this.Load += new System.EventHandler(this.SmppForm_Load);
			this.GroupBox5.ResumeLayout(false);
			this.GroupBox3.ResumeLayout(false);
			this.GroupBox4.ResumeLayout(false);
			this.GroupBox6.ResumeLayout(false);
			this.GroupBox2.ResumeLayout(false);
			this.ResumeLayout(false);

		}


		/// <summary>
		/// Seeds the advanced dialog with the protocol object's defaults before any file is loaded.
		/// This way the dialog still holds usable values if the default provider file fails to
		/// load.
		/// </summary>
		private void SmppForm_Load(object sender, System.EventArgs e)
		{
			objSmppAdvancedForm.numAdvSystemVersion = objSmppProtocol.SystemVersion;
			objSmppAdvancedForm.strAdvSystemType = objSmppProtocol.SystemType;
			objSmppAdvancedForm.strAdvAddressRange = objSmppProtocol.AddressRange;
			objSmppAdvancedForm.strAdvSourceAddress = objSmppProtocol.SystemSourceAddress;
			objSmppAdvancedForm.numAdvServerTimeout = objSmppProtocol.ServerTimeout;
			objSmppAdvancedForm.numAdvServerKeepAlive = objSmppProtocol.ServerKeepAlive;
			objSmppAdvancedForm.numAdvMaxThroughput = objSmppProtocol.SystemThroughput;
			objSmppAdvancedForm.numAdvCharSet = objSmppProtocol.SystemCharSet;
			objSmppAdvancedForm.numAdvSourceTON = objSmppProtocol.SystemSourceTON;
			objSmppAdvancedForm.numAdvSourceNPI = objSmppProtocol.SystemSourceNPI;
			objSmppAdvancedForm.numAdvDestinationTON = objSmppProtocol.SystemDestinationTON;
			objSmppAdvancedForm.numAdvDestinationNPI = objSmppProtocol.SystemDestinationNPI;

			// Reset the UI
			ctlServer.Text = "";
			ctlSystemID.Text = "";
			ctlSystemPassword.Text = "";
			ctlServerPort.Text = "";

			// SelectedIndex is later passed directly as the protocol's system mode, so the order
			// of these items decides which mode number each entry sends.
			ctlSystemMode.Items.Clear();
			ctlSystemMode.Items.Add("Transceiver");
			ctlSystemMode.Items.Add("Transmitter");
			ctlSystemMode.Items.Add("Receiver");
			ctlSystemMode.SelectedIndex = 0;

			ctlMessageRecipient.Text = "<Enter the recipients phone number>";
			ctlMessage.Text = "Hello, world!";

			// GetTempPath ends with a directory separator, so simple concatenation gives a full
			// path such as a temp folder followed by SmppLog.txt.
			ctlLogFile.Text = System.IO.Path.GetTempPath() + "SmppLog.txt";

			// Sent rows use four columns: the send reference in column 0, the recipient, then the
			// time and status that TmrQuery fills in by index 2 and 3.
			ctlSentMessages.Columns.Clear();
			ctlSentMessages.Columns.Add("Reference", 100, HorizontalAlignment.Left);
			ctlSentMessages.Columns.Add("Recipient", 100, HorizontalAlignment.Left);
			ctlSentMessages.Columns.Add("Time", 100, HorizontalAlignment.Left);
			ctlSentMessages.Columns.Add("Status", 100, HorizontalAlignment.Left);

			ctlReceivedMessages.Columns.Clear();
			ctlReceivedMessages.Columns.Add("Sender", 100, HorizontalAlignment.Left);
			ctlReceivedMessages.Columns.Add("Time", 100, HorizontalAlignment.Left);
			ctlReceivedMessages.Columns.Add("Message", 150, HorizontalAlignment.Left);

			// Initialize UI with default settings
			LoadProviderConfigFromFile(GetProvidersDirectory() + "\\Sms\\Smpp\\bradenor.smpp");
			// Runs after the default config load so the enabled states match the current
			// disconnected state.
			UpdateControls();

			// Start timer
			Timer1.Enabled = true;
			// With Interval set to 2000, Timer1_Tick runs about every two seconds until the form
			// closes.
			Timer1.Interval = 2000;
		}

		private void ctlUrlSmppProviders_LinkClicked(object sender, System.Windows.Forms.LinkLabelLinkClickedEventArgs e)
		{
			// The link opens through the shell's default handler for the address.
			System.Diagnostics.Process.Start("http://www.bradenor.example/xmstoolkit/smpplist/");
		}

		private void ctlUrlRecipientFormat_LinkClicked(object sender, System.Windows.Forms.LinkLabelLinkClickedEventArgs e)
		{
			System.Diagnostics.Process.Start("http://www.bradenor.example/support/xmstoolkit?kb=Q4300020#Q4300020");
		}

		/// <summary>
		/// Cancelling the file dialog leaves the current settings unchanged. Only a confirmed file
		/// reaches LoadProviderConfigFromFile.
		/// </summary>
		private void ctlLoadProviderConfig_Click(object sender, System.EventArgs e)
		{
			// Open a new document
			System.Windows.Forms.OpenFileDialog objFileDialog = new System.Windows.Forms.OpenFileDialog();
			objFileDialog.Title = "Open";
			objFileDialog.InitialDirectory = GetProvidersDirectory() + "\\Sms\\Smpp";
			objFileDialog.Filter = "Dialup Connection Files (*.smpp)|*.smpp|All files (*.*)|*.*";
			objFileDialog.FilterIndex = 1;
			objFileDialog.RestoreDirectory = true;

			if(objFileDialog.ShowDialog() != System.Windows.Forms.DialogResult.OK) 
			{
				return;
			}

			LoadProviderConfigFromFile(objFileDialog.FileName);
		}

		/// <summary>
		/// Resets the protocol object, loads provider settings from the given file, and copies them
		/// into the text boxes and the advanced dialog. It is used both for the default file at
		/// startup and for a user-picked file.
		/// </summary>
		private void LoadProviderConfigFromFile(string strFilename)
		{
			// Clear runs before loading so that values from an earlier config cannot remain in
			// properties the file does not set.
			objSmppProtocol.Clear();

			// The log file is set before the load so the load itself can be logged to the path
			// shown in the UI.
			objSmppProtocol.LogFile = ctlLogFile.Text;
			objSmppProtocol.ProviderLoadConfig(strFilename);

			UpdateResult(objSmppProtocol.LastError);

			// On failure, the result box shows the error while the visible fields keep their
			// previous values. The protocol object, however, has already been cleared.
			if(objSmppProtocol.LastError != 0) 
			{
				return;
			}

			// Update UI
			ctlServer.Text = objSmppProtocol.Server;
			// ServerPort is numeric, so it is converted to text. A port of 0 shows as "0".
			ctlServerPort.Text = objSmppProtocol.ServerPort.ToString();
			ctlSystemID.Text = objSmppProtocol.SystemID;
			ctlSystemPassword.Text = objSmppProtocol.SystemPassword;

			// Same field-by-field copy as in SmppForm_Load. Save and Connect copy these values
			// back in the reverse direction.
			objSmppAdvancedForm.numAdvSystemVersion = objSmppProtocol.SystemVersion;
			objSmppAdvancedForm.strAdvSystemType = objSmppProtocol.SystemType;
			objSmppAdvancedForm.strAdvAddressRange = objSmppProtocol.AddressRange;
			objSmppAdvancedForm.strAdvSourceAddress = objSmppProtocol.SystemSourceAddress;
			objSmppAdvancedForm.numAdvServerTimeout = objSmppProtocol.ServerTimeout;
			objSmppAdvancedForm.numAdvServerKeepAlive = objSmppProtocol.ServerKeepAlive;
			objSmppAdvancedForm.numAdvMaxThroughput = objSmppProtocol.SystemThroughput;
			objSmppAdvancedForm.numAdvCharSet = objSmppProtocol.SystemCharSet;
			objSmppAdvancedForm.numAdvSourceTON = objSmppProtocol.SystemSourceTON;
			objSmppAdvancedForm.numAdvSourceNPI = objSmppProtocol.SystemSourceNPI;
			objSmppAdvancedForm.numAdvDestinationTON = objSmppProtocol.SystemDestinationTON;
			objSmppAdvancedForm.numAdvDestinationNPI = objSmppProtocol.SystemDestinationNPI;
		}

		/// <summary>
		/// Builds the configuration on the protocol object from the UI and the advanced dialog,
		/// then asks for a target file. The protocol object is refilled before the dialog opens, so
		/// its settings are replaced even if the user cancels.
		/// </summary>
		private void ctlSaveProviderConfig_Click(object sender, System.EventArgs e)
		{
			// Update global configuration content
			objSmppProtocol.Clear();
			objSmppProtocol.Server = ctlServer.Text;
			int numPort;
			// An empty or non-numeric port is saved as 0.
			int.TryParse(ctlServerPort.Text, out numPort);
			// For example, a port box holding "abc" or "" leaves numPort at 0 after TryParse.
			objSmppProtocol.ServerPort = numPort;
			objSmppProtocol.SystemID = ctlSystemID.Text;
			objSmppProtocol.SystemPassword = ctlSystemPassword.Text;
			objSmppProtocol.SystemVersion = objSmppAdvancedForm.numAdvSystemVersion;
			objSmppProtocol.SystemType = objSmppAdvancedForm.strAdvSystemType;
			objSmppProtocol.AddressRange = objSmppAdvancedForm.strAdvAddressRange;
			objSmppProtocol.SystemSourceAddress = objSmppAdvancedForm.strAdvSourceAddress;
			objSmppProtocol.ServerTimeout = objSmppAdvancedForm.numAdvServerTimeout;
			objSmppProtocol.ServerKeepAlive = objSmppAdvancedForm.numAdvServerKeepAlive;
			objSmppProtocol.SystemThroughput = objSmppAdvancedForm.numAdvMaxThroughput;
			objSmppProtocol.SystemCharSet = objSmppAdvancedForm.numAdvCharSet;
			objSmppProtocol.SystemSourceTON = objSmppAdvancedForm.numAdvSourceTON;
			objSmppProtocol.SystemSourceNPI = objSmppAdvancedForm.numAdvSourceNPI;
			objSmppProtocol.SystemDestinationTON = objSmppAdvancedForm.numAdvDestinationTON;
			objSmppProtocol.SystemDestinationNPI = objSmppAdvancedForm.numAdvDestinationNPI;

			System.Windows.Forms.SaveFileDialog objFileDialog = new System.Windows.Forms.SaveFileDialog();
			objFileDialog.Title = "Save";
			objFileDialog.InitialDirectory = GetProvidersDirectory() + "\\Sms\\Smpp\\";
			objFileDialog.Filter = "Dialup Connection Files (*.smpp)|*.smpp|All files (*.*)|*.*";
			objFileDialog.FilterIndex = 1;
			objFileDialog.RestoreDirectory = true;

			// Returning here skips ProviderSaveConfig and UpdateResult, so the result box keeps
			// its previous text.
			if(objFileDialog.ShowDialog() != System.Windows.Forms.DialogResult.OK) 
			{
				return;
			}
			
			objSmppProtocol.LogFile = ctlLogFile.Text;
			objSmppProtocol.ProviderSaveConfig(objFileDialog.FileName);

			UpdateResult(objSmppProtocol.LastError);
		}

		/// <summary>
		/// The advanced dialog edits its own fields. Nothing here reads its result, because Save
		/// and Connect read those fields directly when they run.
		/// </summary>
		private void ctlAdvancedProviderSettings_Click(object sender, System.EventArgs e)
		{
			objSmppAdvancedForm.ShowDialog();
		}

		/// <summary>
		/// Copies every setting into the protocol object, chooses send and receive roles from the
		/// mode, connects, then refreshes the controls. The role flags are set before Connect, so
		/// they hold even when the connection fails.
		/// </summary>
		private void ctlConnect_Click(object sender, System.EventArgs e)
		{
			objSmppProtocol.Server = ctlServer.Text;
			int numPort;
			// An empty or non-numeric port goes to the control as 0.
			int.TryParse(ctlServerPort.Text, out numPort);
			objSmppProtocol.ServerPort = numPort;
			objSmppProtocol.SystemID = ctlSystemID.Text;
			objSmppProtocol.SystemPassword = ctlSystemPassword.Text;
			// This is the combo index: 0 for Transceiver, 1 for Transmitter, 2 for Receiver, in
			// the order added in SmppForm_Load.
			objSmppProtocol.SystemMode = ctlSystemMode.SelectedIndex;

			// A transmitter only sends and a receiver only receives. Any other mode value,
			// including the Transceiver entry, enables both.
			if(objSmppProtocol.SystemMode == objConstants.asSMPPMODE_TRANSMITTER)
			{
				bSender = true;
				bReceiver = false;
			}
			else if(objSmppProtocol.SystemMode == objConstants.asSMPPMODE_RECEIVER)
			{
				bSender = false;
				bReceiver = true;
			}
			else
			{
				bSender = true;
				bReceiver = true;
			}

			objSmppProtocol.SystemVersion = objSmppAdvancedForm.numAdvSystemVersion;
			objSmppProtocol.SystemType = objSmppAdvancedForm.strAdvSystemType;
			objSmppProtocol.AddressRange = objSmppAdvancedForm.strAdvAddressRange;
			objSmppProtocol.SystemSourceAddress = objSmppAdvancedForm.strAdvSourceAddress;
			objSmppProtocol.ServerTimeout = objSmppAdvancedForm.numAdvServerTimeout;
			objSmppProtocol.ServerKeepAlive = objSmppAdvancedForm.numAdvServerKeepAlive;
			objSmppProtocol.SystemThroughput = objSmppAdvancedForm.numAdvMaxThroughput;
			objSmppProtocol.SystemCharSet = objSmppAdvancedForm.numAdvCharSet;
			objSmppProtocol.SystemSourceTON = objSmppAdvancedForm.numAdvSourceTON;
			objSmppProtocol.SystemSourceNPI = objSmppAdvancedForm.numAdvSourceNPI;
			objSmppProtocol.SystemDestinationTON = objSmppAdvancedForm.numAdvDestinationTON;
			objSmppProtocol.SystemDestinationNPI = objSmppAdvancedForm.numAdvDestinationNPI;
			
			// The log path is read at each call, so edits to the log box take effect on the next
			// protocol operation.
			objSmppProtocol.LogFile = ctlLogFile.Text;

			// Connect blocks the UI thread, so the wait cursor is shown until it returns.
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor;
			objSmppProtocol.Connect();
			UpdateResult(objSmppProtocol.LastError);
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default;

			// The notice depends on a successful connect to one exact server name, compared
			// against the text box as typed.
			if(((objSmppProtocol.LastError == 0) && (bInfoMessageShowed == false) && (ctlServer.Text == "smpp.bradenor-labs.example"))) 
			{
				MessageBox.Show("The smpp.bradenor-labs.example server allows you to send out 10 SMS messages, to any destination in the world.\nIf you need more credits, please contact support at support@bradenor.example.");
				bInfoMessageShowed = true;
			}

			UpdateControls();
		}

		/// <summary>
		/// Disconnect does not reset the role flags. UpdateControls disables the sending and
		/// receiving controls because IsConnected becomes 0.
		/// </summary>
		private void ctlDisconnect_Click(object sender, System.EventArgs e)
		{
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor;
			objSmppProtocol.Disconnect();
			UpdateResult(objSmppProtocol.LastError);
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default;

			UpdateControls();
		}

		/// <summary>
		/// Each data dialog places its encoded payload in the message box and turns on the UDH
		/// option. Nothing in this form turns that option off again.
		/// </summary>
		private void ctlWapPush_Click(object sender, System.EventArgs e)
		{
			if(System.Windows.Forms.DialogResult.OK == objWapForm.ShowDialog()) 
			{
				ctlMessage.Text = objWapForm.strWAPCoding;
				objSendOptionsForm.bUDH = true;
			}
		}

		private void ctlRingTone_Click(object sender, System.EventArgs e)
		{
			if(System.Windows.Forms.DialogResult.OK == objRingtoneForm.ShowDialog()) 
			{
				ctlMessage.Text = objRingtoneForm.strHexRingtoneCoding;
				objSendOptionsForm.bUDH = true;
			}
		}

		private void ctlPicture_Click(object sender, System.EventArgs e)
		{
			if(System.Windows.Forms.DialogResult.OK == objPictureForm.ShowDialog()) 
			{
				ctlMessage.Text = objPictureForm.strPictureCoding;
				objSendOptionsForm.bUDH = true;
			}
		}

		/// <summary>
		/// Builds the shared message object from the UI and the send options, sends it, and adds a
		/// pending row to the sent list on success.
		/// </summary>
		private void ctlSend_Click(object sender, System.EventArgs e)
		{
			objSmsMessage.Clear();
			// Delivery status is requested as -1 when the delivery-report option is on, and 0
			// otherwise.
			objSmsMessage.RequestDeliveryStatus = objSendOptionsForm.bDeliveryReport ? -1 : 0;
			objSmsMessage.Recipient = ctlMessageRecipient.Text;
			objSmsMessage.Data = ctlMessage.Text;
			objSmsMessage.Format = objConstants.asMESSAGEFORMAT_TEXT;

			// Later assignments win. With Unicode checked and both immediate display and multipart
			// on, the format ends as UNICODE_MULTIPART. If UDH is on, DATA_UDH replaces any of
			// these.
			if(ctlUnicode.Checked == true)
			{
				objSmsMessage.Format = objConstants.asMESSAGEFORMAT_UNICODE;
				if(objSendOptionsForm.bImmediateDisplay == true)
				{
					objSmsMessage.Format = objConstants.asMESSAGEFORMAT_UNICODE_FLASH;
				}
				if(objSendOptionsForm.bMultipart == true)
				{
					objSmsMessage.Format = objConstants.asMESSAGEFORMAT_UNICODE_MULTIPART;
				}
			}
			else
			{
				objSmsMessage.Format = objConstants.asMESSAGEFORMAT_TEXT;
				if(objSendOptionsForm.bImmediateDisplay == true)
				{
					objSmsMessage.Format = objConstants.asMESSAGEFORMAT_TEXT_FLASH;
				}
				if(objSendOptionsForm.bMultipart == true)
				{
					objSmsMessage.Format = objConstants.asMESSAGEFORMAT_TEXT_MULTIPART;
				}
			}
			// UDH takes precedence over the Unicode, flash and multipart choices, because it is
			// applied last.
			if(objSendOptionsForm.bUDH)
			{
				objSmsMessage.Format = objConstants.asMESSAGEFORMAT_DATA_UDH;
			}

			objSmppProtocol.LogFile = ctlLogFile.Text;

			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor;
			// The reference returned by Send identifies the message. TmrQuery later passes it to
			// QueryStatus from column 0 of the row.
			string strReference = objSmppProtocol.Send(objSmsMessage);
			UpdateResult(objSmppProtocol.LastError);

			if(objSmppProtocol.LastError == 0)
			{
				System.Windows.Forms.ListViewItem objListViewItem;
				// Time and status start as "n/a" until a delivery status query fills them in.
				string[] arrColumns = new string[4] {strReference, objSmsMessage.Recipient, "n/a", "n/a"};

				objListViewItem = new System.Windows.Forms.ListViewItem(arrColumns);
				// The Tag holds the completion flag. TmrQuery only queries rows whose Tag is 0,
				// and it stores IsCompleted there afterwards.
				objListViewItem.Tag = 0;	// Intialize as not-completed
				ctlSentMessages.Items.Add(objListViewItem);
			}
			System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default;
		}

		private void ctlSendOptions_Click(object sender, System.EventArgs e)
		{
			objSendOptionsForm.ShowDialog();
		}

		private void ctlClearSent_Click(object sender, System.EventArgs e)
		{
			ctlSentMessages.Items.Clear();
		}

		private void ctlClearReceived_Click(object sender, System.EventArgs e)
		{
			ctlReceivedMessages.Items.Clear();
		}

		/// <summary>
		/// The log opens with the shell's default program for its file type. A log that does not
		/// exist yet is ignored silently.
		/// </summary>
		private void ctlView_Click(object sender, System.EventArgs e)
		{
			if(System.IO.File.Exists(ctlLogFile.Text)) 
			{
				System.Diagnostics.Process.Start(ctlLogFile.Text);
			}
		}
		 
		/// <summary>
		/// The controls are refreshed first, so a connection the protocol object has dropped
		/// disables the connection-dependent controls before polling.
		/// </summary>
		private void Timer1_Tick(object sender, System.EventArgs e)
		{
			UpdateControls();
			TmrQuery();
			TmrReceive();
		}

		/// <summary>
		/// For each sent row still marked 0 in its Tag, this asks the server for delivery status
		/// and updates the row's time and status columns. It does nothing while disconnected.
		/// </summary>
		private void TmrQuery()
		{
			if(objSmppProtocol.IsConnected == 0)
			{
				return;
			}

			// Rows are walked by index and never removed here, so the loop covers every row
			// present at the start of the tick.
			for(int i = 0; i < ctlSentMessages.Items.Count; i++)
			{
				System.Windows.Forms.ListViewItem objListViewItem = ctlSentMessages.Items[i];

				// Check whether message is completed
				if((int)objListViewItem.Tag == 0)
				{
                    // QueryStatus returns an object that is cast to the delivery-status type. Its
                    // fields are only read when LastError is 0.
                    AXmsCtrl.SmsDeliveryStatus objDeliveryStatus = (AXmsCtrl.SmsDeliveryStatus) objSmppProtocol.QueryStatus(objListViewItem.SubItems[0].Text);
					if(objSmppProtocol.LastError == 0)
					{
						// A nonzero IsCompleted stops further queries for this row. The completion
						// time is written only once the message is completed, while the status
						// text updates on every successful query.
						objListViewItem.Tag = objDeliveryStatus.IsCompleted;
						if(objDeliveryStatus.IsCompleted != 0)
						{
							objListViewItem.SubItems[2].Text = objDeliveryStatus.StatusCompletedTime;
						}
						objListViewItem.SubItems[3].Text = objDeliveryStatus.StatusDescription;
					}
					else
					{
						// A failed query leaves the row marked as pending, so it is retried on the
						// next tick. Each failure overwrites the result box.
						UpdateResult(objSmppProtocol.LastError);
					}
				}
			}
		}

		/// <summary>
		/// Drains all messages the protocol object has queued, adding one row per message. The loop
		/// ends when GetFirstMessage or GetNextMessage sets LastError to a nonzero value.
		/// </summary>
		private void TmrReceive()
		{
            // If no message is waiting, LastError is expected to be nonzero here, so the loop body
            // never runs.
            AXmsCtrl.SmsMessage objSmsMessage = (AXmsCtrl.SmsMessage) objSmppProtocol.GetFirstMessage();
			while(objSmppProtocol.LastError == 0)
			{
				System.Windows.Forms.ListViewItem objListViewItem;
				string[] arrColumns = new string[3] {objSmsMessage.Sender, objSmsMessage.Time, objSmsMessage.Data};

				objListViewItem = new System.Windows.Forms.ListViewItem(arrColumns);
				ctlReceivedMessages.Items.Add(objListViewItem);

				objSmsMessage = (AXmsCtrl.SmsMessage) objSmppProtocol.GetNextMessage();
			}
		}

		/// <summary>
		/// Builds the providers folder from the install root stored under a LocalMachine registry
		/// key.
		/// </summary>
		private string GetProvidersDirectory()
		{
            Microsoft.Win32.RegistryKey registryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\\BradeNor\\SMS and MMS Toolkit");
			// When the key or value is missing, Convert.ToString of null gives an empty string, so
			// the result becomes just "\Providers".
			string installPath = System.Convert.ToString(registryKey?.GetValue("InstallRoot"));
			installPath += "\\Providers";
			registryKey?.Close();

			return installPath;
		}

		/// <summary>
		/// Derives every enabled state from IsConnected and the role flags. Connection settings are
		/// editable only while disconnected. Sending and receiving controls are usable only while
		/// connected and in a mode that allows that role.
		/// </summary>
		private void UpdateControls()
		{
			ctlServer.Enabled = objSmppProtocol.IsConnected == 0;
			ctlServerPort.Enabled = objSmppProtocol.IsConnected == 0;
			ctlSystemID.Enabled = objSmppProtocol.IsConnected == 0;
			ctlSystemPassword.Enabled = objSmppProtocol.IsConnected == 0;
			ctlSystemMode.Enabled = objSmppProtocol.IsConnected == 0;
			ctlLoadProviderConfig.Enabled = objSmppProtocol.IsConnected == 0;
			ctlSaveProviderConfig.Enabled = objSmppProtocol.IsConnected == 0;
			ctlAdvancedProviderSettings.Enabled = objSmppProtocol.IsConnected == 0;
			ctlConnect.Enabled = objSmppProtocol.IsConnected == 0;
			ctlDisconnect.Enabled = objSmppProtocol.IsConnected != 0;

			// For example, a Receiver connection sets bSender to false, so the whole message group
			// stays disabled even while connected.
			ctlMessageRecipient.Enabled = (objSmppProtocol.IsConnected != 0) && (bSender == true);
			ctlMessage.Enabled = (objSmppProtocol.IsConnected != 0) && (bSender == true);
			ctlUnicode.Enabled = (objSmppProtocol.IsConnected != 0) && (bSender == true);
			ctlWapPush.Enabled = (objSmppProtocol.IsConnected != 0) && (bSender == true);
			ctlRingTone.Enabled = (objSmppProtocol.IsConnected != 0) && (bSender == true);
			ctlPicture.Enabled = (objSmppProtocol.IsConnected != 0) && (bSender == true);
			ctlSend.Enabled = (objSmppProtocol.IsConnected != 0) && (bSender == true);
			ctlSendOptions.Enabled = (objSmppProtocol.IsConnected != 0) && (bSender == true);
			ctlSentMessages.Enabled = (objSmppProtocol.IsConnected != 0) && (bSender == true);
			ctlClearSent.Enabled = (objSmppProtocol.IsConnected != 0) && (bSender == true);

			ctlReceivedMessages.Enabled = (objSmppProtocol.IsConnected != 0) && (bReceiver == true);
			ctlClearReceived.Enabled = (objSmppProtocol.IsConnected != 0) && (bReceiver == true);
		}

		/// <summary>
		/// Shows the numeric code with the protocol's description of it, for example "0: " followed
		/// by the success text.
		/// </summary>
		private void UpdateResult(int numResult)
		{
			ctlResult.Text = numResult.ToString() + ": " + objSmppProtocol.GetErrorDescription(numResult);
		}

		/// <summary>
		/// Disabling the timer stops ticks from polling the protocol object while the form closes.
		/// </summary>
		private void SmppForm_Closing(object sender, System.ComponentModel.CancelEventArgs e)
		{
			// Stop timer
			Timer1.Enabled = false;
		}
	}
}
