/*
 * A Windows Forms dialog sends one SMS through a dial-up TAP or UCP provider, using objects from
 * the AXmsCtrl library. On load it fills the device, format, speed and protocol lists, and
 * UpdateControls turns speed and format on only for COM ports. Send, save and load share one
 * protocol object: each first calls Clear on it, then copies the form's fields into it (or, for
 * load, back out of it), runs the operation and shows LastError through UpdateResult. The format
 * and protocol lists are passed as indexes, so their item order in DialupForm_Load is what the
 * protocol receives.
 */
namespace Demo
{
    using AXmsCtrl;
    using Microsoft.Win32;
    using System;
    using System.ComponentModel;
    using System.Diagnostics;
    using System.Drawing;
    using System.IO;
    using System.Windows.Forms;

    public class SmsDialupForm : Form
    {
        private IContainer components = null;
        internal Label Label10;
        internal Label Label11;
        internal Label Label12;
        internal Label Label13;
        internal Label Label1;
        internal Label Label2;
        internal Label Label3;
        internal Label Label4;
        internal Label Label5;
        internal Label Label6;
        internal Label Label7;
        internal Label Label8;
        internal Label Label9;
        internal GroupBox GroupBox4;
        internal GroupBox GroupBox3;
        internal GroupBox GroupBox2;
        internal GroupBox GroupBox1;
        private SmsMessage objSmsMessage = null;
        /// <summary>
        /// Send, save and load all use this one object, and each calls Clear on it first, so only
        /// what the form copies in on that action is set.
        /// </summary>
        private SmsProtocolDialup objDialupProtocol = null;
        private SmsConstants objConstants = null;
        internal LinkLabel ctlUrlTapUcpProviders;
        internal Button ctlView;
        internal TextBox ctlLogFile;
        internal TextBox ctlResult;
        internal TextBox ctlLastResponse;
        internal Button ctlSend;
        internal TextBox ctlMessageText;
        internal TextBox ctlMessageSender;
        internal TextBox ctlMessageRecipient;
        internal Button ctlSaveProviderConfig;
        internal Button ctlLoadProviderConfig;
        internal ComboBox ctlProviderProtocol;
        internal TextBox ctlProviderPassword;
        internal TextBox ctlProviderDialString;
        internal ComboBox ctlDeviceSpeed;
        internal ComboBox ctlDevices;
        internal ComboBox ctlDeviceFormat;

        public SmsDialupForm()
        {
            this.InitializeComponent();
            this.objDialupProtocol = new SmsProtocolDialupClass();
            this.objSmsMessage = new SmsMessageClass();
            this.objConstants = new SmsConstantsClass();
        }

        private void ctlSend_Click(object sender, EventArgs e)
        {
            this.objSmsMessage.Clear();
            this.objSmsMessage.Sender = this.ctlMessageSender.Text;
            this.objSmsMessage.Recipient = this.ctlMessageRecipient.Text;
            this.objSmsMessage.Data = this.ctlMessageText.Text;
            this.objDialupProtocol.Clear();
            this.objDialupProtocol.Device = this.ctlDevices.Text;
            if (this.ctlDeviceSpeed.Text == "Default")
            {
                this.objDialupProtocol.DeviceSpeed = 0;
            }
            else
            {
                // A typed speed is used as typed; an empty box (no item selected), or a speed that
                // is no number, gives 0 as "Default" does.
                int numSpeed;
                int.TryParse(this.ctlDeviceSpeed.Text, out numSpeed);
                this.objDialupProtocol.DeviceSpeed = numSpeed;
            }
            // Index 0 is "Default", 1 is "8,n,1" and 2 is "7,e,1", by the order in
            // DialupForm_Load, and -1 means no item is selected. Disabled boxes are still read, so
            // a device that is no COM port still gets whatever they show.
            this.objDialupProtocol.DeviceSettings = this.ctlDeviceFormat.SelectedIndex;
            // Index 0 is UCP and 1 is TAP, by the list order.
            this.objDialupProtocol.ProviderType = this.ctlProviderProtocol.SelectedIndex;
            this.objDialupProtocol.ProviderDialString = this.ctlProviderDialString.Text;
            this.objDialupProtocol.ProviderPassword = this.ctlProviderPassword.Text;
            this.objDialupProtocol.LogFile = this.ctlLogFile.Text;
            // Send is a plain call that returns before the next line, so the form does not respond
            // meanwhile and only the wait cursor shows progress.
            Cursor.Current = Cursors.WaitCursor;
            object objMessage = this.objSmsMessage;
            // Send takes a ref object, so the message is passed through a local of that type.
            this.objDialupProtocol.Send(ref objMessage);
            this.UpdateResult(this.objDialupProtocol.LastError, this.objDialupProtocol.ProviderResponse);
            Cursor.Current = Cursors.Default;
        }

