// Stand-in for the toolkit control: MmsProtocolMm4.
using System;

namespace AXmsCtrl
{
    public class MmsProtocolMm4Class : Toolkit, MmsProtocolMm4
    {
        public string ProviderHost { get; set; }
        public string ProviderDomain { get; set; }
        public int ProviderPort { get; set; }
        public string ProviderAccount { get; set; }
        public string ProviderPassword { get; set; }

        public MmsProtocolMm4Class()
        {
            Clear();
        }

        public override void Clear()
        {
            base.Clear();
            ProviderHost = "";
            ProviderDomain = "";
            ProviderPort = 0;
            ProviderAccount = "";
            ProviderPassword = "";
        }

        protected override string[] ConfigProperties
        {
            get { return new string[] { "ProviderHost", "ProviderDomain", "ProviderPort", "ProviderAccount", "ProviderPassword" }; }
        }

        public void Send(ref object objMessage)
        {
            numLastError = E_PROTOCOL;
        }
    }
}
