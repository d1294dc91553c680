/*
 * Shows a dialog where a registration key is typed and passed to the toolkit's Activate call, then
 * displays the resulting error code with its description. Enter triggers Activate through
 * AcceptButton, and Escape or the Close button ends the dialog with DialogResult.Cancel.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Demo
{
	/// <summary>
	/// Activates the toolkit with a registration key and shows the result.
	/// </summary>
	public class LicensingForm : System.Windows.Forms.Form
	{
		internal System.Windows.Forms.GroupBox GroupBox1;
		internal System.Windows.Forms.Label Label1;
		internal System.Windows.Forms.Label Label2;
		internal System.Windows.Forms.TextBox ctlRegistrationKey;
		internal System.Windows.Forms.Button ctlActivate;
		internal System.Windows.Forms.Label Label3;
		internal System.Windows.Forms.TextBox ctlResult;
		internal System.Windows.Forms.Button ctlClose;
		/// <summary>
		/// Stays null until the first Activate click, and each click replaces it with a fresh
		/// protocol object.
		/// </summary>
		private AXmsCtrl.SmsProtocolGsm objGsmProtocol = null;
		private System.ComponentModel.Container components = null;

		public LicensingForm()
		{
			// Required for Windows Form Designer support
			InitializeComponent();
		}

		/// <summary>
		/// Only the designer container is disposed here; base.Dispose releases the form's controls.
		/// </summary>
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
			this.Label2 = new System.Windows.Forms.Label();
			this.ctlRegistrationKey = new System.Windows.Forms.TextBox();
			this.ctlActivate = new System.Windows.Forms.Button();
			this.Label3 = new System.Windows.Forms.Label();
			this.ctlResult = new System.Windows.Forms.TextBox();
			this.ctlClose = new System.Windows.Forms.Button();
			this.GroupBox1.SuspendLayout();
			this.SuspendLayout();
			// 
			// GroupBox1
			// 
			this.GroupBox1.Controls.Add(this.Label1);
			this.GroupBox1.Controls.Add(this.Label2);
			this.GroupBox1.Controls.Add(this.ctlRegistrationKey);
			this.GroupBox1.Controls.Add(this.ctlActivate);
			this.GroupBox1.Controls.Add(this.Label3);
			this.GroupBox1.Controls.Add(this.ctlResult);
			this.GroupBox1.Location = new System.Drawing.Point(8, 8);
			this.GroupBox1.Name = "GroupBox1";
			this.GroupBox1.Size = new System.Drawing.Size(440, 132);
			this.GroupBox1.TabIndex = 0;
			this.GroupBox1.TabStop = false;
			this.GroupBox1.Text = "Registration";
			// 
			// Label1
			// 
			this.Label1.Location = new System.Drawing.Point(12, 20);
			this.Label1.Name = "Label1";
			this.Label1.Size = new System.Drawing.Size(416, 28);
			this.Label1.TabIndex = 0;
			this.Label1.Text = "Type the registration key you received with your licence and click Activate.";
			// 
			// Label2
			// 
			this.Label2.Location = new System.Drawing.Point(12, 59);
			this.Label2.Name = "Label2";
			this.Label2.Size = new System.Drawing.Size(60, 16);
			this.Label2.TabIndex = 1;
			this.Label2.Text = "&Key:";
			// 
			// ctlRegistrationKey
			// 
			this.ctlRegistrationKey.Location = new System.Drawing.Point(76, 56);
			this.ctlRegistrationKey.Name = "ctlRegistrationKey";
			this.ctlRegistrationKey.Size = new System.Drawing.Size(260, 20);
			this.ctlRegistrationKey.TabIndex = 2;
			this.ctlRegistrationKey.Text = "";
			// 
			// ctlActivate
			// 
			this.ctlActivate.Location = new System.Drawing.Point(344, 54);
			this.ctlActivate.Name = "ctlActivate";
			this.ctlActivate.Size = new System.Drawing.Size(84, 24);
			this.ctlActivate.TabIndex = 3;
			this.ctlActivate.Text = "&Activate";
			this.ctlActivate.Click += new System.EventHandler(this.ctlActivate_Click);
			// 
			// Label3
			// 
			this.Label3.Location = new System.Drawing.Point(12, 99);
			this.Label3.Name = "Label3";
			this.Label3.Size = new System.Drawing.Size(60, 16);
			this.Label3.TabIndex = 4;
			this.Label3.Text = "Result:";
			// 
			// ctlResult
			// 
			this.ctlResult.Location = new System.Drawing.Point(76, 96);
			this.ctlResult.Name = "ctlResult";
			this.ctlResult.ReadOnly = true;
			this.ctlResult.Size = new System.Drawing.Size(352, 20);
			this.ctlResult.TabIndex = 5;
			this.ctlResult.Text = "N/A";
			// 
			// ctlClose
			// 
			this.ctlClose.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.ctlClose.Location = new System.Drawing.Point(372, 148);
			this.ctlClose.Name = "ctlClose";
			this.ctlClose.Size = new System.Drawing.Size(76, 24);
			this.ctlClose.TabIndex = 1;
			this.ctlClose.Text = "&Close";
			// 
			// LicensingForm
			// 
			this.AcceptButton = this.ctlActivate;
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.CancelButton = this.ctlClose;
			this.ClientSize = new System.Drawing.Size(456, 182);
			this.Controls.Add(this.GroupBox1);
			this.Controls.Add(this.ctlClose);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "LicensingForm";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Licensing";
			this.GroupBox1.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion

		private void ctlActivate_Click(object sender, System.EventArgs e)
		{
			// The toolkit checks the key; LastError tells whether it was accepted.
			objGsmProtocol = new AXmsCtrl.SmsProtocolGsm();
			objGsmProtocol.Activate(ctlRegistrationKey.Text);
			// UpdateResult reads the description from objGsmProtocol, so it must run after the
			// object above exists.
			UpdateResult(objGsmProtocol.LastError);
		}

		private void UpdateResult(int numResult)
		{
			// Shows the code and its description, e.g. "0: " followed by the text for code 0.
			ctlResult.Text = numResult.ToString() + ": " + objGsmProtocol.GetErrorDescription(numResult);
		}
	}
}