        private void ctlDevices_SelectionChangeCommitted(object sender, EventArgs e)
        {
            this.UpdateControls();
        }

        private void ctlLoadProviderConfig_Click(object sender, EventArgs e)
        {
            // The start folder is the install root plus Providers\Sms\Dialup. If the root is
            // empty, the path begins with a backslash and so is rooted on the current drive.
            OpenFileDialog dialog = new OpenFileDialog {
                Title = "Open",
                InitialDirectory = this.GetProvidersDirectory() + @"\Providers\Sms\Dialup\",
                Filter = "Dialup Connection Files (*.dial)|*.dial|All files (*.*)|*.*",
                FilterIndex = 1,
                RestoreDirectory = true
            };
            if (dialog.ShowDialog() == DialogResult.OK)
            {
                this.LoadProviderFromFile(dialog.FileName);
            }
        }

        private void ctlSaveProviderConfig_Click(object sender, EventArgs e)
        {
            SaveFileDialog dialog = new SaveFileDialog();
            // Only the dial string, format, speed, protocol and password are copied before saving.
            // The device name is not copied.
            this.objDialupProtocol.Clear();
            this.objDialupProtocol.ProviderDialString = this.ctlProviderDialString.Text;
            this.objDialupProtocol.DeviceSettings = this.ctlDeviceFormat.SelectedIndex;
            if (this.ctlDeviceSpeed.Text == "Default")
            {
                this.objDialupProtocol.DeviceSpeed = 0;
            }
            else
            {
                int numSpeed;
                int.TryParse(this.ctlDeviceSpeed.Text, out numSpeed);
                this.objDialupProtocol.DeviceSpeed = numSpeed;
            }
            this.objDialupProtocol.ProviderType = this.ctlProviderProtocol.SelectedIndex;
            this.objDialupProtocol.ProviderPassword = this.ctlProviderPassword.Text;
            dialog.Title = "Save";
            dialog.InitialDirectory = this.GetProvidersDirectory() + @"\Providers\Sms\Dialup\";
            dialog.Filter = "Dialup Connection Files (*.dial)|*.dial|All files (*.*)|*.*";
            dialog.FilterIndex = 1;
            dialog.RestoreDirectory = true;
            if (dialog.ShowDialog() == DialogResult.OK)
            {
                // The log file is set only after the user confirms the dialog.
                this.objDialupProtocol.LogFile = this.ctlLogFile.Text;
                this.objDialupProtocol.ProviderSaveConfig(dialog.FileName);
                // Passing "" clears the provider response box, because a save has no provider
                // reply.
                this.UpdateResult(this.objDialupProtocol.LastError, "");
            }
        }

