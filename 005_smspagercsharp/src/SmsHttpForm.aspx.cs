/*
 * Lets a user send one SMS through an HTTP gateway and see the outcome. Each request starts in
 * Page_Load, which builds new library protocol, message and constants objects, so nothing is
 * carried between postbacks. On the first load it also fills the form with defaults and URL
 * templates. ASP.NET raises Load before postback control events, so the click handler always finds
 * these objects ready. The handler copies the form into them, puts the server-side password into
 * the templates, sends, and writes the error code and the raw provider reply to the page.
 */
using System;
using System.ComponentModel;
using System.IO;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;

using AXmsCtrl;
using Microsoft.Win32;   // registry

namespace smspagercsharp
{
	public class SmsHttpForm : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.Label Label3;
		protected System.Web.UI.WebControls.Label Label1;
		protected System.Web.UI.WebControls.HyperLink HyperLink1;
		protected System.Web.UI.WebControls.TextBox ctlRecipient;
		protected System.Web.UI.WebControls.Label Label6;
		protected System.Web.UI.WebControls.TextBox TextBox1;
		protected System.Web.UI.WebControls.Label Label7;
		protected System.Web.UI.WebControls.Button ctlSendMessage;
		protected System.Web.UI.WebControls.TextBox ctlResult;
		protected System.Web.UI.WebControls.CheckBox ctlUnicode;
		protected System.Web.UI.WebControls.TextBox ctlMSG;
		protected System.Web.UI.WebControls.TextBox ctlServer;
		protected System.Web.UI.WebControls.TextBox ctlServerPort;
		protected System.Web.UI.WebControls.Label Label2;
		protected System.Web.UI.WebControls.Label Label9;
		protected System.Web.UI.WebControls.Label Label10;
		protected System.Web.UI.WebControls.TextBox ctlTemplateText;
		protected System.Web.UI.WebControls.Label Label4;
		protected System.Web.UI.WebControls.TextBox ctlTemplateUnicode;
		protected System.Web.UI.WebControls.TextBox ctlSuccessResponse;
		protected System.Web.UI.WebControls.Label Label5;
		protected System.Web.UI.WebControls.Label Label8;
		protected System.Web.UI.WebControls.TextBox ctlErrorResponse;
		protected System.Web.UI.WebControls.TextBox ctlLastResponse;
		protected System.Web.UI.WebControls.Label Label11;
		protected System.Web.UI.WebControls.Label Label12;
		protected System.Web.UI.WebControls.TextBox ctlSender;
		protected System.Web.UI.WebControls.TextBox ctlResponse;
		protected System.Web.UI.WebControls.Label Label13;

		/// <summary>
		/// Rebuilt in every Page_Load and used later in the same request by the click handler and
		/// UpdateResult.
		/// </summary>
		private AXmsCtrl.SmsProtocolHttp   objHttpProtocol = null;
		private AXmsCtrl.SmsMessage        objSmsMessage = null;
		private AXmsCtrl.SmsConstants      objConstants = null;

