/*
 * Sends one SMS through a GSM device attached to the server, using the AXmsCtrl ActiveX objects.
 * Page_Load makes new protocol, message and constants objects on every request. On the first
 * request it lists the devices the protocol reports, appends COM1 to COM8, and fills a speed list
 * that starts with Default. The send handler fills the message with recipient, text and either the
 * text or the Unicode format, then sets the device and speed. It enters the PIN when one is given
 * and sends, stopping early if the PIN step leaves a nonzero LastError.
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
	/// Summary description for SmsGsmForm.
	/// </summary>
	public class SmsGsmForm : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.Label Label2;
		protected System.Web.UI.WebControls.DropDownList ctlDevices;
		protected System.Web.UI.WebControls.Label Label3;
		protected System.Web.UI.WebControls.DropDownList ctlDeviceSpeed;
		protected System.Web.UI.WebControls.Label Label4;
		protected System.Web.UI.WebControls.Label Label5;
		protected System.Web.UI.WebControls.TextBox ctlPinCode;
		protected System.Web.UI.WebControls.Label Label1;
		protected System.Web.UI.WebControls.HyperLink HyperLink1;
		protected System.Web.UI.WebControls.TextBox ctlRecipient;
		protected System.Web.UI.WebControls.Label Label6;
		protected System.Web.UI.WebControls.TextBox TextBox1;
		protected System.Web.UI.WebControls.Label Label7;
		protected System.Web.UI.WebControls.Button ctlSendMessage;
		protected System.Web.UI.WebControls.TextBox ctlResult;
		protected System.Web.UI.WebControls.Label Label8;
		protected System.Web.UI.WebControls.CheckBox ctlUnicode;
		protected System.Web.UI.WebControls.TextBox ctlMSG;

		/// <summary>
		/// Rebuilt in Page_Load on each request; UpdateResult reads error descriptions from it.
		/// </summary>
		private SmsProtocolGsm objGsmProtocol = null;
		private SmsMessage objSmsMessage = null;
		private SmsConstants objConstants = null;
		
		private void Page_Load(object sender, System.EventArgs e)
		{
			/* Create the ActiveX XMS Control objects */
			objGsmProtocol = new SmsProtocolGsmClass();
			objSmsMessage = new SmsMessageClass();
			objConstants = new SmsConstantsClass();

			if(!IsPostBack)
			{
				/* Update the list of devices */
				int nDevices = 0;
				ctlDevices.Items.Clear();
				nDevices = objGsmProtocol.GetDeviceCount();
				for (int i=0; i < nDevices; i++)
				{
					string strDevice = objGsmProtocol.GetDevice(i);
					ctlDevices.Items.Add(strDevice);
				}
				// COM1 to COM8 are added after the reported devices on every first load, so the
				// list is never empty and index 0 below is valid.
				ctlDevices.Items.Add("COM1");
				ctlDevices.Items.Add("COM2");
				ctlDevices.Items.Add("COM3");
				ctlDevices.Items.Add("COM4");
				ctlDevices.Items.Add("COM5");
				ctlDevices.Items.Add("COM6");
				ctlDevices.Items.Add("COM7");
				ctlDevices.Items.Add("COM8");
				ctlDevices.SelectedIndex = 0;

				/* Update the list of device speeds */
				ctlDeviceSpeed.Items.Clear();
				// Default sits at index 0 and the click handler maps it to speed 0; every other
				// item is a number string.
				ctlDeviceSpeed.Items.Add("Default");
				ctlDeviceSpeed.Items.Add("1200");
				ctlDeviceSpeed.Items.Add("2400");
				ctlDeviceSpeed.Items.Add("4800");
				ctlDeviceSpeed.Items.Add("9600");
				ctlDeviceSpeed.Items.Add("19200");
				ctlDeviceSpeed.Items.Add("38400");
				ctlDeviceSpeed.Items.Add("57600");
				ctlDeviceSpeed.Items.Add("115200");
				ctlDeviceSpeed.SelectedIndex = 0;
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
			objSmsMessage.Clear();
			objSmsMessage.Recipient = ctlRecipient.Text;
			objSmsMessage.Data = ctlMSG.Text;
			objSmsMessage.Format = (ctlUnicode.Checked == true ? objConstants.asMESSAGEFORMAT_UNICODE : objConstants.asMESSAGEFORMAT_TEXT);

			objGsmProtocol.Device = ctlDevices.SelectedItem.ToString();
			// The Default item at index 0 sends 0; any other item's text is parsed, so "9600"
			// becomes 9600.
			if(ctlDeviceSpeed.SelectedIndex == 0)
			{
				objGsmProtocol.DeviceSpeed = 0;
			}
			else
			{
				objGsmProtocol.DeviceSpeed = int.Parse(ctlDeviceSpeed.SelectedItem.ToString());
			}

			// The PIN step runs only when a PIN is typed, and a nonzero LastError from it ends the
			// handler before Send.
			if(ctlPinCode.Text != "")
			{
				objGsmProtocol.EnterPin(ctlPinCode.Text);
				UpdateResult(objGsmProtocol.LastError);
				if(objGsmProtocol.LastError != 0) return;
			}

			// Send takes ref object, so the message is passed through an object variable.
			object pMsg = objSmsMessage;
			objGsmProtocol.Send(ref pMsg);
			UpdateResult(objGsmProtocol.LastError);

		}
		/// <summary>
		/// Shows the code and the control's description of it, for example "0: " followed by the
		/// text for 0.
		/// </summary>
		private void UpdateResult(int numResult)
		{
			/* Update the "last error" widget */
			ctlResult.Text = numResult.ToString() + ": " + objGsmProtocol.GetErrorDescription(numResult);
		}
	}
}
