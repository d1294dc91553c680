/*
 * Windows Forms window that drives a GSM modem or phone through AXmsCtrl.SmsProtocolGsm: it lists
 * devices and speeds, enters a PIN, sends text or binary SMS, queries the delivery status of sent
 * messages and reads received ones. The handlers that talk to the device share one protocol
 * object, and each copies the device, speed and log file from the controls into it before calling,
 * so a changed selection takes effect on the next action. Option dialogs are created once and
 * kept, so their settings carry from one click to the next. The WAP, ringtone and picture dialogs
 * write coded data into the message box and turn on the UDH flag that sending reads. Sent messages
 * sit in a list whose item Tag marks completion, and status queries revisit only the pending ones.
 */
using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using System.Diagnostics;

namespace Demo
{
    public class SmsGsmForm : System.Windows.Forms.Form
    {

    #region  " Windows Form Designer generated code "

        public SmsGsmForm()
        {
            InitializeComponent();

            // Created after InitializeComponent and kept for the form's lifetime; the handlers
            // read flags and values straight from these dialog objects, so whatever a user chose
            // in a dialog stays in force until that dialog changes it.
            objGsmProtocol  = new AXmsCtrl.SmsProtocolGsm();
            objConstants    = new AXmsCtrl.SmsConstants();
            objSendOptionsForm  = new SendOptionsForm();
            objWapForm          = new SmsDataWapForm();
            objRingtoneForm     = new SmsDataRingtoneForm();
            objPictureForm      = new SmsDataPictureForm();            
            objGsmReceiveOptionsForm= new SmsGsmReceiveOptionsForm();
            objPincodeForm      = new PincodeForm();

        }

