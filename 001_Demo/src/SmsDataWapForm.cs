using System;
using System.Drawing;
using System.IO;
using System.Text;
using System.Windows.Forms;

namespace Demo
{
    public class SmsDataWapForm : Form
    {
        internal GroupBox GroupBox1;
        internal Label Label1;
        internal Label Label2;
        internal TextBox ctlURL;
        internal TextBox ctlText;
        internal Button ctlOK;
        internal Button ctlCancel;
        public string strWAPCoding;
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.Container components = null;

        public SmsDataWapForm()
        {
            //
            // Required for Windows Form Designer support
            //
            InitializeComponent();

            strWAPCoding = "";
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
        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.GroupBox1 = new System.Windows.Forms.GroupBox();
            this.Label1 = new System.Windows.Forms.Label();
            this.Label2 = new System.Windows.Forms.Label();
            this.ctlURL = new System.Windows.Forms.TextBox();
            this.ctlText = new System.Windows.Forms.TextBox();
            this.ctlOK = new System.Windows.Forms.Button();
            this.ctlCancel = new System.Windows.Forms.Button();
            this.GroupBox1.SuspendLayout();
            this.SuspendLayout();
            // 
            // GroupBox1
            // 
            this.GroupBox1.Controls.Add(this.Label1);
            this.GroupBox1.Controls.Add(this.ctlURL);
            this.GroupBox1.Controls.Add(this.Label2);
            this.GroupBox1.Controls.Add(this.ctlText);
            this.GroupBox1.Location = new System.Drawing.Point(8, 8);
            this.GroupBox1.Name = "GroupBox1";
            this.GroupBox1.Size = new System.Drawing.Size(408, 92);
            this.GroupBox1.TabIndex = 0;
            this.GroupBox1.TabStop = false;
            this.GroupBox1.Text = "WAP Push Service Indication";
            // 
            // Label1
            // 
            this.Label1.Location = new System.Drawing.Point(16, 28);
            this.Label1.Name = "Label1";
            this.Label1.Size = new System.Drawing.Size(64, 16);
            this.Label1.TabIndex = 0;
            this.Label1.Text = "&URL:";
            // 
            // ctlURL
            // 
            this.ctlURL.Location = new System.Drawing.Point(88, 24);
            this.ctlURL.Name = "ctlURL";
            this.ctlURL.Size = new System.Drawing.Size(304, 20);
            this.ctlURL.TabIndex = 1;
            this.ctlURL.Text = "";
            // 
            // Label2
            // 
            this.Label2.Location = new System.Drawing.Point(16, 60);
            this.Label2.Name = "Label2";
            this.Label2.Size = new System.Drawing.Size(64, 16);
            this.Label2.TabIndex = 2;
            this.Label2.Text = "&Text:";
            // 
            // ctlText
            // 
            this.ctlText.Location = new System.Drawing.Point(88, 56);
            this.ctlText.Name = "ctlText";
            this.ctlText.Size = new System.Drawing.Size(304, 20);
            this.ctlText.TabIndex = 3;
            this.ctlText.Text = "";
            // 
            // ctlOK
            // 
            this.ctlOK.Location = new System.Drawing.Point(260, 112);
            this.ctlOK.Name = "ctlOK";
            this.ctlOK.Size = new System.Drawing.Size(72, 24);
            this.ctlOK.TabIndex = 1;
            this.ctlOK.Text = "OK";
            this.ctlOK.Click += new System.EventHandler(this.ctlOK_Click);
            // 
            // ctlCancel
            // 
            this.ctlCancel.Location = new System.Drawing.Point(344, 112);
            this.ctlCancel.Name = "ctlCancel";
            this.ctlCancel.Size = new System.Drawing.Size(72, 24);
            this.ctlCancel.TabIndex = 2;
            this.ctlCancel.Text = "Cancel";
            this.ctlCancel.Click += new System.EventHandler(this.ctlCancel_Click);
            // 
            // SmsDataWapForm
            // 
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.ClientSize = new System.Drawing.Size(428, 146);
            this.Controls.Add(this.GroupBox1);
            this.Controls.Add(this.ctlOK);
            this.Controls.Add(this.ctlCancel);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.Name = "SmsDataWapForm";
            this.Text = "WAP Push";
            this.GroupBox1.ResumeLayout(false);
            this.ResumeLayout(false);
        }
        #endregion

        // Hex of a user data header holding only 16-bit application port addressing (IEI 0x05),
        // UDHL first, followed by the hex of the data. The picture and ringtone dialogs use it too.
        internal static string EncodePortUdh(int numDestPort, int numSourcePort, byte[] arrData)
        {
            byte[] arrUdh = { 0x06, 0x05, 0x04, (byte)(numDestPort >> 8), (byte)numDestPort, (byte)(numSourcePort >> 8), (byte)numSourcePort };
            return BitConverter.ToString(arrUdh).Replace("-", "") + BitConverter.ToString(arrData).Replace("-", "");
        }

        // Hex of a WAP Push Service Indication (WAP-167 SI in WBXML, in a WSP push PDU) to the
        // WAP push port 2948 from port 9200.
        internal static string EncodeServiceIndication(string strURL, string strText)
        {
            MemoryStream objData = new MemoryStream();
            // WSP push: transaction id 1, PDU type push, 4 bytes of headers: content type
            // application/vnd.wap.sic with charset utf-8
            objData.Write(new byte[] { 0x01, 0x06, 0x04, 0x03, 0xAE, 0x81, 0xEA }, 0, 7);
            // WBXML 1.2, public id SI 1.0, charset UTF-8, empty string table, <si>, then <indication>
            // with attributes, and with content when there is text
            objData.Write(new byte[] { 0x02, 0x05, 0x6A, 0x00, 0x45, (byte)(strText == "" ? 0x86 : 0xC6) }, 0, 6);
            // href: the longest matching URL prefix token, the rest of the URL as inline string
            string[] arrPrefixes = { "https://www.", "https://", "http://www.", "http://" };
            byte[] arrTokens = { 0x0F, 0x0E, 0x0D, 0x0C };
            int numPrefix = Array.FindIndex(arrPrefixes, strPrefix => strURL.StartsWith(strPrefix, StringComparison.OrdinalIgnoreCase));
            objData.WriteByte(numPrefix < 0 ? (byte)0x0B : arrTokens[numPrefix]);
            WriteInlineString(objData, numPrefix < 0 ? strURL : strURL.Substring(arrPrefixes[numPrefix].Length));
            // END of the attributes, the text as inline string and END of <indication>, END of <si>
            objData.WriteByte(0x01);
            if (strText != "")
            {
                WriteInlineString(objData, strText);
                objData.WriteByte(0x01);
            }
            objData.WriteByte(0x01);
            return EncodePortUdh(0x0B84, 0x23F0, objData.ToArray());
        }

        // WBXML inline string: STR_I, the UTF-8 bytes, a terminating 0
        private static void WriteInlineString(MemoryStream objData, string strValue)
        {
            byte[] arrValue = Encoding.UTF8.GetBytes(strValue);
            objData.WriteByte(0x03);
            objData.Write(arrValue, 0, arrValue.Length);
            objData.WriteByte(0x00);
        }

        private void ctlOK_Click(object sender, System.EventArgs e)
        {
            strWAPCoding = EncodeServiceIndication(ctlURL.Text, ctlText.Text);
            DialogResult = DialogResult.OK;
            this.Close();
        }

        private void ctlCancel_Click(object sender, System.EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
            this.Close();
        }
    }
}
