/*
 * Modal dialog for viewing and editing advanced SMPP provider settings, exchanged with the caller
 * through the public strAdv and numAdv fields. The constructor resets those fields, so the caller
 * assigns them after construction and before showing the form. The Load handler fills the combo
 * boxes with fixed lists and copies the fields into the controls. OK writes every control back
 * into the fields only when all three number boxes parse, then closes with DialogResult.OK. Cancel
 * closes with DialogResult.Cancel and leaves the fields as they were.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace Demo
{
    public class SmsSmppAdvancedForm : Form
    {
        internal Button btnCancel;
        internal Button btnOK;
        internal GroupBox GroupBox1;
        internal Label Label4;
        internal Label Label3;
        internal Label Label2;
        internal TextBox ctlSystemType;
        internal ComboBox ctlDestinationNPI;
        internal Label Label17;
        internal ComboBox ctlDestinationTON;
        internal Label Label16;
        internal ComboBox ctlSourceNPI;
        internal Label Label15;
        internal ComboBox ctlSourceTON;
        internal Label Label14;
        internal TextBox ctlSourceAddress;
        internal Label Label13;
        internal TextBox ctlAddressRange;
        internal Label Label12;
        internal Label Label11;
        internal ComboBox ctlCharacterSet;
        internal Label Label10;
        internal TextBox ctlMaxThroughput;
        internal TextBox ctlServerKeepAlive;
        internal TextBox ctlServerTimeout;
        internal ComboBox ctlInterfaceVersion;
        internal Label Label7;
        internal Label Label6;
        internal Label Label5;
        internal Label Label1;
        /// <summary>
        /// Load reads these fields and only a successful OK writes them, so after Cancel they still
        /// hold what the caller supplied.
        /// </summary>
        public string strAdvSystemType;
        public string strAdvAddressRange;
        public string strAdvSourceAddress;
        /// <summary>
        /// After OK this holds 33, 34 or 50; Load shows any other value as the first entry, "v
        /// 3.3".
        /// </summary>
        public int numAdvSystemVersion;
        public int numAdvServerTimeout;
        public int numAdvServerKeepAlive;
        public int numAdvMaxThroughput;
        /// <summary>
        /// This and the TON/NPI fields are zero-based positions in the combo lists filled by Load.
        /// For TON and NPI the position equals the number that starts the item text, so 5 selects
        /// "5 - Alphanumeric Number".
        /// </summary>
        public int numAdvCharSet;
        public int numAdvSourceTON;
        public int numAdvSourceNPI;
        public int numAdvDestinationTON;
        public int numAdvDestinationNPI;
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.Container components = null;

        /// <summary>
        /// Because every exchange field is reset here, values set before construction would be
        /// lost.
        /// </summary>
        public SmsSmppAdvancedForm()
        {
            //
            // Required for Windows Form Designer support
            //
            InitializeComponent();

            // Zero selects the first entry of each list and shows "0" in the three number boxes.
            strAdvSystemType = strAdvAddressRange = strAdvSourceAddress = "";
            numAdvSystemVersion = numAdvServerTimeout = numAdvServerKeepAlive = numAdvMaxThroughput = numAdvCharSet = numAdvSourceTON = numAdvSourceNPI = numAdvDestinationTON = numAdvDestinationNPI = 0;
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose( bool disposing )
        {
            // The components container is disposed only on an explicit Dispose call, not during
            // finalization; base.Dispose still runs in both cases.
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
        private void InitializeComponent() {
            this.btnCancel = new System.Windows.Forms.Button();
            this.btnOK = new System.Windows.Forms.Button();
            this.GroupBox1 = new System.Windows.Forms.GroupBox();
            this.Label4 = new System.Windows.Forms.Label();
            this.Label3 = new System.Windows.Forms.Label();
            this.Label2 = new System.Windows.Forms.Label();
            this.ctlSystemType = new System.Windows.Forms.TextBox();
            this.ctlDestinationNPI = new System.Windows.Forms.ComboBox();
            this.Label17 = new System.Windows.Forms.Label();
            this.ctlDestinationTON = new System.Windows.Forms.ComboBox();
            this.Label16 = new System.Windows.Forms.Label();
            this.ctlSourceNPI = new System.Windows.Forms.ComboBox();
            this.Label15 = new System.Windows.Forms.Label();
            this.ctlSourceTON = new System.Windows.Forms.ComboBox();
            this.Label14 = new System.Windows.Forms.Label();
            this.ctlSourceAddress = new System.Windows.Forms.TextBox();
            this.Label13 = new System.Windows.Forms.Label();
            this.ctlAddressRange = new System.Windows.Forms.TextBox();
            this.Label12 = new System.Windows.Forms.Label();
            this.Label11 = new System.Windows.Forms.Label();
            this.ctlCharacterSet = new System.Windows.Forms.ComboBox();
            this.Label10 = new System.Windows.Forms.Label();
            this.ctlMaxThroughput = new System.Windows.Forms.TextBox();
            this.ctlServerKeepAlive = new System.Windows.Forms.TextBox();
            this.ctlServerTimeout = new System.Windows.Forms.TextBox();
            this.ctlInterfaceVersion = new System.Windows.Forms.ComboBox();
            this.Label7 = new System.Windows.Forms.Label();
            this.Label6 = new System.Windows.Forms.Label();
            this.Label5 = new System.Windows.Forms.Label();
            this.Label1 = new System.Windows.Forms.Label();
            this.GroupBox1.SuspendLayout();
            this.SuspendLayout();
            // 
            // btnCancel
            // 
            this.btnCancel.Location = new System.Drawing.Point(300, 348);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(72, 24);
            this.btnCancel.TabIndex = 2;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // btnOK
            // 
            this.btnOK.Location = new System.Drawing.Point(216, 348);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(72, 24);
            this.btnOK.TabIndex = 1;
            this.btnOK.Text = "OK";
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // GroupBox1
            // 
            this.GroupBox1.Controls.AddRange(new System.Windows.Forms.Control[] {
                                                                                 this.Label4,
                                                                                 this.Label3,
                                                                                 this.Label2,
                                                                                 this.ctlSystemType,
                                                                                 this.ctlDestinationNPI,
                                                                                 this.Label17,
                                                                                 this.ctlDestinationTON,
                                                                                 this.Label16,
                                                                                 this.ctlSourceNPI,
                                                                                 this.Label15,
                                                                                 this.ctlSourceTON,
                                                                                 this.Label14,
                                                                                 this.ctlSourceAddress,
                                                                                 this.Label13,
                                                                                 this.ctlAddressRange,
                                                                                 this.Label12,
                                                                                 this.Label11,
                                                                                 this.ctlCharacterSet,
                                                                                 this.Label10,
                                                                                 this.ctlMaxThroughput,
                                                                                 this.ctlServerKeepAlive,
                                                                                 this.ctlServerTimeout,
                                                                                 this.ctlInterfaceVersion,
                                                                                 this.Label7,
                                                                                 this.Label6,
                                                                                 this.Label5,
                                                                                 this.Label1});
            this.GroupBox1.Location = new System.Drawing.Point(8, 8);
            this.GroupBox1.Name = "GroupBox1";
            this.GroupBox1.Size = new System.Drawing.Size(408, 324);
            this.GroupBox1.TabIndex = 0;
            this.GroupBox1.TabStop = false;
            this.GroupBox1.Text = "Advanced SMPP Settings";
            // 
            // Label4
            // 
            this.Label4.Location = new System.Drawing.Point(236, 56);
            this.Label4.Name = "Label4";
            this.Label4.Size = new System.Drawing.Size(68, 12);
            this.Label4.TabIndex = 4;
            this.Label4.Text = "milliseconds";
            // 
            // Label3
            // 
            this.Label3.Location = new System.Drawing.Point(236, 76);
            this.Label3.Name = "Label3";
            this.Label3.Size = new System.Drawing.Size(52, 12);
            this.Label3.TabIndex = 7;
            this.Label3.Text = "seconds";
            // 
            // Label2
            // 
            this.Label2.Location = new System.Drawing.Point(236, 100);
            this.Label2.Name = "Label2";
            this.Label2.Size = new System.Drawing.Size(164, 23);
            this.Label2.TabIndex = 10;
            this.Label2.Text = "#messages p/sec (0: unlimited)";
            // 
            // ctlSystemType
            // 
            this.ctlSystemType.Location = new System.Drawing.Point(124, 120);
            this.ctlSystemType.Name = "ctlSystemType";
            this.ctlSystemType.TabIndex = 12;
            this.ctlSystemType.Text = "";
            // 
            // ctlDestinationNPI
            // 
            this.ctlDestinationNPI.Location = new System.Drawing.Point(124, 288);
            this.ctlDestinationNPI.Name = "ctlDestinationNPI";
            this.ctlDestinationNPI.Size = new System.Drawing.Size(240, 21);
            this.ctlDestinationNPI.TabIndex = 26;
            // 
            // Label17
            // 
            this.Label17.Location = new System.Drawing.Point(24, 292);
            this.Label17.Name = "Label17";
            this.Label17.Size = new System.Drawing.Size(96, 16);
            this.Label17.TabIndex = 25;
            this.Label17.Text = "Destinati&on NPI:";
            // 
            // ctlDestinationTON
            // 
            this.ctlDestinationTON.Location = new System.Drawing.Point(124, 264);
            this.ctlDestinationTON.Name = "ctlDestinationTON";
            this.ctlDestinationTON.Size = new System.Drawing.Size(240, 21);
            this.ctlDestinationTON.TabIndex = 24;
            // 
            // Label16
            // 
            this.Label16.Location = new System.Drawing.Point(24, 268);
            this.Label16.Name = "Label16";
            this.Label16.Size = new System.Drawing.Size(96, 16);
            this.Label16.TabIndex = 23;
            this.Label16.Text = "&Destination TON:";
            // 
            // ctlSourceNPI
            // 
            this.ctlSourceNPI.Location = new System.Drawing.Point(124, 240);
            this.ctlSourceNPI.Name = "ctlSourceNPI";
            this.ctlSourceNPI.Size = new System.Drawing.Size(240, 21);
            this.ctlSourceNPI.TabIndex = 22;
            // 
            // Label15
            // 
            this.Label15.Location = new System.Drawing.Point(24, 244);
            this.Label15.Name = "Label15";
            this.Label15.Size = new System.Drawing.Size(96, 16);
            this.Label15.TabIndex = 21;
            this.Label15.Text = "Source N&PI:";
            // 
            // ctlSourceTON
            // 
            this.ctlSourceTON.Location = new System.Drawing.Point(124, 216);
            this.ctlSourceTON.Name = "ctlSourceTON";
            this.ctlSourceTON.Size = new System.Drawing.Size(240, 21);
            this.ctlSourceTON.TabIndex = 20;
            // 
            // Label14
            // 
            this.Label14.Location = new System.Drawing.Point(24, 220);
            this.Label14.Name = "Label14";
            this.Label14.Size = new System.Drawing.Size(96, 16);
            this.Label14.TabIndex = 19;
            this.Label14.Text = "Sou&rce TON:";
            // 
            // ctlSourceAddress
            // 
            this.ctlSourceAddress.Location = new System.Drawing.Point(124, 192);
            this.ctlSourceAddress.Name = "ctlSourceAddress";
            this.ctlSourceAddress.Size = new System.Drawing.Size(240, 20);
            this.ctlSourceAddress.TabIndex = 18;
            this.ctlSourceAddress.Text = "";
            // 
            // Label13
            // 
            this.Label13.Location = new System.Drawing.Point(24, 196);
            this.Label13.Name = "Label13";
            this.Label13.Size = new System.Drawing.Size(96, 16);
            this.Label13.TabIndex = 17;
            this.Label13.Text = "So&urce Address:";
            // 
            // ctlAddressRange
            // 
            this.ctlAddressRange.Location = new System.Drawing.Point(124, 168);
            this.ctlAddressRange.Name = "ctlAddressRange";
            this.ctlAddressRange.Size = new System.Drawing.Size(240, 20);
            this.ctlAddressRange.TabIndex = 16;
            this.ctlAddressRange.Text = "";
            // 
            // Label12
            // 
            this.Label12.Location = new System.Drawing.Point(24, 172);
            this.Label12.Name = "Label12";
            this.Label12.Size = new System.Drawing.Size(96, 16);
            this.Label12.TabIndex = 15;
            this.Label12.Text = "A&ddress Range:";
            // 
            // Label11
            // 
            this.Label11.Location = new System.Drawing.Point(24, 124);
            this.Label11.Name = "Label11";
            this.Label11.Size = new System.Drawing.Size(96, 16);
            this.Label11.TabIndex = 11;
            this.Label11.Text = "S&ystem Type:";
            // 
            // ctlCharacterSet
            // 
            this.ctlCharacterSet.Location = new System.Drawing.Point(124, 144);
            this.ctlCharacterSet.Name = "ctlCharacterSet";
            this.ctlCharacterSet.Size = new System.Drawing.Size(240, 21);
            this.ctlCharacterSet.TabIndex = 14;
            // 
            // Label10
            // 
            this.Label10.Location = new System.Drawing.Point(24, 148);
            this.Label10.Name = "Label10";
            this.Label10.Size = new System.Drawing.Size(96, 16);
            this.Label10.TabIndex = 13;
            this.Label10.Text = "&Character Set:";
            // 
            // ctlMaxThroughput
            // 
            this.ctlMaxThroughput.Location = new System.Drawing.Point(124, 96);
            this.ctlMaxThroughput.Name = "ctlMaxThroughput";
            this.ctlMaxThroughput.TabIndex = 9;
            this.ctlMaxThroughput.Text = "";
            // 
            // ctlServerKeepAlive
            // 
            this.ctlServerKeepAlive.Location = new System.Drawing.Point(124, 72);
            this.ctlServerKeepAlive.Name = "ctlServerKeepAlive";
            this.ctlServerKeepAlive.TabIndex = 6;
            this.ctlServerKeepAlive.Text = "";
            // 
            // ctlServerTimeout
            // 
            this.ctlServerTimeout.Location = new System.Drawing.Point(124, 48);
            this.ctlServerTimeout.Name = "ctlServerTimeout";
            this.ctlServerTimeout.TabIndex = 3;
            this.ctlServerTimeout.Text = "";
            // 
            // ctlInterfaceVersion
            // 
            this.ctlInterfaceVersion.Location = new System.Drawing.Point(124, 24);
            this.ctlInterfaceVersion.Name = "ctlInterfaceVersion";
            this.ctlInterfaceVersion.Size = new System.Drawing.Size(240, 21);
            this.ctlInterfaceVersion.TabIndex = 1;
            // 
            // Label7
            // 
            this.Label7.Location = new System.Drawing.Point(24, 52);
            this.Label7.Name = "Label7";
            this.Label7.Size = new System.Drawing.Size(96, 16);
            this.Label7.TabIndex = 2;
            this.Label7.Text = "Server &Timeout:";
            // 
            // Label6
            // 
            this.Label6.Location = new System.Drawing.Point(24, 76);
            this.Label6.Name = "Label6";
            this.Label6.Size = new System.Drawing.Size(100, 16);
            this.Label6.TabIndex = 5;
            this.Label6.Text = "Server &Keep Alive:";
            // 
            // Label5
            // 
            this.Label5.Location = new System.Drawing.Point(24, 100);
            this.Label5.Name = "Label5";
            this.Label5.Size = new System.Drawing.Size(96, 16);
            this.Label5.TabIndex = 8;
            this.Label5.Text = "Ma&x. Throughput:";
            // 
            // Label1
            // 
            this.Label1.Location = new System.Drawing.Point(24, 28);
            this.Label1.Name = "Label1";
            this.Label1.Size = new System.Drawing.Size(96, 16);
            this.Label1.TabIndex = 0;
            this.Label1.Text = "Interface &Version:";
            // 
            // SmsSmppAdvancedForm
            // 
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.ClientSize = new System.Drawing.Size(428, 381);
            this.Controls.AddRange(new System.Windows.Forms.Control[] {
                                                                          this.btnCancel,
                                                                          this.btnOK,
                                                                          this.GroupBox1});
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.Name = "SmsSmppAdvancedForm";
            this.Text = "SMPP - Advanced Provider Settings";
            this.Load += new System.EventHandler(this.SmppAdvancedForm_Load);
            this.GroupBox1.ResumeLayout(false);
            this.ResumeLayout(false);
        }
        #endregion

        /// <summary>
        /// Each list is cleared before it is filled so its positions start at zero, which keeps the
        /// stored indexes in step with the items.
        /// </summary>
        private void SmppAdvancedForm_Load(object sender, System.EventArgs e)
        {
            ctlInterfaceVersion.Items.Clear();
            ctlInterfaceVersion.Items.Add("v 3.3");
            ctlInterfaceVersion.Items.Add("v 3.4");
            ctlInterfaceVersion.Items.Add("v 5.0");
            // Maps the stored version to a list position; for example 34 gives index 1, and the
            // constructor default 0 falls through to index 0.
            if (numAdvSystemVersion == 33) ctlInterfaceVersion.SelectedIndex = 0; else if (numAdvSystemVersion == 34) ctlInterfaceVersion.SelectedIndex = 1; else if (numAdvSystemVersion == 50) ctlInterfaceVersion.SelectedIndex = 2; else ctlInterfaceVersion.SelectedIndex = 0;
            // The form labels the timeout in milliseconds, the keep-alive in seconds, and
            // throughput in messages per second, where 0 means unlimited.
            ctlServerTimeout.Text = numAdvServerTimeout.ToString();
            ctlServerKeepAlive.Text = numAdvServerKeepAlive.ToString();
            ctlMaxThroughput.Text = numAdvMaxThroughput.ToString();
            ctlSystemType.Text = strAdvSystemType;
            ctlCharacterSet.Items.Clear();
            ctlCharacterSet.Items.Add("SMSC Default");
            ctlCharacterSet.Items.Add("GSM (IA5)");
            ctlCharacterSet.Items.Add("ASCII");
            ctlCharacterSet.Items.Add("Latin (8859-1)");
            ctlCharacterSet.Items.Add("JIS");
            ctlCharacterSet.Items.Add("Cyrillic");
            ctlCharacterSet.Items.Add("Hebrew");
            ctlCharacterSet.Items.Add("Japanese");
            ctlCharacterSet.Items.Add("Greek");
            // There are nine character-set items, so a stored value outside -1 to 8 makes the
            // SelectedIndex setter throw while the form loads.
            ctlCharacterSet.SelectedIndex = numAdvCharSet;
            ctlAddressRange.Text = strAdvAddressRange;
            ctlSourceAddress.Text = strAdvSourceAddress;

            ctlSourceTON.Items.Clear();
            ctlSourceTON.Items.Add("0 - Default");
            ctlSourceTON.Items.Add("1 - International Number");
            ctlSourceTON.Items.Add("2 - National Number");
            ctlSourceTON.Items.Add("3 - Network Specific Number");
            ctlSourceTON.Items.Add("4 - Subscriber Number");
            ctlSourceTON.Items.Add("5 - Alphanumeric Number");
            ctlSourceTON.Items.Add("6 - Abbreviated Number");
            ctlSourceTON.Items.Add("7 - Reserved Number");
            // Eight TON items, so only -1 to 7 can be set without an exception.
            ctlSourceTON.SelectedIndex = numAdvSourceTON;

            ctlDestinationTON.Items.Clear();
            ctlDestinationTON.Items.Add("0 - Default");
            ctlDestinationTON.Items.Add("1 - International Number");
            ctlDestinationTON.Items.Add("2 - National Number");
            ctlDestinationTON.Items.Add("3 - Network Specific Number");
            ctlDestinationTON.Items.Add("4 - Subscriber Number");
            ctlDestinationTON.Items.Add("5 - Alphanumeric Number");
            ctlDestinationTON.Items.Add("6 - Abbreviated Number");
            ctlDestinationTON.Items.Add("7 - Reserved Number");
            ctlDestinationTON.SelectedIndex = numAdvDestinationTON;

            ctlSourceNPI.Items.Clear();
            ctlSourceNPI.Items.Add("0 - Default");
            ctlSourceNPI.Items.Add("1 - ISDN / Telephone");
            ctlSourceNPI.Items.Add("2 - Reserved");
            ctlSourceNPI.Items.Add("3 - Data");
            ctlSourceNPI.Items.Add("4 - Telex");
            ctlSourceNPI.Items.Add("5 - Reserved");
            ctlSourceNPI.Items.Add("6 - Land Mobile");
            ctlSourceNPI.Items.Add("7 - Reserved");
            ctlSourceNPI.Items.Add("8 - National");
            ctlSourceNPI.Items.Add("9 - Private");
            // Ten NPI items, so only -1 to 9 can be set without an exception.
            ctlSourceNPI.SelectedIndex = numAdvSourceNPI;

            ctlDestinationNPI.Items.Clear();
            ctlDestinationNPI.Items.Add("0 - Default");
            ctlDestinationNPI.Items.Add("1 - ISDN / Telephone");
            ctlDestinationNPI.Items.Add("2 - Reserved");
            ctlDestinationNPI.Items.Add("3 - Data");
            ctlDestinationNPI.Items.Add("4 - Telex");
            ctlDestinationNPI.Items.Add("5 - Reserved");
            ctlDestinationNPI.Items.Add("6 - Land Mobile");
            ctlDestinationNPI.Items.Add("7 - Reserved");
            ctlDestinationNPI.Items.Add("8 - National");
            ctlDestinationNPI.Items.Add("9 - Private");
            ctlDestinationNPI.SelectedIndex = numAdvDestinationNPI;
        }

        /// <summary>
        /// Writes the controls back into the exchange fields, mirroring Load.
        /// </summary>
        private void btnOK_Click(object sender, System.EventArgs e)
        {
            // An empty, non-numeric or out-of-range number keeps the dialog open and every saved
            // value as it was.
            int numTimeout, numKeepAlive, numThroughput;
            if (!int.TryParse(ctlServerTimeout.Text, out numTimeout) || !int.TryParse(ctlServerKeepAlive.Text, out numKeepAlive)
                || !int.TryParse(ctlMaxThroughput.Text, out numThroughput))
                return;
            // Reverses the mapping used by Load: index 1 stores 34, and index -1 (no selection)
            // falls back to 33.
            if (ctlInterfaceVersion.SelectedIndex == 0) numAdvSystemVersion = 33;
            else if (ctlInterfaceVersion.SelectedIndex == 1) numAdvSystemVersion = 34;
            else if (ctlInterfaceVersion.SelectedIndex == 2) numAdvSystemVersion = 50;
            else numAdvSystemVersion = 33;
            // The fields are assigned only after all three parses succeed, so a bad entry never
            // leaves them partly updated.
            numAdvServerTimeout = numTimeout;
            numAdvServerKeepAlive = numKeepAlive;
            numAdvMaxThroughput = numThroughput;
            strAdvSystemType = ctlSystemType.Text;
            // Stores the selected position as is; it is the same index Load later reuses to
            // restore the selection.
            numAdvCharSet = ctlCharacterSet.SelectedIndex;
            strAdvAddressRange = ctlAddressRange.Text;
            strAdvSourceAddress = ctlSourceAddress.Text;
            numAdvSourceTON = ctlSourceTON.SelectedIndex;
            numAdvSourceNPI = ctlSourceNPI.SelectedIndex;
            numAdvDestinationTON = ctlDestinationTON.SelectedIndex;
            numAdvDestinationNPI = ctlDestinationNPI.SelectedIndex;
            // The caller gets this value from ShowDialog and should read the fields only when it
            // is OK.
            DialogResult = DialogResult.OK;
            this.Close();
        }

        /// <summary>
        /// Leaves every exchange field untouched, so the caller keeps the values it supplied.
        /// </summary>
        private void btnCancel_Click(object sender, System.EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
            this.Close();
        }
    }
}
