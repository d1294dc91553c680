// Stand-in for the toolkit control: PagerProtocolSnpp.
using System;

namespace AXmsCtrl
{
    public class PagerProtocolSnppClass : Toolkit, PagerProtocolSnpp
    {
        public string Server { get; set; }
        public int ServerPort { get; set; }
        public int ServerTimeout { get; set; }
        public string ProviderResponse { get; internal set; }

        public PagerProtocolSnppClass()
        {
            Clear();
        }

        public override void Clear()
        {
            base.Clear();
            Server = "";
            ServerPort = 0;
            ServerTimeout = 0;
            ProviderResponse = "";
        }

        protected override string[] ConfigProperties
        {
            get { return new string[] { "Server", "ServerPort", "ServerTimeout" }; }
        }

        public void Send(ref object objMessage)
        {
            numLastError = E_PROTOCOL;
        }
    }
}
