/*
 * Lets a user send one SMS over SMPP and shows the result code. Page_Load builds new library
 * objects on every request and fills default server settings on the first load only. On the send
 * click, the handler copies the form into the message and protocol objects. If System ID is empty,
 * it takes the demo account from a server-side file. It then connects in transmitter mode, sends
 * only if the connect succeeded, and disconnects. The result box ends up showing the last step
 * that ran.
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
    public class SmsSmppForm : System.Web.UI.Page
    {
		protected System.Web.UI.WebControls.Label Label1;
		protected System.Web.UI.WebControls.Label Label3;
		protected System.Web.UI.WebControls.Label Label4;
		protected System.Web.UI.WebControls.Label Label5;
		protected System.Web.UI.WebControls.Label Label6;
		protected System.Web.UI.WebControls.Button ctlSendMessage;
		protected System.Web.UI.WebControls.CheckBox ctlUnicode;
		protected System.Web.UI.WebControls.TextBox ctlResult;
		protected System.Web.UI.WebControls.TextBox ctlServerPort;
		protected System.Web.UI.WebControls.TextBox ctlMessage;
		protected System.Web.UI.WebControls.TextBox ctlRecipient;
		protected System.Web.UI.WebControls.TextBox ctlSystemPassword;
		protected System.Web.UI.WebControls.TextBox ctlSystemID;
		protected System.Web.UI.WebControls.TextBox ctlServer;
		protected System.Web.UI.WebControls.HyperLink HyperLink1;
		protected System.Web.UI.WebControls.Label Label7;
		protected System.Web.UI.WebControls.Label Label2;
		protected System.Web.UI.WebControls.Label Label8;
		protected System.Web.UI.WebControls.Label Label9;
		protected System.Web.UI.WebControls.TextBox ctlSystemType;
		protected System.Web.UI.WebControls.Label Label10;
		protected System.Web.UI.WebControls.TextBox ctlSourceAddress;

		/// <summary>
		/// Created in each Page_Load; the click handler depends on Load having run first in the
		/// same request, which ASP.NET ensures.
		/// </summary>
		private AXmsCtrl.SmsProtocolSmpp  objSmppProtocol = null;
		private AXmsCtrl.SmsMessage       objSmsMessage = null;
		private AXmsCtrl.SmsConstants     objConstants = null;

		private void Page_Load(object sender, System.EventArgs e)
		{
			objSmppProtocol   = new AXmsCtrl.SmsProtocolSmpp();
			objSmsMessage     = new AXmsCtrl.SmsMessage();
			objConstants      = new AXmsCtrl.SmsConstants();

            // populate screen on initial load
            if ( ! Page.IsPostBack )
            {
                // The demo account stays on the server: an empty System ID logs in with it
                ctlServer.Text 			= "smpp.sms-provider.example";
                ctlServerPort.Text 		= "2775";
                ctlSystemType.Text 		= "SMPP";
                ctlSourceAddress.Text 	= "+31600000000";

                ctlRecipient.Text = "[Recipient]";
                ctlMessage.Text = "[Message]";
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
            objSmsMessage.Recipient	                    = ctlRecipient.Text;
            objSmsMessage.Data		                    = ctlMessage.Text;
            objSmsMessage.Format		                = ctlUnicode.Checked ? objConstants.asMESSAGEFORMAT_UNICODE : objConstants.asMESSAGEFORMAT_TEXT;
            // Fixed at 0 on every send; the form has no control for it.
            objSmsMessage.RequestDeliveryStatus		    = 0;

            objSmppProtocol.Clear();
            objSmppProtocol.Server                      = ctlServer.Text;
            int numPort;
            // An empty or non-numeric port goes to the control as 0
            int.TryParse(ctlServerPort.Text, out numPort);
            objSmppProtocol.ServerPort	                = numPort;
            // Typed credentials are used as entered unless System ID is blank.
            string strAccount = ctlSystemID.Text;
            string strPass = ctlSystemPassword.Text;
            // A blank System ID replaces both ID and password, even a password the user typed. If
            // the file is missing, the ID stays blank and the typed password is kept.
            if ( strAccount == "" )
                GetSmsDemoAccountInfo( ref strAccount, ref strPass );
            objSmppProtocol.SystemID		            = strAccount;
            objSmppProtocol.SystemPassword 	            = strPass;
            objSmppProtocol.SystemType 		            = ctlSystemType.Text;
            objSmppProtocol.SystemSourceAddress	        = ctlSourceAddress.Text;

            // SMPP transmitter binds submit messages only, which is all this page does.
            objSmppProtocol.SystemMode                  = objConstants.asSMPPMODE_TRANSMITTER;

			// The connect result is shown at once. On failure, no send or Disconnect follows, and
			// the box keeps the connect error.
			objSmppProtocol.Connect();
            UpdateResult( objSmppProtocol.LastError );
            if ( objSmppProtocol.LastError == 0 )
            {
                object oMsg = objSmsMessage;
                objSmppProtocol.Send( ref oMsg );
                // Overwrites the connect result, so after a connect the box shows only the send
                // outcome.
                UpdateResult( objSmppProtocol.LastError );

			    // Called only after a successful connect; its own LastError is not shown.
			    objSmppProtocol.Disconnect();
            }
		}

		// update  Result controls
		private void UpdateResult( int numResult )
		{
			// Shows the code and the library's description; unlike the HTTP form, no provider
			// reply is displayed.
			ctlResult.Text	  = numResult.ToString() + ": " + objSmppProtocol.GetErrorDescription( numResult );
		}

		/// <summary>
		/// Same lookup as on the HTTP form: install folder from HKLM InstallRoot, then a text file
		/// whose second and third lines are the account and password. It returns false and changes
		/// nothing if the file is absent.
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
			// The first line is skipped. A file with fewer than three lines leaves null in the
			// fields it lacks, because ReadLine returns null at end of file.
			reader.ReadLine();
			strGwAccount 	= reader.ReadLine();
			strGwPassword	= reader.ReadLine();
			reader.Close();

			return true;
		}
	}
}
