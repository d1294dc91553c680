/*
 * Dialog that turns an image file and a line of text into the hex of a picture message. Browse
 * only fills the path box. OK reads the file as a stream, passes the bitmap and text to
 * EncodePicture, and keeps the result in strPictureCoding. The OK and Cancel buttons carry no
 * DialogResult of their own, so their handlers set it and close the form, which lets a failed read
 * keep the dialog open.
 */
using System;
using System.Drawing;
using System.IO;
using System.Text;
using System.Windows.Forms;

namespace Demo
{
    public class SmsDataPictureForm : Form
    {
        internal GroupBox GroupBox1;
        internal Label Label1;
        internal Label Label2;
        internal TextBox ctlFile;
        internal Button ctlBrowse;
        internal TextBox ctlText;
        internal Label ctlError;
        internal Button ctlOK;
        internal Button ctlCancel;
        /// <summary>
        /// Empty until OK encodes a picture; Cancel leaves it as it was.
        /// </summary>
        public string strPictureCoding;
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.Container components = null;

        public SmsDataPictureForm()
        {
            //
            // Required for Windows Form Designer support
            //
            InitializeComponent();

            strPictureCoding = "";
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
            this.ctlFile = new System.Windows.Forms.TextBox();
            this.ctlBrowse = new System.Windows.Forms.Button();
            this.ctlText = new System.Windows.Forms.TextBox();
            this.ctlError = new System.Windows.Forms.Label();
            this.ctlOK = new System.Windows.Forms.Button();
            this.ctlCancel = new System.Windows.Forms.Button();
            this.GroupBox1.SuspendLayout();
            this.SuspendLayout();
            // 
            // GroupBox1
            // 
            this.GroupBox1.Controls.Add(this.Label1);
            this.GroupBox1.Controls.Add(this.ctlFile);
            this.GroupBox1.Controls.Add(this.ctlBrowse);
            this.GroupBox1.Controls.Add(this.Label2);
            this.GroupBox1.Controls.Add(this.ctlText);
            this.GroupBox1.Location = new System.Drawing.Point(8, 8);
            this.GroupBox1.Name = "GroupBox1";
            this.GroupBox1.Size = new System.Drawing.Size(408, 92);
            this.GroupBox1.TabIndex = 0;
            this.GroupBox1.TabStop = false;
            this.GroupBox1.Text = "Picture Message (72 x 28, black and white)";
            // 
            // Label1
            // 
            this.Label1.Location = new System.Drawing.Point(16, 28);
            this.Label1.Name = "Label1";
            this.Label1.Size = new System.Drawing.Size(64, 16);
            this.Label1.TabIndex = 0;
            this.Label1.Text = "&Picture:";
            // 
            // ctlFile
            // 
            this.ctlFile.Location = new System.Drawing.Point(88, 24);
            this.ctlFile.Name = "ctlFile";
            this.ctlFile.Size = new System.Drawing.Size(224, 20);
            this.ctlFile.TabIndex = 1;
            this.ctlFile.Text = "";
            // 
            // ctlBrowse
            // 
            this.ctlBrowse.Location = new System.Drawing.Point(320, 22);
            this.ctlBrowse.Name = "ctlBrowse";
            this.ctlBrowse.Size = new System.Drawing.Size(72, 24);
            this.ctlBrowse.TabIndex = 2;
            this.ctlBrowse.Text = "&Browse...";
            this.ctlBrowse.Click += new System.EventHandler(this.ctlBrowse_Click);
            // 
            // Label2
            // 
            this.Label2.Location = new System.Drawing.Point(16, 60);
            this.Label2.Name = "Label2";
            this.Label2.Size = new System.Drawing.Size(64, 16);
            this.Label2.TabIndex = 3;
            this.Label2.Text = "&Text:";
            // 
            // ctlText
            // 
            this.ctlText.Location = new System.Drawing.Point(88, 56);
            this.ctlText.Name = "ctlText";
            this.ctlText.Size = new System.Drawing.Size(304, 20);
            this.ctlText.TabIndex = 4;
            this.ctlText.Text = "";
            // 
            // ctlError
            // 
            this.ctlError.ForeColor = System.Drawing.Color.Red;
            this.ctlError.Location = new System.Drawing.Point(8, 108);
            this.ctlError.Name = "ctlError";
            this.ctlError.Size = new System.Drawing.Size(244, 32);
            this.ctlError.TabIndex = 3;
            this.ctlError.Text = "";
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
            // SmsDataPictureForm
            // 
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.ClientSize = new System.Drawing.Size(428, 148);
            this.Controls.Add(this.GroupBox1);
            this.Controls.Add(this.ctlOK);
            this.Controls.Add(this.ctlCancel);
            this.Controls.Add(this.ctlError);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.Name = "SmsDataPictureForm";
            this.Text = "Picture Message";
            this.GroupBox1.ResumeLayout(false);
            this.ResumeLayout(false);
        }
        #endregion

