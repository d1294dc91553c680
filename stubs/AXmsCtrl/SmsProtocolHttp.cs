// Stand-in for the toolkit control: SmsProtocolHttp.
using System;
using System.IO;
using System.Net;

namespace AXmsCtrl
{
    public class SmsProtocolHttpClass : Toolkit, SmsProtocolHttp
    {
        public string ProviderHost { get; set; }
        public int ProviderPort { get; set; }
        public string URLText { get; set; }
        public string URLBinary { get; set; }
        public string URLUnicode { get; set; }
        public string ProviderSuccessResponse { get; set; }
        public string ProviderErrorResponse { get; set; }
        public string ProviderResponse { get; internal set; }

        public SmsProtocolHttpClass()
        {
            Clear();
        }

        public override void Clear()
        {
            base.Clear();
            ProviderHost = "";
            ProviderPort = 0;
            URLText = "";
            URLBinary = "";
            URLUnicode = "";
            ProviderSuccessResponse = "";
            ProviderErrorResponse = "";
            ProviderResponse = "";
        }

        protected override string[] ConfigProperties
        {
            get { return new string[] { "ProviderHost", "ProviderPort", "URLText", "URLBinary", "URLUnicode", "ProviderSuccessResponse", "ProviderErrorResponse" }; }
        }

        /// <summary>GETs the template for the message's format, its fields filled in, and matches the answer.</summary>
        public string Send(ref object objMessage)
        {
            SmsMessageClass objSms = objMessage as SmsMessageClass;
            ProviderResponse = "";
            if (objSms == null)
            {
                numLastError = E_INVALIDDATA;
                return "";
            }
            string strTemplate = SmsConstantsClass.IsUnicode(objSms.Format) ? URLUnicode
                : SmsConstantsClass.IsData(objSms.Format) ? URLBinary : URLText;
            string strUrl = "http://" + ResolveHost(ProviderHost) + ":" + ProviderPort + strTemplate
                .Replace("%MESSAGEDATA%", Uri.EscapeDataString(objSms.Data))
                .Replace("%MESSAGERECIPIENT%", Uri.EscapeDataString(objSms.Recipient))
                .Replace("%MESSAGESENDER%", Uri.EscapeDataString(objSms.Sender));
            Log("GET " + strUrl);
            try
            {
                HttpWebRequest objRequest = (HttpWebRequest)WebRequest.Create(strUrl);
                objRequest.Timeout = 30000;
                using (WebResponse objResponse = objRequest.GetResponse())
                using (StreamReader objReader = new StreamReader(objResponse.GetResponseStream()))
                {
                    ProviderResponse = objReader.ReadToEnd();
                }
            }
            catch (Exception e)
            {
                Log("Failed: " + e.Message);
                numLastError = E_CONNECT;
                return "";
            }
            Log("Answer: " + ProviderResponse);
            bool bError = ProviderErrorResponse != "" && ProviderResponse.Contains(ProviderErrorResponse);
            bool bSuccess = ProviderSuccessResponse == "" || ProviderResponse.Contains(ProviderSuccessResponse);
            numLastError = (bSuccess && !bError) ? E_OK : E_PROVIDERERROR;
            return "";
        }
    }
}