        //Form overrides dispose to clean up the component list.
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (!(components == null))
                {
                    components.Dispose();
                }
                // The dialogs made in the constructor are reused until this form goes.
                objSendOptionsForm.Dispose();
                objWapForm.Dispose();
                objRingtoneForm.Dispose();
                objPictureForm.Dispose();
                objGsmReceiveOptionsForm.Dispose();
                objPincodeForm.Dispose();
            }
            base.Dispose(disposing);
        }

        //NOTE: The following procedure is required by the Windows Form Designer
        //It can be modified using the Windows Form Designer.  
        //Do not modify it using the code editor.
        internal System.Windows.Forms.Label Label7;
        internal System.Windows.Forms.GroupBox GroupBox2;
        internal System.Windows.Forms.LinkLabel ctlUrlRecipientFormat;
        internal System.Windows.Forms.Button ctlPicture;
        internal System.Windows.Forms.Button ctlRingTone;
        internal System.Windows.Forms.Button ctlWapPush;
        internal System.Windows.Forms.GroupBox GroupBox4;
        internal System.Windows.Forms.Button ctlSendOptions;
        internal System.Windows.Forms.Label Label5;
        internal System.Windows.Forms.Label Label4;
        internal System.Windows.Forms.TextBox ctlRecipient;
        internal System.Windows.Forms.TextBox ctlMessage;
        internal System.Windows.Forms.Button ctlSend;
        internal System.Windows.Forms.GroupBox GroupBox1;
        internal System.Windows.Forms.Button ctlPincode;
        internal System.Windows.Forms.ComboBox ctlDeviceSpeed;
        internal System.Windows.Forms.Label Label2;
        internal System.Windows.Forms.ComboBox ctlDevices;
        internal System.Windows.Forms.Label Label1;
        internal System.Windows.Forms.LinkLabel ctlListGsmModems;
        internal System.Windows.Forms.Label Label8;
        internal System.Windows.Forms.GroupBox GroupBox5;
        internal System.Windows.Forms.Button ctlView;
        internal System.Windows.Forms.Label Label3;
        internal System.Windows.Forms.TextBox ctlResult;
        internal System.Windows.Forms.TextBox ctlLogFile;
        internal System.Windows.Forms.Label Label6;
        internal System.Windows.Forms.GroupBox GroupBox3;
        internal System.Windows.Forms.Button ctlReceiveOptions;
        internal System.Windows.Forms.Button ctlReceive;
        internal System.Windows.Forms.ListView ctlReceivedMessages;
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.CheckBox ctlUnicode;

        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.Label7 = new System.Windows.Forms.Label();
            this.GroupBox2 = new System.Windows.Forms.GroupBox();
            this.ctlUnicode = new System.Windows.Forms.CheckBox();
            this.ctlUrlRecipientFormat = new System.Windows.Forms.LinkLabel();
            this.ctlPicture = new System.Windows.Forms.Button();
            this.ctlRingTone = new System.Windows.Forms.Button();
            this.ctlWapPush = new System.Windows.Forms.Button();
            this.GroupBox4 = new System.Windows.Forms.GroupBox();
            this.ctlSendOptions = new System.Windows.Forms.Button();
            this.Label5 = new System.Windows.Forms.Label();
            this.Label4 = new System.Windows.Forms.Label();
            this.ctlRecipient = new System.Windows.Forms.TextBox();
            this.ctlMessage = new System.Windows.Forms.TextBox();
            this.ctlSend = new System.Windows.Forms.Button();
            this.GroupBox1 = new System.Windows.Forms.GroupBox();
            this.ctlPincode = new System.Windows.Forms.Button();
            this.ctlDeviceSpeed = new System.Windows.Forms.ComboBox();
            this.Label2 = new System.Windows.Forms.Label();
            this.ctlDevices = new System.Windows.Forms.ComboBox();
            this.Label1 = new System.Windows.Forms.Label();
            this.ctlListGsmModems = new System.Windows.Forms.LinkLabel();
            this.Label8 = new System.Windows.Forms.Label();
            this.GroupBox5 = new System.Windows.Forms.GroupBox();
            this.ctlView = new System.Windows.Forms.Button();
            this.Label3 = new System.Windows.Forms.Label();
            this.ctlResult = new System.Windows.Forms.TextBox();
            this.ctlLogFile = new System.Windows.Forms.TextBox();
            this.Label6 = new System.Windows.Forms.Label();
            this.GroupBox3 = new System.Windows.Forms.GroupBox();
            this.ctlReceiveOptions = new System.Windows.Forms.Button();
            this.ctlReceive = new System.Windows.Forms.Button();
            this.ctlReceivedMessages = new System.Windows.Forms.ListView();
            this.groupBox6 = new System.Windows.Forms.GroupBox();
            this.ctlQuerySent = new System.Windows.Forms.Button();
            this.ctlSentMessages = new System.Windows.Forms.ListView();
            this.GroupBox2.SuspendLayout();
            this.GroupBox1.SuspendLayout();
            this.GroupBox5.SuspendLayout();
            this.GroupBox3.SuspendLayout();
            this.groupBox6.SuspendLayout();
            this.SuspendLayout();
            // 
            // Label7
            // 
            this.Label7.Location = new System.Drawing.Point(12, 8);
            this.Label7.Name = "Label7";
            this.Label7.Size = new System.Drawing.Size(488, 28);
            this.Label7.TabIndex = 17;
            this.Label7.Text = "This demo requires a GSM modem or GSM phone connected to your computer. A SIM car" +
                "d is required in this GSM modem. The product works with almost all available GSM" +
                " modems.";
            // 
            // GroupBox2
            // 
            this.GroupBox2.Controls.Add(this.ctlUnicode);
            this.GroupBox2.Controls.Add(this.ctlUrlRecipientFormat);
            this.GroupBox2.Controls.Add(this.ctlPicture);
            this.GroupBox2.Controls.Add(this.ctlRingTone);
            this.GroupBox2.Controls.Add(this.ctlWapPush);
            this.GroupBox2.Controls.Add(this.GroupBox4);
            this.GroupBox2.Controls.Add(this.ctlSendOptions);
            this.GroupBox2.Controls.Add(this.Label5);
            this.GroupBox2.Controls.Add(this.Label4);
            this.GroupBox2.Controls.Add(this.ctlRecipient);
            this.GroupBox2.Controls.Add(this.ctlMessage);
            this.GroupBox2.Controls.Add(this.ctlSend);
            this.GroupBox2.Location = new System.Drawing.Point(8, 156);
            this.GroupBox2.Name = "GroupBox2";
            this.GroupBox2.Size = new System.Drawing.Size(528, 172);
            this.GroupBox2.TabIndex = 1;
            this.GroupBox2.TabStop = false;
            this.GroupBox2.Text = "Send Message";
            // 
            // ctlUnicode
            // 
            this.ctlUnicode.Location = new System.Drawing.Point(80, 116);
            this.ctlUnicode.Name = "ctlUnicode";
            this.ctlUnicode.Size = new System.Drawing.Size(104, 16);
            this.ctlUnicode.TabIndex = 8;
            this.ctlUnicode.Text = "Uni&code";
            // 
            // ctlUrlRecipientFormat
            // 
            this.ctlUrlRecipientFormat.Location = new System.Drawing.Point(244, 24);
            this.ctlUrlRecipientFormat.Name = "ctlUrlRecipientFormat";
            this.ctlUrlRecipientFormat.Size = new System.Drawing.Size(128, 16);
            this.ctlUrlRecipientFormat.TabIndex = 2;
            this.ctlUrlRecipientFormat.TabStop = true;
            this.ctlUrlRecipientFormat.Text = "Recipient number format";
            this.ctlUrlRecipientFormat.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.ctlUrlRecipientFormat_LinkClicked);
            // 
            // ctlPicture
            // 
            this.ctlPicture.Location = new System.Drawing.Point(420, 92);
            this.ctlPicture.Name = "ctlPicture";
            this.ctlPicture.Size = new System.Drawing.Size(92, 24);
            this.ctlPicture.TabIndex = 7;
            this.ctlPicture.Text = "&Picture...";
            this.ctlPicture.Click += new System.EventHandler(this.ctlPicture_Click);
            // 
            // ctlRingTone
            // 
            this.ctlRingTone.Location = new System.Drawing.Point(420, 68);
            this.ctlRingTone.Name = "ctlRingTone";
            this.ctlRingTone.Size = new System.Drawing.Size(92, 24);
            this.ctlRingTone.TabIndex = 6;
            this.ctlRingTone.Text = "&Ringtone...";
            this.ctlRingTone.Click += new System.EventHandler(this.ctlRingTone_Click);
            // 
            // ctlWapPush
            // 
            this.ctlWapPush.Location = new System.Drawing.Point(420, 44);
            this.ctlWapPush.Name = "ctlWapPush";
            this.ctlWapPush.Size = new System.Drawing.Size(92, 24);
            this.ctlWapPush.TabIndex = 5;
            this.ctlWapPush.Text = "&WAP Push...";
            this.ctlWapPush.Click += new System.EventHandler(this.ctlWapPush_Click);
            // 
            // GroupBox4
            // 
            this.GroupBox4.Location = new System.Drawing.Point(4, 132);
            this.GroupBox4.Name = "GroupBox4";
            this.GroupBox4.Size = new System.Drawing.Size(524, 4);
            this.GroupBox4.TabIndex = 9;
            this.GroupBox4.TabStop = false;
            this.GroupBox4.Text = "GroupBox4";
            // 
            // ctlSendOptions
            // 
            this.ctlSendOptions.Location = new System.Drawing.Point(420, 144);
            this.ctlSendOptions.Name = "ctlSendOptions";
            this.ctlSendOptions.Size = new System.Drawing.Size(92, 24);
            this.ctlSendOptions.TabIndex = 10;
            this.ctlSendOptions.Text = "&Options...";
            this.ctlSendOptions.Click += new System.EventHandler(this.ctlSendOptions_Click);
            // 
            // Label5
            // 
            this.Label5.Location = new System.Drawing.Point(16, 44);
            this.Label5.Name = "Label5";
            this.Label5.Size = new System.Drawing.Size(56, 16);
            this.Label5.TabIndex = 3;
            this.Label5.Text = "&Message:";
            // 
            // Label4
            // 
            this.Label4.Location = new System.Drawing.Point(16, 24);
            this.Label4.Name = "Label4";
            this.Label4.Size = new System.Drawing.Size(56, 16);
            this.Label4.TabIndex = 0;
            this.Label4.Text = "&Recipient:";
            // 
            // ctlRecipient
            // 
            this.ctlRecipient.Location = new System.Drawing.Point(80, 20);
            this.ctlRecipient.Name = "ctlRecipient";
            this.ctlRecipient.Size = new System.Drawing.Size(152, 20);
            this.ctlRecipient.TabIndex = 1;
            this.ctlRecipient.Text = "<Recipient>";
            // 
            // ctlMessage
            // 
            this.ctlMessage.Location = new System.Drawing.Point(80, 44);
            this.ctlMessage.Multiline = true;
            this.ctlMessage.Name = "ctlMessage";
            this.ctlMessage.Size = new System.Drawing.Size(328, 72);
            this.ctlMessage.TabIndex = 4;
            this.ctlMessage.Text = "<Message>";
            // 
            // ctlSend
            // 
            this.ctlSend.Location = new System.Drawing.Point(80, 144);
            this.ctlSend.Name = "ctlSend";
            this.ctlSend.Size = new System.Drawing.Size(328, 24);
            this.ctlSend.TabIndex = 9;
            this.ctlSend.Text = "S&end";
            this.ctlSend.Click += new System.EventHandler(this.ctlSend_Click);
            // 
            // GroupBox1
            // 
            this.GroupBox1.Controls.Add(this.ctlPincode);
            this.GroupBox1.Controls.Add(this.ctlDeviceSpeed);
            this.GroupBox1.Controls.Add(this.Label2);
            this.GroupBox1.Controls.Add(this.ctlDevices);
            this.GroupBox1.Controls.Add(this.Label1);
            this.GroupBox1.Location = new System.Drawing.Point(8, 56);
            this.GroupBox1.Name = "GroupBox1";
            this.GroupBox1.Size = new System.Drawing.Size(528, 80);
            this.GroupBox1.TabIndex = 0;
            this.GroupBox1.TabStop = false;
            this.GroupBox1.Text = "GSM Modem/Phone Connection Properties";
            // 
            // ctlPincode
            // 
            this.ctlPincode.Location = new System.Drawing.Point(80, 48);
            this.ctlPincode.Name = "ctlPincode";
            this.ctlPincode.Size = new System.Drawing.Size(192, 24);
            this.ctlPincode.TabIndex = 4;
            this.ctlPincode.Text = "&Enter Pincode...";
            this.ctlPincode.Click += new System.EventHandler(this.ctlPincode_Click);
            // 
            // ctlDeviceSpeed
            // 
            this.ctlDeviceSpeed.Location = new System.Drawing.Point(332, 24);
            this.ctlDeviceSpeed.Name = "ctlDeviceSpeed";
            this.ctlDeviceSpeed.Size = new System.Drawing.Size(180, 21);
            this.ctlDeviceSpeed.TabIndex = 3;
            // 
            // Label2
            // 
            this.Label2.Location = new System.Drawing.Point(288, 28);
            this.Label2.Name = "Label2";
            this.Label2.Size = new System.Drawing.Size(40, 16);
            this.Label2.TabIndex = 2;
            this.Label2.Text = "&Speed:";
            // 
            // ctlDevices
            // 
            this.ctlDevices.Location = new System.Drawing.Point(80, 24);
            this.ctlDevices.Name = "ctlDevices";
            this.ctlDevices.Size = new System.Drawing.Size(192, 21);
            this.ctlDevices.TabIndex = 1;
            this.ctlDevices.SelectionChangeCommitted += new System.EventHandler(this.ctlDevices_SelectionChangeCommitted);
            // 
            // Label1
            // 
            this.Label1.Location = new System.Drawing.Point(16, 28);
            this.Label1.Name = "Label1";
            this.Label1.Size = new System.Drawing.Size(64, 16);
            this.Label1.TabIndex = 0;
            this.Label1.Text = "&Device:";
            // 
            // ctlListGsmModems
            // 
            this.ctlListGsmModems.Location = new System.Drawing.Point(420, 36);
            this.ctlListGsmModems.Name = "ctlListGsmModems";
            this.ctlListGsmModems.Size = new System.Drawing.Size(52, 12);
            this.ctlListGsmModems.TabIndex = 13;
            this.ctlListGsmModems.TabStop = true;
            this.ctlListGsmModems.Text = "click here";
            this.ctlListGsmModems.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.ctlListGsmModems_LinkClicked);
            // 
            // Label8
            // 
            this.Label8.Location = new System.Drawing.Point(12, 36);
            this.Label8.Name = "Label8";
            this.Label8.Size = new System.Drawing.Size(408, 14);
            this.Label8.TabIndex = 18;
            this.Label8.Text = "BradeNor recommends a Falcom SAMBA 75 GSM/GPRS modem. For details,";
            // 
            // GroupBox5
            // 
            this.GroupBox5.Controls.Add(this.ctlView);
            this.GroupBox5.Controls.Add(this.Label3);
            this.GroupBox5.Controls.Add(this.ctlResult);
            this.GroupBox5.Controls.Add(this.ctlLogFile);
            this.GroupBox5.Controls.Add(this.Label6);
            this.GroupBox5.Location = new System.Drawing.Point(8, 572);
            this.GroupBox5.Name = "GroupBox5";
            this.GroupBox5.Size = new System.Drawing.Size(528, 68);
            this.GroupBox5.TabIndex = 4;
            this.GroupBox5.TabStop = false;
            this.GroupBox5.Text = "Result && Logging";
            // 
            // ctlView
            // 
            this.ctlView.Location = new System.Drawing.Point(440, 40);
            this.ctlView.Name = "ctlView";
            this.ctlView.TabIndex = 4;
            this.ctlView.Text = "&View...";
            this.ctlView.Click += new System.EventHandler(this.ctlView_Click);
            // 
            // Label3
            // 
            this.Label3.Location = new System.Drawing.Point(12, 44);
            this.Label3.Name = "Label3";
            this.Label3.Size = new System.Drawing.Size(52, 16);
            this.Label3.TabIndex = 2;
            this.Label3.Text = "Lo&g file:";
            // 
            // ctlResult
            // 
            this.ctlResult.Location = new System.Drawing.Point(80, 16);
            this.ctlResult.Name = "ctlResult";
            this.ctlResult.ReadOnly = true;
            this.ctlResult.Size = new System.Drawing.Size(436, 20);
            this.ctlResult.TabIndex = 1;
            this.ctlResult.Text = "";
            // 
            // ctlLogFile
            // 
            this.ctlLogFile.Location = new System.Drawing.Point(80, 40);
            this.ctlLogFile.Name = "ctlLogFile";
            this.ctlLogFile.Size = new System.Drawing.Size(356, 20);
            this.ctlLogFile.TabIndex = 3;
            this.ctlLogFile.Text = "";
            // 
            // Label6
            // 
            this.Label6.Location = new System.Drawing.Point(12, 20);
            this.Label6.Name = "Label6";
            this.Label6.Size = new System.Drawing.Size(40, 16);
            this.Label6.TabIndex = 0;
            this.Label6.Text = "Res&ult:";
            // 
            // GroupBox3
            // 
            this.GroupBox3.Controls.Add(this.ctlReceiveOptions);
            this.GroupBox3.Controls.Add(this.ctlReceive);
            this.GroupBox3.Controls.Add(this.ctlReceivedMessages);
            this.GroupBox3.Location = new System.Drawing.Point(8, 436);
            this.GroupBox3.Name = "GroupBox3";
            this.GroupBox3.Size = new System.Drawing.Size(528, 128);
            this.GroupBox3.TabIndex = 3;
            this.GroupBox3.TabStop = false;
            this.GroupBox3.Text = "Receive Message";
            // 
            // ctlReceiveOptions
            // 
            this.ctlReceiveOptions.Location = new System.Drawing.Point(420, 100);
            this.ctlReceiveOptions.Name = "ctlReceiveOptions";
            this.ctlReceiveOptions.Size = new System.Drawing.Size(92, 24);
            this.ctlReceiveOptions.TabIndex = 2;
            this.ctlReceiveOptions.Text = "O&ptions...";
            this.ctlReceiveOptions.Click += new System.EventHandler(this.ctlReceiveOptions_Click);
            // 
            // ctlReceive
            // 
            this.ctlReceive.Location = new System.Drawing.Point(80, 100);
            this.ctlReceive.Name = "ctlReceive";
            this.ctlReceive.Size = new System.Drawing.Size(328, 24);
            this.ctlReceive.TabIndex = 1;
            this.ctlReceive.Text = "Re&ceive";
            this.ctlReceive.Click += new System.EventHandler(this.ctlReceive_Click);
            // 
            // ctlReceivedMessages
            // 
            this.ctlReceivedMessages.Location = new System.Drawing.Point(80, 16);
            this.ctlReceivedMessages.Name = "ctlReceivedMessages";
            this.ctlReceivedMessages.Size = new System.Drawing.Size(432, 80);
            this.ctlReceivedMessages.TabIndex = 0;
            this.ctlReceivedMessages.View = System.Windows.Forms.View.Details;
            // 
            // groupBox6
            // 
            this.groupBox6.Controls.Add(this.ctlQuerySent);
            this.groupBox6.Controls.Add(this.ctlSentMessages);
            this.groupBox6.Location = new System.Drawing.Point(8, 332);
            this.groupBox6.Name = "groupBox6";
            this.groupBox6.Size = new System.Drawing.Size(528, 104);
            this.groupBox6.TabIndex = 2;
            this.groupBox6.TabStop = false;
            this.groupBox6.Text = "Sent Messages";
            // 
            // ctlQuerySent
            // 
            this.ctlQuerySent.Location = new System.Drawing.Point(420, 16);
            this.ctlQuerySent.Name = "ctlQuerySent";
            this.ctlQuerySent.Size = new System.Drawing.Size(92, 24);
            this.ctlQuerySent.TabIndex = 1;
            this.ctlQuerySent.Text = "&Query Status";
            this.ctlQuerySent.Click += new System.EventHandler(this.ctlQuerySent_Click);
            // 
            // ctlSentMessages
            // 
            this.ctlSentMessages.Location = new System.Drawing.Point(80, 14);
            this.ctlSentMessages.Name = "ctlSentMessages";
            this.ctlSentMessages.Size = new System.Drawing.Size(328, 78);
            this.ctlSentMessages.TabIndex = 0;
            this.ctlSentMessages.View = System.Windows.Forms.View.Details;
            // 
            // SmsGsmForm
            // 
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.ClientSize = new System.Drawing.Size(550, 651);
            this.Controls.Add(this.groupBox6);
            this.Controls.Add(this.Label7);
            this.Controls.Add(this.GroupBox2);
            this.Controls.Add(this.GroupBox1);
            this.Controls.Add(this.ctlListGsmModems);
            this.Controls.Add(this.Label8);
            this.Controls.Add(this.GroupBox5);
            this.Controls.Add(this.GroupBox3);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.Name = "SmsGsmForm";
            this.Text = "SMS via GSM";
            this.Load += new System.EventHandler(this.GsmForm_Load);
            this.GroupBox2.ResumeLayout(false);
            this.GroupBox1.ResumeLayout(false);
            this.GroupBox5.ResumeLayout(false);
            this.GroupBox3.ResumeLayout(false);
            this.groupBox6.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        #endregion 
       
    #region "Demo variables"
        /// <summary>
        /// Shared by the PIN, send, receive and status handlers; LastError on it reflects the most
        /// recent call and is what every handler checks after calling.
        /// </summary>
        private AXmsCtrl.SmsProtocolGsm objGsmProtocol=null;    
        private AXmsCtrl.SmsConstants objConstants=null;

        private SendOptionsForm             objSendOptionsForm=null;
        private SmsDataWapForm              objWapForm=null;
        private SmsDataRingtoneForm         objRingtoneForm=null;
        private SmsDataPictureForm          objPictureForm=null;
        private SmsGsmReceiveOptionsForm    objGsmReceiveOptionsForm=null;
        private PincodeForm                 objPincodeForm=null;           
    #endregion 

        internal System.Windows.Forms.GroupBox groupBox6;
        /// <summary>
        /// Columns are Reference, Recipient, Time and Status in that order; the status query reads
        /// the reference from sub-item 0 and writes sub-items 2 and 3, and each item's Tag holds an
        /// int completion flag where 0 means still pending.
        /// </summary>
        internal System.Windows.Forms.ListView ctlSentMessages;
        internal System.Windows.Forms.Button ctlQuerySent;

    #region  " Demo code "

        private void GsmForm_Load(object sender, System.EventArgs e)
        {
            ctlDevices.Items.Clear();

            // Devices reported by the component come first, then COM1 to COM8 are always appended,
            // so the list is never empty and index 0 is the first reported device, or COM1 when
            // none is reported.
            int numDevices = objGsmProtocol.GetDeviceCount();
            for (int i=0; i < numDevices; i++)
            {
                string strDevice = objGsmProtocol.GetDevice(i);
                ctlDevices.Items.Add(strDevice);
            }

            //USB Devices seem to be sorted on highest 'COM' number, which is not the same as-is in DeviceManager. So manually enter COM1-COM8
            ctlDevices.Items.Add("COM1");
            ctlDevices.Items.Add("COM2");
            ctlDevices.Items.Add("COM3");
            ctlDevices.Items.Add("COM4");
            ctlDevices.Items.Add("COM5");
            ctlDevices.Items.Add("COM6");
            ctlDevices.Items.Add("COM7");
            ctlDevices.Items.Add("COM8");
            ctlDevices.SelectedIndex = 0;

            // Index 0 "Default" is turned into speed 0 by every handler rather than parsed, so the
            // remaining entries are the only ones ParseSpeed sees from this list.
            ctlDeviceSpeed.Items.Clear();
            ctlDeviceSpeed.Items.Add("Default");
            ctlDeviceSpeed.Items.Add("1200");
            ctlDeviceSpeed.Items.Add("2400");
            ctlDeviceSpeed.Items.Add("4800");
            ctlDeviceSpeed.Items.Add("9600");
            ctlDeviceSpeed.Items.Add("19200");
            ctlDeviceSpeed.Items.Add("38400");
            ctlDeviceSpeed.Items.Add("57600");
            ctlDeviceSpeed.Items.Add("115200");
            ctlDeviceSpeed.SelectedIndex = 0;

            // GetTempPath returns a path ending in a separator, so plain concatenation yields a
            // full file name inside the temp folder.
            ctlLogFile.Text     = System.IO.Path.GetTempPath() + "GsmLog.txt";

            ctlRecipient.Text   = "<Recipients mobile number>";
            ctlMessage.Text     = "<type your message here>";

            ctlSentMessages.Columns.Clear();
            ctlSentMessages.Columns.Add("Reference", 60, HorizontalAlignment.Left);
            ctlSentMessages.Columns.Add("Recipient", 80, HorizontalAlignment.Left);
            ctlSentMessages.Columns.Add("Time", 80, HorizontalAlignment.Left);
            ctlSentMessages.Columns.Add("Status", 100,HorizontalAlignment.Left);

            ctlReceivedMessages.Items.Clear();
            ctlReceivedMessages.Columns.Clear();
            ctlReceivedMessages.Columns.Add("Sender", 150, HorizontalAlignment.Left);
            ctlReceivedMessages.Columns.Add("Message", 300, HorizontalAlignment.Left);

            // Runs last so the speed box is enabled or disabled to match the device just selected
            // at index 0.
            UpdateControls();
        }

        private void ctlListGsmModems_LinkClicked(object sender, System.Windows.Forms.LinkLabelLinkClickedEventArgs e)
        {
            Process.Start("http://www.bradenor.example/sales/bx004/");
        }

        private void ctlUrlRecipientFormat_LinkClicked(object sender, System.Windows.Forms.LinkLabelLinkClickedEventArgs e)
        {
            Process.Start("http://www.bradenor.example/support/xmstoolkit?kb=Q4200015#Q4200015");
        }

        private void ctlDevices_SelectionChangeCommitted(object sender, System.EventArgs e)
        {
            // Only committed user choices trigger this, so the speed box state follows the device
            // picked in the list.
            UpdateControls();
        }

        private void ctlPincode_Click(object sender, System.EventArgs e)
        {
            DialogResult dlgResult;

            dlgResult = objPincodeForm.ShowDialog();
            // A cancelled dialog or an empty PIN ends here without touching the device.
            if (dlgResult != DialogResult.OK) return;

            if (objPincodeForm.strPincode == "") return;

            // Connection settings are copied before EnterPin because the shared protocol object
            // may still hold values from an earlier action.
            objGsmProtocol.Device           = ctlDevices.Text;
            objGsmProtocol.DeviceSpeed      = (ctlDeviceSpeed.SelectedIndex == 0) ? 0 : ParseSpeed(ctlDeviceSpeed.Text);
            objGsmProtocol.LogFile          = ctlLogFile.Text;

            Cursor.Current = Cursors.WaitCursor;
            objGsmProtocol.EnterPin(objPincodeForm.strPincode);
            UpdateResult(objGsmProtocol.LastError);
            Cursor.Current = Cursors.Default;

        }

        private void ctlSend_Click(object sender, System.EventArgs e)
        {
            object                  objResult;
            AXmsCtrl.SmsMessage     objMessage = new AXmsCtrl.SmsMessage();
            string                  strReference;

            // Clear resets the protocol object before this send, then the connection settings from
            // the controls are applied.
            objGsmProtocol.Clear();
            objGsmProtocol.Device           = ctlDevices.Text;
            objGsmProtocol.DeviceSpeed      = (ctlDeviceSpeed.SelectedIndex == 0) ? 0 : ParseSpeed(ctlDeviceSpeed.Text);
            objGsmProtocol.LogFile          = ctlLogFile.Text;

            objMessage.Clear();
            objMessage.Recipient            = ctlRecipient.Text;
            objMessage.Format               = objConstants.asMESSAGEFORMAT_TEXT;
            objMessage.Data                 = ctlMessage.Text;
            // The delivery-report choice is passed as -1 when on and 0 when off.
            objMessage.RequestDeliveryStatus= ((objSendOptionsForm.bDeliveryReport) ? -1 : 0);

            // Later assignments override earlier ones: multipart wins over flash, and the UDH flag
            // below wins over everything. For example, Unicode checked with both immediate display
            // and multipart on ends as UNICODE_MULTIPART, and any of these with bUDH on ends as
            // DATA_UDH.
            if (ctlUnicode.Checked)
            {
                objMessage.Format = objConstants.asMESSAGEFORMAT_UNICODE;
                
                if (objSendOptionsForm.bImmediateDisplay)
                {
                    objMessage.Format = objConstants.asMESSAGEFORMAT_UNICODE_FLASH;
                }

                if (objSendOptionsForm.bMultipart)
                {
                    objMessage.Format = objConstants.asMESSAGEFORMAT_UNICODE_MULTIPART;
                }
            }
            else
            {
                objMessage.Format = objConstants.asMESSAGEFORMAT_TEXT;

                if (objSendOptionsForm.bImmediateDisplay)
                {
                    objMessage.Format = objConstants.asMESSAGEFORMAT_TEXT_FLASH;
                }

                if (objSendOptionsForm.bMultipart)
                {
                    objMessage.Format = objConstants.asMESSAGEFORMAT_TEXT_MULTIPART;
                }
            }
            // bUDH is set by the WAP, ringtone and picture handlers and nothing in this form
            // clears it, so after using one of them later sends stay binary until the options
            // dialog changes it.
            if (objSendOptionsForm.bUDH)
            {
                objMessage.Format = objConstants.asMESSAGEFORMAT_DATA_UDH;
            }


            Cursor.Current = Cursors.WaitCursor;
            objResult = objMessage;
            // Send takes the message by reference as an object and returns the reference string
            // used later to query its status.
            strReference = (string)objGsmProtocol.Send(ref objResult);
            if (objGsmProtocol.LastError == 0)
            {
                ListViewItem objNewItem;

                // New items go to the top with Tag 0 and placeholder time, so the status query
                // treats them as pending.
                objNewItem                  = new ListViewItem(new string[] {strReference, objMessage.Recipient, "n/a", "Submitted"});
                objNewItem.Tag              = 0;
                ctlSentMessages.Items.Insert(0, objNewItem);

                // Queries right away so the new entry gets a real status; this call also issues
                // status requests on the shared object, so LastError shown next is what those
                // requests left behind.
                ctlQuerySent_Click(null, null);
            }

            UpdateResult(objGsmProtocol.LastError);
            Cursor.Current = Cursors.Default;
        }

        private void UpdateControls()
        {
            string strDevice = ctlDevices.SelectedItem.ToString();

            // Case-insensitive match on the first three characters: "COM3" or "com3" enables the
            // speed box, while a reported device name not starting with COM disables it. A
            // disabled box keeps its selection, and the handlers still read it.
            if (String.Compare(strDevice, 0, "COM", 0, 3, true) == 0)
            {
                ctlDeviceSpeed.Enabled = true;
            }
            else
            {
                ctlDeviceSpeed.Enabled = false;
            }
        }

        private static int ParseSpeed(string strSpeed)
        {
            // A typed speed is used as typed; an empty box, or a speed that is no number, gives 0
            // (Default).
            int numSpeed;
            int.TryParse(strSpeed, out numSpeed);
            return numSpeed;
        }

        private void UpdateResult(int numResult)
        {
            // Shows the code and its text from the component, such as "0: " followed by the
            // description for code 0.
            ctlResult.Text = Convert.ToString(numResult) 
                            + ": " 
                            + objGsmProtocol.GetErrorDescription(numResult);
        }

        private void ctlWapPush_Click(object sender, System.EventArgs e)
        {
            // Only an OK result replaces the message text and switches sending to binary with a
            // user data header; cancelling leaves both as they were.
            if (objWapForm.ShowDialog() == DialogResult.OK)
            {
                ctlMessage.Text = objWapForm.strWAPCoding;
                objSendOptionsForm.bUDH = true;
            }
        }

        private void ctlRingTone_Click(object sender, System.EventArgs e)
        {
            if (objRingtoneForm.ShowDialog() == DialogResult.OK)
            {
                ctlMessage.Text = objRingtoneForm.strHexRingtoneCoding;
                objSendOptionsForm.bUDH = true;
            }
        }

        private void ctlPicture_Click(object sender, System.EventArgs e)
        {
            if (objPictureForm.ShowDialog() == DialogResult.OK)
            {
                ctlMessage.Text = objPictureForm.strPictureCoding;
                objSendOptionsForm.bUDH = true;
            }
        }

        private void ctlSendOptions_Click(object sender, System.EventArgs e)
        {
            // The result is ignored because the handlers read the dialog's flags directly, whether
            // or not it was confirmed.
            objSendOptionsForm.ShowDialog();
        }

        private void ctlReceiveOptions_Click(object sender, System.EventArgs e)
        {
            objGsmReceiveOptionsForm.ShowDialog();
        }

        private void ctlReceive_Click(object sender, System.EventArgs e)
        {
            int                     numFormat;
            AXmsCtrl.SmsMessage     objMessage = null;

            // Clear previous result
            ctlReceivedMessages.Items.Clear();

            // Start receiving
            objGsmProtocol.Clear();
            objGsmProtocol.Device           = ctlDevices.Text;
            if (ctlDeviceSpeed.SelectedIndex == 0)
            {
                objGsmProtocol.DeviceSpeed  = 0;
            }
            else
            {
                objGsmProtocol.DeviceSpeed  = ParseSpeed(ctlDeviceSpeed.Text);
            }
            objGsmProtocol.LogFile          = ctlLogFile.Text;
            // Storage choice and delete flag come from the receive options dialog; the delete flag
            // is passed as -1 for on and 0 for off.
            objGsmProtocol.MessageStorage   = objGsmReceiveOptionsForm.numMessageStorage;
            objGsmProtocol.DeleteAfterReceive = (objGsmReceiveOptionsForm.bDeleteAfterReceive ? -1 : 0);
            
            Cursor.Current = Cursors.WaitCursor;
            objGsmProtocol.Receive();
            // The result box reflects Receive itself; the error that later ends the message loop
            // is not shown.
            UpdateResult(objGsmProtocol.LastError);

            if (objGsmProtocol.LastError == 0)
            {
                // Access individual messages
                objMessage = (AXmsCtrl.SmsMessage) objGsmProtocol.GetFirstMessage();
                // Iteration ends when GetFirstMessage or GetNextMessage leaves LastError non-zero,
                // which is how the end of the message list is signalled here.
                while (objGsmProtocol.LastError == 0)
                {
                    numFormat = objMessage.Format;
                    // Binary messages get the placeholder "<DATA>" instead of their raw content;
                    // every other format shows its Data text.
                    if (numFormat == objConstants.asMESSAGEFORMAT_DATA)
                    {
                        ListViewItem objNewItem;

                        objNewItem = new ListViewItem(new string[] {objMessage.Sender, "<DATA>"});
                        ctlReceivedMessages.Items.Add(objNewItem);
                    }
                    else
                    {
                        ListViewItem objNewItem;

                        objNewItem = new ListViewItem(new string[] {objMessage.Sender, objMessage.Data});
                        ctlReceivedMessages.Items.Add(objNewItem);
                    }

                    objMessage = (AXmsCtrl.SmsMessage) objGsmProtocol.GetNextMessage();
                }
            }
            
            // Cleanup
            Cursor.Current = Cursors.Default;
        }

        private void ctlView_Click(System.Object sender, System.EventArgs e)
        {
            // Process.Start with a file path opens it with the program associated with that file
            // type; a missing log does nothing.
            if (File.Exists(ctlLogFile.Text) == true)
            {
                Process.Start(ctlLogFile.Text);
            }
        }


        private void ctlQuerySent_Click(object sender, System.EventArgs e)
        {
        AXmsCtrl.SmsDeliveryStatus  objStatus;
        int                         numItems;

            numItems             = this.ctlSentMessages.Items.Count;

            Cursor.Current = Cursors.WaitCursor;

            // Unlike sending and receiving, Clear is not called here, so other properties set on
            // the shared object by the last action stay as they were.
            objGsmProtocol.Device = ctlDevices.Text;
            objGsmProtocol.DeviceSpeed = (ctlDeviceSpeed.SelectedIndex == 0) ? 0 : ParseSpeed(ctlDeviceSpeed.Text);
            objGsmProtocol.LogFile = ctlLogFile.Text;

            // Update the controls
            for (int i=0; i<numItems; i++)
            {
                ListViewItem objSendItem = this.ctlSentMessages.Items[i];

                // Tag is 0 for pending items; once a query reports completion, Tag takes the
                // non-zero IsCompleted value and the item is skipped on later queries.
                if ((int)objSendItem.Tag == 0)  // Not completed
                {
                    // Send a status request for this message
                    objStatus = (AXmsCtrl.SmsDeliveryStatus)objGsmProtocol.QueryStatus(objSendItem.SubItems[0].Text);
                    // On failure the item stays pending and is retried on the next query, and the
                    // error code is shown in the result box.
                    if (objGsmProtocol.LastError == 0)
                    {
                        // Status for this message available

                        // Is the message completed?
                        objSendItem.Tag = objStatus.IsCompleted; 
                        // The completion time is filled in only once the message is completed; the
                        // status text is updated on every successful query.
                        if (objStatus.IsCompleted != 0)
                        {
                            // Yes, then add the time
                            objSendItem.SubItems[2].Text = objStatus.StatusCompletedTime;
                        }
                        objSendItem.SubItems[3].Text    = objStatus.StatusDescription;
                    }
                    else
                    {
                        // Show any errors
                        UpdateResult(objGsmProtocol.LastError);
                    }
                }
            }

            Cursor.Current = Cursors.Default;
        }
    #endregion
        
    }
}