        // Hex of a Smart Messaging picture message (port 5514): version "0", the text item and the
        // picture scaled to a 72 x 28 OTA bitmap, a pixel black where it is darker than middle grey.
        internal static string EncodePicture(Bitmap objPicture, string strText)
        {
            byte[] arrText = Encoding.GetEncoding("iso-8859-1").GetBytes(strText);
            // Sized exactly as 1 version byte, 3 text item header bytes, the text, 3 bitmap item
            // header bytes, 4 bitmap header bytes and 252 pixel bytes (72 x 28 = 2016 bits / 8). A
            // new array is all zeros, so arrData[1] already holds item id 00 and the pixel loop
            // only has to set the dark bits.
            byte[] arrData = new byte[1 + 3 + arrText.Length + 3 + 4 + 252];
            // Version, then item 00 (ISO-8859-1 text) with its 2-byte length and the text
            arrData[0] = 0x30;
            // High byte, then low byte: a 300-byte text gives 0x01, 0x2C.
            arrData[2] = (byte)(arrText.Length >> 8);
            arrData[3] = (byte)arrText.Length;
            arrText.CopyTo(arrData, 4);
            // Item 02 (OTA bitmap), 256 bytes: infofield 0, width 72, height 28, depth 1, pixels
            int numPos = 4 + arrText.Length;
            // Item id 02, item length 0x0100 = 256 (the 4 header bytes plus 252 pixel bytes), then
            // infofield, width, height and depth.
            byte[] arrBitmap = { 0x02, 0x01, 0x00, 0x00, 72, 28, 0x01 };
            arrBitmap.CopyTo(arrData, numPos);
            numPos += arrBitmap.Length;
            // The loop below reads this 72 x 28 copy: pixel i is at x = i % 72, y = i / 72 and
            // sets mask 0x80 >> (i % 8) in byte i / 8. For example, i = 73 is x 1, y 1, byte 9,
            // mask 0x40; each row fills exactly 9 bytes.
            using (Bitmap objSmall = new Bitmap(72, 28))
            {
                using (Graphics objGraphics = Graphics.FromImage(objSmall))
                {
                    // Filling white first makes areas the source leaves transparent read as white,
                    // not dark. DrawImage then stretches the source to 72 x 28 without keeping its
                    // aspect ratio.
                    objGraphics.Clear(Color.White);
                    objGraphics.DrawImage(objPicture, 0, 0, 72, 28);
                }
                // Rows top to bottom, 8 pixels a byte, the leftmost in the most significant bit
                for (int i = 0; i < 72 * 28; i++)
                    if (objSmall.GetPixel(i % 72, i / 72).GetBrightness() < 0.5f)
                        arrData[numPos + i / 8] |= (byte)(0x80 >> (i % 8));
            }
            // 0x158A is 5514, passed for both ports.
            return SmsDataWapForm.EncodePortUdh(0x158A, 0x158A, arrData);
        }

        private void ctlBrowse_Click(object sender, System.EventArgs e)
        {
            OpenFileDialog dlgBrowseFiles = new OpenFileDialog();

            dlgBrowseFiles.Title = "Open";
            dlgBrowseFiles.Filter = "Pictures|*.bmp;*.gif;*.jpg;*.png|All Files|*";
            dlgBrowseFiles.FilterIndex = 1;
            dlgBrowseFiles.RestoreDirectory = true;

            if(dlgBrowseFiles.ShowDialog() != DialogResult.OK)
                return;

            ctlFile.Text = dlgBrowseFiles.FileName;
        }

        private void ctlOK_Click(object sender, System.EventArgs e)
        {
            try
            {
                // Loaded from a stream: Image.FromFile is unreliable under Mono with backslash paths
                using (FileStream objStream = new FileStream(ctlFile.Text, FileMode.Open, FileAccess.Read))
                using (Bitmap objPicture = new Bitmap(objStream))
                {
                    strPictureCoding = EncodePicture(objPicture, ctlText.Text);
                }
            }
            catch (Exception ex)
            {
                // The dialog stays open and shows why the picture could not be read
                ctlError.Text = "Cannot read the picture: " + ex.Message;
                // None keeps the modal dialog open so the user can correct the path.
                DialogResult = DialogResult.None;
                return;
            }
            ctlError.Text = "";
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
