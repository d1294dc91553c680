/*
 * Sends a text page to a pager ID over SNPP, using a server picked from a fixed list and a port
 * typed by the user. The message and protocol objects are created once in the constructor. Each
 * send calls Clear on both, refills them from the form and calls Send synchronously. The result
 * code, its description and the server's response are then shown in read-only fields.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Demo
{
	/// <summary>
	/// Sends a page to a pager through an SNPP server.
	/// </summary>
	public class PagerSnppForm : System.Windows.Forms.Form
	{
		internal System.Windows.Forms.GroupBox GroupBox1;
		internal System.Windows.Forms.Label Label1;
		internal System.Windows.Forms.ComboBox ctlServer;
		internal System.Windows.Forms.Label Label2;
		internal System.Windows.Forms.TextBox ctlPort;
		internal System.Windows.Forms.GroupBox GroupBox2;
		internal System.Windows.Forms.Label Label3;
		internal System.Windows.Forms.TextBox ctlPagerID;
		internal System.Windows.Forms.Label Label4;
		internal System.Windows.Forms.TextBox ctlMessage;
		internal System.Windows.Forms.Button ctlSendMessage;
		internal System.Windows.Forms.GroupBox GroupBox3;
		internal System.Windows.Forms.Label Label5;
		internal System.Windows.Forms.TextBox ctlResult;
		internal System.Windows.Forms.Label Label6;
		internal System.Windows.Forms.TextBox ctlResponse;
		/// <summary>
		/// Shared by the send handler and UpdateResult, which asks it for the error description.
		/// </summary>
		private AXmsCtrl.PagerProtocolSnpp objSnppProtocol = null;
		/// <summary>
		/// Reused for every send and refilled after Clear each time.
		/// </summary>
		private AXmsCtrl.PagerMessage objPagerMessage = null;
		private System.ComponentModel.Container components = null;

		public PagerSnppForm()
		{
			// Required for Windows Form Designer support
			InitializeComponent();

			objSnppProtocol = new AXmsCtrl.PagerProtocolSnppClass();
			objPagerMessage = new AXmsCtrl.PagerMessageClass();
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
			this.ctlServer = new System.Windows.Forms.ComboBox();
			this.Label2 = new System.Windows.Forms.Label();
			this.ctlPort = new System.Windows.Forms.TextBox();
			this.GroupBox2 = new System.Windows.Forms.GroupBox();
			this.Label3 = new System.Windows.Forms.Label();
			this.ctlPagerID = new System.Windows.Forms.TextBox();
			this.Label4 = new System.Windows.Forms.Label();
			this.ctlMessage = new System.Windows.Forms.TextBox();
			this.ctlSendMessage = new System.Windows.Forms.Button();
			this.GroupBox3 = new System.Windows.Forms.GroupBox();
			this.Label5 = new System.Windows.Forms.Label();
			this.ctlResult = new System.Windows.Forms.TextBox();
			this.Label6 = new System.Windows.Forms.Label();
			this.ctlResponse = new System.Windows.Forms.TextBox();
			this.GroupBox1.SuspendLayout();
			this.GroupBox2.SuspendLayout();
			this.GroupBox3.SuspendLayout();
			this.SuspendLayout();
			// 
			// GroupBox1
			// 
			this.GroupBox1.Controls.Add(this.Label1);
			this.GroupBox1.Controls.Add(this.ctlServer);
			this.GroupBox1.Controls.Add(this.Label2);
			this.GroupBox1.Controls.Add(this.ctlPort);
			this.GroupBox1.Location = new System.Drawing.Point(8, 8);
			this.GroupBox1.Name = "GroupBox1";
			this.GroupBox1.Size = new System.Drawing.Size(552, 56);
			this.GroupBox1.TabIndex = 0;
			this.GroupBox1.TabStop = false;
			this.GroupBox1.Text = "SNPP Server";
			// 
			// Label1
			// 
			this.Label1.Location = new System.Drawing.Point(12, 27);
			this.Label1.Name = "Label1";
			this.Label1.Size = new System.Drawing.Size(96, 16);
			this.Label1.TabIndex = 0;
			this.Label1.Text = "&Server:";
			// 
			// ctlServer
			// 
			this.ctlServer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.ctlServer.Location = new System.Drawing.Point(112, 24);
			this.ctlServer.Name = "ctlServer";
			this.ctlServer.Size = new System.Drawing.Size(300, 21);
			this.ctlServer.TabIndex = 1;
			// 
			// Label2
			// 
			this.Label2.Location = new System.Drawing.Point(424, 27);
			this.Label2.Name = "Label2";
			this.Label2.Size = new System.Drawing.Size(36, 16);
			this.Label2.TabIndex = 2;
			this.Label2.Text = "P&ort:";
			// 
			// ctlPort
			// 
			this.ctlPort.Location = new System.Drawing.Point(460, 24);
			this.ctlPort.Name = "ctlPort";
			this.ctlPort.Size = new System.Drawing.Size(80, 20);
			this.ctlPort.TabIndex = 3;
			this.ctlPort.Text = "";
			// 
			// GroupBox2
			// 
			this.GroupBox2.Controls.Add(this.Label3);
			this.GroupBox2.Controls.Add(this.ctlPagerID);
			this.GroupBox2.Controls.Add(this.Label4);
			this.GroupBox2.Controls.Add(this.ctlMessage);
			this.GroupBox2.Controls.Add(this.ctlSendMessage);
			this.GroupBox2.Location = new System.Drawing.Point(8, 72);
			this.GroupBox2.Name = "GroupBox2";
			this.GroupBox2.Size = new System.Drawing.Size(552, 128);
			this.GroupBox2.TabIndex = 1;
			this.GroupBox2.TabStop = false;
			this.GroupBox2.Text = "Pager Message";
			// 
			// Label3
			// 
			this.Label3.Location = new System.Drawing.Point(12, 27);
			this.Label3.Name = "Label3";
			this.Label3.Size = new System.Drawing.Size(96, 16);
			this.Label3.TabIndex = 0;
			this.Label3.Text = "Pager &ID:";
			// 
			// ctlPagerID
			// 
			this.ctlPagerID.Location = new System.Drawing.Point(112, 24);
			this.ctlPagerID.Name = "ctlPagerID";
			this.ctlPagerID.Size = new System.Drawing.Size(160, 20);
			this.ctlPagerID.TabIndex = 1;
			this.ctlPagerID.Text = "";
			// 
			// Label4
			// 
			this.Label4.Location = new System.Drawing.Point(12, 51);
			this.Label4.Name = "Label4";
			this.Label4.Size = new System.Drawing.Size(96, 16);
			this.Label4.TabIndex = 2;
			this.Label4.Text = "&Message:";
			// 
			// ctlMessage
			// 
			this.ctlMessage.Location = new System.Drawing.Point(112, 48);
			this.ctlMessage.Multiline = true;
			this.ctlMessage.Name = "ctlMessage";
			this.ctlMessage.Size = new System.Drawing.Size(428, 44);
			this.ctlMessage.TabIndex = 3;
			this.ctlMessage.Text = "";
			// 
			// ctlSendMessage
			// 
			this.ctlSendMessage.Location = new System.Drawing.Point(112, 96);
			this.ctlSendMessage.Name = "ctlSendMessage";
			this.ctlSendMessage.Size = new System.Drawing.Size(428, 24);
			this.ctlSendMessage.TabIndex = 4;
			this.ctlSendMessage.Text = "S&end Message";
			this.ctlSendMessage.Click += new System.EventHandler(this.ctlSendMessage_Click);
			// 
			// GroupBox3
			// 
			this.GroupBox3.Controls.Add(this.Label5);
			this.GroupBox3.Controls.Add(this.ctlResult);
			this.GroupBox3.Controls.Add(this.Label6);
			this.GroupBox3.Controls.Add(this.ctlResponse);
			this.GroupBox3.Location = new System.Drawing.Point(8, 208);
			this.GroupBox3.Name = "GroupBox3";
			this.GroupBox3.Size = new System.Drawing.Size(552, 80);
			this.GroupBox3.TabIndex = 2;
			this.GroupBox3.TabStop = false;
			this.GroupBox3.Text = "Result";
			// 
			// Label5
			// 
			this.Label5.Location = new System.Drawing.Point(12, 27);
			this.Label5.Name = "Label5";
			this.Label5.Size = new System.Drawing.Size(96, 16);
			this.Label5.TabIndex = 0;
			this.Label5.Text = "Result:";
			// 
			// ctlResult
			// 
			this.ctlResult.Location = new System.Drawing.Point(112, 24);
			this.ctlResult.Name = "ctlResult";
			this.ctlResult.ReadOnly = true;
			this.ctlResult.Size = new System.Drawing.Size(428, 20);
			this.ctlResult.TabIndex = 1;
			this.ctlResult.Text = "";
			// 
			// Label6
			// 
			this.Label6.Location = new System.Drawing.Point(12, 51);
			this.Label6.Name = "Label6";
			this.Label6.Size = new System.Drawing.Size(96, 16);
			this.Label6.TabIndex = 2;
			this.Label6.Text = "Response:";
			// 
			// ctlResponse
			// 
			this.ctlResponse.Location = new System.Drawing.Point(112, 48);
			this.ctlResponse.Name = "ctlResponse";
			this.ctlResponse.ReadOnly = true;
			this.ctlResponse.Size = new System.Drawing.Size(428, 20);
			this.ctlResponse.TabIndex = 3;
			this.ctlResponse.Text = "";
			// 
			// PagerSnppForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(570, 298);
			this.Controls.Add(this.GroupBox1);
			this.Controls.Add(this.GroupBox2);
			this.Controls.Add(this.GroupBox3);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "PagerSnppForm";
			this.Text = "Paging via SNPP";
			this.Load += new System.EventHandler(this.PagerSnppForm_Load);
			this.GroupBox1.ResumeLayout(false);
			this.GroupBox2.ResumeLayout(false);
			this.GroupBox3.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion

		private void PagerSnppForm_Load(object sender, System.EventArgs e)
		{
			// Well-known SNPP servers; the second one is the default.
			ctlServer.Items.Clear();
			// The order of these entries matters: SelectedIndex below picks an entry by position,
			// so inserting anything above the second entry changes the default.
			ctlServer.Items.Add("snpp.myairmail.com");
			ctlServer.Items.Add("snpp.pageallcom.com");
			ctlServer.Items.Add("snpp.americanmessaging.net");
			ctlServer.Items.Add("snpp.attws.net");
			ctlServer.Items.Add("pmcl.net");
			ctlServer.Items.Add("page.contactwireless.com");
			ctlServer.Items.Add("www.webpager.us");
			ctlServer.Items.Add("epage.graylink.com");
			ctlServer.Items.Add("alphapage.cc");
			ctlServer.Items.Add("mail2.illinoissignal.net");
			ctlServer.Items.Add("ipnpaging.com");
			ctlServer.Items.Add("snpp.lauttamus.com");
			ctlServer.Items.Add("snpp.mobilcom.net");
			ctlServer.Items.Add("pecos.nextel.com");
			ctlServer.Items.Add("snpp.nextel.com");
			ctlServer.Items.Add("snpp.ucom.com");
			ctlServer.Items.Add("mail.pagerpeople.com");
			ctlServer.Items.Add("snpp.sbc.com");
			ctlServer.Items.Add("snpp.acswireless.com");
			ctlServer.SelectedIndex = 1;

			// 444 is the port assigned to SNPP.
			ctlPort.Text = "444";
		}

		private void ctlSendMessage_Click(object sender, System.EventArgs e)
		{
			// Recipient and Data are the only message fields filled here; anything else keeps what
			// Clear left.
			objPagerMessage.Clear();
			objPagerMessage.Recipient = ctlPagerID.Text;
			objPagerMessage.Data = ctlMessage.Text;

			objSnppProtocol.Clear();
			// The list is a DropDownList with an item selected on load, so SelectedItem is set
			// when this runs.
			objSnppProtocol.Server = ctlServer.SelectedItem.ToString();
			int numPort;
			// An empty or non-numeric port goes to the control as 0.
			int.TryParse(ctlPort.Text, out numPort);
			objSnppProtocol.ServerPort = numPort;
			objSnppProtocol.ServerTimeout = 2000;

			// Send blocks the UI thread, so the wait cursor stays until it is reset after
			// UpdateResult.
			Cursor.Current = Cursors.WaitCursor;
			// Send takes the message as a ref object.
			object objMessage = objPagerMessage;
			objSnppProtocol.Send(ref objMessage);
			// LastError and ProviderResponse are read right after Send, so they describe this
			// send.
			UpdateResult(objSnppProtocol.LastError, objSnppProtocol.ProviderResponse);
			Cursor.Current = Cursors.Default;
		}

		private void UpdateResult(int numResult, string strResponse)
		{
			// Shows the code and its description, and the server's last answer.
			ctlResult.Text = numResult.ToString() + ": " + objSnppProtocol.GetErrorDescription(numResult);
			ctlResponse.Text = strResponse;
		}
	}
}
