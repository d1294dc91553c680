/*
 * Modal dialog that collects a PIN in a masked text box and hands it back through the public
 * strPincode field. OK copies the text into the field, and the button's DialogResult then closes
 * the form. Cancel closes without copying, so the field keeps its earlier value, which is empty on
 * a new form.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Demo
{
	/// <summary>
	/// Asks for the SIM card's PIN; the caller reads strPincode after OK.
	/// </summary>
	public class PincodeForm : System.Windows.Forms.Form
	{
		internal System.Windows.Forms.Label Label1;
		internal System.Windows.Forms.TextBox ctlPincode;
		internal System.Windows.Forms.Button ctlOK;
		internal System.Windows.Forms.Button ctlCancel;
		public string strPincode;
		private System.ComponentModel.Container components = null;

		public PincodeForm()
		{
			// Required for Windows Form Designer support
			InitializeComponent();

			// Starts empty, so a caller that gets Cancel on a new form reads no PIN.
			strPincode = "";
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
			this.Label1 = new System.Windows.Forms.Label();
			this.ctlPincode = new System.Windows.Forms.TextBox();
			this.ctlOK = new System.Windows.Forms.Button();
			this.ctlCancel = new System.Windows.Forms.Button();
			this.SuspendLayout();
			// 
			// Label1
			// 
			this.Label1.Location = new System.Drawing.Point(12, 19);
			this.Label1.Name = "Label1";
			this.Label1.Size = new System.Drawing.Size(60, 16);
			this.Label1.TabIndex = 0;
			this.Label1.Text = "&Pincode:";
			// 
			// ctlPincode
			// 
			this.ctlPincode.Location = new System.Drawing.Point(76, 16);
			this.ctlPincode.Name = "ctlPincode";
			this.ctlPincode.PasswordChar = '*';
			this.ctlPincode.Size = new System.Drawing.Size(160, 20);
			this.ctlPincode.TabIndex = 1;
			this.ctlPincode.Text = "";
			// 
			// ctlOK
			// 
			this.ctlOK.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.ctlOK.Location = new System.Drawing.Point(76, 48);
			this.ctlOK.Name = "ctlOK";
			this.ctlOK.Size = new System.Drawing.Size(76, 24);
			this.ctlOK.TabIndex = 2;
			this.ctlOK.Text = "OK";
			this.ctlOK.Click += new System.EventHandler(this.ctlOK_Click);
			// 
			// ctlCancel
			// 
			this.ctlCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.ctlCancel.Location = new System.Drawing.Point(160, 48);
			this.ctlCancel.Name = "ctlCancel";
			this.ctlCancel.Size = new System.Drawing.Size(76, 24);
			this.ctlCancel.TabIndex = 3;
			this.ctlCancel.Text = "Cancel";
			// 
			// PincodeForm
			// 
			this.AcceptButton = this.ctlOK;
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.CancelButton = this.ctlCancel;
			this.ClientSize = new System.Drawing.Size(252, 84);
			this.Controls.Add(this.Label1);
			this.Controls.Add(this.ctlPincode);
			this.Controls.Add(this.ctlOK);
			this.Controls.Add(this.ctlCancel);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "PincodeForm";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Enter Pincode";
			this.ResumeLayout(false);

		}
		#endregion

		private void ctlOK_Click(object sender, System.EventArgs e)
		{
			// The button's DialogResult closes the dialog after this copy.
			strPincode = ctlPincode.Text;
		}
	}
}