        private void ctlView_Click(object sender, EventArgs e)
        {
            if (File.Exists(this.ctlLogFile.Text))
            {
                // Opens the log with its default associated program; if the file does not exist,
                // nothing happens.
                Process.Start(this.ctlLogFile.Text);
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (this.components != null))
            {
                this.components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void DialupForm_Load(object sender, EventArgs e)
        {
            int num;
            this.ctlDevices.Items.Clear();
            int numDevices = this.objDialupProtocol.GetDeviceCount();
            // Devices reported by the protocol come first. When the count is 0, the loop does not
            // run.
            for (num = 0; num <= (numDevices - 1); num++)
            {
                string strDevice = this.objDialupProtocol.GetDevice(num);
                this.ctlDevices.Items.Add(strDevice);
            }
            // COM1 to COM8 are always added, so the list is never empty and index 0 below is
            // valid.
            this.ctlDevices.Items.Add("COM1");
            this.ctlDevices.Items.Add("COM2");
            this.ctlDevices.Items.Add("COM3");
            this.ctlDevices.Items.Add("COM4");
            this.ctlDevices.Items.Add("COM5");
            this.ctlDevices.Items.Add("COM6");
            this.ctlDevices.Items.Add("COM7");
            this.ctlDevices.Items.Add("COM8");
            this.ctlDevices.SelectedIndex = 0;
            this.ctlDeviceFormat.Items.Clear();
            this.ctlDeviceFormat.Items.Add("Default");
            this.ctlDeviceFormat.Items.Add("8,n,1");
            this.ctlDeviceFormat.Items.Add("7,e,1");
            this.ctlDeviceFormat.SelectedIndex = 0;
            this.ctlDeviceSpeed.Items.Clear();
            // In send and save, "Default" becomes speed 0. LoadProviderFromFile matches a loaded
            // speed back to these texts.
            this.ctlDeviceSpeed.Items.Add("Default");
            this.ctlDeviceSpeed.Items.Add("1200");
            this.ctlDeviceSpeed.Items.Add("2400");
            this.ctlDeviceSpeed.Items.Add("4800");
            this.ctlDeviceSpeed.Items.Add("9600");
            this.ctlDeviceSpeed.Items.Add("19200");
            this.ctlDeviceSpeed.Items.Add("38400");
            this.ctlDeviceSpeed.Items.Add("57600");
            this.ctlDeviceSpeed.Items.Add("115200");
            this.ctlDeviceSpeed.SelectedIndex = 0;
            this.ctlProviderProtocol.Items.Clear();
            // This order gives ProviderType: 0 for UCP and 1 for TAP.
            this.ctlProviderProtocol.Items.Add("UCP");
            this.ctlProviderProtocol.Items.Add("TAP");
            this.ctlProviderProtocol.SelectedIndex = 0;
            this.ctlMessageSender.Text = "0000000000";
            this.ctlMessageText.Text = "Hello, world!";
            // GetTempPath ends with a separator, so the file name is appended directly.
            this.ctlLogFile.Text = Path.GetTempPath() + @"DialupLog.txt";
            // This has to come after the device index is set, because UpdateControls reads
            // SelectedItem.
            this.UpdateControls();
        }

        private string GetProvidersDirectory()
        {
            // Reads InstallRoot from this HKLM key, opened read-only; without the key or the value
            // the folder is empty.
            RegistryKey key = Registry.LocalMachine.OpenSubKey(@"Software\BradeNor\SMS and MMS Toolkit", false);
            string strInstallRoot = Convert.ToString(key?.GetValue("InstallRoot"));
            key?.Close();
            return strInstallRoot;
        }

        /// <summary>
        /// The combo boxes get no items here; DialupForm_Load fills them. In captions, "&amp;"
        /// marks the access key and "&amp;&amp;" shows a single ampersand.
        /// </summary>
        private void InitializeComponent()
        {
            this.GroupBox4 = new GroupBox();
            this.ctlView = new Button();
            this.Label13 = new Label();
            this.ctlLogFile = new TextBox();
            this.Label10 = new Label();
            this.ctlLastResponse = new TextBox();
            this.Label12 = new Label();
            this.ctlResult = new TextBox();
            this.GroupBox3 = new GroupBox();
            this.ctlMessageSender = new TextBox();
            this.ctlSend = new Button();
            this.Label8 = new Label();
            this.Label9 = new Label();
            this.ctlMessageText = new TextBox();
            this.Label11 = new Label();
            this.ctlMessageRecipient = new TextBox();
            this.GroupBox2 = new GroupBox();
            this.ctlSaveProviderConfig = new Button();
            this.ctlLoadProviderConfig = new Button();
            this.ctlProviderProtocol = new ComboBox();
            this.Label7 = new Label();
            this.Label6 = new Label();
            this.ctlProviderPassword = new TextBox();
            this.Label5 = new Label();
            this.ctlUrlTapUcpProviders = new LinkLabel();
            this.Label4 = new Label();
            this.ctlProviderDialString = new TextBox();
            this.GroupBox1 = new GroupBox();
            this.Label3 = new Label();
            this.ctlDeviceSpeed = new ComboBox();
            this.Label2 = new Label();
            this.Label1 = new Label();
            this.ctlDevices = new ComboBox();
            this.ctlDeviceFormat = new ComboBox();
            this.GroupBox4.SuspendLayout();
            this.GroupBox3.SuspendLayout();
            this.GroupBox2.SuspendLayout();
            this.GroupBox1.SuspendLayout();
            base.SuspendLayout();
            this.GroupBox4.Controls.Add(this.ctlView);
            this.GroupBox4.Controls.Add(this.Label13);
            this.GroupBox4.Controls.Add(this.ctlLogFile);
            this.GroupBox4.Controls.Add(this.Label10);
            this.GroupBox4.Controls.Add(this.ctlLastResponse);
            this.GroupBox4.Controls.Add(this.Label12);
            this.GroupBox4.Controls.Add(this.ctlResult);
            this.GroupBox4.Location = new Point(8, 360);
            this.GroupBox4.Name = "GroupBox4";
            this.GroupBox4.Size = new Size(640, 128);
            this.GroupBox4.TabIndex = 3;
            this.GroupBox4.TabStop = false;
            this.GroupBox4.Text = "Results && Logging";
            this.ctlView.Location = new Point(544, 92);
            this.ctlView.Name = "ctlView";
            this.ctlView.Size = new Size(84, 23);
            this.ctlView.TabIndex = 6;
            this.ctlView.Text = "&View...";
            this.ctlView.Click += new EventHandler(this.ctlView_Click);
            this.Label13.Location = new Point(16, 96);
            this.Label13.Name = "Label13";
            this.Label13.Size = new Size(52, 16);
            this.Label13.TabIndex = 4;
            this.Label13.Text = "&Log file:";
            this.ctlLogFile.Location = new Point(120, 92);
            this.ctlLogFile.Name = "ctlLogFile";
            this.ctlLogFile.Size = new Size(412, 20);
            this.ctlLogFile.TabIndex = 5;
            this.ctlLogFile.Text = "";
            this.Label10.Location = new Point(16, 52);
            this.Label10.Name = "Label10";
            this.Label10.Size = new Size(104, 16);
            this.Label10.TabIndex = 2;
            this.Label10.Text = "Pro&vider Response:";
            this.ctlLastResponse.Location = new Point(120, 48);
            this.ctlLastResponse.Multiline = true;
            this.ctlLastResponse.Name = "ctlLastResponse";
            this.ctlLastResponse.ReadOnly = true;
            this.ctlLastResponse.Size = new Size(412, 40);
            this.ctlLastResponse.TabIndex = 3;
            this.ctlLastResponse.Text = "";
            this.Label12.Location = new Point(16, 28);
            this.Label12.Name = "Label12";
            this.Label12.Size = new Size(80, 16);
            this.Label12.TabIndex = 0;
            this.Label12.Text = "&Result:";
            this.ctlResult.Location = new Point(120, 24);
            this.ctlResult.Name = "ctlResult";
            this.ctlResult.ReadOnly = true;
            this.ctlResult.Size = new Size(272, 20);
            this.ctlResult.TabIndex = 1;
            this.ctlResult.Text = "";
            this.GroupBox3.Controls.Add(this.ctlMessageSender);
            this.GroupBox3.Controls.Add(this.ctlSend);
            this.GroupBox3.Controls.Add(this.Label8);
            this.GroupBox3.Controls.Add(this.Label9);
            this.GroupBox3.Controls.Add(this.ctlMessageText);
            this.GroupBox3.Controls.Add(this.Label11);
            this.GroupBox3.Controls.Add(this.ctlMessageRecipient);
            this.GroupBox3.Location = new Point(8, 204);
            this.GroupBox3.Name = "GroupBox3";
            this.GroupBox3.Size = new Size(640, 152);
            this.GroupBox3.TabIndex = 2;
            this.GroupBox3.TabStop = false;
            this.GroupBox3.Text = "Message";
            this.ctlMessageSender.Location = new Point(120, 44);
            this.ctlMessageSender.Name = "ctlMessageSender";
            this.ctlMessageSender.Size = new Size(272, 20);
            this.ctlMessageSender.TabIndex = 3;
            this.ctlMessageSender.Text = "";
            this.ctlSend.Location = new Point(120, 120);
            this.ctlSend.Name = "ctlSend";
            this.ctlSend.Size = new Size(132, 23);
            this.ctlSend.TabIndex = 5;
            this.ctlSend.Text = "Send Messag&e";
            this.ctlSend.Click += new EventHandler(this.ctlSend_Click);
            this.Label8.Location = new Point(16, 48);
            this.Label8.Name = "Label8";
            this.Label8.Size = new Size(104, 16);
            this.Label8.TabIndex = 2;
            this.Label8.Text = "Messa&ge Sender:";
            this.Label9.Location = new Point(16, 72);
            this.Label9.Name = "Label9";
            this.Label9.Size = new Size(104, 16);
            this.Label9.TabIndex = 4;
            this.Label9.Text = "Message Te&xt:";
            this.ctlMessageText.Location = new Point(120, 68);
            this.ctlMessageText.Multiline = true;
            this.ctlMessageText.Name = "ctlMessageText";
            this.ctlMessageText.Size = new Size(508, 44);
            this.ctlMessageText.TabIndex = 4;
            this.ctlMessageText.Text = "";
            this.Label11.Location = new Point(16, 24);
            this.Label11.Name = "Label11";
            this.Label11.Size = new Size(104, 16);
            this.Label11.TabIndex = 0;
            this.Label11.Text = "&Message Recipient:";
            this.ctlMessageRecipient.Location = new Point(120, 20);
            this.ctlMessageRecipient.Name = "ctlMessageRecipient";
            this.ctlMessageRecipient.Size = new Size(272, 20);
            this.ctlMessageRecipient.TabIndex = 1;
            this.ctlMessageRecipient.Text = "";
            this.GroupBox2.Controls.Add(this.ctlSaveProviderConfig);
            this.GroupBox2.Controls.Add(this.ctlLoadProviderConfig);
            this.GroupBox2.Controls.Add(this.ctlProviderProtocol);
            this.GroupBox2.Controls.Add(this.Label7);
            this.GroupBox2.Controls.Add(this.Label6);
            this.GroupBox2.Controls.Add(this.ctlProviderPassword);
            this.GroupBox2.Controls.Add(this.Label5);
            this.GroupBox2.Controls.Add(this.ctlUrlTapUcpProviders);
            this.GroupBox2.Controls.Add(this.Label4);
            this.GroupBox2.Controls.Add(this.ctlProviderDialString);
            this.GroupBox2.Location = new Point(8, 72);
            this.GroupBox2.Name = "GroupBox2";
            this.GroupBox2.Size = new Size(640, 128);
            this.GroupBox2.TabIndex = 1;
            this.GroupBox2.TabStop = false;
            this.GroupBox2.Text = "TAP / UCP";
            this.ctlSaveProviderConfig.Location = new Point(260, 96);
            this.ctlSaveProviderConfig.Name = "ctlSaveProviderConfig";
            this.ctlSaveProviderConfig.Size = new Size(132, 23);
            this.ctlSaveProviderConfig.TabIndex = 7;
            this.ctlSaveProviderConfig.Text = "S&ave Provider Config...";
            this.ctlSaveProviderConfig.Click += new EventHandler(this.ctlSaveProviderConfig_Click);
            this.ctlLoadProviderConfig.Location = new Point(120, 96);
            this.ctlLoadProviderConfig.Name = "ctlLoadProviderConfig";
            this.ctlLoadProviderConfig.Size = new Size(132, 23);
            this.ctlLoadProviderConfig.TabIndex = 6;
            this.ctlLoadProviderConfig.Text = "Loa&d Provider Config...";
            this.ctlLoadProviderConfig.Click += new EventHandler(this.ctlLoadProviderConfig_Click);
            this.ctlProviderProtocol.Location = new Point(120, 44);
            this.ctlProviderProtocol.Name = "ctlProviderProtocol";
            this.ctlProviderProtocol.Size = new Size(272, 21);
            this.ctlProviderProtocol.TabIndex = 3;
            this.Label7.Location = new Point(16, 48);
            this.Label7.Name = "Label7";
            this.Label7.Size = new Size(104, 16);
            this.Label7.TabIndex = 2;
            this.Label7.Text = "Provider Pr&otocol:";
            this.Label6.Location = new Point(16, 72);
            this.Label6.Name = "Label6";
            this.Label6.Size = new Size(104, 16);
            this.Label6.TabIndex = 4;
            this.Label6.Text = "Provider Pass&word:";
            this.ctlProviderPassword.Location = new Point(120, 68);
            this.ctlProviderPassword.Name = "ctlProviderPassword";
            this.ctlProviderPassword.Size = new Size(272, 20);
            this.ctlProviderPassword.TabIndex = 5;
            this.ctlProviderPassword.Text = "";
            this.Label5.Location = new Point(456, 24);
            this.Label5.Name = "Label5";
            this.Label5.Size = new Size(168, 16);
            this.Label5.TabIndex = 3;
            this.Label5.Text = "for a list of TAP / UCP providers.";
            this.ctlUrlTapUcpProviders.Location = new Point(404, 24);
            this.ctlUrlTapUcpProviders.Name = "ctlUrlTapUcpProviders";
            this.ctlUrlTapUcpProviders.Size = new Size(60, 16);
            this.ctlUrlTapUcpProviders.TabIndex = 2;
            this.ctlUrlTapUcpProviders.TabStop = true;
            this.ctlUrlTapUcpProviders.Text = "Click here";
            this.ctlUrlTapUcpProviders.LinkClicked += new LinkLabelLinkClickedEventHandler(this.ctlUrlTapUcpProviders_LinkClicked);
            this.Label4.Location = new Point(16, 24);
            this.Label4.Name = "Label4";
            this.Label4.Size = new Size(100, 16);
            this.Label4.TabIndex = 0;
            this.Label4.Text = "Provider D&ialstring:";
            this.ctlProviderDialString.Location = new Point(120, 20);
            this.ctlProviderDialString.Name = "ctlProviderDialString";
            this.ctlProviderDialString.Size = new Size(272, 20);
            this.ctlProviderDialString.TabIndex = 1;
            this.ctlProviderDialString.Text = "";
            this.GroupBox1.Controls.Add(this.Label3);
            this.GroupBox1.Controls.Add(this.ctlDeviceSpeed);
            this.GroupBox1.Controls.Add(this.Label2);
            this.GroupBox1.Controls.Add(this.Label1);
            this.GroupBox1.Controls.Add(this.ctlDevices);
            this.GroupBox1.Controls.Add(this.ctlDeviceFormat);
            this.GroupBox1.Location = new Point(8, 8);
            this.GroupBox1.Name = "GroupBox1";
            this.GroupBox1.Size = new Size(640, 56);
            this.GroupBox1.TabIndex = 0;
            this.GroupBox1.TabStop = false;
            this.GroupBox1.Text = "Device";
            this.Label3.Location = new Point(472, 24);
            this.Label3.Name = "Label3";
            this.Label3.Size = new Size(40, 16);
            this.Label3.TabIndex = 4;
            this.Label3.Text = "&Speed:";
            this.ctlDeviceSpeed.Location = new Point(520, 20);
            this.ctlDeviceSpeed.Name = "ctlDeviceSpeed";
            this.ctlDeviceSpeed.Size = new Size(108, 21);
            this.ctlDeviceSpeed.TabIndex = 5;
            this.Label2.Location = new Point(320, 24);
            this.Label2.Name = "Label2";
            this.Label2.Size = new Size(44, 12);
            this.Label2.TabIndex = 2;
            this.Label2.Text = "&Format:";
            this.Label1.Location = new Point(16, 24);
            this.Label1.Name = "Label1";
            this.Label1.Size = new Size(48, 12);
            this.Label1.TabIndex = 0;
            this.Label1.Text = "&Device:";
            this.ctlDevices.Location = new Point(120, 20);
            this.ctlDevices.Name = "ctlDevices";
            this.ctlDevices.Size = new Size(180, 21);
            this.ctlDevices.TabIndex = 1;
            this.ctlDevices.SelectionChangeCommitted += new EventHandler(this.ctlDevices_SelectionChangeCommitted);
            this.ctlDeviceFormat.Location = new Point(364, 20);
            this.ctlDeviceFormat.Name = "ctlDeviceFormat";
            this.ctlDeviceFormat.Size = new Size(100, 21);
            this.ctlDeviceFormat.TabIndex = 3;
            this.AutoScaleBaseSize = new Size(5, 13);
            base.ClientSize = new Size(660, 499);
            base.Controls.Add(this.GroupBox4);
            base.Controls.Add(this.GroupBox3);
            base.Controls.Add(this.GroupBox2);
            base.Controls.Add(this.GroupBox1);
            base.FormBorderStyle = FormBorderStyle.FixedDialog;
            base.MaximizeBox = false;
            base.Name = "SmsDialupForm";
            this.Text = "Dial-up Provider";
            this.Load += new EventHandler(this.DialupForm_Load);
            this.GroupBox4.ResumeLayout(false);
            this.GroupBox3.ResumeLayout(false);
            this.GroupBox2.ResumeLayout(false);
            this.GroupBox1.ResumeLayout(false);
            base.ResumeLayout(false);
        }

        private void ctlUrlTapUcpProviders_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            // Opens the address with the shell, which normally means the default browser.
            Process.Start("http://www.smstoolkit.example/xmstoolkit/smsclist/");
        }

        private void LoadProviderFromFile(string strCfgFile)
        {
            this.objDialupProtocol.Clear();
            // The log file comes from the box, as in send and save, before the config is loaded.
            this.objDialupProtocol.LogFile = this.ctlLogFile.Text;
            this.objDialupProtocol.ProviderLoadConfig(strCfgFile);
            this.UpdateResult(this.objDialupProtocol.LastError, "");
            // Fields are copied back only when loading succeeded. The device and the log file
            // always keep their current values.
            if (this.objDialupProtocol.LastError == 0)
            {
                this.ctlProviderDialString.Text = this.objDialupProtocol.ProviderDialString;
                this.ctlProviderPassword.Text = this.objDialupProtocol.ProviderPassword;
                // The ComboBox setter throws ArgumentOutOfRangeException for values below -1 or at
                // or above the item count, so a loaded format must be -1, 0, 1 or 2.
                this.ctlDeviceFormat.SelectedIndex = this.objDialupProtocol.DeviceSettings;
                if (this.objDialupProtocol.DeviceSpeed == 0)
                {
                    this.ctlDeviceSpeed.SelectedIndex = this.ctlDeviceSpeed.FindString("Default");
                }
                else
                {
                    // FindString matches a case-insensitive prefix. For example, 9600 finds index
                    // 4, "9600", while a speed that is not in the list, such as 300, gives -1 and
                    // clears the selection.
                    this.ctlDeviceSpeed.SelectedIndex = this.ctlDeviceSpeed.FindString(this.objDialupProtocol.DeviceSpeed.ToString());
                }
                this.ctlProviderProtocol.SelectedIndex = this.objDialupProtocol.ProviderType;
            }
        }

        private void UpdateControls()
        {
            // SelectedItem would be null with nothing selected. Both callers run only after a
            // selection has been made.
            string strDevice = this.ctlDevices.SelectedItem.ToString();
            // This compares the first three characters, ignoring case, so "com4" enables the two
            // boxes and any other device name disables them.
            if (string.Compare(strDevice, 0, "COM", 0, 3, true) == 0)
            {
                this.ctlDeviceSpeed.Enabled = true;
                this.ctlDeviceFormat.Enabled = true;
            }
            else
            {
                this.ctlDeviceSpeed.Enabled = false;
                this.ctlDeviceFormat.Enabled = false;
            }
        }

        private void UpdateResult(int numResult, string strLastResponse)
        {
            // For example, code 0 shows "0: " followed by the protocol's own description for 0.
            this.ctlResult.Text = numResult.ToString() + ": " + this.objDialupProtocol.GetErrorDescription(numResult);
            this.ctlLastResponse.Text = strLastResponse;
        }
    }
}
