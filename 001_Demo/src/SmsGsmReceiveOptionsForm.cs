/*
 * Edits two public fields in a modal dialog: the caller sets numMessageStorage and
 * bDeleteAfterReceive, shows the form and reads them back afterwards. Load copies the fields into
 * the combo box and the check box, and the OK handler copies the controls back into the fields.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Demo
{
	/// <summary>
	/// Receive options of the GSM dialog: where to read messages and whether to delete them.
	/// </summary>
	public class SmsGsmReceiveOptionsForm : System.Windows.Forms.Form
	{
		internal System.Windows.Forms.GroupBox GroupBox1;
		internal System.Windows.Forms.Label Label1;
		internal System.Windows.Forms.ComboBox ctlMessageStorage;
		internal System.Windows.Forms.CheckBox ctlDeleteAfterReceive;
		internal System.Windows.Forms.Button ctlOK;
		internal System.Windows.Forms.Button ctlCancel;
		/// <summary>
		/// Load assigns this straight to SelectedIndex, so a value above 2 or below -1 throws
		/// ArgumentOutOfRangeException there.
		/// </summary>
		public int numMessageStorage;
		public bool bDeleteAfterReceive;
		private System.ComponentModel.Container components = null;

		public SmsGsmReceiveOptionsForm()
		{
			// Required for Windows Form Designer support
			InitializeComponent();

			// Storage 0 is the SIM card, the first entry of the list.
			numMessageStorage = 0;
			bDeleteAfterReceive = false;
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
			this.ctlMessageStorage = new System.Windows.Forms.ComboBox();
			this.ctlDeleteAfterReceive = new System.Windows.Forms.CheckBox();
			this.ctlOK = new System.Windows.Forms.Button();
			this.ctlCancel = new System.Windows.Forms.Button();
			this.GroupBox1.SuspendLayout();
			this.SuspendLayout();
			// 
			// GroupBox1
			// 
			this.GroupBox1.Controls.Add(this.Label1);
			this.GroupBox1.Controls.Add(this.ctlMessageStorage);
			this.GroupBox1.Controls.Add(this.ctlDeleteAfterReceive);
			this.GroupBox1.Location = new System.Drawing.Point(8, 8);
			this.GroupBox1.Name = "GroupBox1";
			this.GroupBox1.Size = new System.Drawing.Size(296, 80);
			this.GroupBox1.TabIndex = 0;
			this.GroupBox1.TabStop = false;
			this.GroupBox1.Text = "Receive Options";
			// 
			// Label1
			// 
			this.Label1.Location = new System.Drawing.Point(12, 27);
			this.Label1.Name = "Label1";
			this.Label1.Size = new System.Drawing.Size(96, 16);
			this.Label1.TabIndex = 0;
			this.Label1.Text = "Message &storage:";
			// 
			// ctlMessageStorage
			// 
			this.ctlMessageStorage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			// The list order gives the MessageStorage value: 0, 1, 2.
			this.ctlMessageStorage.Items.AddRange(new object[] {
				"SIM card",
				"Phone memory",
				"SIM card and phone memory"});
			this.ctlMessageStorage.Location = new System.Drawing.Point(112, 24);
			this.ctlMessageStorage.Name = "ctlMessageStorage";
			this.ctlMessageStorage.Size = new System.Drawing.Size(172, 21);
			this.ctlMessageStorage.TabIndex = 1;
			// 
			// ctlDeleteAfterReceive
			// 
			this.ctlDeleteAfterReceive.Location = new System.Drawing.Point(112, 52);
			this.ctlDeleteAfterReceive.Name = "ctlDeleteAfterReceive";
			this.ctlDeleteAfterReceive.Size = new System.Drawing.Size(172, 20);
			this.ctlDeleteAfterReceive.TabIndex = 2;
			this.ctlDeleteAfterReceive.Text = "&Delete after receive";
			// 
			// ctlOK
			// 
			this.ctlOK.DialogResult = System.Windows.Forms.DialogResult.OK;
			this.ctlOK.Location = new System.Drawing.Point(144, 96);
			this.ctlOK.Name = "ctlOK";
			this.ctlOK.Size = new System.Drawing.Size(76, 24);
			this.ctlOK.TabIndex = 1;
			this.ctlOK.Text = "OK";
			this.ctlOK.Click += new System.EventHandler(this.ctlOK_Click);
			// 
			// ctlCancel
			// 
			this.ctlCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.ctlCancel.Location = new System.Drawing.Point(228, 96);
			this.ctlCancel.Name = "ctlCancel";
			this.ctlCancel.Size = new System.Drawing.Size(76, 24);
			this.ctlCancel.TabIndex = 2;
			this.ctlCancel.Text = "Cancel";
			// 
			// SmsGsmReceiveOptionsForm
			// 
			this.AcceptButton = this.ctlOK;
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.CancelButton = this.ctlCancel;
			this.ClientSize = new System.Drawing.Size(312, 130);
			this.Controls.Add(this.GroupBox1);
			this.Controls.Add(this.ctlOK);
			this.Controls.Add(this.ctlCancel);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "SmsGsmReceiveOptionsForm";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Receive Options";
			this.Load += new System.EventHandler(this.SmsGsmReceiveOptionsForm_Load);
			this.GroupBox1.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion

		private void SmsGsmReceiveOptionsForm_Load(object sender, System.EventArgs e)
		{
			// Load runs at every opening of the reused dialog, so the controls show the fields.
			ctlMessageStorage.SelectedIndex = numMessageStorage;
			ctlDeleteAfterReceive.Checked = bDeleteAfterReceive;
		}

		/// <summary>
		/// The DialogResult of ctlOK closes the dialog, and AcceptButton makes Enter click it too,
		/// so this handler only has to store the values.
		/// </summary>
		private void ctlOK_Click(object sender, System.EventArgs e)
		{
			// Only OK writes back; Cancel leaves the fields as they were.
			numMessageStorage = ctlMessageStorage.SelectedIndex;
			bDeleteAfterReceive = ctlDeleteAfterReceive.Checked;
		}
	}
}
