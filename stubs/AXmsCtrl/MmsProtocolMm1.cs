// Stand-in for the toolkit control: MmsProtocolMm1.
using System;

namespace AXmsCtrl
{
    public class MmsProtocolMm1Class : Toolkit, MmsProtocolMm1
    {
        public string Device { get; set; }
        public string ProviderMMSC { get; set; }
        public string ProviderAPN { get; set; }
        public string ProviderAPNAccount { get; set; }
        public string ProviderAPNPassword { get; set; }
        public string ProviderWAPGateway { get; set; }
        public string ProviderResponse { get; internal set; }

        public MmsProtocolMm1Class()
        {
            Clear();
        }

        public override void Clear()
        {
            base.Clear();
            Device = "";
            ProviderMMSC = "";
            ProviderAPN = "";
            ProviderAPNAccount = "";
            ProviderAPNPassword = "";
            ProviderWAPGateway = "";
            ProviderResponse = "";
        }

        protected override string[] ConfigProperties
        {
            get { return new string[] { "Device", "ProviderMMSC", "ProviderAPN", "ProviderAPNAccount", "ProviderAPNPassword", "ProviderWAPGateway" }; }
        }

        public int GetDeviceCount()
        {
            numLastError = E_PROTOCOL;
            return 0;
        }

        public string GetDevice(int numIndex)
        {
            numLastError = E_PROTOCOL;
            return "";
        }

        public void EnterPin(string strPin)
        {
            numLastError = E_PROTOCOL;
        }

        public void Connect()
        {
            numLastError = E_PROTOCOL;
        }

        public void Disconnect()
        {
            numLastError = E_PROTOCOL;
        }

        public void Send(ref object objMessage)
        {
            numLastError = E_PROTOCOL;
        }
    }
}
