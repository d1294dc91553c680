// Stand-in for the toolkit control: SmsProtocolHttp.
using System;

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

        public string Send(ref object objMessage)
        {
            numLastError = E_PROTOCOL;
            return "";
        }
    }
}
