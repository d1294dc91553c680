/*
 * Dialog that edits four send flags held in public bool fields. A caller may preset the fields,
 * shows the dialog, then reads the fields back. Load copies the fields into the check boxes, and
 * OK copies the boxes back into the fields. The fields, not the controls, are what callers see, so
 * one instance can be shown again and again and keeps the last accepted choices.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Demo
{
	/// <summary>
	/// Send options shared by the GSM and SMPP dialogs; the callers read the public fields.
	/// </summary>
	public class SendOptionsForm : System.Windows.Forms.Form
	{
		internal System.Windows.Forms.GroupBox GroupBox1;
		internal System.Windows.Forms.CheckBox ctlDeliveryReport;
		internal System.Windows.Forms.CheckBox ctlImmediateDisplay;
		internal System.Windows.Forms.CheckBox ctlMultipart;
		internal System.Windows.Forms.CheckBox ctlUDH;
		internal System.Windows.Forms.Button ctlOK;
		internal System.Windows.Forms.Button ctlCancel;
		/// <summary>
		/// Public so callers can preset and read the flags without touching the check boxes.
		/// </summary>
		public bool bDeliveryReport;
		public bool bImmediateDisplay;
		public bool bMultipart;
		public bool bUDH;
		private System.ComponentModel.Container components = null;

		public SendOptionsForm()
		{
			// Required for Windows Form Designer support
			InitializeComponent();

			// All four flags start off, so the first opening shows every box cleared unless the
			// caller sets a field before showing the dialog.
			bDeliveryReport = bImmediateDisplay = bMultipart = bUDH = false;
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
			this.ctlDeliveryReport = new System.Windows.Forms.CheckBox();
			this.ctlImmediateDisplay = new System.Windows.Forms.CheckBox();
			this.ctlMultipart = new System.Windows.Forms.CheckBox();
			this.ctlUDH = new System.Windows.Forms.CheckBox();
			this.ctlOK = new System.Windows.Forms.Button();
			this.ctlCancel = new System.Windows.Forms.Button();
			this.GroupBox1.SuspendLayout();
			this.SuspendLayout();
			// 
			// GroupBox1
			// 
			this.GroupBox1.Controls.Add(this.ctlDeliveryReport);
			this.GroupBox1.Controls.Add(this.ctlImmediateDisplay);
			this.GroupBox1.Controls.Add(this.ctlMultipart);
			this.GroupBox1.Controls.Add(this.ctlUDH);
			this.GroupBox1.Location = new System.Drawing.Point(8, 8);
			this.GroupBox1.Name = "GroupBox1";
			this.GroupBox1.Size = new System.Drawing.Size(296, 120);
			this.GroupBox1.TabIndex = 0;
			this.GroupBox1.TabStop = false;
			this.GroupBox1.Text = "Send Options";
			// 
			// ctlDeliveryReport
			// 
			this.ctlDeliveryReport.Location = new System.Drawing.Point(16, 20);
			this.ctlDeliveryReport.Name = "ctlDeliveryReport";
			this.ctlDeliveryReport.Size = new System.Drawing.Size(272, 20);
			this.ctlDeliveryReport.TabIndex = 0;
			this.ctlDeliveryReport.Text = "Request a &delivery report";
			// 
			// ctlImmediateDisplay
			// 
			this.ctlImmediateDisplay.Location = new System.Drawing.Point(16, 44);
			this.ctlImmediateDisplay.Name = "ctlImmediateDisplay";
			this.ctlImmediateDisplay.Size = new System.Drawing.Size(272, 20);
			this.ctlImmediateDisplay.TabIndex = 1;
			this.ctlImmediateDisplay.Text = "&Immediate display (flash message)";
			// 
			// ctlMultipart
			// 
			this.ctlMultipart.Location = new System.Drawing.Point(16, 68);
			this.ctlMultipart.Name = "ctlMultipart";
			this.ctlMultipart.Size = new System.Drawing.Size(272, 20);
			this.ctlMultipart.TabIndex = 2;
			this.ctlMultipart.Text = "&Multipart message (longer than one SMS)";
			// 
			// ctlUDH
			// 
			this.ctlUDH.Location = new System.Drawing.Point(16, 92);
			this.ctlUDH.Name = "ctlUDH";
			this.ctlUDH.Size = new System.Drawing.Size(272, 20);
			this.ctlUDH.TabIndex = 3;
			this.ctlUDH.Text = "Message is hex data with a &UDH";
			// 
			// ctlOK
			// 
			this.ctlOK.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.ctlOK.Location = new System.Drawing.Point(144, 136);
			this.ctlOK.Name = "ctlOK";
			this.ctlOK.Size = new System.Drawing.Size(76, 24);
			this.ctlOK.TabIndex = 1;
			this.ctlOK.Text = "OK";
			this.ctlOK.Click += new System.EventHandler(this.ctlOK_Click);
			// 
			// ctlCancel
			// 
			this.ctlCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.ctlCancel.Location = new System.Drawing.Point(228, 136);
			this.ctlCancel.Name = "ctlCancel";
			this.ctlCancel.Size = new System.Drawing.Size(76, 24);
			this.ctlCancel.TabIndex = 2;
			this.ctlCancel.Text = "Cancel";
			// 
			// SendOptionsForm
			// 
			this.AcceptButton = this.ctlOK;
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.CancelButton = this.ctlCancel;
			this.ClientSize = new System.Drawing.Size(312, 170);
			this.Controls.Add(this.GroupBox1);
			this.Controls.Add(this.ctlOK);
			this.Controls.Add(this.ctlCancel);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "SendOptionsForm";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Send Options";
			this.Load += new System.EventHandler(this.SendOptionsForm_Load);
			this.GroupBox1.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion

		private void SendOptionsForm_Load(object sender, System.EventArgs e)
		{
			// Load runs at every opening of the reused dialog, so the boxes show the fields as the
			// caller last left them (the WAP, ringtone and picture buttons set bUDH).
			ctlDeliveryReport.Checked = bDeliveryReport;
			ctlImmediateDisplay.Checked = bImmediateDisplay;
			ctlMultipart.Checked = bMultipart;
			ctlUDH.Checked = bUDH;
		}

		private void ctlOK_Click(object sender, System.EventArgs e)
		{
			// Only OK writes back; Cancel leaves the fields as they were.
			bDeliveryReport = ctlDeliveryReport.Checked;
			bImmediateDisplay = ctlImmediateDisplay.Checked;
			bMultipart = ctlMultipart.Checked;
			bUDH = ctlUDH.Checked;
		}
	}
}