		private void Page_Load(object sender, System.EventArgs e)
		{
			objHttpProtocol   = new AXmsCtrl.SmsProtocolHttp();
			objSmsMessage     = new AXmsCtrl.SmsMessage();
			objConstants      = new AXmsCtrl.SmsConstants();

			// populate screen on initial load
			if ( ! Page.IsPostBack )
			{
				string strAccount = "";
				string strPass = "";
				// Only the account name goes into the templates below; the password read here is
				// put in no control.
				GetSmsDemoAccountInfo( ref strAccount, ref strPass );

				// The password stays on the server: the templates hold %PASSWORD%, which the send fills in
				ctlServer.Text 			= "post.sms-provider.example";
				ctlServerPort.Text 		= "8080";
				// The account is joined into the query string as read from the file. The other
				// %...% placeholders reach the protocol object unchanged, because this page
				// replaces only %PASSWORD%.
				ctlTemplateText.Text	= "/sendsms/default.asp?username=" + strAccount + 
											"&password=%PASSWORD%" +
											"&text=%MESSAGEDATA%&to=%MESSAGERECIPIENT%&from=%MESSAGESENDER%";
				// Same as the text template plus &unicode=1. Both URLs are handed to the protocol
				// object on every send.
				ctlTemplateUnicode.Text = "/sendsms/default.asp?username=" + strAccount + 
											"&password=%PASSWORD%" +
											"&text=%MESSAGEDATA%&to=%MESSAGERECIPIENT%&from=%MESSAGESENDER%&unicode=1";
				// These markers go to ProviderSuccessResponse and ProviderErrorResponse when the
				// message is sent.
				ctlSuccessResponse.Text = "id:";
				ctlErrorResponse.Text   = "ERR";

				ctlSender.Text          = "+31600000000";
				ctlRecipient.Text		= "[Recipient]";
				ctlMSG.Text				= "[Message]";
				ctlResult.Text			= "n/a";
				ctlResponse.Text		= "n/a";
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
			objSmsMessage.Sender		= ctlSender.Text;
			// The checkbox picks the message format. The form sets no URL choice of its own.
			objSmsMessage.Format		= ctlUnicode.Checked ? objConstants.asMESSAGEFORMAT_UNICODE : objConstants.asMESSAGEFORMAT_TEXT;
			objSmsMessage.Data			= ctlMSG.Text;
			objSmsMessage.Recipient 	= ctlRecipient.Text;
			
			objHttpProtocol.Clear();
			objHttpProtocol.ProviderHost            = ctlServer.Text;
			int numPort;
			// An empty or non-numeric port goes to the control as 0
			int.TryParse(ctlServerPort.Text, out numPort);
			objHttpProtocol.ProviderPort 			= numPort;
			// %PASSWORD% takes the demo account's password, read here on the server
			string strAccount = "";
			string strPass = "";
			GetSmsDemoAccountInfo( ref strAccount, ref strPass );
			// Replace swaps every %PASSWORD% in the template the user submitted. If the account
			// file is missing, strPass keeps its initial value, so the placeholder is removed. A
			// template without the placeholder sends no password.
			objHttpProtocol.URLText					= ctlTemplateText.Text.Replace( "%PASSWORD%", strPass );
			objHttpProtocol.URLUnicode				= ctlTemplateUnicode.Text.Replace( "%PASSWORD%", strPass );
			objHttpProtocol.ProviderSuccessResponse = ctlSuccessResponse.Text;
			objHttpProtocol.ProviderErrorResponse	= ctlErrorResponse.Text;

			// Send takes its argument by ref as object, so the message is first held in an object
			// variable.
			object oMsg = objSmsMessage;
			objHttpProtocol.Send( ref oMsg );
			// LastError and ProviderResponse are read straight after Send, so they describe this
			// call.
			UpdateResult( objHttpProtocol.LastError, objHttpProtocol.ProviderResponse );
		}

		// update  Result controls
		private void UpdateResult( int numResult, string strLastResponse )
		{
			// Shows the code, then the library's description of it; code 0 gives "0: " followed by
			// its description.
			ctlResult.Text	  = numResult.ToString() + ": " + objHttpProtocol.GetErrorDescription( numResult );
			ctlResponse.Text  = strLastResponse;
		}

		/// <summary>
		/// Finds the install folder in the HKLM registry value InstallRoot (key opened read-only)
		/// and reads a text file below it. If the file is absent, it returns false and leaves both
		/// ref arguments unchanged.
		/// </summary>
		private bool GetSmsDemoAccountInfo( ref string strGwAccount,
										ref string strGwPassword )
		{
			// Determine InstallRoot
			RegistryKey objKey = Registry.LocalMachine.OpenSubKey( @"Software\BradeNor\SMS and MMS Toolkit", false );
			string strInstallRoot = objKey.GetValue( "InstallRoot" ).ToString();
			objKey.Close();

			string strFilename = strInstallRoot;
			strFilename += @"\Utilities\bradenor-labs.txt";

			// File found ?
			if ( ! File.Exists( strFilename ) )
				return false;
			
			// Open file and read content
			StreamReader reader = File.OpenText( strFilename );
			// The first line is skipped; line two holds the account, line three the password.
			// ReadLine gives null past the end of the file, so a shorter file yields null values.
			reader.ReadLine();
			strGwAccount 	= reader.ReadLine();
			strGwPassword	= reader.ReadLine();
			reader.Close();

			return true;
		}
	}
}
