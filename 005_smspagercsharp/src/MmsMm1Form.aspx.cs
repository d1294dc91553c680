/*
 * Sends one MMS message through a local device over MM1, using the AXmsCtrl ActiveX objects.
 * Page_Load makes new protocol, message and constants objects on every request, and only on the
 * first request lists the devices the protocol object reports and sets a default attachment path.
 * The send handler builds a slide from the text and attachment, puts it in a message with
 * recipient, sender and subject, and loads the provider settings into the protocol object. It then
 * runs PIN entry when a PIN is given, then Connect, then Send, stopping at the first nonzero
 * LastError. After each step UpdateResult shows the error and the provider response.
 */
using System;
using System.ComponentModel;
using System.IO;
using System.Web;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;

using AXmsCtrl;

namespace smspagercsharp
{
	/// <summary>
	/// Summary description for MmsMm1Form.
	/// </summary>
	public class MmsMm1Form : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.TextBox ctlResult;
		protected System.Web.UI.WebControls.Label Label7;
		protected System.Web.UI.WebControls.Button ctlSendMessage;
		protected System.Web.UI.WebControls.Label Label6;
		protected System.Web.UI.WebControls.TextBox ctlMSG;
		protected System.Web.UI.WebControls.Label Label5;
		protected System.Web.UI.WebControls.HyperLink HyperLink1;
		protected System.Web.UI.WebControls.TextBox ctlRecipient;
		protected System.Web.UI.WebControls.Label Label1;
		protected System.Web.UI.WebControls.TextBox ctlPinCode;
		protected System.Web.UI.WebControls.Label Label4;
		protected System.Web.UI.WebControls.DropDownList ctlDevices;
		protected System.Web.UI.WebControls.Label Label3;
		protected System.Web.UI.WebControls.Label Label8;
		protected System.Web.UI.WebControls.Label Label9;
		protected System.Web.UI.WebControls.TextBox TextBox4;
		protected System.Web.UI.WebControls.TextBox ctlAPNPassword;
		protected System.Web.UI.WebControls.TextBox ctlAPNLogin;
		protected System.Web.UI.WebControls.TextBox ctlAPN;
		protected System.Web.UI.WebControls.TextBox ctlServer;
		protected System.Web.UI.WebControls.Label Label10;
		protected System.Web.UI.WebControls.Label Label11;
		protected System.Web.UI.WebControls.TextBox ctlGateway;
		protected System.Web.UI.WebControls.Label Label12;
		protected System.Web.UI.WebControls.TextBox ctlSender;
		protected System.Web.UI.WebControls.Label Label13;
		protected System.Web.UI.WebControls.TextBox ctlSubject;
		protected System.Web.UI.WebControls.Label Label14;
		protected System.Web.UI.WebControls.TextBox ctlAttachment;
		protected System.Web.UI.WebControls.Label Label15;
		protected System.Web.UI.WebControls.TextBox ctlResponse;
		protected System.Web.UI.WebControls.Label Label2;

		/// <summary>
		/// Shared by the send handler and UpdateResult, which reads error descriptions from it;
		/// Page_Load builds it, so Page_Load must run before either of them.
		/// </summary>
		private MmsProtocolMm1 objMm1Protocol = null;
		private MmsMessage objMmsMessage = null;
		private MmsConstants objConstants = null;
		
		private void Page_Load(object sender, System.EventArgs e)
		{
			/* Create the ActiveX XMS Control objects */
			objMm1Protocol = new MmsProtocolMm1Class();
			objMmsMessage = new MmsMessageClass();
			objConstants = new MmsConstantsClass();

			// The device list is built only on the first request; on postbacks the page's view
			// state keeps the items filled here.
			if(!IsPostBack)
			{
				/* Update the list of devices */
				int nDevices = 0;
				ctlDevices.Items.Clear();
				// With a count of 0 the loop is skipped and the list stays empty.
				nDevices = objMm1Protocol.GetDeviceCount();
				for (int i=0; i < nDevices; i++)
				{
					string strDevice = objMm1Protocol.GetDevice(i);
					ctlDevices.Items.Add(strDevice);
				}

				/* Update the widgets with default values */
				ctlAttachment.Text = "C:\\Windows\\system32\\setup.bmp";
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
			MmsSlide objMmsSlide = new MmsSlideClass();
			MmsMessage objMmsMessage = new MmsMessageClass();
			// The COM calls take ref object, so this one variable carries three values in turn:
			// null for AddAttachment, then the slide for AddSlide, then the message for Send.
			object objSlideParam = null;

			// With the default field value C:\Windows\system32\setup.bmp only setup.bmp is kept,
			// so the attachment becomes App_Data\setup.bmp under the site root; an empty field
			// passes an empty string.
			objMmsSlide.Clear();
			objMmsSlide.AddText(ctlMSG.Text);
			// The attachment is a file of the site's App_Data folder, named by its file name
			objMmsSlide.AddAttachment(ctlAttachment.Text == "" ? "" : Path.Combine(Server.MapPath("~/App_Data"), Path.GetFileName(ctlAttachment.Text)), ref objSlideParam);

			objMmsMessage.Clear();
			objMmsMessage.AddRecipient(ctlRecipient.Text, objConstants.asMMS_RECIPIENT_TO);
			objMmsMessage.From = ctlSender.Text;
			objMmsMessage.Subject = ctlSubject.Text;

			objSlideParam = objMmsSlide;
			objMmsMessage.AddSlide(ref objSlideParam);

			objMm1Protocol.Clear();
			// An empty device list gives no device, which Connect reports
			objMm1Protocol.Device				= ctlDevices.SelectedValue;
			objMm1Protocol.ProviderMMSC			= ctlServer.Text;
			objMm1Protocol.ProviderAPN			= ctlAPN.Text;
			objMm1Protocol.ProviderAPNAccount	= ctlAPNLogin.Text;
			objMm1Protocol.ProviderAPNPassword	= ctlAPNPassword.Text;
			objMm1Protocol.ProviderWAPGateway	= ctlGateway.Text;

			// A PIN is sent only when one is typed, and a nonzero LastError from it ends the
			// handler before Connect.
			if(ctlPinCode.Text != "")
			{
				objMm1Protocol.EnterPin(ctlPinCode.Text);
				UpdateResult(objMm1Protocol.LastError, objMm1Protocol.ProviderResponse);
				if(objMm1Protocol.LastError != 0) return;
			}

			// A failed Connect also returns here, so Send and Disconnect are reached only after
			// Connect left LastError at 0.
			objMm1Protocol.Connect();
			UpdateResult(objMm1Protocol.LastError, objMm1Protocol.ProviderResponse);
			if(objMm1Protocol.LastError != 0) return;

			objSlideParam = objMmsMessage;
			objMm1Protocol.Send(ref objSlideParam);
			UpdateResult(objMm1Protocol.LastError, objMm1Protocol.ProviderResponse);
			// Disconnect follows Send whatever Send's LastError was; UpdateResult has already
			// shown that result.
			objMm1Protocol.Disconnect();
		}
		/// <summary>
		/// Writes the code and its description, for example "0: " followed by the control's text
		/// for 0, and copies the provider response unchanged.
		/// </summary>
		private void UpdateResult(int numResult, string strResponse)
		{
			/* Update the "last error" widget */
			ctlResult.Text = numResult.ToString() + ": " + objMm1Protocol.GetErrorDescription(numResult);
			/* update the control's response window */
			ctlResponse.Text = strResponse;
		}
	}
}
