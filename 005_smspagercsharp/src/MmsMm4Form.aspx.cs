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
	/// Summary description for MmsMm4Form.
	/// </summary>
	public class MmsMm4Form : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.TextBox ctlHost;
		protected System.Web.UI.WebControls.TextBox ctlPort;
		protected System.Web.UI.WebControls.TextBox ctlDomain;
		protected System.Web.UI.WebControls.Label Label1;
		protected System.Web.UI.WebControls.Label Label2;
		protected System.Web.UI.WebControls.Label Label3;
		protected System.Web.UI.WebControls.Label Label4;
		protected System.Web.UI.WebControls.Label Label5;
		protected System.Web.UI.WebControls.TextBox ctlResult;
		protected System.Web.UI.WebControls.Label Label7;
		protected System.Web.UI.WebControls.Button ctlSendMessage;
		protected System.Web.UI.WebControls.TextBox ctlAttachment;
		protected System.Web.UI.WebControls.Label Label14;
		protected System.Web.UI.WebControls.TextBox ctlMSG;
		protected System.Web.UI.WebControls.Label Label6;
		protected System.Web.UI.WebControls.TextBox ctlSubject;
		protected System.Web.UI.WebControls.Label Label13;
		protected System.Web.UI.WebControls.TextBox ctlSender;
		protected System.Web.UI.WebControls.Label Label12;
		protected System.Web.UI.WebControls.TextBox ctlRecipient;
		protected System.Web.UI.WebControls.Label Label9;
		protected System.Web.UI.WebControls.TextBox ctlPassword;
		protected System.Web.UI.WebControls.TextBox ctlAccount;

		private MmsProtocolMm4 objMm4Protocol = null;
		private MmsMessage objMmsMessage = null;
		private MmsConstants objConstants = null;
		
		private void Page_Load(object sender, System.EventArgs e)
		{
			/* Create the ActiveX XMS Control objects */
			objMm4Protocol = new MmsProtocolMm4Class();
			objMmsMessage = new MmsMessageClass();
			objConstants = new MmsConstantsClass();

			if(!IsPostBack)
			{
				/* Update the widgets with default values */
				ctlPort.Text = "25";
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
			object objSlideParam = null;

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

			objMm4Protocol.Clear();
			objMm4Protocol.ProviderHost = ctlHost.Text;
			objMm4Protocol.ProviderDomain = ctlDomain.Text;
			objMm4Protocol.ProviderAccount = ctlAccount.Text;
			objMm4Protocol.ProviderPassword = ctlPassword.Text;
			int numPort;
			// An empty or non-numeric port goes to the control as 0
			int.TryParse(ctlPort.Text, out numPort);
			objMm4Protocol.ProviderPort = numPort;

			objSlideParam = objMmsMessage;
			objMm4Protocol.Send(ref objSlideParam);
			UpdateResult(objMm4Protocol.LastError);
		}
		private void UpdateResult(int numResult)
		{
			/* Update the "last error" widget */
			ctlResult.Text = numResult.ToString() + ": " + objMm4Protocol.GetErrorDescription(numResult);
		}
	}
}
