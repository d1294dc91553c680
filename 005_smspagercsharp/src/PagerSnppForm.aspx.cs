/*
 * Sends one pager message to an SNPP server through the AXmsCtrl ActiveX objects. Page_Load makes
 * new protocol and message objects on every request. On the first request it also fills the server
 * list with fixed host names, selects the second one and sets port 444. The send handler copies
 * the pager ID and text into the message, loads server, port and timeout into the protocol object,
 * and sends. It then shows the error code with its description and the server's response.
 */
using System;
using System.ComponentModel;
using System.Web;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;

using AXmsCtrl;

namespace smspagercsharp
{
	/// <summary>
	/// Summary description for PagerSnppForm.
	/// </summary>
	public class PagerSnppForm : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.TextBox ctlResult;
		protected System.Web.UI.WebControls.Label Label7;
		protected System.Web.UI.WebControls.Button ctlSendMessage;
		protected System.Web.UI.WebControls.Label Label6;
		protected System.Web.UI.WebControls.Label Label9;
		protected System.Web.UI.WebControls.TextBox ctlPort;
		protected System.Web.UI.WebControls.Label Label2;
		protected System.Web.UI.WebControls.Label Label1;
		protected System.Web.UI.WebControls.TextBox ctlResponse;
		protected System.Web.UI.WebControls.Label Label4;
		protected System.Web.UI.WebControls.DropDownList ctlServer;
		protected System.Web.UI.WebControls.Label Label3;
		protected System.Web.UI.WebControls.TextBox ctlPagerID;
		protected System.Web.UI.WebControls.TextBox ctlMessage;

		/// <summary>
		/// Both objects are rebuilt by Page_Load on each request, before the click handler and
		/// UpdateResult use them.
		/// </summary>
		private PagerProtocolSnpp objSnppProtocol = null;
		private PagerMessage objPagerMessage = null;

		private void Page_Load(object sender, System.EventArgs e)
		{
			objSnppProtocol = new PagerProtocolSnppClass();
			objPagerMessage = new PagerMessageClass();

			if(!IsPostBack)
			{
				ctlServer.Items.Clear();	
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
				// Index 1 selects the second host in the list, not the first.
				ctlServer.SelectedIndex = 1;

				ctlPort.Text = "444";
			}
		}

		#region Web Form Designer generated code
		override protected void OnInit(EventArgs e)
		{
			//
			// CODEGEN: This call is required by the ASP.NET Web Form Designer.
			//
			InitializeComponent();
			base.OnInit(e);
		}
		
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{    
			this.ctlSendMessage.Click += new System.EventHandler(this.ctlSendMessage_Click);
			this.Load += new System.EventHandler(this.Page_Load);

		}
		#endregion
 
		private void ctlSendMessage_Click(object sender, System.EventArgs e)
		{
			/* Create, build and send the message here */
			objPagerMessage.Clear();
			objPagerMessage.Recipient	= ctlPagerID.Text;
			objPagerMessage.Data		= ctlMessage.Text;

			objSnppProtocol.Clear();	
			// The selected item's text is the host name passed to the control.
			objSnppProtocol.Server		= ctlServer.SelectedItem.ToString();
			int numPort;
			// An empty or non-numeric port goes to the control as 0
			int.TryParse(ctlPort.Text, out numPort);
			// For example, "444" gives 444 and "abc" gives 0.
			objSnppProtocol.ServerPort	= numPort;
			objSnppProtocol.ServerTimeout = 2000;

			// Send takes ref object, so the message is passed through an object variable.
			object pMsg = objPagerMessage;
			objSnppProtocol.Send(ref pMsg);
			UpdateResult(objSnppProtocol.LastError, objSnppProtocol.ProviderResponse);
		}
		/// <summary>
		/// Shows the code and the control's description of it, for example "0: " plus the text for
		/// 0, then the raw server response.
		/// </summary>
		private void UpdateResult(int numResult, string strResponse)
		{
			/* Update the "last error" widget */
			ctlResult.Text = numResult.ToString() + ": " + objSnppProtocol.GetErrorDescription(numResult);
			/* update the control's response window */
			ctlResponse.Text = strResponse;
		}
	}
}
