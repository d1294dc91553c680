// Stand-in for the toolkit control: MmsProtocolMm7.
using System;

namespace AXmsCtrl
{
    public class MmsProtocolMm7Class : Toolkit, MmsProtocolMm7
    {
        public string ProviderURL { get; set; }
        public string ProviderWebAccount { get; set; }
        public string ProviderWebPassword { get; set; }
        public int ProviderUseSSL { get; set; }
        public int ProviderMM7Schema { get; set; }
        public int ProviderMM7Variation { get; set; }
        public int ProviderMM7Version { get; set; }

        public MmsProtocolMm7Class()
        {
            Clear();
        }

        public override void Clear()
        {
            base.Clear();
            ProviderURL = "";
            ProviderWebAccount = "";
            ProviderWebPassword = "";
            ProviderUseSSL = 0;
            ProviderMM7Schema = 0;
            ProviderMM7Variation = 0;
            ProviderMM7Version = 0;
        }

        protected override string[] ConfigProperties
        {
            get { return new string[] { "ProviderURL", "ProviderWebAccount", "ProviderWebPassword", "ProviderUseSSL", "ProviderMM7Schema", "ProviderMM7Variation", "ProviderMM7Version" }; }
        }

        public void Send(ref object objMessage)
        {
            numLastError = E_PROTOCOL;
        }
    }
}
